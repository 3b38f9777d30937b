Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The tray menu's quote jobs, through frmQuote's own menu items.
''' </summary>
Public Class QuoteJobsTests
    ''' <summary>
    ''' Plain concatenation works because FilesFolder ends with a separator, and the exact string
    ''' matters because it is compared with Startup.gQuoteFile.
    ''' </summary>
    Private ReadOnly Business As String = FilesFolder & "business.txt"
    Private ReadOnly Tech As String = FilesFolder & "tech.txt"

    ''' <summary>
    ''' The item of the n-th quote file in Change Quotes data file, after Browse, Random select and two separators.
    ''' </summary>
    Private Function DataFile(ByVal tray As frmQuote, ByVal n As Integer) As MenuItem
        ' With n = 0 this is item 4, business.txt; with n = 1 it is item 5, tech.txt.
        Return tray.mnuChangeQuoteDataFile.MenuItems(4 + n)
    End Function

    ''' <summary>
    ''' The tray program as Startup.InitQuotes starts it.
    ''' </summary>
    Private Function NewTray() As frmQuote
        ' Picks a quote before the form is built; calling NewTray again in a test acts as a
        ' restart that reads back the saved settings.
        Startup.ChangeQuote()
        NewTray = New frmQuote
        NewTray.AddIcon()
    End Function

    Public Sub New()
        ' business.txt holds two quotes and tech.txt one, so each delete and add shows up in the
        ' line counts.
        Reset({"business.txt", "Work hard.|Ann", "Be kind.|Bob"}, {"tech.txt", "Ship it.|Cy"})
    End Sub

    <Fact>
    Public Sub FirstStartHasEnglishMenusAndTheDefaultFileChecked()
        Dim tray As frmQuote = NewTray()

        Assert.Equal("Exit", tray.mnuExit.Text)
        Assert.Equal("business.txt", DataFile(tray, 0).Text)
        Assert.Equal("tech.txt", tray.mnuEditDataFile.MenuItems(1).Text)
        Assert.True(DataFile(tray, 0).Checked)
        Assert.False(DataFile(tray, 1).Checked)
        Assert.Equal(Business, Startup.gQuoteFile)
    End Sub

    <Fact>
    Public Sub CheckingFilesChangesWhereQuotesComeFrom()
        Dim tray As frmQuote = NewTray()

        ' Checking tech.txt and then unchecking business.txt leaves tech.txt as the only source,
        ' and its single line becomes the quote.
        DataFile(tray, 1).PerformClick()
        Assert.True(DataFile(tray, 1).Checked)
        DataFile(tray, 0).PerformClick()
        Assert.False(DataFile(tray, 0).Checked)
        Assert.Equal("Ship it.|Cy", Startup.gQuote)

        ' The second tray must show the saved checks, not the first-start default.
        tray = NewTray()
        Assert.False(DataFile(tray, 0).Checked)
        Assert.True(DataFile(tray, 1).Checked)
    End Sub

    <Fact>
    Public Sub RandomSelectDisablesTheFilesAndDrawsFromAll()
        Dim tray As frmQuote = NewTray()
        Dim file As String = Nothing

        ' With business.txt unchecked first, Random select must still disable the file items, stay
        ' checked after a restart and return a quote when Read gets no file.
        DataFile(tray, 0).PerformClick()
        tray.mnuRandomSelect.PerformClick()

        Assert.False(DataFile(tray, 1).Enabled)
        Assert.True(NewTray().mnuRandomSelect.Checked)
        Assert.NotEqual("", New AltaTor.Quotes.Data.Quotes().Read(file, 0))
    End Sub

    <Fact>
    Public Sub AddClipboardAsksAndAddsOnlyOnYes()
        Dim tray As frmQuote = NewTray()
        ' The clipboard text has an LF line break, which is expected to be stored as the pipe
        ' between quote and author.
        Clipboard.SetDataObject("New line" & vbLf & "Dee")

        ' Command1(1) declines, so tech.txt keeps its single line.
        Answering(Sub(dialog) frmMSG.DefInstance.Command1(1).PerformClick(), Sub() tray.mnuClipboardQuote.MenuItems(1).PerformClick())
        Assert.Equal(1, IO.File.ReadAllLines(Tech).Length)

        ' Ticking Check1 before Command1(0) adds the quote and saves "don't ask" for AddClipboard.
        Answering(Sub(dialog)
                      frmMSG.DefInstance.Check1.CheckState = CheckState.Checked
                      frmMSG.DefInstance.Command1(0).PerformClick()
                  End Sub, Sub() tray.mnuClipboardQuote.MenuItems(1).PerformClick())
        Assert.Equal("New line|Dee", IO.File.ReadAllLines(Tech).Last())
        Assert.Equal("don't ask", Setting("AddClipboard"))

        ' No Answering is used here, because a dialog opening now would block the test; the add
        ' happens without asking and the file grows to three lines.
        tray.mnuClipboardQuote.MenuItems(1).PerformClick()
        Assert.Equal(3, IO.File.ReadAllLines(Tech).Length)
    End Sub

    <Fact>
    Public Sub DeleteQuoteRemovesTheShownQuoteOnYesOnly()
        Dim tray As frmQuote = NewTray()
        Dim shown As String = Startup.gQuote

        Answering(Reply(DialogResult.No), Sub() tray.mnuDeleteQuote.PerformClick())
        Assert.Contains(shown, IO.File.ReadAllLines(Business))

        ' After Yes, Single proves that only the shown line went and the other quote stayed.
        Answering(Reply(DialogResult.Yes), Sub() tray.mnuDeleteQuote.PerformClick())
        Assert.DoesNotContain(shown, IO.File.ReadAllLines(Business))
        Assert.Single(IO.File.ReadAllLines(Business))
    End Sub

    <Fact>
    Public Sub DeleteQuoteWithNoQuoteShownChangesNoFile()
        Dim tray As frmQuote = NewTray()
        Dim dialogs As Integer
        ' Unchecking the only checked file leaves no quote shown. The one dialog that still opens
        ' is answered Yes, and neither file loses a line.
        DataFile(tray, 0).PerformClick()

        Answering(Sub(dialog)
                      dialogs += 1
                      dialog.DialogResult = DialogResult.Yes
                  End Sub, Sub() tray.mnuDeleteQuote.PerformClick())

        Assert.Equal(1, dialogs)
        Assert.Equal(2, IO.File.ReadAllLines(Business).Length)
        Assert.Single(IO.File.ReadAllLines(Tech))
    End Sub

    <Fact>
    Public Sub EditQuotesDataFileOpensTheFileWithSlashes()
        Dim handler As String = IO.Path.Combine(IO.Path.GetTempPath(), "xdg-open-log")
        Dim opened As String = handler & "/opened.txt"
        IO.Directory.CreateDirectory(handler)
        IO.File.Delete(opened)
        ' The script writes its arguments to a .part file and then renames it, so the polling loop
        ' never reads a half-written file. Putting its folder first on PATH makes the program
        ' start this script; PATH is restored in Finally.
        IO.File.WriteAllText(handler & "/xdg-open", "#!/bin/sh" & vbLf & "echo ""$@"" > " & opened & ".part; mv " & opened & ".part " & opened & vbLf)
        Process.Start("chmod", "+x " & handler & "/xdg-open").WaitForExit()
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", handler & ":" & path)
        Try
            Answering(Reply(DialogResult.OK), Sub() NewTray().mnuEditDataFile.MenuItems(1).PerformClick())
            Dim clock As Stopwatch = Stopwatch.StartNew()
            ' The opener runs without being waited for, so the file is polled for up to 5 seconds.
            Do Until IO.File.Exists(opened) OrElse clock.ElapsedMilliseconds > 5000
                Threading.Thread.Sleep(50)
            Loop
            ' The data file path is expected with every backslash turned into a slash.
            Assert.Equal(Tech.Replace("\", "/"), IO.File.ReadAllText(opened).TrimEnd())
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
        End Try
    End Sub

    <Fact>
    Public Sub QuoteGoesToTheClipboardWithRealLineBreaks()
        Dim tray As frmQuote = NewTray()
        Startup.gQuote = "Go.|Eve"

        tray.mnuQuoteClipboard.PerformClick()

        ' The pipe in gQuote comes out as a CRLF line break between quote and author.
        Assert.Equal("Go." & vbCrLf & "Eve", Clipboard.GetDataObject.GetData("Text"))
    End Sub

    <Fact>
    Public Sub IntervalIsKeptAcrossARestart()
        Dim tray As frmQuote = NewTray()

        tray.mnuInterval5.PerformClick()
        ' 5 minutes is 300000 milliseconds.
        Assert.Equal(5 * 60 * 1000, tray.QuoteTimer.Interval)
        Assert.True(tray.QuoteTimer.Enabled)

        tray = NewTray()
        Assert.True(tray.mnuInterval5.Checked)
        ' Clicking the checked interval again switches to none and stops the timer.
        tray.mnuInterval5.PerformClick()
        Assert.True(tray.mnuIntervalNone.Checked)
        Assert.False(tray.QuoteTimer.Enabled)
    End Sub

    <Fact>
    Public Sub LanguageRenamesTheMenusAndIsKept()
        Dim tray As frmQuote = NewTray()

        tray.mnuGerman.PerformClick()
        Assert.Equal("Beenden", tray.mnuExit.Text)
        Assert.Equal("5 Minuten", tray.mnuInterval5.Text)

        tray = NewTray()
        Assert.True(tray.mnuGerman.Checked)
        Assert.False(tray.mnuEnglish.Checked)
    End Sub

    <Fact>
    Public Sub AutorunPutsTheProgramIntoTheRunKeyAndTakesItOut()
        Dim tray As frmQuote = NewTray()
        Dim run As String = "HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Run"

        tray.mnuAutorun.PerformClick()
        ' The Run value ends with the quoted program path; the second click removes it and saves
        ' AutoRun as "false".
        Assert.EndsWith("quotes.exe""", CStr(Registry.GetValue(run, "Quotes", "")))

        tray.mnuAutorun.PerformClick()
        Assert.Equal("", Registry.GetValue(run, "Quotes", ""))
        Assert.Equal("false", Setting("AutoRun"))
    End Sub
End Class
