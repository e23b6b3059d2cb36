''' <summary>
''' Label that fades a message in and out on a Windows.Forms timer. Fade shows ffText: the text
''' fades in by ffTransitionStep percent every ffTransitionTime ms, stays ffDisplayPause ms and, with
''' ffAutoFade, fades out again; with ffHideCtrlWhenDone the label is hidden at the end.
''' CrossFade does the same over another control, which is hidden while the label shows and made
''' visible again at the end.
''' </summary>
Public Class FadingLabel
    Inherits System.Windows.Forms.Label

    Private Enum FadeState
        FadeIn
        Pause
        FadeOut
    End Enum

    Private WithEvents m_Timer As New System.Windows.Forms.Timer
    Private m_State As FadeState = FadeState.FadeIn
    ''' <summary>
    ''' Text opacity in percent, 0 to 100. The text is drawn with alpha = m_Opacity * 255 / 100.
    ''' </summary>
    Private m_Opacity As Integer = 100
    Private m_Text As String = ""
    Private m_DisplayPause As Integer = 1000
    Private m_AutoFade As Boolean = True
    Private m_BringCtrlToFront As Boolean = True
    Private m_HideCtrlWhenDone As Boolean = True
    Private m_TransitionStep As Integer = 4
    Private m_TransitionTime As Integer = 1
    Private m_UnderObject As Control = Nothing

    Public Sub New()
        ' Size the label with the same (GDI+) measuring that OnPaint draws with.
        UseCompatibleTextRendering = True
    End Sub

    ''' <summary>The message shown by the next Fade or CrossFade.</summary>
    <System.ComponentModel.Category("Fader")> _
    Public Property ffText() As String
        Get
            Return m_Text
        End Get
        Set(ByVal value As String)
            m_Text = value
        End Set
    End Property

    ''' <summary>How long, in ms, the text stays fully shown before it fades out.</summary>
    <System.ComponentModel.Category("Fader")> _
    Public Property ffDisplayPause() As Integer
        Get
            Return m_DisplayPause
        End Get
        Set(ByVal value As Integer)
            m_DisplayPause = value
        End Set
    End Property

    ''' <summary>True: fade out after the pause. False: the text stays shown after fading in.</summary>
    <System.ComponentModel.Category("Fader")> _
    Public Property ffAutoFade() As Boolean
        Get
            Return m_AutoFade
        End Get
        Set(ByVal value As Boolean)
            m_AutoFade = value
        End Set
    End Property

    ''' <summary>Bring the label in front of its siblings when a fade starts.</summary>
    <System.ComponentModel.Category("Fader")> _
    Public Property ffBringCtrlToFront() As Boolean
        Get
            Return m_BringCtrlToFront
        End Get
        Set(ByVal value As Boolean)
            m_BringCtrlToFront = value
        End Set
    End Property

    ''' <summary>Hide the label when the fade has ended or is aborted.</summary>
    <System.ComponentModel.Category("Fader")> _
    Public Property ffHideCtrlWhenDone() As Boolean
        Get
            Return m_HideCtrlWhenDone
        End Get
        Set(ByVal value As Boolean)
            m_HideCtrlWhenDone = value
        End Set
    End Property

    ''' <summary>Opacity change per timer tick, in percent (at least 1 is used).</summary>
    <System.ComponentModel.Category("Fader")> _
    Public Property ffTransitionStep() As Integer
        Get
            Return m_TransitionStep
        End Get
        Set(ByVal value As Integer)
            m_TransitionStep = value
        End Set
    End Property

    ''' <summary>Timer interval while fading, in ms (at least 1 is used).</summary>
    <System.ComponentModel.Category("Fader")> _
    Public Property ffTransitionTime() As Integer
        Get
            Return m_TransitionTime
        End Get
        Set(ByVal value As Integer)
            m_TransitionTime = value
        End Set
    End Property

    ''' <summary>
    ''' The control the label is faded over: hidden while a fade runs, shown again at its end.
    ''' Nothing for a plain fade.
    ''' </summary>
    <System.ComponentModel.Category("Fader")> _
    Public Property ffUnderObject() As Control
        Get
            Return m_UnderObject
        End Get
        Set(ByVal value As Control)
            m_UnderObject = value
        End Set
    End Property

    ''' <summary>Starts fading ffText in from nothing; a fade already running starts over.</summary>
    Public Sub Fade()
        AbortFader()
        Text = m_Text
        m_Opacity = 0
        m_State = FadeState.FadeIn
        If Not m_UnderObject Is Nothing Then
            m_UnderObject.Visible = False
        End If
        If m_BringCtrlToFront Then
            BringToFront()
        End If
        Visible = True
        Invalidate()
        m_Timer.Interval = Math.Max(1, m_TransitionTime)
        m_Timer.Start()
    End Sub

    ''' <summary>Fades ffText in over ctrl, which is hidden until the fade ends.</summary>
    Public Sub CrossFade(ByVal ctrl As Control)
        ' A fade still running over another control gives that control back first.
        AbortFader()
        m_UnderObject = ctrl
        Fade()
    End Sub

    ''' <summary>
    ''' Ends a running fade at once, as if it had faded out. Does nothing when no fade runs.
    ''' </summary>
    Public Sub AbortFader()
        If m_Timer.Enabled Then
            m_Opacity = 0
            FadeDone()
        End If
    End Sub

    Private Sub FadeDone()
        m_Timer.Stop()
        If m_HideCtrlWhenDone Then
            Visible = False
        End If
        If Not m_UnderObject Is Nothing Then
            m_UnderObject.Visible = True
        End If
        Invalidate()
    End Sub

    Private Sub m_Timer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_Timer.Tick
        Select Case m_State
            Case FadeState.FadeIn
                m_Opacity = Math.Min(100, m_Opacity + Math.Max(1, m_TransitionStep))
                If m_Opacity = 100 Then
                    If m_AutoFade Then
                        ' One tick of ffDisplayPause ms is the pause.
                        m_State = FadeState.Pause
                        m_Timer.Interval = Math.Max(1, m_DisplayPause)
                    Else
                        m_Timer.Stop()
                    End If
                End If
            Case FadeState.Pause
                m_State = FadeState.FadeOut
                m_Timer.Interval = Math.Max(1, m_TransitionTime)
            Case FadeState.FadeOut
                m_Opacity = Math.Max(0, m_Opacity - Math.Max(1, m_TransitionStep))
                If m_Opacity = 0 Then
                    FadeDone()
                End If
        End Select
        Invalidate()
    End Sub

    ''' <summary>Draws the text in ForeColor at the current opacity; the background is Label's.</summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Using b As New SolidBrush(Color.FromArgb(m_Opacity * 255 \ 100, ForeColor))
            e.Graphics.DrawString(Text, Font, b, New RectangleF(Padding.Left, Padding.Top, ClientSize.Width - Padding.Horizontal, ClientSize.Height - Padding.Vertical))
        End Using
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            m_Timer.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
