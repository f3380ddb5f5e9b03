' Small helpers for the program's forms and for the Windows service named adtempus. Decryption
' hands the source and a fixed key to a native routine that fills a pre-sized buffer. Both service
' routines treat a service that is not installed as stopped, and dispose their controller in
' Finally.
Option Compare Text

Imports System.ServiceProcess

Module util

    Declare Unicode Function ProcessString Lib "adtdbh.DLL" Alias "ProcessStringW" (ByVal src As String, ByVal key As String, ByVal dest As String, ByRef len As Integer) As Integer

    Friend Function DecryptData(ByVal src As String) As String

        Dim key As String = "<DECRYPTION_KEY>"
        ' The buffer holds twice the input length plus 10, and the same size is passed as len, so
        ' a 20-character source gives a 50-character buffer.
        Dim dest As String = New String(" "c, src.Length * 2 + 10)
        Dim ret As Integer = ProcessString(src, key, dest, src.Length * 2 + 10)
        If (ret <> 0) Then
            Throw New Exception("Decryption failed")
        End If
        ' Keeps the text before the first null character; if the buffer holds none, IndexOf gives
        ' -1 and Substring throws.
        Return dest.Substring(0, dest.IndexOf(ControlChars.NullChar))
    End Function

    ''' <summary>
    ''' Each byte becomes two uppercase hex digits, so bytes 10 and 255 give "0AFF"; an empty array
    ''' gives an empty string.
    ''' </summary>
    Friend Function BinaryToString(ByVal bytes() As Byte) As String
        Dim str As String = ""
        Dim b As Byte
        For Each b In bytes
            If (b <= &HF) Then
                str &= "0" + b.ToString("X")
            Else
                str &= b.ToString("X")
            End If
        Next
        Return str
    End Function

    Friend Sub ShowHourglass(ByVal f As Form, ByVal show As Boolean)
        If (show) Then
            f.Cursor = Cursors.WaitCursor
        Else
            f.Cursor = Cursors.Default
        End If
    End Sub

    Friend Sub ShowTextboxMessage(ByVal tb As TextBox, ByVal msg As String, ByVal replaceExisting As Boolean)
        If (replaceExisting) Then
            tb.Text = msg + vbNewLine
        Else
            tb.Text = tb.Text + msg + vbNewLine
        End If
        ' Putting the caret at the end before ScrollToCaret keeps the newest message in view.
        tb.SelectionStart = tb.TextLength
        tb.SelectionLength = 0
        tb.ScrollToCaret()
    End Sub

    Friend Function ServiceStopped() As Boolean
        Dim sc As ServiceController = Nothing
        Try
            Try
                sc = New ServiceController("adtempus")
            Catch e As Exception
                ' Service not installed
                Return True
            End Try
            ' Transitional states such as StopPending count as not stopped; other errors reading
            ' status give False.
            Return (sc.Status = ServiceControllerStatus.Stopped)
        Catch e As InvalidOperationException
            ' The constructor does not check the name: reading Status of a service that is not
            ' installed throws this, and a missing service counts as stopped.
            Return True
        Catch e As Exception
            Return False
        Finally
            If sc IsNot Nothing Then sc.Dispose()
        End Try
    End Function

    Friend Function StopService() As Boolean
        Dim sc As ServiceController = Nothing
        Try
            Try
                sc = New ServiceController("adtempus")
            Catch e As Exception
                ' Service not installed
                Return True
            End Try
            ' Only a Running service is sent Stop; other states go straight to the final check.
            If (sc.Status = ServiceControllerStatus.Running) Then
                Try
                    sc.Stop()
                    ' Polls up to 180 times one second apart; Refresh is needed because Status is
                    ' otherwise cached.
                    For i As Integer = 1 To 180
                        sc.Refresh()
                        If (sc.Status = ServiceControllerStatus.Stopped) Then Exit For
                        Threading.Thread.Sleep(1000)
                    Next
                Catch e As Exception
                    Return False
                End Try
            End If
            ' If polling ran out first, the service is not Stopped and this gives False.
            If (sc.Status = ServiceControllerStatus.Stopped) Then
                Return True
            Else
                Return False
            End If
        Catch e As InvalidOperationException
            ' Status of a service that is not installed: there is nothing to stop.
            Return True
        Catch e As Exception
            Return False
        Finally
            If sc IsNot Nothing Then sc.Dispose()
        End Try
    End Function

End Module
