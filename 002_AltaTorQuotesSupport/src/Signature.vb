Imports System.Text.RegularExpressions
Imports System.Web
Imports Microsoft.Win32
Imports AltaTor.Quotes.Support

Namespace Global.AltaTor.Quotes.Data

    ''' <summary>
    ''' The stored signatures, numbered 1 to Count in the order added and kept with the program's
    ''' settings. Each one's .htm and .txt files hold its template with the current quote in place of
    ''' the placeholder.
    ''' </summary>
    Public Class Signature
        Public Enum eSignatureType
            HTM
            TXT
        End Enum

        Public Enum eMailerType
            Outlook
            OutlookExpress
            Thunderbird
        End Enum

        Private Const CPlaceholder As String = "<Quote will be inserted here>"
        Private ReadOnly mSettings As New Settings

        Public Function Count() As Integer
            Return CInt(Val(mSettings.Read("SignatureCount")))
        End Function

        Public Function Name(ByVal i As Integer) As String
            Return mSettings.Read("Signature" & i & "Name")
        End Function

        Public Function Exists(ByVal signatureName As String) As Boolean
            For i As Integer = 1 To Count()
                If Name(i).ToLower = signatureName.ToLower Then Return True
            Next
            Return False
        End Function

        ''' <summary>
        ''' The path of the signature's .htm or .txt file.
        ''' </summary>
        Public Function File(ByVal type As eSignatureType, ByVal i As Integer) As String
            Return mSettings.Read("Signature" & i & "Path") & "." & type.ToString().ToLower()
        End Function

        ''' <summary>
        ''' The signature's own quote file, "" for none. Signature 0, the unsaved one, has none.
        ''' </summary>
        Public Property QuoteFile(ByVal i As Integer) As String
            Get
                If i = 0 Then Return ""
                Return mSettings.Read("Signature" & i & "QuoteFile")
            End Get
            Set(ByVal value As String)
                If i <> 0 Then mSettings.Save("Signature" & i & "QuoteFile", value)
            End Set
        End Property

        ''' <summary>
        ''' The template as stored.
        ''' </summary>
        Public Function Read(ByVal type As eSignatureType, ByVal i As Integer) As String
            Return mSettings.Read("Signature" & i & type.ToString())
        End Function

        ''' <summary>
        ''' The template with quote in place of the placeholder, the CRLF token as a line break.
        ''' </summary>
        Public Function Read(ByVal type As eSignatureType, ByVal i As Integer, ByVal quote As String) As String
            Dim text As String = quote.Replace(mSettings.Read("CRLF"), vbCrLf)
            If type = eSignatureType.HTM Then
                Return Read(type, i).Replace(HttpUtility.HtmlEncode(CPlaceholder), HttpUtility.HtmlEncode(text).Replace(vbCrLf, "<BR>"))
            End If
            Return Read(type, i).Replace(CPlaceholder, text)
        End Function

        ''' <summary>
        ''' Stores a new signature whose files are path.htm and path.txt, writes them with quote and
        ''' returns its number.
        ''' </summary>
        Public Function Add(ByVal path As String, ByVal html As String, ByVal text As String, ByVal quote As String) As Integer
            Return Add(path.Substring(path.LastIndexOfAny("\/".ToCharArray()) + 1), path, html, text, quote)
        End Function

        ''' <summary>
        ''' Stores a new signature for a mail program, named after it, where that program reads it.
        ''' </summary>
        Public Function Add(ByVal mailer As eMailerType, ByVal html As String, ByVal text As String, ByVal quote As String) As Integer
            Dim appData As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            Dim path As String = IO.Path.Combine(appData, "Quotes", "Signatures", mailer.ToString())
            Select Case mailer
                Case eMailerType.Outlook
                    path = mSettings.OutlookSignaturePath & "Quotes"
                Case eMailerType.OutlookExpress
                    ConnectOutlookExpress(path & ".htm")
                Case eMailerType.Thunderbird
                    ConnectThunderbird(IO.Path.Combine(appData, "Thunderbird", "Profiles"), path & ".htm")
            End Select
            Return Add(mailer.ToString(), path, html, text, quote)
        End Function

        Public Sub Save(ByVal i As Integer, ByVal html As String, ByVal text As String, ByVal quote As String)
            mSettings.Save("Signature" & i & "HTM", html)
            mSettings.Save("Signature" & i & "TXT", text)
            WriteFiles(i, quote)
        End Sub

        ''' <summary>
        ''' Rewrites the files of signature i with quote, or with a quote of its own quote file.
        ''' </summary>
        Public Sub ChangeQuote(ByVal i As Integer, ByVal quote As String)
            If QuoteFile(i) <> "" Then quote = New Quotes().ReadFrom(QuoteFile(i), 0)
            WriteFiles(i, quote)
        End Sub

        ''' <summary>
        ''' Removes signature i and its files; the later ones move up.
        ''' </summary>
        Public Sub Remove(ByVal i As Integer)
            Dim last As Integer = Count()
            IO.File.Delete(File(eSignatureType.HTM, i))
            IO.File.Delete(File(eSignatureType.TXT, i))
            For j As Integer = i To last
                For Each field As String In New String() {"Name", "Path", "HTM", "TXT", "QuoteFile"}
                    If j < last Then
                        mSettings.Save("Signature" & j & field, mSettings.Read("Signature" & (j + 1) & field))
                    Else
                        mSettings.Save("Signature" & j & field, "")
                    End If
                Next
            Next
            mSettings.Save("SignatureCount", last - 1)
        End Sub

        Public Sub RemoveAll()
            For i As Integer = Count() To 1 Step -1
                Remove(i)
            Next
        End Sub

        Private Function Add(ByVal signatureName As String, ByVal path As String, ByVal html As String, ByVal text As String, ByVal quote As String) As Integer
            Dim i As Integer = Count() + 1
            mSettings.Save("Signature" & i & "Name", signatureName)
            mSettings.Save("Signature" & i & "Path", path)
            mSettings.Save("Signature" & i & "QuoteFile", "")
            mSettings.Save("SignatureCount", i)
            Save(i, html, text, quote)
            Return i
        End Function

        Private Sub WriteFiles(ByVal i As Integer, ByVal quote As String)
            Dim htm As String = File(eSignatureType.HTM, i)
            IO.Directory.CreateDirectory(htm.Substring(0, htm.LastIndexOfAny("\/".ToCharArray())))
            IO.File.WriteAllText(File(eSignatureType.HTM, i), Read(eSignatureType.HTM, i, quote))
            IO.File.WriteAllText(File(eSignatureType.TXT, i), Read(eSignatureType.TXT, i, quote))
        End Sub

        ''' <summary>
        ''' Points the signature of every Outlook Express identity at file.
        ''' </summary>
        Private Sub ConnectOutlookExpress(ByVal file As String)
            Dim identities As RegistryKey = Registry.CurrentUser.CreateSubKey("Identities")
            For Each identity As String In identities.GetSubKeyNames()
                Dim signatures As RegistryKey = identities.CreateSubKey(identity & "\Software\Microsoft\Outlook Express\5.0\signatures")
                Dim entry As RegistryKey = signatures.CreateSubKey("00000000")
                entry.SetValue("name", "Quotes")
                entry.SetValue("type", 2)
                entry.SetValue("file", file)
                entry.Close()
                signatures.SetValue("Default Signature", "00000000")
                signatures.Close()
            Next
            identities.Close()
        End Sub

        ''' <summary>
        ''' Sets sig_file to file for every identity in the prefs.js of every Thunderbird profile.
        ''' </summary>
        Private Sub ConnectThunderbird(ByVal profiles As String, ByVal file As String)
            If Not IO.Directory.Exists(profiles) Then Exit Sub
            For Each profile As String In IO.Directory.GetDirectories(profiles)
                Dim prefsFile As String = IO.Path.Combine(profile, "prefs.js")
                Dim prefs As String = ""
                If IO.File.Exists(prefsFile) Then prefs = IO.File.ReadAllText(prefsFile)
                Dim ids As New List(Of String)
                For Each found As Match In Regex.Matches(prefs, "mail\.identity\.(\w+)\.")
                    If Not ids.Contains(found.Groups(1).Value) Then ids.Add(found.Groups(1).Value)
                Next
                If ids.Count = 0 Then ids.Add("id1")
                For Each id As String In ids
                    prefs = Regex.Replace(prefs, "user_pref\(""mail\.identity\." & id & "\.(sig_file|attach_signature)"".*\r?\n", "")
                    prefs &= "user_pref(""mail.identity." & id & ".sig_file"", """ & file.Replace("\", "\\") & """);" & vbLf
                    prefs &= "user_pref(""mail.identity." & id & ".attach_signature"", true);" & vbLf
                Next
                IO.File.WriteAllText(prefsFile, prefs)
            Next
        End Sub
    End Class

End Namespace
