''' <summary>
''' Checks that ConnectionInfo.Parse accepts a SQL Server or Jet connection string, splitting Data
''' Source into server and instance and reading the database and credentials. It also checks the
''' database type, including that a second Parse on the same object resets the type. Parse gives
''' False when the database is missing or the provider is not one of these two. The Jet path loses
''' its surrounding quotes.
''' </summary>
Public Class ConnectionInfoTests

    <Fact>
    Public Sub ParseReadsEachKindOfConnectionString()
        Dim c As New ConnectionInfo
        Assert.True(c.Parse("Provider=SQLOLEDB;Data Source=SRV\INST;Initial Catalog=db1;User ID=u;Password=p"))
        Assert.Equal({"SRV", "INST", "db1", "u", "p"}, {c.Server, c.Instance, c.DatabaseName, c.UserID, c.Password})
        Assert.Equal(ConnectionInfo.DatabaseTypeEnum.SQLServer, c.DatabaseType)

        ' The local server is MSDE by its instance alone.
        c = New ConnectionInfo
        Assert.True(c.Parse("Provider=SQLOLEDB;server=localhost\adtempus;database=db2"))
        Assert.Equal(ConnectionInfo.DatabaseTypeEnum.MSDE, c.DatabaseType)
        Assert.True(c.Parse("Provider=SQLOLEDB;server=localhost;database=db2"))
        Assert.Equal(ConnectionInfo.DatabaseTypeEnum.SQLServer, c.DatabaseType)
        Assert.False(New ConnectionInfo().Parse("Provider=SQLOLEDB;server=srv"))

        c = New ConnectionInfo
        Assert.True(c.Parse("Provider=Microsoft.Jet.OLEDB.4.0;Data Source=""C:\my data\x.mdb"""))
        Assert.Equal("C:\my data\x.mdb", c.DatabaseName)
        Assert.Equal(ConnectionInfo.DatabaseTypeEnum.Access, c.DatabaseType)
        Assert.False(New ConnectionInfo().Parse("Provider=Other;Data Source=x"))
    End Sub
End Class
