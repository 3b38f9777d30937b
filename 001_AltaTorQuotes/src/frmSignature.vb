' Edits HTML email signatures kept by Data.Signature in an HTML editor control, with File, Edit,
' Actions and Help menus. mIndex ties the editor to one stored signature: 0 is a new, unsaved one,
' and 1 to Count are store positions, which the signature submenu mirrors item by item. Methods
' that touch the store each create their own Data.Signature, so the form holds no state beyond
' mIndex and the editor text. Switching signatures, closing or adding a mail-client signature
' first calls CheckSaved, which may save through SaveSignature, and adding or removing signatures
' rebuilds the signature submenu so its order keeps matching the store.
Imports System.Web

Public Class frmSignature
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Store position of the signature in the editor, 1-based; 0 marks a new signature that has not
    ''' been added to the store yet.
    ''' </summary>
    Private mIndex As Integer
    ''' <summary>
    ''' Starting HTML for new signatures: a heading text and an HTML-encoded placeholder line, the
    ''' same placeholder text that Insert Quote pastes.
    ''' </summary>
    Private mDefaultSignature As String

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        Dim oSignatureData As New Data.Signature

        'Add any initialization after the InitializeComponent() call
        Me.ShowInTaskbar = False
        Me.Icon = New Drawing.Icon(AppDomain.CurrentDomain.BaseDirectory & "quotes.ico")
        HTMLSignature.ToolbarDock = System.Windows.Forms.DockStyle.Top
        HTMLSignature.DisableFileMenuItems()
        mDefaultSignature = "<FONT face=tahoma size=2>" & Language(56) & "<BR><BR>" & HttpUtility.HtmlEncode("<Quote will be inserted here>") & "<BR></FONT>"
        ' With stored signatures the first one opens; otherwise the editor starts on the default
        ' text with mIndex 0.
        If oSignatureData.Count > 0 Then
            mIndex = 1
            HTMLSignature.InnerHtml = oSignatureData.Read(Data.Signature.eSignatureType.HTM, mIndex)
            Me.Text = oSignatureData.Name(mIndex)
        Else
            NewSignature()
        End If
        ' Menus are built after mIndex is set, since AddQuoteMenu checks the quote file of that
        ' signature.
        BuildMenu()

    End Sub

#Region " Form Support "

    Private Sub BuildMenu()

        mnuFile.Text = Language(20)
        mnuNew.Text = Language(21)
        mnuOpen.Text = Language(22)
        mnuSave.Text = Language(23)
        mnuSaveAs.Text = Language(24)
        mnuSelect.Text = Language(72)
        mnuRemove.Text = Language(34)
        mnuExit.Text = Language(25)
        AddSignatureMenu()

        mnuEdit.Text = Language(26)
        mnuCut.Text = Language(33)
        mnuCopy.Text = Language(27)
        mnuPaste.Text = Language(28)
        mnuSelectAll.Text = Language(29)

        mnuActions.Text = Language(32)
        mnuInsertQuote.Text = Language(36)
        mnuOutlook.Text = Language(73)
        mnuOutlookExpress.Text = Language(77)
        mnuThunderbird.Text = Language(80)
        mnuChooseDataFile.Text = Language(55)
        AddQuoteMenu()

        mnuRootHelp.Text = Language(37)
        mnuHelp.Text = Language(37)

    End Sub

    ''' <summary>
    ''' Rebuilds the quote-file submenu: item 0 clears the quote file, item 1 is a separator, and
    ''' each file name from Data.Quotes follows from index 2. Handlers are detached first so
    ''' rebuilding leaves none on the discarded items.
    ''' </summary>
    Private Sub AddQuoteMenu()
        Dim aItem As MenuItem
        Dim oData As New Data.Quotes
        Dim oSignature As New Data.Signature
        Dim oQuoteFile As String

        For Each aItem In mnuChooseDataFile.MenuItems
            RemoveHandler aItem.Click, AddressOf On_Select_Quote
        Next
        mnuChooseDataFile.MenuItems.Clear()
        aItem = mnuChooseDataFile.MenuItems.Add(Language(4))
        AddHandler aItem.Click, AddressOf On_Select_Quote
        ' An empty quote file for the current signature puts the check on the clear entry.
        If oSignature.QuoteFile(mIndex) = "" Then aItem.Checked = True
        mnuChooseDataFile.MenuItems.Add("-")
        For Each oQuoteFile In oData.FileNames
            aItem = mnuChooseDataFile.MenuItems.Add(oQuoteFile)
            AddHandler aItem.Click, AddressOf On_Select_Quote
            ' Stored quote files are full paths ending in the file name (see On_Select_Quote), so
            ' a name found past position 0 marks that file as the chosen one.
            If oSignature.QuoteFile(mIndex).IndexOf(oQuoteFile) > 0 Then aItem.Checked = True
        Next oQuoteFile


    End Sub

    ''' <summary>
    ''' Lists signatures in store order 1 to Count, so menu item i stands for signature i + 1, which
    ''' On_Select_Signature relies on.
    ''' </summary>
    Private Sub AddSignatureMenu()
        Dim oSignatureData As New Data.Signature
        Dim i As Integer
        Dim aItem As MenuItem

        For Each aItem In mnuSelect.MenuItems
            RemoveHandler aItem.Click, AddressOf On_Select_Signature
        Next

        mnuSelect.MenuItems.Clear()
        For i = 1 To oSignatureData.Count
            aItem = mnuSelect.MenuItems.Add(oSignatureData.Name(i))
            AddHandler aItem.Click, AddressOf On_Select_Signature
        Next

    End Sub

#End Region

    ''' <summary>
    ''' Resets the editor to the default text; nothing is stored until SaveSignature runs with
    ''' mIndex 0.
    ''' </summary>
    Private Sub NewSignature()

        Me.Text = Language(56)
        HTMLSignature.InnerHtml = mDefaultSignature
        mIndex = 0

    End Sub

    ''' <summary>
    ''' Offers to save when the stored HTML differs from the editor. A new signature (mIndex 0) is
    ''' always offered, even if unchanged, since there is nothing stored to compare against.
    ''' </summary>
    Private Sub CheckSaved()

        Dim oSignature As New Data.Signature

        If mIndex <> 0 Then
            If oSignature.Read(Data.Signature.eSignatureType.HTM, mIndex) <> HTMLSignature.InnerHtml Then
                If MsgBox(Language(75), MsgBoxStyle.YesNo, Language(56)) = MsgBoxResult.Yes Then
                    SaveSignature()
                End If
            End If
        Else
            If MsgBox(Language(75), MsgBoxStyle.YesNo, Language(56)) = MsgBoxResult.Yes Then
                SaveSignature()
            End If
        End If

    End Sub

    ''' <summary>
    ''' A new signature is named through frmSaveSignature and added at path\name; only a Yes result
    ''' saves, and a name that already exists leaves it unsaved with mIndex still 0. An existing one
    ''' is overwritten at its index. Both paths store the HTML, its plain text and gQuote.
    ''' </summary>
    Private Sub SaveSignature()

        Dim oSignature As New Data.Signature
        Dim oName As String
        Dim oPath As String

        Try
            If mIndex = 0 Then
                Using oDialog As New frmSaveSignature
                    If oDialog.ShowDialog(Me) = DialogResult.Yes Then
                        oName = oDialog.SignatureName
                        oPath = oDialog.FilePath
                        If Not oSignature.Exists(oName) Then
                            mIndex = oSignature.Add(oPath & "\" & oName, HTMLSignature.InnerHtml, HTMLSignature.InnerText, gQuote)
                            AddSignatureMenu()
                            Me.Text = oName
                        End If
                    End If
                End Using
            Else
                oSignature.Save(mIndex, HTMLSignature.InnerHtml, HTMLSignature.InnerText, gQuote)
            End If
        Catch ex As Exception
            ' Errors are shown here rather than rethrown, so callers such as CheckSaved carry on
            ' as if the save had finished.
            MsgBox(ex.Message, MsgBoxStyle.Information)
        End Try

    End Sub

#Region " Toolbar Actions "

    ''' <summary>
    ''' Adds a fresh signature for the given mail client type, after offering to save the current
    ''' one, and switches the editor, title and menu to it.
    ''' </summary>
    Private Sub ConnectHelper(ByVal [Type] As Data.Signature.eMailerType)
        Dim oSignature As New Data.Signature

        CheckSaved()

        ' The default text goes into the editor first, so that the plain text stored is its own.
        HTMLSignature.InnerHtml = mDefaultSignature
        mIndex = oSignature.Add([Type], mDefaultSignature, HTMLSignature.InnerText, gQuote)
        ' The editor is reloaded from the store so it shows the HTML as it was actually stored.
        HTMLSignature.InnerHtml = oSignature.Read(Data.Signature.eSignatureType.HTM, mIndex)
        Me.Text = oSignature.Name(mIndex)
        AddSignatureMenu()

    End Sub

#End Region

#Region " Menu Actions "

    Private Sub mnuNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNew.Click
        Try
            NewSignature()
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub mnuSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSave.Click
        Try
            SaveSignature()
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub On_Select_Quote(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim aMenuItem As MenuItem
        Dim aSignature As New Data.Signature

        For Each aMenuItem In mnuChooseDataFile.MenuItems
            aMenuItem.Checked = False
        Next
        aMenuItem = CType(sender, MenuItem)
        ' Index 0 is the clear entry and 1 the separator, so index 2 and up are file names;
        ' picking index 2 stores BaseDirectory & "files\" & the first file name.
        If aMenuItem.Index > 1 Then
            aSignature.QuoteFile(mIndex) = AppDomain.CurrentDomain.BaseDirectory & "files\" & aMenuItem.Text
        Else
            aSignature.QuoteFile(mIndex) = ""
        End If
        aMenuItem.Checked = True

    End Sub

    Private Sub On_Select_Signature(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim aMenu As MenuItem
        Dim aSignature As New Data.Signature
        Dim aIndex As Integer

        Try
            aMenu = CType(sender, MenuItem)
            ' Menu items are zero-based and were added in store order from 1 to Count, so item 0
            ' is signature 1. Read before CheckSaved, whose save of a new signature rebuilds the
            ' menu and takes aMenu out of it.
            aIndex = aMenu.Index + 1
            CheckSaved()
            mIndex = aIndex
            Me.Text = aSignature.Name(mIndex)
            HTMLSignature.InnerHtml = aSignature.Read(Data.Signature.eSignatureType.HTM, mIndex)
            ' The quote submenu is rebuilt so its check mark follows the newly selected signature.
            AddQuoteMenu()
        Catch ex As Exception
            ReportError(ex)
        End Try

    End Sub

    Private Sub mnuRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRemove.Click
        Dim aSignature As New Data.Signature

        Try
            ' Only stored signatures can be removed; on a new one the click does nothing.
            ' Afterwards the first remaining signature opens, or a new one when none remain.
            If mIndex <> 0 Then
                aSignature.Remove(mIndex)
                AddSignatureMenu()
                If aSignature.Count = 0 Then
                    NewSignature()
                Else
                    mIndex = 1
                    Me.Text = aSignature.Name(mIndex)
                    HTMLSignature.InnerHtml = aSignature.Read(Data.Signature.eSignatureType.HTM, mIndex)
                End If
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try

    End Sub

    Private Sub mnuExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuExit.Click
        Try
            ' Offers to save before closing; with a new signature this always asks.
            CheckSaved()
            Close()
            Dispose()
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub mnuCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCut.Click
        Try
            HTMLSignature.TextCut()
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        Try
            HTMLSignature.TextCopy()
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub mnuPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPaste.Click
        Try
            HTMLSignature.TextPaste()
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub mnuSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSelectAll.Click
        Try
            HTMLSignature.TextSelectAll()
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub mnuInsertQuote_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuInsertQuote.Click
        Dim oClipData As String
        ' Keeps any clipboard text, pastes the placeholder through the clipboard so it lands at
        ' the caret, then puts the old text back, or an empty string when there was none.
        Try
            If Clipboard.GetDataObject IsNot Nothing Then
                If Clipboard.GetDataObject().GetDataPresent(DataFormats.Text) Then
                    oClipData = CStr(Clipboard.GetDataObject().GetData(DataFormats.Text))
                End If
            End If
            Clipboard.SetDataObject("<Quote will be inserted here>")
            ' The paste goes through the editor's own paste, so the placeholder is inserted as
            ' text at the current selection.
            HTMLSignature.TextPaste()
            If oClipData IsNot Nothing Then
                Clipboard.SetDataObject(oClipData)
            Else
                Clipboard.SetDataObject("")
            End If
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub mnuOutlook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOutlook.Click
        Try
            ConnectHelper(Data.Signature.eMailerType.Outlook)
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub mnuOutlookExpress_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOutlookExpress.Click
        Try
            ConnectHelper(Data.Signature.eMailerType.OutlookExpress)
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub mnuThunderbird_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThunderbird.Click
        Try
            ConnectHelper(Data.Signature.eMailerType.Thunderbird)
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

    Private Sub mnuHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHelp.Click
        Dim oSupport As New Support.Misc
        Try
            ' Help opens through Support.Misc, which is passed two localized texts along with the
            ' help address.
            oSupport.StartProgram("http://vendor.example/quotes/", Language(11), Language(12))
        Catch ex As Exception
            ReportError(ex)
        End Try
    End Sub

#End Region

End Class
