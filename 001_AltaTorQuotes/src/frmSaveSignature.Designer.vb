Partial Class frmSaveSignature
#Region "Windows Form Designer generated code "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
        dirSignaturePath.SelectionMode = System.Windows.Forms.SelectionMode.One
        Call NameMenus()
    End Sub
    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents cmdYes As System.Windows.Forms.Button
    Public WithEvents cmdNo As System.Windows.Forms.Button
    Friend WithEvents txtSignatureName As System.Windows.Forms.TextBox
    Friend WithEvents lblDirectoryPath As System.Windows.Forms.Label
    Friend WithEvents dirSignaturePath As Microsoft.VisualBasic.Compatibility.VB6.DirListBox
    Friend WithEvents lblSignatureName As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents cmdOutlook As System.Windows.Forms.Button
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmSaveSignature))
        Me.Frame1 = New System.Windows.Forms.GroupBox
        Me.dirSignaturePath = New Microsoft.VisualBasic.Compatibility.VB6.DirListBox
        Me.lblDirectoryPath = New System.Windows.Forms.Label
        Me.lblSignatureName = New System.Windows.Forms.Label
        Me.txtSignatureName = New System.Windows.Forms.TextBox
        Me.cmdYes = New System.Windows.Forms.Button
        Me.cmdNo = New System.Windows.Forms.Button
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider
        Me.cmdOutlook = New System.Windows.Forms.Button
        Me.Frame1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Frame1
        '
        Me.Frame1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.cmdOutlook)
        Me.Frame1.Controls.Add(Me.dirSignaturePath)
        Me.Frame1.Controls.Add(Me.lblDirectoryPath)
        Me.Frame1.Controls.Add(Me.lblSignatureName)
        Me.Frame1.Controls.Add(Me.txtSignatureName)
        Me.Frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(6, 0)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(397, 295)
        Me.Frame1.TabIndex = 5
        Me.Frame1.TabStop = False
        '
        'dirSignaturePath
        '
        Me.dirSignaturePath.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.dirSignaturePath.IntegralHeight = False
        Me.dirSignaturePath.Location = New System.Drawing.Point(10, 74)
        Me.dirSignaturePath.Name = "dirSignaturePath"
        Me.dirSignaturePath.Size = New System.Drawing.Size(374, 174)
        Me.dirSignaturePath.TabIndex = 2
        '
        'lblDirectoryPath
        '
        Me.lblDirectoryPath.Location = New System.Drawing.Point(10, 52)
        Me.lblDirectoryPath.Name = "lblDirectoryPath"
        Me.lblDirectoryPath.Size = New System.Drawing.Size(153, 26)
        Me.lblDirectoryPath.TabIndex = 9
        Me.lblDirectoryPath.Text = "Path"
        '
        'lblSignatureName
        '
        Me.lblSignatureName.Location = New System.Drawing.Point(10, 22)
        Me.lblSignatureName.Name = "lblSignatureName"
        Me.lblSignatureName.Size = New System.Drawing.Size(76, 26)
        Me.lblSignatureName.TabIndex = 7
        Me.lblSignatureName.Text = "Name"
        '
        'txtSignatureName
        '
        Me.txtSignatureName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSignatureName.Location = New System.Drawing.Point(86, 20)
        Me.txtSignatureName.Name = "txtSignatureName"
        Me.txtSignatureName.Size = New System.Drawing.Size(279, 23)
        Me.txtSignatureName.TabIndex = 0
        Me.txtSignatureName.Text = ""
        '
        'cmdYes
        '
        Me.cmdYes.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdYes.BackColor = System.Drawing.SystemColors.Control
        Me.cmdYes.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdYes.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdYes.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cmdYes.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdYes.Location = New System.Drawing.Point(202, 305)
        Me.cmdYes.Name = "cmdYes"
        Me.cmdYes.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdYes.Size = New System.Drawing.Size(97, 28)
        Me.cmdYes.TabIndex = 3
        Me.cmdYes.Tag = "0"
        Me.cmdYes.Text = "&Yes"
        '
        'cmdNo
        '
        Me.cmdNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdNo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNo.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdNo.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdNo.Font = New System.Drawing.Font("Tahoma", 8.0!)
        Me.cmdNo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNo.Location = New System.Drawing.Point(307, 305)
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNo.Size = New System.Drawing.Size(97, 28)
        Me.cmdNo.TabIndex = 4
        Me.cmdNo.Text = "&No"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'cmdOutlook
        '
        Me.cmdOutlook.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.cmdOutlook.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.cmdOutlook.Location = New System.Drawing.Point(8, 256)
        Me.cmdOutlook.Name = "cmdOutlook"
        Me.cmdOutlook.Size = New System.Drawing.Size(97, 28)
        Me.cmdOutlook.TabIndex = 11
        Me.cmdOutlook.Text = "Outlook"
        '
        'frmSaveSignature
        '
        Me.AcceptButton = Me.cmdYes
        Me.AutoScaleBaseSize = New System.Drawing.Size(6, 15)
        Me.CancelButton = Me.cmdNo
        Me.ClientSize = New System.Drawing.Size(408, 339)
        Me.Controls.Add(Me.cmdNo)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.cmdYes)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmSaveSignature"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.Text = "Save signature"
        Me.Frame1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
