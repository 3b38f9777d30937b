Imports System.Runtime.InteropServices

''' <summary>
''' Shows a quote as Messenger's personal message, through its "what I'm listening to" entry: a
''' WM_COPYDATA message to every window of class MsnMsgrUIManager.
''' </summary>
Public Class Messenger
    Private Const WM_COPYDATA As Integer = &H4A
    Private Const CMusicEntry As Integer = &H547

    Private Structure COPYDATASTRUCT
        Public dwData As IntPtr
        Public cbData As Integer
        Public lpData As IntPtr
    End Structure

    <DllImport("user32", EntryPoint:="FindWindowExA", CharSet:=CharSet.Ansi)> _
    Private Shared Function FindWindowEx(ByVal hwndParent As IntPtr, ByVal hwndChildAfter As IntPtr, ByVal lpszClass As String, ByVal lpszWindow As String) As IntPtr
    End Function

    <DllImport("user32", EntryPoint:="SendMessageA")> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByRef lParam As COPYDATASTRUCT) As IntPtr
    End Function

    ''' <summary>
    ''' Switches the Music entry on with the quote and its author's name.
    ''' </summary>
    Public Sub Quote(ByVal name As String, ByVal quote As String)
        Send("\0Music\01\0{0} - {1}\0" & quote & "\0" & name & "\0\0\0")
    End Sub

    Public Sub ClearQuote()
        Send("\0Music\00\0{0} - {1}\0\0\0\0\0")
    End Sub

    Private Sub Send(ByVal message As String)
        Dim data As COPYDATASTRUCT
        Dim window As IntPtr = FindWindowEx(IntPtr.Zero, IntPtr.Zero, "MsnMsgrUIManager", Nothing)
        data.dwData = New IntPtr(CMusicEntry)
        data.cbData = (message.Length + 1) * 2
        data.lpData = Marshal.StringToHGlobalUni(message)
        Do While window <> IntPtr.Zero
            SendMessage(window, WM_COPYDATA, IntPtr.Zero, data)
            window = FindWindowEx(IntPtr.Zero, window, "MsnMsgrUIManager", Nothing)
        Loop
        Marshal.FreeHGlobal(data.lpData)
    End Sub
End Class
