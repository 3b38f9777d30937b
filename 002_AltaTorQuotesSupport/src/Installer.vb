' Turns the setup's chosen options into saved settings and mail signatures after install, then
' tries to start the program. After uninstall, it offers to delete those settings, signatures and
' the program's files folder. Both hooks call the base class first and use fresh Settings and
' Signature objects. Any exception is caught and shown in a message box so setup keeps going.
Imports System
Imports System.IO
Imports System.Web
Imports Microsoft.Win32
Imports System.ComponentModel
Imports System.Configuration.Install
Imports AltaTor.Quotes.Data

''' <summary>
''' RunInstaller(True) lets installer tools find this class and call its install and uninstall
''' hooks.
''' </summary>
<RunInstallerAttribute(True)> _
Public Class Installer
	Inherits System.Configuration.Install.Installer
	Private components As System.ComponentModel.IContainer = Nothing


	Public Sub New()
		MyBase.New()

		'This call is required by the Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call
	End Sub

#Region "Form designer generated code"

	'Installer overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Component Designer
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		components = New System.ComponentModel.Container()
           '
           'Installer
           '
       End Sub

#End Region
       ''' <summary>
       ''' Both paths are appended to the Program Files folder, so they start with a backslash.
       ''' </summary>
       Private Const CQUOTES As String = "\altator\quotes\quotes.exe"
       Private Const CFILES As String = "\altator\quotes\files"

       ''' <summary>
       ''' The automatic start and default signatures will be set.
       ''' </summary>
       ''' <param name="savedState"></param>
       ''' <remarks></remarks>
	Protected Overrides Sub OnAfterInstall(ByVal savedState As System.Collections.IDictionary)
		MyBase.OnAfterInstall(savedState)

           Dim SignatureHtml, SignatureText, QuotesExe As String
		Dim s As New Settings
		Dim sig As New Signature

           QuotesExe = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + CQUOTES
           Try
               ' A parameter that was not passed reads as Nothing, which is not equal to "1".
               ' Startup is then switched off and AutoRun is saved as "false".
               If Context.Parameters("Startup") = "1" Then
                   s.Save("AutoRun", "true")
               Else
                   s.SetQuotesOnStartup(False)
                   s.Save("AutoRun", "false")
               End If

               ' These options are only ever written as "true". A missing or other value leaves
               ' whatever setting is already stored.
               If Context.Parameters("Windowskey") = "1" Then s.Save("HookWindowsQ", "true")
               If Context.Parameters("AutoUpdate") = "1" Then s.Save("AutoUpdate", "true")
               If Context.Parameters("Messenger") = "1" Then s.Save("Messenger", "true")

               ' HtmlEncode turns the placeholder's angle brackets into entities, so the HTML
               ' signature shows it as text rather than as a tag.
               SignatureHtml = "<FONT face=tahoma size=2>Change signature<BR><BR>" + HttpUtility.HtmlEncode("<Quote will be inserted here>") + "<BR></FONT>"
               SignatureText = "Change signature" + vbNewLine + vbNewLine + "<Quote will be inserted here>"
               ' The signature is added only for each mail program the setup selected.
               If Context.Parameters("Outlook") = "1" Then sig.Add(Signature.eMailerType.Outlook, SignatureHtml, SignatureText, "")
               If Context.Parameters("OutlookExpress") = "1" Then sig.Add(Signature.eMailerType.OutlookExpress, SignatureHtml, SignatureText, "")
               If Context.Parameters("Thunderbird") = "1" Then sig.Add(Signature.eMailerType.Thunderbird, SignatureHtml, SignatureText, "")

               ' The checks run in order, so the last selected language wins. With Spanish and
               ' Dutch both "1", LANGUAGE ends up as "500".
               If Context.Parameters("Spanish") = "1" Then s.Save("LANGUAGE", "200")
               If Context.Parameters("German") = "1" Then s.Save("LANGUAGE", "300")
               If Context.Parameters("French") = "1" Then s.Save("LANGUAGE", "400")
               If Context.Parameters("Dutch") = "1" Then s.Save("LANGUAGE", "500")

               ' Shell is called with Wait set to False, so the installer does not block on the
               ' running program.
               If File.Exists(QuotesExe) Then
                   Shell(QuotesExe, AppWinStyle.MinimizedFocus, False)
               Else
                   MsgBox("The installer cannot start Quotes automatically, do it manually through the start menu.")
               End If
           Catch ex As Exception
               MsgBox("Error occured, installation will continue. " + ex.Message)
           End Try

	End Sub

       ''' <summary>
       ''' The user will be asked if all Quotes settings, files and signatures should be deleted.
       ''' </summary>
       ''' <param name="savedState"></param>
       ''' <remarks></remarks>
	Protected Overrides Sub OnAfterUninstall(ByVal savedState As System.Collections.IDictionary)
		MyBase.OnAfterUninstall(savedState)

           Dim Files(), File, FilesDir As String

           Try
               ' Signatures and settings are removed before any file is touched. A later failure
               ' while deleting files therefore still leaves them gone.
               If MsgBox("Do you want to delete all Quotes files, signatures and settings? Don't do this if you are upgrading to a newer version of Quotes.", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                   Dim s As New Settings
                   Dim sig As New Signature

                   sig.RemoveAll()
                   s.Remove()
                   FilesDir = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) + CFILES
                   ' GetFiles is not recursive, and Directory.Delete without the recursive flag
                   ' throws if anything remains or the folder is missing. That exception ends up
                   ' in the handler below.
                   Files = Directory.GetFiles(FilesDir)
                   For Each File In Files
                       System.IO.File.Delete(File)
                   Next
                   Directory.Delete(FilesDir)
               End If
           Catch ex As Exception
               MsgBox("Error occured, uninstall will continue. " + ex.Message)
           End Try


	End Sub

End Class
