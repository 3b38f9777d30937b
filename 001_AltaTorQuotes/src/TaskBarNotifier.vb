Namespace UI

    ''' <summary>
    ''' The popup that shows a quote above the taskbar: a borderless, topmost window at the bottom
    ''' right of the working area that slides in over timeToShow ms, stays timeToStay ms, slides
    ''' out over timeToHide ms and then closes itself.
    ''' </summary>
    Public Class TaskBarNotifier
        Inherits Form

        Private Enum ePhase
            Showing
            Staying
            Hiding
        End Enum

        ''' <summary>
        ''' Each 20 ms tick moves the window one step; mClock measures the time since the current
        ''' phase began.
        ''' </summary>
        Private WithEvents mTimer As New Timer
        Private WithEvents mContent As New Label
        Private ReadOnly mTitle As New Label
        Private ReadOnly mClock As New Stopwatch
        Private mPhase As ePhase
        ''' <summary>
        ''' Durations in milliseconds for sliding in, staying and sliding out.
        ''' </summary>
        Private mTimeToShow, mTimeToStay, mTimeToHide As Integer
        ''' <summary>
        ''' Read by ShowWithoutActivation, so it must be set before the window is shown.
        ''' </summary>
        Private mActivate As Boolean
        Private mTextClickEnabled As Boolean

        ''' <summary>
        ''' Raised by a click on the content while TextClickEnabled is on.
        ''' </summary>
        Public Event TextClick As EventHandler

        Public Sub New()
            FormBorderStyle = FormBorderStyle.None
            TopMost = True
            ShowInTaskbar = False
            StartPosition = FormStartPosition.Manual
            Size = New Size(260, 110)
            BackColor = SystemColors.Info
            mTitle.Dock = DockStyle.Top
            mTitle.Font = New Font(Font, FontStyle.Bold)
            mTitle.Height = 18
            mContent.Dock = DockStyle.Fill
            mContent.TextAlign = ContentAlignment.MiddleCenter
            ' The fill control is added before the title. Docking lays out the last added control
            ' first, so the title takes the top 18 pixels and the content fills the rest.
            Controls.Add(mContent)
            Controls.Add(mTitle)
            mTimer.Interval = 20
        End Sub

        Public Property TextClickEnabled() As Boolean
            Get
                Return mTextClickEnabled
            End Get
            Set(ByVal value As Boolean)
                mTextClickEnabled = value
                mContent.Cursor = If(value, Cursors.Hand, Cursors.Default)
            End Set
        End Property

        Public Overloads Sub Show(ByVal title As String, ByVal content As String)
            ' Defaults: half a second in, five seconds shown, half a second out.
            Show(title, content, 500, 5000, 500)
        End Sub

        Public Overloads Sub Show(ByVal title As String, ByVal content As String, ByVal timeToShow As Integer, ByVal timeToStay As Integer, ByVal timeToHide As Integer)
            Show(title, content, timeToShow, timeToStay, timeToHide, False)
        End Sub

        ''' <summary>
        ''' With activate True the popup is shown activated, so that it is Form.ActiveForm.
        ''' </summary>
        Public Overloads Sub Show(ByVal title As String, ByVal content As String, ByVal timeToShow As Integer, ByVal timeToStay As Integer, ByVal timeToHide As Integer, ByVal activate As Boolean)
            mTitle.Text = title
            mContent.Text = content
            mTimeToShow = timeToShow
            mTimeToStay = timeToStay
            mTimeToHide = timeToHide
            mActivate = activate
            Left = Screen.PrimaryScreen.WorkingArea.Right - Width
            ' The popup starts right-aligned just below the working area, out of sight, until the
            ' first tick raises it.
            Top = Screen.PrimaryScreen.WorkingArea.Bottom
            mPhase = ePhase.Showing
            mClock.Restart()
            mTimer.Start()
            ' MyBase.Show reads ShowWithoutActivation, which is why mActivate is set first.
            MyBase.Show()
            If activate Then Me.Activate()
        End Sub

        Protected Overrides ReadOnly Property ShowWithoutActivation() As Boolean
            Get
                Return Not mActivate
            End Get
        End Property

        ''' <summary>
        ''' How far the current phase has come, from 0 to 1.
        ''' </summary>
        Private Function Progress(ByVal duration As Integer) As Double
            ' A zero or negative duration counts as finished, which avoids a division by zero and
            ' ends that phase on the next tick.
            If duration <= 0 Then Return 1
            Return Math.Min(1, mClock.ElapsedMilliseconds / duration)
        End Function

        Private Sub mTimer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles mTimer.Tick
            Dim bottom As Integer = Screen.PrimaryScreen.WorkingArea.Bottom
            Select Case mPhase
                Case ePhase.Showing
                    ' Example: Height 110 and timeToShow 500 at 250 ms gives progress 0.5, so Top
                    ' is bottom - 55 and half the popup shows.
                    Top = bottom - CInt(Height * Progress(mTimeToShow))
                    If Progress(mTimeToShow) >= 1 Then NextPhase(ePhase.Staying)
                Case ePhase.Staying
                    ' The staying phase moves nothing; it only waits until mClock reaches
                    ' mTimeToStay.
                    If mClock.ElapsedMilliseconds >= mTimeToStay Then NextPhase(ePhase.Hiding)
                Case ePhase.Hiding
                    ' This mirrors the showing phase: Top runs from bottom - Height back down to
                    ' bottom.
                    Top = bottom - Height + CInt(Height * Progress(mTimeToHide))
                    If Progress(mTimeToHide) >= 1 Then
                        ' The timer is stopped before Close so that no tick runs on the closed
                        ' form.
                        mTimer.Stop()
                        Close()
                    End If
            End Select
        End Sub

        Private Sub NextPhase(ByVal phase As ePhase)
            mPhase = phase
            ' The clock restarts so that each phase measures its progress from zero.
            mClock.Restart()
        End Sub

        Private Sub mContent_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mContent.Click
            If mTextClickEnabled Then RaiseEvent TextClick(Me, e)
        End Sub
    End Class

End Namespace
