Partial Class frmSignature

#Region " Windows Form Designer generated code "

    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents MainMenu As System.Windows.Forms.MainMenu
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents HTMLSignature As Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNew As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpen As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSave As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveAs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelect As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRemove As System.Windows.Forms.MenuItem
    Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCut As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopy As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPaste As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSelectAll As System.Windows.Forms.MenuItem
    Friend WithEvents mnuActions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuInsertQuote As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOutlookExpress As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRootHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOutlook As System.Windows.Forms.MenuItem
    Friend WithEvents mnuChooseDataFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuThunderbird As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.HTMLSignature = New Microsoft.ConsultingServices.HtmlEditor.HtmlEditorControl()
        Me.MainMenu = New System.Windows.Forms.MainMenu()
        Me.mnuFile = New System.Windows.Forms.MenuItem()
        Me.mnuNew = New System.Windows.Forms.MenuItem()
        Me.mnuOpen = New System.Windows.Forms.MenuItem()
        Me.mnuSave = New System.Windows.Forms.MenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.mnuSelect = New System.Windows.Forms.MenuItem()
        Me.mnuRemove = New System.Windows.Forms.MenuItem()
        Me.MenuItem10 = New System.Windows.Forms.MenuItem()
        Me.mnuExit = New System.Windows.Forms.MenuItem()
        Me.mnuEdit = New System.Windows.Forms.MenuItem()
        Me.mnuCut = New System.Windows.Forms.MenuItem()
        Me.mnuCopy = New System.Windows.Forms.MenuItem()
        Me.mnuPaste = New System.Windows.Forms.MenuItem()
        Me.mnuSelectAll = New System.Windows.Forms.MenuItem()
        Me.mnuActions = New System.Windows.Forms.MenuItem()
        Me.mnuInsertQuote = New System.Windows.Forms.MenuItem()
        Me.MenuItem18 = New System.Windows.Forms.MenuItem()
        Me.mnuOutlook = New System.Windows.Forms.MenuItem()
        Me.mnuOutlookExpress = New System.Windows.Forms.MenuItem()
        Me.mnuThunderbird = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuChooseDataFile = New System.Windows.Forms.MenuItem()
        Me.mnuRootHelp = New System.Windows.Forms.MenuItem()
        Me.mnuHelp = New System.Windows.Forms.MenuItem()
        Me.SuspendLayout()
        '
        'HTMLSignature
        '
        Me.HTMLSignature.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HTMLSignature.EnableVisualStyles = True
        Me.HTMLSignature.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.HTMLSignature.InnerText = Nothing
        Me.HTMLSignature.Location = New System.Drawing.Point(0, 0)
        Me.HTMLSignature.Name = "HTMLSignature"
        Me.HTMLSignature.Size = New System.Drawing.Size(672, 297)
        Me.HTMLSignature.TabIndex = 0
        '
        'MainMenu
        '
        Me.MainMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFile, Me.mnuEdit, Me.mnuActions, Me.mnuRootHelp})
        '
        'mnuFile
        '
        Me.mnuFile.Index = 0
        Me.mnuFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuNew, Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.MenuItem6, Me.mnuSelect, Me.mnuRemove, Me.MenuItem10, Me.mnuExit})
        Me.mnuFile.Text = "File"
        '
        'mnuNew
        '
        Me.mnuNew.Index = 0
        Me.mnuNew.Text = "New"
        '
        'mnuOpen
        '
        Me.mnuOpen.Enabled = False
        Me.mnuOpen.Index = 1
        Me.mnuOpen.Text = "Open"
        Me.mnuOpen.Visible = False
        '
        'mnuSave
        '
        Me.mnuSave.Index = 2
        Me.mnuSave.Text = "Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Enabled = False
        Me.mnuSaveAs.Index = 3
        Me.mnuSaveAs.Text = "Save as"
        Me.mnuSaveAs.Visible = False
        '
        'MenuItem6
        '
        Me.MenuItem6.Index = 4
        Me.MenuItem6.Text = "-"
        '
        'mnuSelect
        '
        Me.mnuSelect.Index = 5
        Me.mnuSelect.Text = "Select"
        '
        'mnuRemove
        '
        Me.mnuRemove.Index = 6
        Me.mnuRemove.Text = "Remove"
        '
        'MenuItem10
        '
        Me.MenuItem10.Index = 7
        Me.MenuItem10.Text = "-"
        '
        'mnuExit
        '
        Me.mnuExit.Index = 8
        Me.mnuExit.Text = "Exit"
        '
        'mnuEdit
        '
        Me.mnuEdit.Index = 1
        Me.mnuEdit.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuCut, Me.mnuCopy, Me.mnuPaste, Me.mnuSelectAll})
        Me.mnuEdit.Text = "Edit"
        '
        'mnuCut
        '
        Me.mnuCut.Index = 0
        Me.mnuCut.Text = "Cut"
        '
        'mnuCopy
        '
        Me.mnuCopy.Index = 1
        Me.mnuCopy.Text = "Copy"
        '
        'mnuPaste
        '
        Me.mnuPaste.Index = 2
        Me.mnuPaste.Text = "Paste"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Index = 3
        Me.mnuSelectAll.Text = "Select all"
        '
        'mnuActions
        '
        Me.mnuActions.Index = 2
        Me.mnuActions.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuInsertQuote, Me.MenuItem18, Me.mnuOutlook, Me.mnuOutlookExpress, Me.mnuThunderbird, Me.MenuItem1, Me.mnuChooseDataFile})
        Me.mnuActions.Text = "Actions"
        '
        'mnuInsertQuote
        '
        Me.mnuInsertQuote.Index = 0
        Me.mnuInsertQuote.Text = "Insert Quote"
        '
        'MenuItem18
        '
        Me.MenuItem18.Index = 1
        Me.MenuItem18.Text = "-"
        '
        'mnuOutlook
        '
        Me.mnuOutlook.Index = 2
        Me.mnuOutlook.Text = "Connect Outlook"
        '
        'mnuOutlookExpress
        '
        Me.mnuOutlookExpress.Index = 3
        Me.mnuOutlookExpress.Text = "Connect Outlook Express"
        '
        'mnuThunderbird
        '
        Me.mnuThunderbird.Index = 4
        Me.mnuThunderbird.Text = "Connect Thunderbird"
        '
        'MenuItem1
        '
        Me.MenuItem1.Index = 5
        Me.MenuItem1.Text = "-"
        '
        'mnuChooseDataFile
        '
        Me.mnuChooseDataFile.Index = 6
        Me.mnuChooseDataFile.Text = "Choose Quotes datafile"
        '
        'mnuRootHelp
        '
        Me.mnuRootHelp.Index = 3
        Me.mnuRootHelp.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp})
        Me.mnuRootHelp.Text = "Help"
        '
        'mnuHelp
        '
        Me.mnuHelp.Index = 0
        Me.mnuHelp.Text = "Help"
        '
        'frmSignature
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(672, 297)
        Me.Controls.Add(Me.HTMLSignature)
        Me.Menu = Me.MainMenu
        Me.Name = "frmSignature"
        Me.Text = "Signature"
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
