''' <summary>
''' Mouse presses inside a cell reach the base grid as if made at horizontal position 2 on the same
''' row; other presses pass through unchanged.
''' </summary>
Public Class CustomDataGrid
    Inherits System.Windows.Forms.DataGrid

    Protected Overrides Sub OnMouseDown(ByVal e As System.Windows.Forms.MouseEventArgs)

        Dim ht As DataGrid.HitTestInfo = Me.HitTest(e.X, e.Y)

        If ht.Type = DataGrid.HitTestType.Cell Then
            Dim mea As New MouseEventArgs(e.Button, e.Clicks, 2, e.Y, e.Delta)
            MyBase.OnMouseDown(mea)
        Else
            MyBase.OnMouseDown(e)
        End If
    End Sub

End Class
