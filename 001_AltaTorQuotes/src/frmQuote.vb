' Runs the tray side of the quote program: the constructor optionally checks for a newer version,
' sets up a global hotkey, and builds the context menu from saved settings. The current quote text
' lives in Startup.gQuote. ChangeQuote replaces it, and ModifyIcon then copies it into the tray
' tooltip; the timer, a double-click and several menu items follow that same order. Menu handlers
' flip a check mark, save the choice through Settings, and then re-apply it to the timer, the menu
' captions or the data-file list. Most handlers catch their own exceptions and pass them to
' ReportError. The hotkey either goes to an external hotkey program or is registered on this
' form's own window, and only the second kind is undone by Unhook at exit.
Imports AltaTor.Quotes.Support
Imports AltaTor.Quotes.UI
Imports AltaTor.Quotes.Data
Imports System.Xml
Imports System.Reflection

Public Class frmQuote

  ''' <summary>
  ''' Appended straight to the Program Files path, which has no trailing separator, so the leading
  ''' backslash is needed.
  ''' </summary>
  Const CHOTKEYS As String = "\altator\hotkeys\hotkeys.exe"
  Const CVersionPage As String = "http://updates.example/Quotes/version.xml"
  Const CUpdatePage As String = "http://quotes.example/update.htm"
  ''' <summary>
  ''' Public so code outside this form can reach it; here it is only the target of
  ''' mnuBrowseInternet.
  ''' </summary>
  Public Const CFilePage As String = "http://quotes.example/files.asp"
  ''' <summary>
  ''' WithEvents lets the Handles clause on QuotesIcon_DoubleClick bind once AddIcon assigns the
  ''' icon. Until then the field is Nothing, so AddIcon must run before ModifyIcon.
  ''' </summary>
  Private WithEvents QuotesIcon As System.Windows.Forms.NotifyIcon

  Public Sub New()
    MyBase.New()

    InitializeComponent()

    ' A failure here is reported, but the form is still created, possibly with menus and timer
    ' left in their designer state.
    Try
      Init()
    Catch ex As Exception
      Startup.ReportError(ex)
    End Try
  End Sub

#Region "Hotkey"
  ''' <summary>
  ''' Window and atom handles are passed as 32-bit Integers, matching Me.Handle.ToInt32 below.
  ''' </summary>
  Private Declare Function RegisterHotKey Lib "user32.dll" (ByVal hwnd As Integer, ByVal id As Integer, ByVal fsModifiers As Integer, ByVal vk As Integer) As Integer
  Private Declare Function UnregisterHotKey Lib "user32.dll" (ByVal hwnd As Integer, ByVal id As Integer) As Integer
  Private Declare Function GlobalAddAtom Lib "kernel32" Alias "GlobalAddAtomA" (ByVal lpString As String) As Integer
  Private Declare Function GlobalDeleteAtom Lib "kernel32" (ByVal nAtom As Integer) As Integer
  Private Declare Function CallWindowProc Lib "user32" Alias "CallWindowProcA" (ByVal lpPrevWndFunc As Integer, ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
  ''' <summary>
  ''' This overload marshals a WndProcA delegate as a function pointer to install HookWndProc.
  ''' SetWindowLongA below takes a plain Integer so Unhook can put the saved previous pointer back.
  ''' </summary>
  Private Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hWnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As WndProcA) As Integer
  Private Declare Function SetWindowLongA Lib "user32" (ByVal hWnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer

  Private Const GWL_WNDPROC As Integer = -4
  ''' <summary>
  ''' Windows posts this message to the window that called RegisterHotKey whenever the registered
  ''' key combination is pressed.
  ''' </summary>
  Private Const WM_HOTKEY As Integer = &H312

  ''' <summary>
  ''' Flag values that combine with Or; HookHelper passes only MOD_WIN.
  ''' </summary>
  Private Enum RegisterHotKeyModifiers
    MOD_ALT = &H1
    MOD_CONTROL = &H2
    MOD_SHIFT = &H4
    MOD_WIN = &H8
  End Enum

  Public Delegate Function WndProcA(ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer

  ''' <summary>
  ''' Keeping the delegate in a field keeps it reachable for as long as the window holds its
  ''' function pointer; a local would become collectable while native code still calls it.
  ''' </summary>
  <System.Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.FunctionPtr)> _
  Private callback As WndProcA
  ''' <summary>
  ''' Set only by HookHelper, never by the external-program path. Hook checks it to avoid hooking
  ''' twice, and Unhook checks it to know whether there is anything to undo.
  ''' </summary>
  Private mIsHooked As Boolean
  ''' <summary>
  ''' Previous window procedure returned by SetWindowLong; HookWndProc forwards to it and Unhook
  ''' restores it.
  ''' </summary>
  Private mlpPrevWndProc As Integer
  ''' <summary>
  ''' The atom number doubles as the hotkey id, so RegisterHotKey and UnregisterHotKey must receive
  ''' the same value.
  ''' </summary>
  Private mAtomID As Integer
  ''' <summary>
  ''' True while InvokeSignature runs. If another WM_HOTKEY is dispatched during that call, it is
  ''' ignored instead of starting a nested invocation.
  ''' </summary>
  Private mInvoking As Boolean

  ''' <summary>
  ''' Hotkey messages are acted on and then still passed to the base procedure, like every other
  ''' message.
  ''' </summary>
  Protected Overrides Sub WndProc(ByRef m As Message)
    If (mInvoking = False) Then
      If (m.Msg = WM_HOTKEY) Then
        mInvoking = True
        Startup.InvokeSignature()
        mInvoking = False
      End If
    End If
    MyBase.WndProc(m)
  End Sub
  ''' <summary>
  ''' The window procedure that HookHelper sets on the form's window. Every message goes on to the
  ''' procedure that was there before, which hands it to WndProc.
  ''' </summary>
  Private Function HookWndProc(ByVal hWnd As Integer, ByVal Msg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Return CallWindowProc(mlpPrevWndProc, hWnd, Msg, wParam, lParam)
  End Function
  ''' <summary>
  ''' Does nothing unless the HookWindowsQ setting is exactly "true" and no hook is in place yet.
  ''' When the external hotkeys program is present and its file is newer than the cutoff date below,
  ''' the shortcut is handed to that program; otherwise, or when the file is absent, this form
  ''' registers Win+Q itself.
  ''' </summary>
  Private Sub Hook()
    ' this hotkey will be hooked now
    ' Get full path to hot keys app

    Dim lFullpath As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & CHOTKEYS

    Dim lSettings As AltaTor.Quotes.Support.Settings
    Dim lCreationTime As DateTime
    ' lHotKeyCommand below is written with single quotes, and Replace turns each one into a double
    ' quote. For example key='q' becomes key="q", so paths containing spaces reach the external
    ' program as single arguments.
    Dim lDateOfBeta As DateTime

    ' Set command for shell
    Dim lHotKeyCommand As String = ("AddNewHotkey name='Command Prompt' key='q' " & _
                                    "path='" & AppDomain.CurrentDomain.BaseDirectory & "quotes.exe' " & _
                                    "arguments='InvokeSignature' " & _
                                    "workingDirectory='" & AppDomain.CurrentDomain.BaseDirectory & "'").Replace("'", Chr(34))

    lSettings = New AltaTor.Quotes.Support.Settings
    If lSettings.Read("HookWindowsQ") = "true" AndAlso Not mIsHooked Then
      If System.IO.File.Exists(lFullpath) Then
        lCreationTime = System.IO.File.GetCreationTime(lFullpath)

        ' Sometimes a file doesn't have a good data field
        lDateOfBeta = #9/10/2005#
        ' Both times are converted to UTC before comparing, so the local time zone does not move
        ' the cutoff. A file created on or before it falls back to HookHelper. Shell does not wait
        ' for the program to finish.
        If (lCreationTime.ToUniversalTime > lDateOfBeta.ToUniversalTime) Then
          ' Launch hotkey, setting the hotkey
          Shell(lFullpath & " " & lHotKeyCommand, AppWinStyle.MinimizedFocus, False)
        Else
          HookHelper()
        End If
      Else
        HookHelper()
      End If
    End If
  End Sub
  ''' <summary>
  ''' The delegate is stored in callback before SetWindowLong so it is already held when the window
  ''' starts calling it. The current time, turned into text, names a new global atom whose number
  ''' becomes the hotkey id.
  ''' </summary>
  Private Sub HookHelper()
    callback = AddressOf HookWndProc
    mAtomID = GlobalAddAtom(Now)
    mlpPrevWndProc = SetWindowLong(Me.Handle.ToInt32, GWL_WNDPROC, callback)

    ' Asc("Q") is 81, which is also the virtual-key code of the Q key, because letter keys use
    ' their uppercase ASCII codes.
    RegisterHotKey(Me.Handle.ToInt32, mAtomID, RegisterHotKeyModifiers.MOD_WIN, Asc("Q")) ' WIN + Q

    mIsHooked = True
  End Sub
  ''' <summary>
  ''' Reverses HookHelper: releases the atom, puts back the saved window procedure and unregisters
  ''' the hotkey. It returns at once when Hook took the external-program path or never hooked.
  ''' </summary>
  Private Sub Unhook()
    If Not (mIsHooked) Then
      Return
    End If
    GlobalDeleteAtom(mAtomID)
    SetWindowLongA(Me.Handle.ToInt32, GWL_WNDPROC, mlpPrevWndProc)
    UnregisterHotKey(Me.Handle.ToInt32, mAtomID)
    mIsHooked = False
  End Sub
#End Region

  ''' <summary>
  ''' Order at start-up: the optional update check, then the hotkey, then the menus. InitMenus also
  ''' fills the data-file submenu through NameMenus.
  ''' </summary>
  Private Sub Init()
    Dim ConfigFile As AltaTor.Quotes.Support.Settings
    ConfigFile = New AltaTor.Quotes.Support.Settings
    If ConfigFile.Read("AutoUpdate") = "true" Then
      CheckUpdates()
    End If
    Hook()
    System.GC.Collect()
    InitMenus()

  End Sub
  ''' <summary>
  ''' Each Interval string is a number of minutes converted to milliseconds, for example "15" gives
  ''' 15 * 60 * 1000 = 900000. A value outside the listed cases checks no item and leaves the timer
  ''' as the designer set it.
  ''' </summary>
  Private Sub InitMenus()
    ' Initialize menu items and from configuration file.
    Dim Interval As String
    Dim Language As String
    Dim ConfigFile As AltaTor.Quotes.Support.Settings
    ConfigFile = New AltaTor.Quotes.Support.Settings
    NameMenus()
    Interval = ConfigFile.Read("Interval")
    Select Case Interval
      Case "0"
        QuoteTimer.Stop()
        mnuIntervalNone.Checked = True
      Case "1"
        mnuInterval1.Checked = True
        QuoteTimer.Interval = 1 * 60 * 1000
        QuoteTimer.Start()
      Case "5"
        mnuInterval5.Checked = True
        QuoteTimer.Interval = 5 * 60 * 1000
        QuoteTimer.Start()
      Case "15"
        mnuInterval15.Checked = True
        QuoteTimer.Interval = 15 * 60 * 1000
        QuoteTimer.Start()
      Case "30"
        mnuInterval30.Checked = True
        QuoteTimer.Interval = 30 * 60 * 1000
        QuoteTimer.Start()
    End Select
    ' The stored string is converted implicitly to Boolean, so "True", "true" and "False" all
    ' work. An empty or non-Boolean value throws InvalidCastException, which stops InitMenus and
    ' ends in the constructor's Catch.
    mnuRandomSelect.Checked = ConfigFile.Read("RandomSelect")
    ' Language codes other than the five listed leave every language item unchecked.
    Language = ConfigFile.Read("LANGUAGE")
    Select Case Language
      Case "100"
        mnuEnglish.Checked = True
      Case "200"
        mnuSpanish.Checked = True
      Case "300"
        mnuGerman.Checked = True
      Case "400"
        mnuFrench.Checked = True
      Case "500"
        mnuDutch.Checked = True
    End Select
    ' Only the exact lowercase text "true" checks these three items; any other stored value,
    ' including an empty one, clears them.
    If ConfigFile.Read("QuickShow") = "true" Then
      mnuShowAtInterval.Checked = True
    Else
      mnuShowAtInterval.Checked = False
    End If
    If ConfigFile.Read("AutoRun") = "true" Then
      mnuAutorun.Checked = True
    Else
      mnuAutorun.Checked = False
    End If
    If ConfigFile.Read("Messenger") = "true" Then
      mnuMessenger.Checked = True
    Else
      mnuMessenger.Checked = False
    End If

  End Sub
#Region "NotifyIcon"
  ''' <summary>
  ''' Passing components makes the icon part of the form's container, so it is disposed with the
  ''' form. A quote longer than 62 characters, say 100, is cut to its first 62 so the tooltip text
  ''' stays within the NotifyIcon length limit.
  ''' </summary>
  Public Sub AddIcon()
    QuotesIcon = New System.Windows.Forms.NotifyIcon(components)
    QuotesIcon.Icon = New Icon(AppDomain.CurrentDomain.BaseDirectory & "quotes.ico")
    QuotesIcon.ContextMenu = Me.QuotesIconMenu

    If Startup.gQuote.Length > 62 Then
      QuotesIcon.Text = Startup.gQuote.Substring(0, 62)
    Else
      QuotesIcon.Text = Startup.gQuote
    End If
    QuotesIcon.Visible = True
  End Sub
  ''' <summary>
  ''' Same 62-character cut as AddIcon, applied to the quote that ChangeQuote has just set.
  ''' </summary>
  Private Sub ModifyIcon()
    If Startup.gQuote.Length > 62 Then
      QuotesIcon.Text = Startup.gQuote.Substring(0, 62)
    Else
      QuotesIcon.Text = Startup.gQuote
    End If
  End Sub
#End Region

  ''' <summary>
  ''' Picks a new quote, updates the tooltip, then pops it up. The marker stored under the CRLF
  ''' setting is replaced with real line breaks for display.
  ''' </summary>
  Private Sub QuotesIcon_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles QuotesIcon.DoubleClick
    Dim Notify As TaskBarNotifier
    Dim ConfigFile As AltaTor.Quotes.Support.Settings
    Dim lOutput As String
    Notify = New TaskBarNotifier
    ConfigFile = New AltaTor.Quotes.Support.Settings
    Try
      ChangeQuote()

      ModifyIcon()
      lOutput = Startup.gQuote.Replace(ConfigFile.Read("CRLF"), ControlChars.CrLf)
      Notify.Show("", lOutput, 500, 5000, 500)
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub

#Region "Check updates"
  ''' <summary>
  ''' The first notifier shows a status message straight away. A second, clickable notifier appears
  ''' only when UpdateAvailable reports a newer version, and clicking its text opens the update page
  ''' through Notify_OnClick.
  ''' </summary>
  Private Sub CheckUpdates()
    Dim version As String
    Dim Notify As TaskBarNotifier
    Notify = New TaskBarNotifier
    Notify.Show("", Language(2))
    If UpdateAvailable(version) Then
      Notify = New TaskBarNotifier
      Notify.TextClickEnabled = True
      AddHandler Notify.TextClick, AddressOf Me.Notify_OnClick
      Notify.Show("", "Version " & version & " available. Click to download.", 500, 15000, 500)
    End If

  End Sub
  ''' <summary>
  ''' Reads the root "Quotes" element of the remote version document and compares its version
  ''' attribute with this assembly's version. The result is True only on the Return inside. Any
  ''' download, parse or missing-element error is swallowed, so the result is False and version may
  ''' be left unset.
  ''' </summary>
  Private Function UpdateAvailable(ByRef version As String) As Boolean
    Dim CurrentApplicationVersion As Version
    Dim Document As New XmlDocument
    Dim Elem As XmlElement
    CurrentApplicationVersion = Assembly.GetExecutingAssembly().GetName().Version
    Try
      Dim ReaderSettings As New XmlReaderSettings
      ' A DOCTYPE in the downloaded file is skipped instead of raising an error or being
      ' processed.
      ReaderSettings.DtdProcessing = DtdProcessing.Ignore
      Using Reader As XmlReader = XmlReader.Create(CVersionPage, ReaderSettings)
        Document.Load(Reader)
      End Using
      If Not Document Is Nothing Then
        Elem = CType(Document.SelectSingleNode("Quotes"), XmlElement)
        version = Elem.GetAttribute("version")

        ' Compared part by part, so 1.0.10.0 is newer than 1.0.9.0. A version that is not a list
        ' of numbers ends in the Catch, and the result is False.
        If CurrentApplicationVersion < New Version(version) Then
          Return True
        End If

      End If
    Catch ex As Exception
      ' Update not available, never mind
    End Try
  End Function
  Private Sub Notify_OnClick(ByVal sender As Object, ByVal e As System.EventArgs)
    Dim Misc As Misc
    Misc = New Misc
    Try
      Misc.StartProgram(CUpdatePage, Language(11), Language(12))
    Catch ex As Exception
      ReportError(ex)
    End Try

  End Sub
#End Region

#Region "Menu"
  ''' <summary>
  ''' QuickShow is read again on every tick, so toggling the menu item takes effect at the next tick
  ''' without a restart.
  ''' </summary>
  Private Sub QuoteTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) _
      Handles QuoteTimer.Tick
    ' When the timer interval is Ellapsed this function will be called
    ' Get new quote, if quick show is active show quote on screen
    Dim Notify As TaskBarNotifier
    Dim ConfigFile As AltaTor.Quotes.Support.Settings
    Dim lOutput As String

    ConfigFile = New AltaTor.Quotes.Support.Settings
    Try
      ChangeQuote()


      ModifyIcon()
      If ConfigFile.Read("QuickShow") = "true" Then
        Notify = New TaskBarNotifier
        lOutput = Startup.gQuote.Replace(ConfigFile.Read("CRLF"), ControlChars.CrLf)
        Notify.Show("", lOutput, 500, 5000, 500)
      End If
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
  ''' <summary>
  ''' Shows the About dialog first and opens the web page only after it.
  ''' </summary>
  Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click

    Dim Misc As Misc
    Misc = New Misc
    Try
      AboutDialog.ShowAbout("About")
      Misc.StartProgram("http://quotes.example/", Language(11), Language(12))
    Catch Ex As Exception
      ReportError(Ex)
    End Try

  End Sub
  Private Sub mnuUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUpdate.Click
    Try
      CheckUpdates()
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
  ''' <summary>
  ''' The check mark is flipped first and the new state drives both the startup registration and the
  ''' saved AutoRun value, so InitMenus restores the same check on the next launch.
  ''' </summary>
  Private Sub mnuAutorun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAutorun.Click
    Dim Settings As AltaTor.Quotes.Support.Settings
    Settings = New AltaTor.Quotes.Support.Settings
    Try
      mnuAutorun.Checked = Not mnuAutorun.Checked
      If mnuAutorun.Checked Then
        Settings.SetQuotesOnStartup(True)
        Settings.Save("AutoRun", "true")
      Else
        Settings.SetQuotesOnStartup(False)
        Settings.Save("AutoRun", "false")
      End If
    Catch Ex As Exception
      ReportError(Ex)
    End Try

  End Sub
  ''' <summary>
  ''' When enabled, the setting is saved before Startup.ChangeMessenger runs. When disabled, the
  ''' messenger quote is cleared before the setting is saved.
  ''' </summary>
  Private Sub mnuMessenger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMessenger.Click
    Dim lMessenger As Messenger
    Dim lSettings As AltaTor.Quotes.Support.Settings

    lSettings = New AltaTor.Quotes.Support.Settings
    lMessenger = New Messenger
    Try
      mnuMessenger.Checked = Not mnuMessenger.Checked
      If mnuMessenger.Checked Then
        lSettings.Save("Messenger", "true")
        Startup.ChangeMessenger()
      Else
        lMessenger.ClearQuote()
        lSettings.Save("Messenger", "false")
      End If

    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
#Region "Language"
  ''' <summary>
  ''' Each language item delegates to ChangeLanguage, which gives the single-choice toggle and the
  ''' fallback to English.
  ''' </summary>
  Private Sub mnuEnglish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnglish.Click
    Try
      ChangeLanguage(mnuEnglish, ENUM_LANGUAGE.LANGUAGE_ENGLISH)
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
  Private Sub mnuSpanish_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSpanish.Click
    Try
      ChangeLanguage(mnuSpanish, ENUM_LANGUAGE.LANGUAGE_SPANISH)
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
  Private Sub mnuGerman_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGerman.Click
    Try
      ChangeLanguage(mnuGerman, ENUM_LANGUAGE.LANGUAGE_GERMAN)
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
  Private Sub mnuFrench_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuFrench.Click
    Try
      ChangeLanguage(mnuFrench, ENUM_LANGUAGE.LANGUAGE_FRENCH)
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
  Private Sub mnuDutch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDutch.Click
    Try
      ChangeLanguage(mnuDutch, ENUM_LANGUAGE.LANGUAGE_DUTCH)
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub

#End Region

  ''' <summary>
  ''' Copies the current quote with the CRLF marker turned into real line breaks, the same text the
  ''' popups show.
  ''' </summary>
  Private Sub mnuQuoteClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuQuoteClipboard.Click
    Dim ConfigFile As AltaTor.Quotes.Support.Settings
    ConfigFile = New AltaTor.Quotes.Support.Settings
    Dim lOutput As String
    Try
      lOutput = Startup.gQuote.Replace(ConfigFile.Read("CRLF"), ControlChars.CrLf)
      System.Windows.Forms.Clipboard.SetDataObject(lOutput)
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
  ''' <summary>
  ''' Deletes the entry at gQuotePos from gQuoteFile only after a Yes answer, then picks a
  ''' replacement quote and updates the tooltip so the deleted text is no longer shown.
  ''' </summary>
  Private Sub mnuDeleteQuote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDeleteQuote.Click
    Dim lQuotes As AltaTor.Quotes.Data.Quotes
    Dim Question As String

    Dim reply As Integer
    lQuotes = New AltaTor.Quotes.Data.Quotes
    Try
      Question = Language(3)
      Cursor.Current = Cursors.WaitCursor
      reply = MsgBox(Question, MsgBoxStyle.Question Or MsgBoxStyle.YesNo)
      If reply = MsgBoxResult.Yes Then
        lQuotes.DeleteFromDataFile(Startup.gQuoteFile, gQuotePos)
        ChangeQuote()
        ModifyIcon()
      End If
      Cursor.Current = Cursors.Default
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub

  Private Sub mnuBrowseInternet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBrowseInternet.Click
    Dim Misc As Misc
    Misc = New Misc
    Try
      Misc.StartProgram(CFilePage, Language(11), Language(12))
    Catch Ex As Exception
      ReportError(Ex)
    End Try

  End Sub
  ''' <summary>
  ''' The Boolean is saved as its text form, which InitMenus and UpdateFileMenu convert back. The
  ''' file list is rebuilt at once, because random selection disables every data-file item.
  ''' </summary>
  Private Sub mnuRandomSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRandomSelect.Click
    Dim ConfigFile As AltaTor.Quotes.Support.Settings
    ConfigFile = New AltaTor.Quotes.Support.Settings
    Try
      mnuRandomSelect.Checked = Not mnuRandomSelect.Checked
      ConfigFile.Save("RandomSelect", mnuRandomSelect.Checked)
      UpdateFileMenu()

    Catch Ex As Exception
      ReportError(Ex)
    End Try

  End Sub
  ''' <summary>
  ''' Saves lowercase "true"/"false", the exact text that QuoteTimer_Tick and InitMenus compare
  ''' against.
  ''' </summary>
  Private Sub mnuShowAtInterval_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuShowAtInterval.Click
    Dim lSettings As AltaTor.Quotes.Support.Settings
    lSettings = New AltaTor.Quotes.Support.Settings
    Try
      mnuShowAtInterval.Checked = Not mnuShowAtInterval.Checked
      If mnuShowAtInterval.Checked Then
        lSettings.Save("QuickShow", "true")
      Else
        lSettings.Save("QuickShow", "false")
      End If
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
#Region "Interval"
  ''' <summary>
  ''' The numbers are minutes; ChangeIntervalHelper saves them and converts them to timer
  ''' milliseconds.
  ''' </summary>
  Private Sub mnuIntervalNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuIntervalNone.Click
    Try
      ChangeIntervalHelper(mnuIntervalNone, 0)
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
  Private Sub mnuInterval1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInterval1.Click
    Try
      ChangeIntervalHelper(mnuInterval1, 1)
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
  Private Sub mnuInterval5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInterval5.Click
    Try
      ChangeIntervalHelper(mnuInterval5, 5)
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
  Private Sub mnuInterval15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInterval15.Click
    Try
      ChangeIntervalHelper(mnuInterval15, 15)
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
  Private Sub mnuInterval30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInterval30.Click
    Try
      ChangeIntervalHelper(mnuInterval30, 30)
    Catch Ex As Exception
      ReportError(Ex)
    End Try
  End Sub
#End Region
  Private Sub mnuChangeSignature_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuChangeSignature.Click
    Try
      ' Using disposes the dialog once it closes.
      Using lSignature As New frmSignature
        lSignature.ShowDialog()
      End Using
    Catch Ev As Exception
      ReportError(Ev)
    End Try

  End Sub
  ''' <summary>
  ''' Puts both an HTML and a plain-text rendering of signature 1 with the current quote into one
  ''' DataObject, so the program receiving the paste can choose either format. Nothing is copied
  ''' when no signature exists.
  ''' </summary>
  Private Sub mnuAddSignatureClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAddSignatureClipboard.Click
    Dim Signature As AltaTor.Quotes.Data.Signature
    Dim oData As System.Windows.Forms.DataObject
    Signature = New AltaTor.Quotes.Data.Signature
    oData = New System.Windows.Forms.DataObject
    Try
      If Signature.Count > 0 Then
        oData.SetData(DataFormats.Html, Signature.Read(AltaTor.Quotes.Data.Signature.eSignatureType.HTM, 1, Startup.gQuote))
        oData.SetData(DataFormats.Text, Signature.Read(AltaTor.Quotes.Data.Signature.eSignatureType.TXT, 1, Startup.gQuote))
        System.Windows.Forms.Clipboard.SetDataObject(oData)
      End If

    Catch Ev As Exception
      ReportError(Ev)
    End Try

  End Sub
  ''' <summary>
  ''' Unhook runs before End because End stops the program at once, without normal form shutdown, so
  ''' the window procedure and hotkey are released here.
  ''' </summary>
  Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click

    Unhook()
    End

  End Sub
  ''' <summary>
  ''' GetIndex gives this item's position in the control array. The full path under the files folder
  ''' and the item's current check state go to RebuildRegistry. After that the list, the quote and
  ''' the tooltip are refreshed in that order.
  ''' </summary>
  Public Sub FileEnumDataFiles_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FileEnumDataFiles.Click
    Dim Index As Integer = FileEnumDataFiles.GetIndex(eventSender)
    Dim Quotes As AltaTor.Quotes.Data.Quotes
    Quotes = New AltaTor.Quotes.Data.Quotes
    Try
      Quotes.RebuildRegistry("QuoteFile", AppDomain.CurrentDomain.BaseDirectory & "files\" & FileEnumDataFiles(Index).Text, FileEnumDataFiles(Index).Checked)
      UpdateFileMenu()
      ChangeQuote()
      ModifyIcon()
    Catch Ev As Exception
      ReportError(Ev)
    End Try

  End Sub
  ''' <summary>
  ''' Clears every check in this array, so the one just clicked is not left checked after its file
  ''' name is used.
  ''' </summary>
  Public Sub FileEnumClipboard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FileEnumClipboard.Click
    Dim Index As Integer = FileEnumClipboard.GetIndex(eventSender)
    Try
      ' Make sure that no other check boxes are selected
      Dim i As Integer
      For i = 0 To FileEnumClipboard.Count - 1
        FileEnumClipboard(i).Checked = False
      Next

      AddClipboardToFile(FileEnumClipboard(Index).Text)
    Catch Ev As Exception
      ReportError(Ev)
    End Try

  End Sub
  ''' <summary>
  ''' InStr returns 0 when the text has no colon. Such text is treated as a name under the files
  ''' folder, for example "a.txt" becomes BaseDirectory &amp; "files\a.txt". Text with a colon, such
  ''' as a drive path, is opened as it stands.
  ''' </summary>
  Public Sub FileEnumEditFile_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles FileEnumEditFile.Click
    Dim Index As Integer = FileEnumEditFile.GetIndex(eventSender)
    Dim Misc As Misc
    Misc = New Misc
    Try
      If InStr(1, FileEnumEditFile(Index).Text, ":", CompareMethod.Binary) = 0 Then
        Misc.StartProgram(AppDomain.CurrentDomain.BaseDirectory & "files\" & FileEnumEditFile(Index).Text, Language(11), Language(12))
      Else
        Misc.StartProgram(FileEnumEditFile(Index).Text, Language(11), Language(12))
      End If
    Catch Ev As Exception
      ReportError(Ev)
    End Try

  End Sub

#End Region

#Region "Helper"
  ''' <summary>
  ''' Works as a single-choice group. Clicking an unchecked item clears the others and checks it,
  ''' while clicking the checked one unchecks it and falls back to English. SelectedLanguage is
  ''' ByVal, so the fallback changes only the local copy before it is stored globally, saved, and
  ''' applied to the captions by NameMenus.
  ''' </summary>
  Private Sub ChangeLanguage(ByVal Language As System.Windows.Forms.MenuItem, ByVal SelectedLanguage As Integer)
    Dim Config As AltaTor.Quotes.Support.Settings
    Config = New AltaTor.Quotes.Support.Settings
    Language.Checked = Not Language.Checked
    If Language.Checked Then
      mnuEnglish.Checked = False
      mnuSpanish.Checked = False
      mnuGerman.Checked = False
      mnuFrench.Checked = False
      mnuDutch.Checked = False
      Language.Checked = True
    Else
      mnuEnglish.Checked = True
      SelectedLanguage = ENUM_LANGUAGE.LANGUAGE_ENGLISH
    End If
    gSelectedLanguage = SelectedLanguage
    Config.Save("LANGUAGE", gSelectedLanguage)
    NameMenus()


  End Sub
  ''' <summary>
  ''' Same single-choice toggle as ChangeLanguage: unchecking the current interval selects None and
  ''' saves 0. Minutes become milliseconds, for example 30 gives 1800000. The saved number is what
  ''' InitMenus matches as the strings "0" to "30" at the next start.
  ''' </summary>
  Private Sub ChangeIntervalHelper(ByVal IntervalMenu As System.Windows.Forms.MenuItem, ByVal Interval As Integer)
    Dim Settings As AltaTor.Quotes.Support.Settings
    Settings = New AltaTor.Quotes.Support.Settings
    IntervalMenu.Checked = Not IntervalMenu.Checked
    If IntervalMenu.Checked Then
      mnuIntervalNone.Checked = False
      mnuInterval1.Checked = False
      mnuInterval5.Checked = False
      mnuInterval15.Checked = False
      mnuInterval30.Checked = False
      IntervalMenu.Checked = True
    Else
      mnuIntervalNone.Checked = True
      Interval = 0
    End If
    Settings.Save("Interval", Interval)
    If mnuIntervalNone.Checked Then
      QuoteTimer.Stop()
    Else
      QuoteTimer.Interval = Interval * 60 * 1000
      QuoteTimer.Start()
    End If
  End Sub

  ''' <summary>
  ''' Ends by rebuilding the data-file list, so every language change also refreshes that submenu.
  ''' </summary>
  Private Sub NameMenus()
    ' Here all of the names of all the menus will be set according to the chosen
    ' language.
    mnuChangeSettings.Text = Language(38)
    mnuAutorun.Text = Language(19)
    mnuEnglish.Text = Language(39)
    mnuSpanish.Text = Language(40)
    mnuGerman.Text = Language(41)
    mnuFrench.Text = Language(42)
    mnuDutch.Text = Language(43)
    mnuHelp.Text = Language(50)
    mnuUpdate.Text = Language(2)
    mnuQuoteClipboard.Text = Language(52)
    mnuClipboardQuote.Text = Language(53)
    mnuDeleteQuote.Text = Language(54)
    mnuChangeQuoteDataFile.Text = Language(55)
    mnuEditDataFile.Text = Language(76)
    mnuChangeSignature.Text = Language(56)
    mnuAddSignatureClipboard.Text = Language(57)
    mnuExit.Text = Language(58)
    mnuShowAtInterval.Text = Language(62)
    mnuIntervalNone.Text = Language(59)
    mnuInterval1.Text = 1 & " " & Language(60)
    mnuInterval5.Text = 5 & " " & Language(60)
    mnuInterval15.Text = 15 & " " & Language(60)
    mnuInterval30.Text = 30 & " " & Language(60)
    mnuChangeInterval.Text = Language(61)
    mnuBrowseInternet.Text = Language(49)
    mnuRandomSelect.Text = Language(64)
    UpdateFileMenu()
  End Sub

  ''' <summary>
  ''' Clears all checks, then writes one entry per data file into the three parallel control arrays.
  ''' An entry is checked when its full path equals QuoteFile ignoring case, or exactly equals any
  ''' of QuoteFile1 up to QuoteFile&lt;FileCount&gt;. Entries left over from a longer earlier list
  ''' keep their old text but stay unchecked.
  ''' </summary>
  Private Sub UpdateFileMenu()
    Dim lQuotes As AltaTor.Quotes.Data.Quotes
    Dim lSettings As AltaTor.Quotes.Support.Settings
    lQuotes = New AltaTor.Quotes.Data.Quotes
    lSettings = New AltaTor.Quotes.Support.Settings
    Dim Index As Integer
    Dim i As Integer
    Dim quotefile As String
    Dim RandomSelect As Boolean
    ' Since our order could get messed up, we will build it again
    For i = 0 To FileEnumDataFiles.Count - 1
      FileEnumDataFiles(i).Checked = False
    Next
    ' CBool on the stored text throws if RandomSelect is empty or not a Boolean; the caller's
    ' Catch then reports it.
    RandomSelect = CBool(lSettings.Read("RandomSelect"))
    Dim lFileName As String
    i = 0
    For Each lFileName In lQuotes.FileNames()
      AddFileEnum(i, lFileName)
      If RandomSelect Then
        FileEnumDataFiles(i).Enabled = False
      Else
        FileEnumDataFiles(i).Enabled = True
      End If
      If (AppDomain.CurrentDomain.BaseDirectory & "files\" & lFileName).ToLower = lSettings.Read("QuoteFile").ToLower Then
        FileEnumDataFiles(i).Checked = True
      Else
        FileEnumDataFiles(i).Checked = False
      End If
      For Index = 1 To lQuotes.FileCount
        quotefile = lSettings.Read("QuoteFile" & Index)
        If AppDomain.CurrentDomain.BaseDirectory & "files\" & lFileName = quotefile Then
          FileEnumDataFiles(i).Checked = True
        End If
      Next

      i = i + 1
    Next

  End Sub
  ''' <summary>
  ''' When id is past the current upper bound, one element is loaded into each of the three arrays
  ''' together. This keeps their lengths equal, so the same index names the same file in every
  ''' submenu. For example, with UBound 2 and id 3, element 3 is added to all three.
  ''' </summary>
  Private Sub AddFileEnum(ByRef id As Integer, ByRef MenuName As String)
    If FileEnumDataFiles.UBound < id Then
      FileEnumDataFiles.Load(id)
      FileEnumClipboard.Load(id)
      FileEnumEditFile.Load(id)
    End If
    FileEnumDataFiles(id).Text = MenuName
    FileEnumClipboard(id).Text = MenuName
    FileEnumEditFile(id).Text = MenuName
  End Sub
#End Region

End Class
