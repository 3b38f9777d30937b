''' <summary>
''' A dialog that asks for a name and a folder for saving a signature, which the caller reads back
''' through SignatureName and FilePath once the form hides. The Yes button rejects an empty name or
''' folder, and rejects a name the Signature data class reports as existing. Only a name that passes
''' both checks sets DialogResult to Yes. No hides the form without setting a result here.
''' </summary>
Public Class frmSaveSignature
    Inherits System.Windows.Forms.Form
    Private mSigName As String
    Private mFilePath As String
    Private Const CSigDir As String = "\Quotes\Signatures"
    Private Sub cmdNo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNo.Click
        Me.Hide()
    End Sub
    Private Sub NameMenus()
        Me.Text = Language(23)
        Me.lblDirectoryPath.Text = Language(63)
        Me.lblSignatureName.Text = Language(51)
        ' The AppData signature folder is created first so the directory control can be pointed at
        ' a folder that exists.
        If (Not (IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & CSigDir))) Then
            Call IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & CSigDir)
        End If
        dirSignaturePath.Path = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & CSigDir
        cmdYes.Text = "&" & Language(16)
        cmdNo.Text = "&" & Language(17)
    End Sub
    Public ReadOnly Property SignatureName() As String
        Get
            Return mSigName
        End Get
    End Property
    Public ReadOnly Property FilePath() As String
        Get
            Return mFilePath
        End Get
    End Property
    Private Sub cmdYes_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdYes.Click
        Dim oSignature As New AltaTor.Quotes.Data.Signature
        mSigName = txtSignatureName.Text
        mFilePath = dirSignaturePath.Path
        ' Or evaluates both sides, and either empty value blocks the save.
        If ((mSigName = "") Or (mFilePath = "")) Then
            ErrorProvider.SetError(txtSignatureName, Language(79))
            Exit Sub
        End If
        ' A duplicate name leaves the dialog open with an error, so the user can pick another.
        If oSignature.Exists(mSigName) Then
            ErrorProvider.SetError(txtSignatureName, Language(78))
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.Yes
            Me.Hide()
        End If
    End Sub
    Private Sub txtSignatureName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSignatureName.TextChanged
        ' Any edit clears the previous error, so a stale message does not linger.
        ErrorProvider.SetError(txtSignatureName, "")
    End Sub
    Private Sub cmdOutlook_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOutlook.Click
        Dim oSettings As New AltaTor.Quotes.Support.Settings
        Dim oPath As String
        If (IO.Directory.Exists(oSettings.OutlookSignaturePath)) Then
            oPath = oSettings.OutlookSignaturePath
        Else
            ' Replace removes every "Signatures\" in the path, so a missing
            ' ...\Microsoft\Signatures\ falls back to ...\Microsoft\.
            oPath = oSettings.OutlookSignaturePath.Replace("Signatures\", "")
        End If
        dirSignaturePath.Path = oPath
    End Sub
End Class
