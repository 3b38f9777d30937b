' Example of what an installing program does with the installer class: it makes the Installer with a
' Context from its command line and runs its install or its uninstall, with the steps after them.
'   mono InstallerRun.exe install /Startup=1 /Messenger=1 /Outlook=1 /Thunderbird=1 /German=1
'   mono InstallerRun.exe uninstall
Imports System.Configuration.Install

Module InstallerRun
    Private Class QuotesSetup
        Inherits AltaTor.Quotes.Support.Installer

        Public Sub Run(ByVal uninstalling As Boolean, ByVal parameters() As String)
            Dim state As New Hashtable
            ' Mono's InstallContext doesn't split name=value, so the parameters are set one by one.
            Context = New InstallContext()
            For Each parameter As String In parameters
                Dim pair() As String = parameter.TrimStart("/"c, "-"c).Split("="c)
                Context.Parameters(pair(0)) = pair(1)
            Next
            If uninstalling Then
                Uninstall(state)
                OnAfterUninstall(state)
            Else
                Install(state)
                OnAfterInstall(state)
            End If
        End Sub
    End Class

    Sub Main(ByVal args() As String)
        Call New QuotesSetup().Run(args(0) = "uninstall", args.Skip(1).ToArray())
    End Sub
End Module
