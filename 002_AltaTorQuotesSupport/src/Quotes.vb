Imports AltaTor.Quotes.Support

Namespace Global.AltaTor.Quotes.Data

    ''' <summary>
    ''' The quote files: the text files in the files folder beside quotes.exe, one quote a line.
    ''' </summary>
    Public Class Quotes
        Private Shared ReadOnly mRandom As New Random

        Private ReadOnly Property FilesFolder() As String
            Get
                Return AppDomain.CurrentDomain.BaseDirectory & "files\"
            End Get
        End Property

        ''' <summary>
        ''' The names of the quote files, without folder.
        ''' </summary>
        Public Function FileNames() As String()
            If Not IO.Directory.Exists(FilesFolder) Then Return New String() {}
            Dim names() As String = IO.Directory.GetFiles(FilesFolder, "*.txt")
            For i As Integer = 0 To names.Length - 1
                names(i) = IO.Path.GetFileName(names(i))
            Next
            Array.Sort(names)
            Return names
        End Function

        Public ReadOnly Property FileCount() As Integer
            Get
                Return FileNames().Length
            End Get
        End Property

        ''' <summary>
        ''' Draws a quote from a random file: of all files with RandomSelect on, else of the chosen
        ''' ones (QuoteFile, QuoteFile1 … QuoteFileN). Sets the file and the quote's line in it, or the
        ''' file to "" when no quote is drawn.
        ''' </summary>
        Public Function Read(ByRef file As String, ByRef position As Integer) As String
            Dim settings As New Settings
            Dim files As New List(Of String)
            If CBool(settings.Read("RandomSelect")) Then
                For Each name As String In FileNames()
                    files.Add(FilesFolder & name)
                Next
            Else
                files = ChosenFiles("QuoteFile")
            End If
            files.RemoveAll(AddressOf Missing)
            file = ""
            If files.Count = 0 Then Return ""
            file = files(mRandom.Next(files.Count))
            Read = ReadFrom(file, position)
            If Read = "" Then file = ""
        End Function

        ''' <summary>
        ''' A random quote of file, and its line in position.
        ''' </summary>
        Friend Function ReadFrom(ByVal file As String, ByRef position As Integer) As String
            Dim lines() As String = IO.File.ReadAllLines(file)
            Dim filled As New List(Of Integer)
            For i As Integer = 0 To lines.Length - 1
                If lines(i).Trim() <> "" Then filled.Add(i)
            Next
            If filled.Count = 0 Then Return ""
            position = filled(mRandom.Next(filled.Count))
            Return lines(position)
        End Function

        ''' <summary>
        ''' Adds text at the end of file as a new quote; its line breaks become the CRLF token.
        ''' </summary>
        Public Sub AddToDataFile(ByVal file As String, ByVal text As String)
            Dim token As String = New Settings().Read("CRLF")
            Dim lines As New List(Of String)(IO.File.ReadAllLines(file))
            lines.Add(text.Replace(vbCrLf, token).Replace(vbLf, token).Replace(vbCr, token))
            IO.File.WriteAllLines(file, lines.ToArray())
        End Sub

        ''' <summary>
        ''' Removes the quote at position from file; file "" (no quote shown) removes nothing.
        ''' </summary>
        Public Sub DeleteFromDataFile(ByVal file As String, ByVal position As Integer)
            If file = "" Then Return
            Dim lines As New List(Of String)(IO.File.ReadAllLines(file))
            lines.RemoveAt(position)
            IO.File.WriteAllLines(file, lines.ToArray())
        End Sub

        ''' <summary>
        ''' Adds file to the chosen files under key, key1, key2 … when it was unchecked, and takes
        ''' it out when it was checked, then writes them back in order.
        ''' </summary>
        Public Sub RebuildRegistry(ByVal key As String, ByVal file As String, ByVal checked As Boolean)
            Dim settings As New Settings
            Dim chosen As List(Of String) = ChosenFiles(key)
            chosen.RemoveAll(Function(name) name.ToLower = file.ToLower)
            If Not checked Then chosen.Add(file)
            For i As Integer = 0 To Math.Max(chosen.Count - 1, FileCount)
                settings.Save(key & If(i = 0, "", i), If(i < chosen.Count, chosen(i), ""))
            Next
        End Sub

        Private Function ChosenFiles(ByVal key As String) As List(Of String)
            Dim settings As New Settings
            Dim chosen As New List(Of String)
            For i As Integer = 0 To FileCount
                Dim file As String = settings.Read(key & If(i = 0, "", i))
                If file <> "" AndAlso Not chosen.Contains(file) Then chosen.Add(file)
            Next
            Return chosen
        End Function

        Private Function Missing(ByVal file As String) As Boolean
            Return Not IO.File.Exists(file)
        End Function
    End Class

End Namespace
