Imports Microsoft.Win32

''' <summary>
''' The program's settings for the current user, kept in the registry.
''' </summary>
Public Class Settings
    Private Const CKey As String = "Software\AltaTor\Quotes"
    Private Const CRunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Private Const CRunName As String = "Quotes"

    ''' <summary>
    ''' The stored value, else the default, else "".
    ''' </summary>
    Public Function Read(ByVal key As String) As String
        Dim value As Object = Nothing
        Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey(CKey)
        If regKey IsNot Nothing Then
            value = regKey.GetValue(key)
            regKey.Close()
        End If
        If value IsNot Nothing Then Return CStr(value)
        Select Case key
            Case "LANGUAGE" : Return "100"
            Case "RandomSelect" : Return "False"
            Case "CRLF" : Return "|"
            Case "AddClipboard" : Return "ask"
            Case "QuoteFile" : Return AppDomain.CurrentDomain.BaseDirectory & "files\business.txt"
        End Select
        Return ""
    End Function

    Public Sub Save(ByVal key As String, ByVal value As Object)
        Dim regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(CKey)
        regKey.SetValue(key, CStr(value))
        regKey.Close()
    End Sub

    ''' <summary>
    ''' Puts quotes.exe into, or takes it out of, the current user's Run key.
    ''' </summary>
    Public Sub SetQuotesOnStartup(ByVal start As Boolean)
        Dim regKey As RegistryKey = Registry.CurrentUser.CreateSubKey(CRunKey)
        If start Then
            regKey.SetValue(CRunName, """" & AppDomain.CurrentDomain.BaseDirectory & "quotes.exe""")
        Else
            regKey.DeleteValue(CRunName, False)
        End If
        regKey.Close()
    End Sub

    Public ReadOnly Property OutlookSignaturePath() As String
        Get
            Return Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) & "\Microsoft\Signatures\"
        End Get
    End Property

    ''' <summary>
    ''' Removes all of the program's settings.
    ''' </summary>
    Public Sub Remove()
        Registry.CurrentUser.DeleteSubKeyTree(CKey, False)
    End Sub
End Class
