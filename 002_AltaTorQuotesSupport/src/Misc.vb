''' <summary>
''' Opens pages, files, programs and new mails with the system's handlers.
''' </summary>
Public Class Misc
    ''' <summary>
    ''' Opens target with the system's handler; where that fails, shows message with title.
    ''' </summary>
    Public Sub StartProgram(ByVal target As String, ByVal message As String, ByVal title As String)
        Try
            Process.Start(target)
        Catch ex As Exception
            MsgBox(message, MsgBoxStyle.Exclamation, title)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a new mail to address with subject and body in the user's mail program.
    ''' </summary>
    Public Sub SendEmail(ByVal address As String, ByVal subject As String, ByVal body As String)
        Process.Start("mailto:" & address & "?subject=" & Uri.EscapeDataString(subject) & "&body=" & Uri.EscapeDataString(body))
    End Sub
End Class
