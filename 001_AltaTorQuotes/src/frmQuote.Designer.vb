Partial Class frmQuote
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
    If Disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(Disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  'NOTE: The following procedure is required by the Windows Form Designer
  'It can be modified using the Windows Form Designer.
  'Do not modify it using the code editor.
  Public ToolTip1 As System.Windows.Forms.ToolTip
  Friend WithEvents QuotesIconMenu As System.Windows.Forms.ContextMenu
  Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
  Private WithEvents FileEnumDataFiles As Microsoft.VisualBasic.Compatibility.VB6.MenuItemArray
  Public MainMenu1 As System.Windows.Forms.MainMenu
  Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
  Private WithEvents FileEnumEditFile As Microsoft.VisualBasic.Compatibility.VB6.MenuItemArray
  Friend WithEvents QuoteTimer As System.Windows.Forms.Timer
  Friend WithEvents mnuShowAtInterval As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuExit As System.Windows.Forms.MenuItem
  Friend WithEvents mnuAddSignatureClipboard As System.Windows.Forms.MenuItem
  Private WithEvents FileEnumClipboard As Microsoft.VisualBasic.Compatibility.VB6.MenuItemArray
  Friend WithEvents mnuChangeSignature As System.Windows.Forms.MenuItem
  Friend WithEvents mnuInterval30 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuInterval15 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuInterval5 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuInterval1 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuIntervalNone As System.Windows.Forms.MenuItem
  Friend WithEvents mnuChangeInterval As System.Windows.Forms.MenuItem
  Friend WithEvents mnuEditDataFile As System.Windows.Forms.MenuItem
  Friend WithEvents mnuRandomSelect As System.Windows.Forms.MenuItem
  Friend WithEvents mnuBrowseInternet As System.Windows.Forms.MenuItem
  Friend WithEvents mnuChangeQuoteDataFile As System.Windows.Forms.MenuItem
  Friend WithEvents mnuDeleteQuote As System.Windows.Forms.MenuItem
  Friend WithEvents mnuUpdate As System.Windows.Forms.MenuItem
  Friend WithEvents mnuClipboardQuote As System.Windows.Forms.MenuItem
  Friend WithEvents mnuQuoteClipboard As System.Windows.Forms.MenuItem
  Friend WithEvents mnuDutch As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFrench As System.Windows.Forms.MenuItem
  Friend WithEvents mnuGerman As System.Windows.Forms.MenuItem
  Friend WithEvents mnuSpanish As System.Windows.Forms.MenuItem
  Friend WithEvents mnuEnglish As System.Windows.Forms.MenuItem
  Friend WithEvents mnuAutorun As System.Windows.Forms.MenuItem
  Friend WithEvents mnuChangeSettings As System.Windows.Forms.MenuItem
  Friend WithEvents mnuHelp As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileEnumEditFile As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileEnumDataFiles As System.Windows.Forms.MenuItem
  Friend WithEvents mnuFileEnumClipboard As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem39 As System.Windows.Forms.MenuItem
  Friend WithEvents MenuItem36 As System.Windows.Forms.MenuItem
  Friend WithEvents mnuMessenger As System.Windows.Forms.MenuItem
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.FileEnumDataFiles = New Microsoft.VisualBasic.Compatibility.VB6.MenuItemArray(Me.components)
    Me.mnuFileEnumDataFiles = New System.Windows.Forms.MenuItem
    Me.mnuFileEnumClipboard = New System.Windows.Forms.MenuItem
    Me.FileEnumClipboard = New Microsoft.VisualBasic.Compatibility.VB6.MenuItemArray(Me.components)
    Me.FileEnumEditFile = New Microsoft.VisualBasic.Compatibility.VB6.MenuItemArray(Me.components)
    Me.mnuFileEnumEditFile = New System.Windows.Forms.MenuItem
    Me.MainMenu1 = New System.Windows.Forms.MainMenu
    Me.QuotesIconMenu = New System.Windows.Forms.ContextMenu
    Me.mnuHelp = New System.Windows.Forms.MenuItem
    Me.mnuChangeSettings = New System.Windows.Forms.MenuItem
    Me.mnuAutorun = New System.Windows.Forms.MenuItem
    Me.MenuItem7 = New System.Windows.Forms.MenuItem
    Me.mnuEnglish = New System.Windows.Forms.MenuItem
    Me.mnuSpanish = New System.Windows.Forms.MenuItem
    Me.mnuGerman = New System.Windows.Forms.MenuItem
    Me.mnuFrench = New System.Windows.Forms.MenuItem
    Me.mnuDutch = New System.Windows.Forms.MenuItem
    Me.MenuItem2 = New System.Windows.Forms.MenuItem
    Me.mnuUpdate = New System.Windows.Forms.MenuItem
    Me.MenuItem13 = New System.Windows.Forms.MenuItem
    Me.mnuQuoteClipboard = New System.Windows.Forms.MenuItem
    Me.mnuClipboardQuote = New System.Windows.Forms.MenuItem
    Me.mnuDeleteQuote = New System.Windows.Forms.MenuItem
    Me.MenuItem18 = New System.Windows.Forms.MenuItem
    Me.mnuChangeQuoteDataFile = New System.Windows.Forms.MenuItem
    Me.mnuBrowseInternet = New System.Windows.Forms.MenuItem
    Me.MenuItem22 = New System.Windows.Forms.MenuItem
    Me.mnuRandomSelect = New System.Windows.Forms.MenuItem
    Me.MenuItem24 = New System.Windows.Forms.MenuItem
    Me.mnuEditDataFile = New System.Windows.Forms.MenuItem
    Me.mnuChangeInterval = New System.Windows.Forms.MenuItem
    Me.mnuShowAtInterval = New System.Windows.Forms.MenuItem
    Me.MenuItem1 = New System.Windows.Forms.MenuItem
    Me.mnuIntervalNone = New System.Windows.Forms.MenuItem
    Me.mnuInterval1 = New System.Windows.Forms.MenuItem
    Me.mnuInterval5 = New System.Windows.Forms.MenuItem
    Me.mnuInterval15 = New System.Windows.Forms.MenuItem
    Me.mnuInterval30 = New System.Windows.Forms.MenuItem
    Me.MenuItem36 = New System.Windows.Forms.MenuItem
    Me.mnuChangeSignature = New System.Windows.Forms.MenuItem
    Me.mnuAddSignatureClipboard = New System.Windows.Forms.MenuItem
    Me.MenuItem39 = New System.Windows.Forms.MenuItem
    Me.mnuExit = New System.Windows.Forms.MenuItem
    Me.QuoteTimer = New System.Windows.Forms.Timer(Me.components)
    Me.mnuMessenger = New System.Windows.Forms.MenuItem
    CType(Me.FileEnumDataFiles, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.FileEnumClipboard, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.FileEnumEditFile, System.ComponentModel.ISupportInitialize).BeginInit()
    '
    'FileEnumDataFiles
    '
    Me.FileEnumDataFiles.SetIndex(Me.mnuFileEnumDataFiles, CType(0, Short))
    '
    'mnuFileEnumDataFiles
    '
    Me.mnuFileEnumDataFiles.Index = 4
    Me.mnuFileEnumDataFiles.Text = ""
    '
    'FileEnumClipboard
    '
    Me.FileEnumClipboard.SetIndex(Me.mnuFileEnumClipboard, CType(0, Short))
    '
    'mnuFileEnumClipboard
    '
    Me.mnuFileEnumClipboard.Index = 0
    Me.mnuFileEnumClipboard.Text = ""
    '
    'FileEnumEditFile
    '
    Me.FileEnumEditFile.SetIndex(Me.mnuFileEnumEditFile, CType(0, Short))
    '
    'mnuFileEnumEditFile
    '
    Me.mnuFileEnumEditFile.Index = 0
    Me.mnuFileEnumEditFile.Text = ""
    '
    'QuotesIconMenu
    '
    Me.QuotesIconMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuHelp, Me.mnuChangeSettings, Me.MenuItem2, Me.mnuUpdate, Me.MenuItem13, Me.mnuQuoteClipboard, Me.mnuClipboardQuote, Me.mnuDeleteQuote, Me.MenuItem18, Me.mnuChangeQuoteDataFile, Me.mnuEditDataFile, Me.mnuChangeInterval, Me.MenuItem36, Me.mnuChangeSignature, Me.mnuAddSignatureClipboard, Me.MenuItem39, Me.mnuExit})
    '
    'mnuHelp
    '
    Me.mnuHelp.Index = 0
    Me.mnuHelp.Text = "Help"
    '
    'mnuChangeSettings
    '
    Me.mnuChangeSettings.Index = 1
    Me.mnuChangeSettings.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuAutorun, Me.mnuMessenger, Me.MenuItem7, Me.mnuEnglish, Me.mnuSpanish, Me.mnuGerman, Me.mnuFrench, Me.mnuDutch})
    Me.mnuChangeSettings.Text = "Change settings"
    '
    'mnuAutorun
    '
    Me.mnuAutorun.Index = 0
    Me.mnuAutorun.Text = "Autorun on start"
    '
    'MenuItem7
    '
    Me.MenuItem7.Index = 2
    Me.MenuItem7.Text = "-"
    '
    'mnuEnglish
    '
    Me.mnuEnglish.Index = 3
    Me.mnuEnglish.Text = "English"
    '
    'mnuSpanish
    '
    Me.mnuSpanish.Index = 4
    Me.mnuSpanish.Text = "Spanish"
    '
    'mnuGerman
    '
    Me.mnuGerman.Index = 5
    Me.mnuGerman.Text = "German"
    '
    'mnuFrench
    '
    Me.mnuFrench.Index = 6
    Me.mnuFrench.Text = "French"
    '
    'mnuDutch
    '
    Me.mnuDutch.Index = 7
    Me.mnuDutch.Text = "Dutch"
    '
    'MenuItem2
    '
    Me.MenuItem2.Index = 2
    Me.MenuItem2.Text = "-"
    '
    'mnuUpdate
    '
    Me.mnuUpdate.Index = 3
    Me.mnuUpdate.Text = "Update"
    '
    'MenuItem13
    '
    Me.MenuItem13.Index = 4
    Me.MenuItem13.Text = "-"
    '
    'mnuQuoteClipboard
    '
    Me.mnuQuoteClipboard.Index = 5
    Me.mnuQuoteClipboard.Text = "Add quote to Clipboard"
    '
    'mnuClipboardQuote
    '
    Me.mnuClipboardQuote.Index = 6
    Me.mnuClipboardQuote.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileEnumClipboard})
    Me.mnuClipboardQuote.Text = "Add clipboard to Quotes Data"
    '
    'mnuDeleteQuote
    '
    Me.mnuDeleteQuote.Index = 7
    Me.mnuDeleteQuote.Text = "Delete quote"
    '
    'MenuItem18
    '
    Me.MenuItem18.Index = 8
    Me.MenuItem18.Text = "-"
    '
    'mnuChangeQuoteDataFile
    '
    Me.mnuChangeQuoteDataFile.Index = 9
    Me.mnuChangeQuoteDataFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuBrowseInternet, Me.MenuItem22, Me.mnuRandomSelect, Me.MenuItem24, Me.mnuFileEnumDataFiles})
    Me.mnuChangeQuoteDataFile.Text = "Change Quotes data file"
    '
    'mnuBrowseInternet
    '
    Me.mnuBrowseInternet.Index = 0
    Me.mnuBrowseInternet.Text = "Browse internet"
    '
    'MenuItem22
    '
    Me.MenuItem22.Index = 1
    Me.MenuItem22.Text = "-"
    '
    'mnuRandomSelect
    '
    Me.mnuRandomSelect.Index = 2
    Me.mnuRandomSelect.Text = "Random select"
    '
    'MenuItem24
    '
    Me.MenuItem24.Index = 3
    Me.MenuItem24.Text = "-"
    '
    'mnuEditDataFile
    '
    Me.mnuEditDataFile.Index = 10
    Me.mnuEditDataFile.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuFileEnumEditFile})
    Me.mnuEditDataFile.Text = "Edit Quotes data file"
    '
    'mnuChangeInterval
    '
    Me.mnuChangeInterval.Index = 11
    Me.mnuChangeInterval.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.mnuShowAtInterval, Me.MenuItem1, Me.mnuIntervalNone, Me.mnuInterval1, Me.mnuInterval5, Me.mnuInterval15, Me.mnuInterval30})
    Me.mnuChangeInterval.Text = "Automatic change interval"
    '
    'mnuShowAtInterval
    '
    Me.mnuShowAtInterval.Index = 0
    Me.mnuShowAtInterval.Text = "Show at interval"
    '
    'MenuItem1
    '
    Me.MenuItem1.Index = 1
    Me.MenuItem1.Text = "-"
    '
    'mnuIntervalNone
    '
    Me.mnuIntervalNone.Index = 2
    Me.mnuIntervalNone.Text = "none"
    '
    'mnuInterval1
    '
    Me.mnuInterval1.Index = 3
    Me.mnuInterval1.Text = "1"
    '
    'mnuInterval5
    '
    Me.mnuInterval5.Index = 4
    Me.mnuInterval5.Text = "5"
    '
    'mnuInterval15
    '
    Me.mnuInterval15.Index = 5
    Me.mnuInterval15.Text = "15"
    '
    'mnuInterval30
    '
    Me.mnuInterval30.Index = 6
    Me.mnuInterval30.Text = "30"
    '
    'MenuItem36
    '
    Me.MenuItem36.Index = 12
    Me.MenuItem36.Text = "-"
    '
    'mnuChangeSignature
    '
    Me.mnuChangeSignature.Index = 13
    Me.mnuChangeSignature.Text = "Change Signature"
    '
    'mnuAddSignatureClipboard
    '
    Me.mnuAddSignatureClipboard.Index = 14
    Me.mnuAddSignatureClipboard.Text = "Add signature to Clipboard"
    '
    'MenuItem39
    '
    Me.MenuItem39.Index = 15
    Me.MenuItem39.Text = "-"
    '
    'mnuExit
    '
    Me.mnuExit.Index = 16
    Me.mnuExit.Text = "Exit"
    '
    'QuoteTimer
    '
    Me.QuoteTimer.Interval = 60000
    '
    'mnuMessenger
    '
    Me.mnuMessenger.Index = 1
    Me.mnuMessenger.Text = "Connect Messenger"
    '
    'frmQuote
    '
    Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
    Me.BackColor = System.Drawing.SystemColors.Control
    Me.ClientSize = New System.Drawing.Size(106, 0)
    Me.Cursor = System.Windows.Forms.Cursors.Default
    Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
    Me.Location = New System.Drawing.Point(587, -630)
    Me.Menu = Me.MainMenu1
    Me.Name = "frmQuote"
    Me.RightToLeft = System.Windows.Forms.RightToLeft.No
    Me.ShowInTaskbar = False
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Quotes"
    Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
    CType(Me.FileEnumDataFiles, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.FileEnumClipboard, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.FileEnumEditFile, System.ComponentModel.ISupportInitialize).EndInit()

  End Sub

End Class
