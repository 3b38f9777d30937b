''' <summary>
''' Opens pages, files, programs and new mails with the system's handlers.
''' </summary>
Public Class Misc
    ''' <summary>
    ''' Opens target with the system's handler; where that fails, shows message with title.
    ''' </summary>
    Public Sub StartProgram(ByVal target As String, ByVal message As String, ByVal title As String)
        Try
            Open(target)
        Catch ex As Exception
            MsgBox(message, MsgBoxStyle.Exclamation, title)
        End Try
    End Sub

    ''' <summary>
    ''' Opens a new mail to address with subject and body in the user's mail program.
    ''' </summary>
    Public Sub SendEmail(ByVal address As String, ByVal subject As String, ByVal body As String)
        Open("mailto:" & address & "?subject=" & Uri.EscapeDataString(subject) & "&body=" & Uri.EscapeDataString(body))
    End Sub

    ''' <summary>
    ''' Hands target to the system's handler. On Unix that is xdg-open, and the backslashes of the
    ''' program's own paths become slashes there.
    ''' </summary>
    Private Sub Open(ByVal target As String)
        If Environment.OSVersion.Platform = PlatformID.Unix Then
            Process.Start("xdg-open", """" & target.Replace("\", "/") & """")
        Else
            Process.Start(target)
        End If
    End Sub
End Class
