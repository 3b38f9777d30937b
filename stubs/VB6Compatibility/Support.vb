' Stand-in for the VB6 compatibility library's Support module: the string table of the calling program.
Imports System.Reflection
Imports System.Resources
Imports System.Runtime.CompilerServices

Public Module Support
    ''' <summary>
    ''' Returns string number id from the string table among the calling program's resources, and
    ''' raises an error when there is none.
    ''' </summary>
    <MethodImpl(MethodImplOptions.NoInlining)> _
    Public Function LoadResString(ByVal id As Integer) As String
        Dim program As Assembly = Assembly.GetCallingAssembly()
        For Each name As String In program.GetManifestResourceNames()
            If name.EndsWith(".resources") Then
                Dim text As String = New ResourceManager(name.Substring(0, name.Length - 10), program).GetString(CStr(id))
                If text IsNot Nothing Then Return text
            End If
        Next
        Err.Raise(326, , "Resource with identifier '" & id & "' not found")
        Return Nothing
    End Function
End Module
