' Stand-in for the WYSIWYG HtmlEditorControl, a renderer on Internet Explorer's engine that can't be
' had here: a toolbar docked as ToolbarDock says and an edit box that holds the HTML as text.
Imports System.Text.RegularExpressions
Imports System.Web

Public Class HtmlEditorControl
    Inherits UserControl

    Private ReadOnly mEdit As New TextBox
    Private ReadOnly mToolbar As New ToolBar

    Public Sub New()
        mEdit.Multiline = True
        mEdit.ScrollBars = ScrollBars.Both
        mEdit.Dock = DockStyle.Fill
        mToolbar.Buttons.Add("Cut")
        mToolbar.Buttons.Add("Copy")
        mToolbar.Buttons.Add("Paste")
        AddHandler mToolbar.ButtonClick, AddressOf Toolbar_ButtonClick
        Controls.Add(mEdit)
        Controls.Add(mToolbar)
    End Sub

    Public Property EnableVisualStyles() As Boolean

    Public Property ToolbarDock() As DockStyle
        Get
            Return mToolbar.Dock
        End Get
        Set(ByVal value As DockStyle)
            mToolbar.Dock = value
        End Set
    End Property

    Public Property InnerHtml() As String
        Get
            Return mEdit.Text
        End Get
        Set(ByVal value As String)
            mEdit.Text = value
        End Set
    End Property

    ''' <summary>
    ''' The text of the HTML: tags dropped, BR as a line break, entities decoded.
    ''' </summary>
    Public Property InnerText() As String
        Get
            Dim text As String = Regex.Replace(mEdit.Text, "<br\s*/?>", vbCrLf, RegexOptions.IgnoreCase)
            Return HttpUtility.HtmlDecode(Regex.Replace(text, "<[^>]*>", ""))
        End Get
        Set(ByVal value As String)
            mEdit.Text = HttpUtility.HtmlEncode(value)
        End Set
    End Property

    ''' <summary>
    ''' The stand-in has no file menu items, so there is nothing to disable.
    ''' </summary>
    Public Sub DisableFileMenuItems()
    End Sub

    Public Sub TextCut()
        mEdit.Cut()
    End Sub

    Public Sub TextCopy()
        mEdit.Copy()
    End Sub

    ''' <summary>
    ''' Pastes the clipboard's text at the caret, HTML-encoded as an HTML editor does.
    ''' </summary>
    Public Sub TextPaste()
        If Clipboard.ContainsText() Then mEdit.SelectedText = HttpUtility.HtmlEncode(Clipboard.GetText())
    End Sub

    Public Sub TextSelectAll()
        mEdit.SelectAll()
    End Sub

    Private Sub Toolbar_ButtonClick(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs)
        Select Case mToolbar.Buttons.IndexOf(e.Button)
            Case 0 : TextCut()
            Case 1 : TextCopy()
            Case 2 : TextPaste()
        End Select
    End Sub
End Class
