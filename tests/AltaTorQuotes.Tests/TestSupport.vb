Imports Microsoft.Win32
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Shared steps of the tests: a clean settings store and files folder, and answers to the dialogs
''' that the program opens.
''' </summary>
Friend Module TestSupport
    Public ReadOnly FilesFolder As String

    Sub New()
        ' The test host's folder lacks the trailing separator that the program's paths expect.
        Dim setup As AppDomainSetup = AppDomain.CurrentDomain.GetType().GetProperty("SetupInformationNoCopy", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(AppDomain.CurrentDomain)
        setup.ApplicationBase = AppDomain.CurrentDomain.BaseDirectory.TrimEnd("/"c) & "/"
        FilesFolder = AppDomain.CurrentDomain.BaseDirectory & "files\"
    End Sub

    ''' <summary>
    ''' Empties the settings and the files folder, then writes the quote files given as name and lines.
    ''' </summary>
    Public Sub Reset(ByVal ParamArray files()() As String)
        Registry.CurrentUser.DeleteSubKeyTree("Software\AltaTor", False)
        Registry.CurrentUser.CreateSubKey("Software\Microsoft\Windows\CurrentVersion\Run").DeleteValue("Quotes", False)
        If IO.Directory.Exists(FilesFolder) Then IO.Directory.Delete(FilesFolder, True)
        IO.Directory.CreateDirectory(FilesFolder)
        For Each file As String() In files
            IO.File.WriteAllLines(FilesFolder & file(0), file.Skip(1).ToArray())
        Next
        Startup.gQuote = Nothing
        Startup.gSelectedLanguage = 0
    End Sub

    Public Function Setting(ByVal key As String) As String
        Return New AltaTor.Quotes.Support.Settings().Read(key)
    End Function

    ''' <summary>
    ''' Runs work while every modal dialog that opens is handed to answer.
    ''' </summary>
    Public Sub Answering(ByVal answer As Action(Of Form), ByVal work As Action)
        Dim seen As New List(Of Form)
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick, Sub()
                                   For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToList()
                                       If dialog.Modal AndAlso dialog.Visible AndAlso Not seen.Contains(dialog) Then
                                           seen.Add(dialog)
                                           answer(dialog)
                                       End If
                                   Next
                               End Sub
        timer.Start()
        Try
            work()
        Finally
            timer.Dispose()
        End Try
    End Sub

    Public Function Reply(ByVal result As DialogResult) As Action(Of Form)
        Return Sub(dialog) dialog.DialogResult = result
    End Function
End Module
