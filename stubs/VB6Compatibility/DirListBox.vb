' Stand-in for the VB6 compatibility library's DirListBox: lists the folders under Path, and opening
' (double-clicking) a listed folder makes it the Path.
Public Class DirListBox
    Inherits ListBox

    Private mPath As String = ""

    Public Property Path() As String
        Get
            Return mPath
        End Get
        Set(ByVal value As String)
            mPath = value
            Items.Clear()
            For Each folder As String In IO.Directory.GetDirectories(value)
                Items.Add(IO.Path.GetFileName(folder))
            Next
        End Set
    End Property

    Protected Overrides Sub OnDoubleClick(ByVal e As EventArgs)
        MyBase.OnDoubleClick(e)
        If SelectedItem IsNot Nothing Then Path = IO.Path.Combine(mPath, CStr(SelectedItem))
    End Sub
End Class
