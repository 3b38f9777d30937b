Namespace UI

    ''' <summary>
    ''' The About box: the program's name, version and homepage, closed with OK.
    ''' </summary>
    Public Class AboutDialog
        Inherits Form

        Private WithEvents mHomepage As New LinkLabel

        ''' <summary>
        ''' Private constructor, so ShowAbout is the only way to create the dialog; the layout is
        ''' fixed pixel bounds in a 300 by 120 client area.
        ''' </summary>
        Private Sub New()
            Dim product As New Label
            Dim ok As New Button
            FormBorderStyle = FormBorderStyle.FixedDialog
            MaximizeBox = False
            MinimizeBox = False
            StartPosition = FormStartPosition.CenterScreen
            ClientSize = New Size(300, 120)
            ' The version comes from the assembly that holds AboutDialog.
            product.Text = Application.ProductName & " " & GetType(AboutDialog).Assembly.GetName().Version.ToString()
            product.SetBounds(12, 12, 276, 20)
            mHomepage.Text = Startup.CHomepage
            mHomepage.SetBounds(12, 40, 276, 20)
            ok.Text = "OK"
            ' Clicking OK sets the dialog result, which closes the modal dialog; AcceptButton
            ' makes Enter do the same.
            ok.DialogResult = DialogResult.OK
            ok.SetBounds(213, 85, 75, 25)
            AcceptButton = ok
            Controls.AddRange(New Control() {product, mHomepage, ok})
        End Sub

        Public Shared Sub ShowAbout(ByVal title As String)
            Dim dialog As New AboutDialog
            dialog.Text = title
            dialog.ShowDialog()
            ' A form shown with ShowDialog is hidden, not disposed, when it closes, so it is
            ' disposed here.
            dialog.Dispose()
        End Sub

        Private Sub mHomepage_LinkClicked(ByVal sender As Object, ByVal e As LinkLabelLinkClickedEventArgs) Handles mHomepage.LinkClicked
            Dim objMisc As New AltaTor.Quotes.Support.Misc
            ' StartProgram catches a failure to open the homepage and shows the two language texts
            ' as message and title.
            objMisc.StartProgram(Startup.CHomepage, Language(11), Language(12))
        End Sub
    End Class

End Namespace
