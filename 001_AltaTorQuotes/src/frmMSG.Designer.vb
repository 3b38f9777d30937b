Partial Friend Class frmMSG
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmMSG))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.frame1 = New System.Windows.Forms.GroupBox()
        Me.Check1 = New System.Windows.Forms.CheckBox()
        Me.lblAskAgain = New System.Windows.Forms.Label()
        Me.Message = New System.Windows.Forms.Label()
        Me._Command1_1 = New System.Windows.Forms.Button()
        Me._Command1_0 = New System.Windows.Forms.Button()
        Me.Command1 = New Microsoft.VisualBasic.Compatibility.VB6.ButtonArray(Me.components)
        Me.frame1.SuspendLayout()
        CType(Me.Command1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'frame1
        '
        Me.frame1.BackColor = System.Drawing.SystemColors.Control
        Me.frame1.Controls.Add(Me.Check1)
        Me.frame1.Controls.Add(Me.lblAskAgain)
        Me.frame1.Controls.Add(Me.Message)
        Me.frame1.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.frame1.Location = New System.Drawing.Point(4, 0)
        Me.frame1.Name = "Frame1"
        Me.frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.frame1.Size = New System.Drawing.Size(297, 109)
        Me.frame1.TabIndex = 2
        Me.frame1.TabStop = False
        '
        'Check1
        '
        Me.Check1.BackColor = System.Drawing.SystemColors.Control
        Me.Check1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Check1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Check1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Check1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Check1.Location = New System.Drawing.Point(8, 84)
        Me.Check1.Name = "Check1"
        Me.Check1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Check1.Size = New System.Drawing.Size(17, 17)
        Me.Check1.TabIndex = 3
        '
        'lblAskAgain
        '
        Me.lblAskAgain.BackColor = System.Drawing.SystemColors.Control
        Me.lblAskAgain.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblAskAgain.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lblAskAgain.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.lblAskAgain.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblAskAgain.Location = New System.Drawing.Point(28, 86)
        Me.lblAskAgain.Name = "lblAskAgain"
        Me.lblAskAgain.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblAskAgain.Size = New System.Drawing.Size(221, 17)
        Me.lblAskAgain.TabIndex = 5
        Me.lblAskAgain.Text = "Don't ask this again"
        '
        'Message
        '
        Me.Message.BackColor = System.Drawing.SystemColors.Control
        Me.Message.Cursor = System.Windows.Forms.Cursors.Default
        Me.Message.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Message.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me.Message.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Message.Location = New System.Drawing.Point(8, 12)
        Me.Message.Name = "Message"
        Me.Message.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Message.Size = New System.Drawing.Size(281, 61)
        Me.Message.TabIndex = 4
        Me.Message.Text = "standard message"
        '
        '_Command1_1
        '
        Me._Command1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Command1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Command1_1.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._Command1_1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me._Command1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.SetIndex(Me._Command1_1, CType(1, Short))
        Me._Command1_1.Location = New System.Drawing.Point(220, 116)
        Me._Command1_1.Name = "_Command1_1"
        Me._Command1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Command1_1.Size = New System.Drawing.Size(81, 25)
        Me._Command1_1.TabIndex = 1
        Me._Command1_1.Text = "&No"
        '
        '_Command1_0
        '
        Me._Command1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Command1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Command1_0.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me._Command1_0.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!)
        Me._Command1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.SetIndex(Me._Command1_0, CType(0, Short))
        Me._Command1_0.Location = New System.Drawing.Point(132, 116)
        Me._Command1_0.Name = "_Command1_0"
        Me._Command1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Command1_0.Size = New System.Drawing.Size(81, 25)
        Me._Command1_0.TabIndex = 0
        Me._Command1_0.Tag = "0"
        Me._Command1_0.Text = "&Yes"
        '
        'frmMSG
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(307, 147)
        Me.Controls.Add(Me.frame1)
        Me.Controls.Add(Me._Command1_1)
        Me.Controls.Add(Me._Command1_0)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Font = New System.Drawing.Font("Arial", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(3, 26)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmMSG"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Quotes"
        Me.frame1.ResumeLayout(False)
        CType(Me.Command1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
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
	Public ToolTip1 As System.Windows.Forms.ToolTip
#End Region
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmMSG
	Private Shared m_InitializingDefInstance As Boolean
	Public Shared Property DefInstance() As frmMSG
		Get
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmMSG()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmMSG)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region
	
    Public WithEvents Check1 As System.Windows.Forms.CheckBox
    Public WithEvents lblAskAgain As System.Windows.Forms.Label
    Public WithEvents Message As System.Windows.Forms.Label
    Public WithEvents _Command1_1 As System.Windows.Forms.Button
    Public WithEvents _Command1_0 As System.Windows.Forms.Button
    Public WithEvents Command1 As Microsoft.VisualBasic.Compatibility.VB6.ButtonArray
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
End Class
