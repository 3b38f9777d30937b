Imports System.Configuration.Install
Imports AltaTor.Quotes.UI
Imports Xunit

''' <summary>
''' The start, the popup and About box, Messenger, the hotkey and the installer.
''' </summary>
Public Class ProgramTests
    ''' <summary>
    ''' Path of the file the Messenger test reads back. The folder comes from TMPDIR, or /tmp when
    ''' TMPDIR is unset, and the test expects exactly one line in the file for each of its three
    ''' steps.
    ''' </summary>
    Private ReadOnly MessengerLog As String = IO.Path.Combine(If(Environment.GetEnvironmentVariable("TMPDIR"), "/tmp"), "MsnMsgrUIManager.txt")

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test starts from empty settings and a
    ''' single business.txt that holds one quote.
    ''' </summary>
    Public Sub New()
        Reset({"business.txt", "Be brief.|Anon"})
    End Sub

    ''' <summary>
    ''' Starts quotes.exe under mono from the test binaries folder without the shell, so the
    ''' returned Process can be waited on and killed; the caller must end it.
    ''' </summary>
    Private Function Quotes(ByVal arguments As String) As Process
        Dim start As New ProcessStartInfo("mono", "quotes.exe " & arguments)
        start.WorkingDirectory = AppDomain.CurrentDomain.BaseDirectory
        start.UseShellExecute = False
        Return Process.Start(start)
    End Function

    <Fact>
    Public Sub TrayProgramStartsAndKeepsRunning()
        ' Saves the program's own assembly version under "version" before the start, so the
        ' started program finds a version setting that matches itself.
        Call New AltaTor.Quotes.Support.Settings().Save("version", GetType(frmQuote).Assembly.GetName().Version.ToString())
        Dim tray As Process = Quotes("")
        Try
            ' WaitForExit returning False means the process was still running after 3 seconds;
            ' Kill sits in Finally so the process never outlives the test, even when the assert
            ' fails.
            Assert.False(tray.WaitForExit(3000))
        Finally
            tray.Kill()
        End Try
    End Sub

    <Fact>
    Public Sub PopupClosesItselfAfterItsTimes()
        Dim popup As New TaskBarNotifier
        popup.Show("", "Be brief." & vbCrLf & "Anon", 0, 100, 0)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        ' DoEvents pumps the window messages that the popup needs in order to close. The 3-second
        ' limit turns a popup that never closes into a failed assert instead of a hung test.
        Do Until popup.IsDisposed OrElse clock.ElapsedMilliseconds > 3000
            Application.DoEvents()
        Loop
        Assert.True(popup.IsDisposed)
    End Sub

    <Fact>
    Public Sub AboutBoxShowsTheTitleAndTheHomepage()
        Dim shown As String = ""
        ' Collects the dialog's title and every control's text, then closes the dialog with OK so
        ' ShowAbout returns.
        Answering(Sub(dialog)
                      shown = dialog.Text & " " & String.Join(" ", dialog.Controls.Cast(Of Control).Select(Function(c) c.Text))
                      dialog.DialogResult = DialogResult.OK
                  End Sub, Sub() AboutDialog.ShowAbout("About"))
        ' StartsWith leaves any later control texts unchecked, so only the title, the version and
        ' the homepage, in that order, are fixed.
        Assert.StartsWith("About Quotes 1.0.0.0 " & Startup.CHomepage, shown)
    End Sub

    <Fact>
    Public Sub MessengerShowsTheQuoteAndIsClearedWhenSwitchedOff()
        ' Deleting the file first makes ReadAllLines see only this test's lines.
        IO.File.Delete(MessengerLog)
        Dim tray As New frmQuote
        Startup.gQuote = "Be brief.|Anon"

        ' Every dialog is answered No. The steps are: switch Messenger on, change the quote,
        ' switch Messenger off.
        Answering(Reply(DialogResult.No), Sub()
                                               tray.mnuMessenger.PerformClick()
                                               Startup.ChangeQuote()
                                               tray.mnuMessenger.PerformClick()
                                           End Sub)

        ' The first two lines carry the quote and its author split at the pipe; the last line,
        ' written on switching off, has those fields empty.
        Assert.Equal({"\0Music\01\0{0} - {1}\0Be brief.\0Anon\0\0\0", "\0Music\01\0{0} - {1}\0Be brief.\0Anon\0\0\0", "\0Music\00\0{0} - {1}\0\0\0\0\0"}, IO.File.ReadAllLines(MessengerLog))
    End Sub

    ''' <summary>
    ''' SetWindowLongA returns the value it replaces, which the hotkey test uses to read that slot
    ''' for the form's handle.
    ''' </summary>
    Private Declare Function SetWindowLongA Lib "user32" (ByVal hWnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

    <Fact>
    Public Sub HotkeyIsRegisteredWithoutAnError()
        ' Turns on HookWindowsQ before the form is built, so AddIcon runs with it on.
        Call New AltaTor.Quotes.Support.Settings().Save("HookWindowsQ", "true")
        Startup.gQuote = "Be brief.|Anon"
        Dim errors As Integer
        Dim tray As frmQuote = Nothing
        ' Any dialog counts as an error and is closed with No, so the work never blocks on it.
        Answering(Sub(dialog)
                      errors += 1
                      dialog.DialogResult = DialogResult.No
                  End Sub, Sub()
                               tray = New frmQuote()
                               tray.AddIcon()
                           End Sub)
        Assert.Equal(0, errors)
        ' The window procedure went to the form's own window (the stand-in keeps one a window).
        Assert.NotEqual(0, SetWindowLongA(tray.Handle.ToInt32, -4, 0))
    End Sub

    ''' <summary>
    ''' Answers for the update server's version page from File, on this machine.
    ''' </summary>
    Private Class VersionPage
        Implements Net.IWebRequestCreate
        Public Shared ReadOnly File As String = IO.Path.GetTempFileName()

        ''' <summary>
        ''' Ignores the requested address and returns a request for File, so every request under the
        ''' registered prefix reads the page written there.
        ''' </summary>
        Public Function Create(ByVal uri As Uri) As Net.WebRequest Implements Net.IWebRequestCreate.Create
            Return Net.WebRequest.Create(New Uri(File))
        End Function
    End Class

    ''' <summary>
    ''' Clicks Update with version on the server, and tells whether a popup offered it.
    ''' </summary>
    Private Function UpdateOffered(ByVal tray As frmQuote, ByVal version As String) As Boolean
        ' Writes the page that the update check reads, with version as its only attribute.
        IO.File.WriteAllText(VersionPage.File, "<Quotes version=""" & version & """ />")
        tray.mnuUpdate.PerformClick()
        ' ToList takes a snapshot, so closing the popups does not change the collection while it
        ' is walked; closing them all keeps earlier popups from being counted by the next call.
        Dim popups As List(Of TaskBarNotifier) = Application.OpenForms.OfType(Of TaskBarNotifier).ToList()
        UpdateOffered = popups.Any(Function(popup) popup.Controls.Cast(Of Control).Any(Function(c) c.Text = "Version " & version & " available. Click to download."))
        popups.ForEach(Sub(popup) popup.Close())
    End Function

    <Fact>
    Public Sub UpdateIsOfferedForANewerVersionOnly()
        ' Requests to the update server's prefix go to VersionPage for the rest of the process.
        Net.WebRequest.RegisterPrefix("http://updates.example/", New VersionPage)
        Dim tray As New frmQuote

        Assert.True(UpdateOffered(tray, "1.1"))
        Assert.False(UpdateOffered(tray, "0.9.10.0"))
    End Sub

    ''' <summary>
    ''' Runs the installer's steps as an installing program does, every question answered with answer.
    ''' </summary>
    Private Class Setup
        Inherits AltaTor.Quotes.Support.Installer

        ''' <summary>
        ''' Each named parameter is set to "1" in a fresh InstallContext; names that are not passed
        ''' stay absent. Dialogs are answered while the after-install or after-uninstall step runs
        ''' with an empty state.
        ''' </summary>
        Public Sub Run(ByVal uninstalling As Boolean, ByVal answer As DialogResult, ByVal ParamArray parameters() As String)
            Context = New InstallContext()
            For Each parameter As String In parameters
                Context.Parameters(parameter) = "1"
            Next
            Answering(Reply(answer), Sub()
                                         If uninstalling Then OnAfterUninstall(New Hashtable) Else OnAfterInstall(New Hashtable)
                                     End Sub)
        End Sub
    End Class

    <Fact>
    Public Sub InstallSavesTheChoicesAndUninstallRemovesThemOnYes()
        ' Opened before the install, so the count below reads what the installer added.
        Dim store As New AltaTor.Quotes.Data.Signature
        Startup.gQuote = "Be brief.|Anon"
        Call New Setup().Run(False, DialogResult.OK, "Startup", "Messenger", "Outlook", "Thunderbird", "German")

        Assert.Equal({"true", "true", "300"}, {Setting("AutoRun"), Setting("Messenger"), Setting("LANGUAGE")})
        ' The mail-program choices become signatures 1 and 2, in the order the installer handles
        ' them.
        Assert.Equal({"Outlook", "Thunderbird"}, {store.Name(1), store.Name(2)})

        ' Installing again with no parameters writes AutoRun as "false" rather than keeping the
        ' earlier "true".
        Call New Setup().Run(False, DialogResult.OK)
        Assert.Equal("false", Setting("AutoRun"))

        ' Answering No keeps both signatures; Yes removes them, sets LANGUAGE back to "100" and
        ' leaves AutoRun empty.
        Call New Setup().Run(True, DialogResult.No)
        Assert.Equal(2, store.Count)
        Call New Setup().Run(True, DialogResult.Yes)
        Assert.Equal({"0", "100", ""}, {store.Count.ToString(), Setting("LANGUAGE"), Setting("AutoRun")})
    End Sub
End Class
