' Splits an OLE DB connection string into server, instance, database and credential fields, and
' classifies it by provider. Parse fills the public fields as a side effect and returns False when
' a required part is missing. Fields set before such a failure keep their new values. Option
' Compare Text makes the instance and server comparisons case-insensitive.
Option Compare Text
Option Strict On
Public Class ConnectionInfo
    Public ConnectionString As String = ""
    Public DatabaseType As DatabaseTypeEnum = DatabaseTypeEnum.None
    Public Server As String = ""
    Public Instance As String = ""
    Public UserID As String = ""
    Public Password As String = ""
    Public DatabaseName As String = ""


    Public Enum DatabaseTypeEnum
        None = 0
        Access = 1
        SQLServer = 2
        MSDE = 3
    End Enum

    Public Function Parse(ByVal ci As String) As Boolean

        ConnectionString = ci

        Dim m As System.Text.RegularExpressions.Match
        If ConnectionString.IndexOf("SQLOLEDB") >= 0 Then
            ' Group 1 is the host up to a backslash and group 2 the optional instance, so data
            ' source=HOST\adtempus gives Server HOST and Instance adtempus.
            m = System.Text.RegularExpressions.Regex.Match(ConnectionString, "(?:server|data source)=([^\\;\s]+)(?:\\([^\s;]+)){0,1}", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If Not m.Success Then
                Return False
            Else
                Server = m.Groups(1).Value
                Instance = m.Groups(2).Value
                ' Only a local instance named adtempus counts as MSDE; every other server or
                ' instance is SQLServer.
                If Instance = "adtempus" And (Server = "127.0.0.1" Or Server = "localhost" Or Server = System.Windows.Forms.SystemInformation.ComputerName) Then
                    DatabaseType = DatabaseTypeEnum.MSDE
                Else
                    DatabaseType = DatabaseTypeEnum.SQLServer
                End If
            End If

            m = System.Text.RegularExpressions.Regex.Match(ConnectionString, "(?:Database|initial catalog)=([^;\s]+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If m.Success Then
                DatabaseName = m.Groups(1).Value
            Else
                Return False
            End If

            ' User id and password are optional, so a miss keeps the previous value rather than
            ' failing.
            m = System.Text.RegularExpressions.Regex.Match(ConnectionString, "user id=([^;\s]+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If m.Success Then
                UserID = m.Groups(1).Value
            End If
            m = System.Text.RegularExpressions.Regex.Match(ConnectionString, "password=([^;\s]+)", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            If m.Success Then
                Password = m.Groups(1).Value
            End If

            Return True


        Else
            ' Assume MS Access
            Dim rx As New System.Text.RegularExpressions.Regex("provider=Microsoft\.Jet\.OLEDB\.4\.0;\s*data source=(?:(?:""([^""]+)"")|(?:([^\s;]+)))", System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            m = rx.Match(ConnectionString)
            If m.Success Then
                DatabaseType = DatabaseTypeEnum.Access
                If m.Groups(1).Success Then
                    DatabaseName = m.Groups(1).Value
                ElseIf m.Groups(2).Success Then
                    DatabaseName = m.Groups(2).Value
                End If
                Return True
            End If

            Return False

        End If

    End Function

End Class
