' Starts the quotes program, sends each command-line verb to its action, and shares the current
' quote, language and ask-dialog state through module-level fields. With no arguments it takes a
' named mutex so only one instance runs. It then does first-run setup when the stored version
' differs, picks a quote, writes it into every signature and into the Messenger object, and runs
' the tray form. The invokesignature verb pastes a signature into the active window through the
' clipboard and then puts back what the clipboard held. Exceptions that escape Main are written to
' the event log and can be mailed on request.
Imports Microsoft.VisualBasic.Compatibility.VB6

Module Startup

    ' Global variables
    Public gQuote, gQuoteFile As String
    Public gQuotePos As Integer
    ''' <summary>
    ''' Set by AddClipboardToFile, or while its confirmation dialog is shown, to decide whether the
    ''' clipboard text gets appended.
    ''' </summary>
    Public gAsk As Boolean
    Public gAskKey As String
    Public gSelectedLanguage As Integer  ' Current language

    ' Enum declaration
    Public Enum ENUM_LANGUAGE
        LANGUAGE_ENGLISH = 100
        LANGUAGE_SPANISH = 200
        LANGUAGE_GERMAN = 300
        LANGUAGE_FRENCH = 400
        LANGUAGE_DUTCH = 500
    End Enum

    ' Constants
    Public Const CHomepage As String = "http://homepage.example/quotes/"
    ''' <summary>
    ''' Held in a module field so the mutex stays referenced, and so owned, for as long as the
    ''' process runs.
    ''' </summary>
    Public singleInstance As Threading.Mutex

    Private Const CQUOTESNAME As String = "Quotes 2006"
    Private Const CUnexpectedErrorMessage As String = "An unexpected error occured in Quotes, do you want to send AltaTor an email containing the error?"
    Private Const CSubjectError As String = "quotes2006/error"
    Private Const CEMail As String = "errors@mail.example"

    Private ReadOnly Property UniqueIdentifier() As String
        Get
            'Private function is used to obtain an unique
            'indentifier based on version number of the 
            'application and its name.

            Dim Id As String = ""
            Dim Version As String = "0.0.0.0"
            Dim entry As System.Reflection.Assembly = _
                Reflection.Assembly.GetEntryAssembly()

            If Not entry Is Nothing Then
                Dim entryName As System.Reflection.AssemblyName = _
                    entry.GetName()

                If Not entryName Is Nothing Then
                    'Id= Application's Name
                    Id = entryName.Name()
                    'Version = Application's version number
                    Version = entryName.Version.ToString()

                End If
            End If

            Return String.Format("SingleInstanceMutex-{0}-{1}", Id, Version)
        End Get
    End Property

    Private ReadOnly Property Version() As String
        Get
            Dim str As String = "0.0.0.0"
            Dim entry As System.Reflection.Assembly = System.Reflection.Assembly.GetEntryAssembly()

            If Not entry Is Nothing Then
                Dim entryName As System.Reflection.AssemblyName = entry.GetName()

                If Not entryName Is Nothing Then
                    str = entryName.Version.ToString
                End If
            End If

            Return str
        End Get
    End Property

    <STAThread()> _
    Public Function Main(ByVal CmdArgs() As String) As Integer
        Application.EnableVisualStyles()
        Application.DoEvents()

        Try
            ' Only a run without arguments checks for another instance; the verb commands run even
            ' while the tray instance is active.
            If CmdArgs.Length = 0 Then
                If QuotesAlreadyRunning() Then
                    ' dont start a new instance of quotes
                    End
                Else
                    InitQuotes()
                End If
            Else
                Select Case CmdArgs(0).ToLower
                    Case "changesignature"
                        ChangeQuote()
                    Case "invokesignature"
                        InvokeSignature()
                    Case "showquote"
                        Dim tbn As AltaTor.Quotes.UI.TaskBarNotifier = New AltaTor.Quotes.UI.TaskBarNotifier
                        ChangeQuote()
                        ' The notifier shows the freshly chosen quote; Application.Run then keeps
                        ' the process alive while it is visible.
                        tbn.Show("", gQuote, 0, 5000, 500, True)
                        Application.Run(Form.ActiveForm)
                End Select
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Function

    Public Sub ChangeQuote()
        Dim i As Integer
        Dim objSignature As AltaTor.Quotes.Data.Signature = New AltaTor.Quotes.Data.Signature

        gQuote = GetQuote()
        ' Signatures are numbered from 1, so each one from 1 to Count gets the same new quote.
        If objSignature.Count() > 0 Then
            For i = 1 To objSignature.Count()
                objSignature.ChangeQuote(i, gQuote)
            Next
        End If

        ChangeMessenger()
    End Sub

    Public Sub ChangeMessenger()
        Dim Settings As AltaTor.Quotes.Support.Settings = New AltaTor.Quotes.Support.Settings

        If Settings.Read("Messenger") = "true" Then
            Dim objMessenger As Messenger
            objMessenger = New Messenger
            Dim iCRLF As Integer
            Dim sName, sQuote As String

            ' Text before the first separator is the quote and text after it is the name. With a
            ' separator "|", "Be brief.|Anon" gives iCRLF 9, sQuote "Be brief." and sName "Anon".
            ' A separator at position 0, or none at all, sends the whole text as the quote with an
            ' empty name.
            iCRLF = gQuote.IndexOf(Settings.Read("CRLF"))
            If iCRLF > 0 Then
                sName = gQuote.Remove(0, iCRLF + Settings.Read("CRLF").Length())
                sQuote = gQuote.Remove(iCRLF, gQuote.Length - iCRLF)
            Else
                sName = ""
                sQuote = gQuote
            End If
            objMessenger.Quote(sName, sQuote)
        End If

    End Sub

    Public Sub AddClipboardToFile(ByVal FileName As String)
        Dim objQuote As AltaTor.Quotes.Data.Quotes = New AltaTor.Quotes.Data.Quotes
        Dim Settings As New AltaTor.Quotes.Support.Settings

        ' Does nothing when the target file is not already in the files folder.
        If Dir(AppDomain.CurrentDomain.BaseDirectory & "files\" & FileName) = "" Then
            Exit Sub
        End If
        If Settings.Read("AddClipboard") = "ask" Then
            ' gAsk is cleared first so it stays False unless it is changed while the dialog is
            ' shown.
            gAsk = False
            gAskKey = "AddClipboard"
            frmMSG.DefInstance.ShowDialog()
            frmMSG.DefInstance.Dispose()
        Else
            gAsk = True
        End If
        If gAsk Then
            If Not Clipboard.GetDataObject.GetData("Text") = "" Then
                objQuote.AddToDataFile(AppDomain.CurrentDomain.BaseDirectory & "files\" & FileName, _
                    Clipboard.GetDataObject.GetData("Text"))
            End If
        End If
    End Sub

    Public Sub InvokeSignature()
        Dim DO_New As DataObject = New DataObject
        Dim DO_Clipboard As DataObject = New DataObject
        Dim objSignature As AltaTor.Quotes.Data.Signature = New AltaTor.Quotes.Data.Signature
        Dim sHTML, sText As String
        Dim bSignature As Boolean

        ' Any failure from here on is skipped silently, so a broken signature or clipboard call
        ' does not stop the paste.
        On Error Resume Next

        ' When the tray instance is running, the signature files already hold its current quote
        ' and are read as they are. Otherwise signature 1 is built from a quote chosen here.
        If QuotesAlreadyRunning() Then
            If objSignature.Count() > 0 Then
                DO_New.SetData(DataFormats.Html, GetSignature(objSignature, AltaTor.Quotes.Data.Signature.eSignatureType.HTM))
                DO_New.SetData(DataFormats.Text, GetSignature(objSignature, AltaTor.Quotes.Data.Signature.eSignatureType.TXT))
                bSignature = True
            End If
        Else
            If objSignature.Count() > 0 Then
                If gQuote Is Nothing Then
                    gQuote = GetQuote()
                End If
                DO_New.SetData(DataFormats.Html, objSignature.Read(AltaTor.Quotes.Data.Signature.eSignatureType.HTM, 1, gQuote))
                DO_New.SetData(DataFormats.Text, objSignature.Read(AltaTor.Quotes.Data.Signature.eSignatureType.TXT, 1, gQuote))
                bSignature = True
            End If
        End If
        If bSignature Then
            ' The user's clipboard text and HTML are saved first so they can be put back after the
            ' paste.
            sText = Clipboard.GetDataObject.GetData(DataFormats.Text)
            sHTML = Clipboard.GetDataObject.GetData(DataFormats.Html)
            Clipboard.SetDataObject(DO_New)
            ' SendWait waits until Ctrl+V has been processed; restoring the clipboard before that
            ' would paste the old contents.
            SendKeys.SendWait("^v")

            DO_Clipboard.SetData(DataFormats.Text, sText)
            DO_Clipboard.SetData(DataFormats.Html, sHTML)
            ' True keeps the restored data on the clipboard after this process exits.
            Clipboard.SetDataObject(DO_Clipboard, True)
        End If
    End Sub

    Public Function Language(ByRef id As Integer) As String
        On Error Resume Next
        ' An unset language is 0, so it falls back to English before the offset is added.
        If gSelectedLanguage = Nothing Then gSelectedLanguage = ENUM_LANGUAGE.LANGUAGE_ENGLISH
        Language = LoadResString(gSelectedLanguage + id)
        ' If the id is missing for the chosen language, English is kept from then on and the
        ' lookup is retried with it.
        If Err.Number <> Nothing Then
            gSelectedLanguage = ENUM_LANGUAGE.LANGUAGE_ENGLISH
            Language = LoadResString(gSelectedLanguage + id)
        End If
        On Error GoTo 0
    End Function

    Public Sub ReportError(ByVal ex As Exception)
        Dim objMisc As AltaTor.Quotes.Support.Misc = New AltaTor.Quotes.Support.Misc
        ' The entry is logged under the program name whether or not the user agrees to send mail.
        EventLog.WriteEntry(CQUOTESNAME, ex.Message & ControlChars.CrLf & ex.StackTrace, EventLogEntryType.Error)
        If MsgBox(CUnexpectedErrorMessage, MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            If ex.InnerException Is Nothing Then
                objMisc.SendEmail(CEMail, CSubjectError, ex.Message & ControlChars.CrLf & ex.StackTrace)
            Else
                ' The inner exception's message is paired with the outer exception's stack trace.
                objMisc.SendEmail(CEMail, CSubjectError, ex.InnerException.Message & ControlChars.CrLf & ex.StackTrace)
            End If
        End If
    End Sub

    Private Function GetSignature(ByRef Signature As AltaTor.Quotes.Data.Signature, _
                                  ByVal Type As AltaTor.Quotes.Data.Signature.eSignatureType) As String
        Dim strFile As String
        Dim objStreamReader As System.IO.StreamReader
        Dim Content As String

        ' Only signature 1 is read. Content stays Nothing when that file does not exist.
        strFile = Signature.File(Type, 1)
        If IO.File.Exists(strFile) Then
            objStreamReader = New System.IO.StreamReader(strFile)
            Content = objStreamReader.ReadToEnd()
            objStreamReader.Close()
        End If

        Return Content
    End Function


    Private Sub InitQuotes()
        Dim Settings As AltaTor.Quotes.Support.Settings = New AltaTor.Quotes.Support.Settings
        Dim quotes As frmQuote

        ' A stored version that differs from the running one marks a first run after an install or
        ' upgrade: the about box is shown, the new version is saved, autorun is reapplied and the
        ' default quote files are extracted.
        If LCase(Settings.Read("version")) <> Version Then
            AltaTor.Quotes.UI.AboutDialog.ShowAbout("About")
            Settings.Save("version", Version)
            If LCase(Settings.Read("AutoRun")) = "true" Then
                Settings.SetQuotesOnStartup(True)
            End If
            SaveQuoteFiles()
        End If

        ' The language must be set before ChangeQuote, because later lookups through Language
        ' depend on it.
        gSelectedLanguage = Settings.Read("LANGUAGE")
        ChangeQuote()
        quotes = New frmQuote
        quotes.AddIcon()
        ' Runs the message loop on whichever form is active after frmQuote adds its icon.
        Application.Run(Form.ActiveForm)
    End Sub

    Private Sub SaveQuoteFiles()
        SaveQuoteFileHelper("business.txt")
        SaveQuoteFileHelper("tech.txt")
        SaveQuoteFileHelper("humor.txt")
        SaveQuoteFileHelper("movies.txt")

    End Sub


    Private Sub SaveQuoteFileHelper(ByVal fileName As String)
        ' Copies an embedded resource to the files folder only when the file is missing, so files
        ' the user has edited are never overwritten.
        If Not IO.File.Exists(AppDomain.CurrentDomain.BaseDirectory & "files\" & fileName) Then
            Dim objMemoryStream As System.IO.Stream
            Dim objStreamReader As System.IO.StreamReader
            Dim objStreamWriter As System.IO.StreamWriter

            objMemoryStream = Reflection.Assembly.GetEntryAssembly.GetManifestResourceStream(fileName)
            objStreamReader = New System.IO.StreamReader(objMemoryStream)
            objStreamWriter = New System.IO.StreamWriter(AppDomain.CurrentDomain.BaseDirectory & "files\" & fileName)
            objStreamWriter.Write(objStreamReader.ReadToEnd)

            objMemoryStream.Close()
            objStreamReader.Close()
            objStreamWriter.Close()
        End If
    End Sub


    Private Function GetQuote() As String
        Dim objQuotes As AltaTor.Quotes.Data.Quotes = New AltaTor.Quotes.Data.Quotes
        ' Reads through the shared gQuoteFile and gQuotePos fields.
        GetQuote = objQuotes.Read(gQuoteFile, gQuotePos)
    End Function

    Private Function QuotesAlreadyRunning() As Boolean
        On Error Resume Next

        singleInstance = New Threading.Mutex(False, UniqueIdentifier)
        ' Waits 1 ms. If another process already owns the mutex, the wait fails and True is
        ' returned. Any error is skipped, leaving the result False.
        If Not singleInstance.WaitOne(1, True) Then
            QuotesAlreadyRunning = True
        End If

    End Function

End Module
