' A prompt form whose captions come from the Language table: either button stores its answer in
' the shared gAsk flag and hides the default instance, and the check box saves "don't ask" or
' "ask" under the setting named by gAskKey.
Option Strict Off
Option Explicit On
Partial Friend Class frmMSG
	Inherits System.Windows.Forms.Form
	
	Public Sub New()
		MyBase.New()
		' Only the first instance becomes the default, either while DefInstance is creating it or
		' when this form is the start-up form.
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	Private Sub frmMSG_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		DefInstance.Message.Text = Language(1)
		NameMenus()
		
	End Sub
	
	Private Sub NameMenus()
		
		Command1(0).Text = "&" & Language(16)
		Command1(1).Text = "&" & Language(17)
		Me.lblAskAgain.Text = Language(18)
		
	End Sub
	
	Private Sub Check1_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Check1.CheckStateChanged
		
		Dim objSettings As AltaTor.Quotes.Support.Settings
		objSettings = New AltaTor.Quotes.Support.Settings
		' With Option Strict Off, any nonzero CheckState counts as True.
		If Check1.CheckState Then
			objSettings.Save(gAskKey, "don't ask")
			' For the clipboard prompt, ticking disables the second button.
			If gAskKey = "AddClipboard" Then
				DefInstance.Command1(1).Enabled = False
			End If
		Else
			objSettings.Save(gAskKey, "ask")
			If gAskKey = "AddClipboard" Then
				DefInstance.Command1(1).Enabled = True
			End If
			
		End If
		
	End Sub
	
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
		Dim Index As Short = Command1.GetIndex(eventSender)
		
		' Button 0 sets gAsk True and button 1 sets it False.
		Select Case Index
			Case 0
                gAsk = True
			Case 1
                gAsk = False
		End Select
		' Hiding keeps the default instance alive for reuse.
		DefInstance.Hide()
		
	End Sub
End Class
