Imports AltaTor.Quotes.Data
Imports AltaTor.Quotes.Data.Signature
Imports Microsoft.Win32
Imports Xunit

''' <summary>
''' The signature store and the signature editor.
''' </summary>
Public Class SignatureTests
    ''' <summary>
    ''' Both templates hold the insertion marker, HTML-escaped in the HTML one. Read returns the
    ''' template as given, while File names the output filled with the quote.
    ''' </summary>
    Private Const HtmlTemplate As String = "Hi<BR>&lt;Quote will be inserted here&gt;"
    Private Const TextTemplate As String = "Hi" & vbCrLf & "<Quote will be inserted here>"
    ''' <summary>
    ''' The constructor deletes this folder, so every test starts with no signature files.
    ''' </summary>
    Private ReadOnly Folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "quotes-signatures")
    Private ReadOnly AppData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
    ''' <summary>
    ''' Each test gets its own store instance, but the signatures it lists live in the settings that
    ''' Reset empties.
    ''' </summary>
    Private ReadOnly Store As New Signature

    Public Sub New()
        Reset({"business.txt", "Work <hard>.|Ann"}, {"tech.txt", "Ship it.|Cy"})
        If IO.Directory.Exists(Folder) Then IO.Directory.Delete(Folder, True)
    End Sub

    <Fact>
    Public Sub StoredSignaturesHoldTheQuoteAndMoveUpOnRemove()
        ' Add returns the new signature's number, counting from 1. The quote "A <b>|Bo" comes out
        ' HTML-escaped with <BR> at the pipe in the .htm file and with CRLF in the text file.
        Assert.Equal(1, Store.Add(Folder & "\one", HtmlTemplate, TextTemplate, "A <b>|Bo"))
        Assert.Equal(2, Store.Add(Folder & "\two", HtmlTemplate, TextTemplate, "x"))

        ' Exists matches the name "one" given in any case.
        Assert.True(Store.Exists("ONE"))
        Assert.Equal("Hi<BR>A &lt;b&gt;<BR>Bo", IO.File.ReadAllText(Store.File(eSignatureType.HTM, 1)))
        Assert.Equal("Hi" & vbCrLf & "A <b>" & vbCrLf & "Bo", IO.File.ReadAllText(Store.File(eSignatureType.TXT, 1)))
        Assert.Equal(HtmlTemplate, Store.Read(eSignatureType.HTM, 1))

        ' Removing number 1 moves "two" up to number 1 and deletes one's files; QuoteFile(0) is
        ' empty.
        Store.Remove(1)
        Assert.Equal(1, Store.Count)
        Assert.Equal("two", Store.Name(1))
        Assert.False(IO.File.Exists(IO.Path.Combine(Folder, "one.htm")))
        Assert.Equal("", Store.QuoteFile(0))
    End Sub

    <Fact>
    Public Sub ChangeSignatureCommandGivesEverySignatureANewQuote()
        Store.Add(Folder & "\one", HtmlTemplate, TextTemplate, "old")
        Store.Add(Folder & "\two", HtmlTemplate, TextTemplate, "old")
        ' Signature 2 gets its own quote file, while signature 1 keeps drawing from business.txt.
        Store.QuoteFile(2) = FilesFolder & "tech.txt"

        ' Main with "changesignature" refills every signature from its own quote file, without a
        ' tray.
        Startup.Main(New String() {"changesignature"})

        Assert.Equal("Hi" & vbCrLf & "Work <hard>." & vbCrLf & "Ann", IO.File.ReadAllText(Store.File(eSignatureType.TXT, 1)))
        Assert.Equal("Hi<BR>Ship it.<BR>Cy", IO.File.ReadAllText(Store.File(eSignatureType.HTM, 2)))
    End Sub

    <Fact>
    Public Sub FirstSaveAsksNameAndFolderThenSavesChanges()
        ' "Taken" holds number 1, so the saved signature lands at number 2.
        Store.Add(Folder & "\Taken", HtmlTemplate, TextTemplate, "")
        Startup.gQuote = "Go.|Eve"
        Dim editor As New frmSignature
        editor.mnuNew.PerformClick()
        Dim errors As New List(Of String)

        ' Three presses: an empty name gives the first error, "taken" differs from "Taken" only in
        ' case and still gives the duplicate error, and "Mine" saves.
        Answering(Sub(dialog)
                      Dim save As frmSaveSignature = dialog
                      save.cmdYes.PerformClick()
                      errors.Add(save.ErrorProvider.GetError(save.txtSignatureName))
                      save.txtSignatureName.Text = "taken"
                      save.cmdYes.PerformClick()
                      errors.Add(save.ErrorProvider.GetError(save.txtSignatureName))
                      save.txtSignatureName.Text = "Mine"
                      save.cmdYes.PerformClick()
                  End Sub, Sub() editor.mnuSave.PerformClick())

        Assert.Equal({"Enter a name and choose a folder.", "This name already exists."}, errors)
        Assert.Equal("Mine", Store.Name(2))
        Assert.Equal("Mine", editor.Text)
        ' With no folder chosen, the file goes under Quotes\Signatures in the application data
        ' folder; the slashes are normalised before the prefix is compared.
        Assert.StartsWith(IO.Path.Combine(AppData, "Quotes", "Signatures"), Store.File(eSignatureType.HTM, 2).Replace("\", "/"))

        ' The second save asks nothing, so no Answering is needed; a dialog here would block the
        ' test.
        editor.HTMLSignature.InnerHtml = "Changed"
        editor.mnuSave.PerformClick()
        Assert.Equal("Changed", Store.Read(eSignatureType.HTM, 2))
    End Sub

    <Fact>
    Public Sub ConnectStoresASignatureWhereEachMailProgramReadsIt()
        Dim profile As String = IO.Path.Combine(AppData, "Thunderbird", "Profiles", "test.default")
        IO.Directory.CreateDirectory(profile)
        ' The prefs.js file holds an identity whose signature file is "old.txt", and the registry
        ' holds an identity key, so each connection has an existing entry to point elsewhere.
        IO.File.WriteAllText(IO.Path.Combine(profile, "prefs.js"), "user_pref(""mail.identity.id3.sig_file"", ""old.txt"");" & vbLf)
        Registry.CurrentUser.CreateSubKey("Identities\{test}").Close()
        Startup.gQuote = "Go.|Eve"
        Dim editor As New frmSignature

        Dim asked As Integer
        ' Of the three connections, two open a dialog; each is answered No.
        Answering(Sub(dialog)
                      asked += 1
                      dialog.DialogResult = DialogResult.No
                  End Sub, Sub()
                               editor.mnuThunderbird.PerformClick()
                               editor.HTMLSignature.InnerHtml = "Mine"
                               editor.mnuOutlook.PerformClick()
                               editor.mnuOutlookExpress.PerformClick()
                           End Sub)
        Assert.Equal(2, asked)
        ' Each new signature starts from the default text, whatever the editor showed before.
        Assert.Equal(Store.Read(eSignatureType.TXT, 1), Store.Read(eSignatureType.TXT, 2))

        Dim prefs As String = IO.File.ReadAllText(IO.Path.Combine(profile, "prefs.js"))
        Assert.DoesNotContain("old.txt", prefs)
        ' The old setting is replaced by a line pointing at signature 1's HTML file, signature 2's
        ' file is placed as Quotes.htm, and the registry entry names signature 3's HTML file.
        Assert.Contains("user_pref(""mail.identity.id3.sig_file"", """ & Store.File(eSignatureType.HTM, 1) & """);", prefs)
        Assert.True(IO.File.Exists(New AltaTor.Quotes.Support.Settings().OutlookSignaturePath & "Quotes.htm"))
        Assert.Equal(Store.File(eSignatureType.HTM, 3), Registry.GetValue("HKEY_CURRENT_USER\Identities\{test}\Software\Microsoft\Outlook Express\5.0\signatures\00000000", "file", ""))
        ' Each connection names its signature after the mail program, and the editor shows the
        ' last one made.
        Assert.Equal({"Thunderbird", "Outlook", "OutlookExpress"}, {Store.Name(1), Store.Name(2), Store.Name(3)})
        Assert.Equal("OutlookExpress", editor.Text)
    End Sub

    <Fact>
    Public Sub SelectingASignatureAfterSavingTheNewOneShowsTheChosenOne()
        Store.Add(Folder & "\one", HtmlTemplate, TextTemplate, "")
        Dim editor As New frmSignature
        editor.mnuNew.PerformClick()

        ' Selecting another signature while the new one is unsaved brings up the save dialog,
        ' filled with "Mine"; any other dialog is answered Yes.
        Answering(Sub(dialog)
                      If TypeOf dialog Is frmSaveSignature Then
                          Dim save As frmSaveSignature = dialog
                          save.txtSignatureName.Text = "Mine"
                          save.cmdYes.PerformClick()
                      Else
                          dialog.DialogResult = DialogResult.Yes
                      End If
                  End Sub, Sub() editor.mnuSelect.MenuItems(0).PerformClick())

        ' The new signature is saved as number 2, and the editor then shows "one" with its
        ' template.
        Assert.Equal("Mine", Store.Name(2))
        Assert.Equal("one", editor.Text)
        Assert.Equal(HtmlTemplate, editor.HTMLSignature.InnerHtml)
    End Sub

    <Fact>
    Public Sub InsertQuoteAndTheSignaturesOwnQuoteFile()
        Store.Add(Folder & "\one", "", "", "")
        Dim editor As New frmSignature

        ' With an empty template, inserting adds only the HTML-escaped marker.
        editor.mnuInsertQuote.PerformClick()
        Assert.Equal("&lt;Quote will be inserted here&gt;", editor.HTMLSignature.InnerHtml)

        ' Item 3 is tech.txt. The choice is stored as signature 1's quote file, and a new editor
        ' shows it checked.
        editor.mnuChooseDataFile.MenuItems(3).PerformClick()
        Assert.Equal(FilesFolder & "tech.txt", Store.QuoteFile(1))
        Assert.True(New frmSignature().mnuChooseDataFile.MenuItems(3).Checked)
    End Sub

    <Fact>
    Public Sub SignatureGoesToTheClipboardWithTheQuote()
        Store.Add(Folder & "\one", HtmlTemplate, TextTemplate, "")
        Dim tray As New frmQuote
        Startup.gQuote = "Go.|Eve"

        tray.mnuAddSignatureClipboard.PerformClick()
        ' The text on the clipboard is the text template with the marker replaced by the quote,
        ' split into lines at the pipe.
        Assert.Equal("Hi" & vbCrLf & "Go." & vbCrLf & "Eve", Clipboard.GetDataObject.GetData(DataFormats.Text))

        ' After InvokeSignature the clipboard text is still "mine", so a clipboard that already
        ' holds text and HTML is not replaced.
        Dim copied As New DataObject
        copied.SetData(DataFormats.Text, "mine")
        copied.SetData(DataFormats.Html, "<i>mine</i>")
        Clipboard.SetDataObject(copied)
        Startup.InvokeSignature()
        Assert.Equal("mine", Clipboard.GetDataObject.GetData(DataFormats.Text))
    End Sub
End Class
