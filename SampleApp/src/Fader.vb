''' <summary>
''' Places a window the size of a given panel over that panel and fades it out and back in, making
''' the panel visible again once the window is fully opaque and closes. Two separate mechanisms
''' exist: FadeOut and FadeIn drive FadeTimer through the FADEOUT, PAUSE and FADEIN states, while
''' fademe runs a blocking fade-out then fade-in loop tracked by FadingStep. The panel must be
''' passed to the constructor because Load sizes and places the window from it and both mechanisms
''' change its visibility. ffFadeEnabled gates only the timer mechanism.
''' </summary>
Public Class Fader
    Private Enum FadeFlag
        FADEIN
        FADEOUT
        PAUSE
    End Enum
    ''' <summary>
    ''' Current phase of the timer mechanism; FadeTimer_Tick advances it from FADEOUT to PAUSE to
    ''' FADEIN.
    ''' </summary>
    Private Status As FadeFlag = 0
    Private intTransitionStep As Integer = 0
    Private bFadeEnabled As Boolean = 0
    Private iPause As Integer = 0

    Public Property Pause() As Integer
        Get
            Pause = iPause
        End Get
        Set(ByVal value As Integer)
            iPause = value
        End Set
    End Property


    Public Property ffTransitionTime() As Integer
        Get
            ffTransitionTime = FadeTimer.Interval
        End Get
        Set(ByVal Value As Integer)
            ' Values of zero or less, or above 1000, set the tick interval to 1 ms; for example 0
            ' gives 1, while 500 is kept as 500.
            If Value <= 0 Or Value > 1000 Then
                FadeTimer.Interval = 1
            Else
                FadeTimer.Interval = Value
            End If
        End Set
    End Property

    Public Property ffTransitionStep() As Integer
        Get
            Return intTransitionStep
        End Get
        Set(ByVal value As Integer)
            ' Values outside 1 to 50 fall back to 10; the value is a percentage of opacity changed
            ' on each tick.
            If 1 > value Or value > 50 Then
                intTransitionStep = 10
            Else
                intTransitionStep = value
            End If
        End Set
    End Property
    Public Property ffFadeEnabled() As Boolean
        Get
            Return bFadeEnabled
        End Get
        Set(ByVal value As Boolean)
            bFadeEnabled = value
            ' Disabling stops any running fade, makes the window fully opaque and resets the phase
            ' to FADEIN, after which FadeIn and FadeOut do nothing.
            If Not value Then
                Me.Opacity = 1
                FadeTimer.Enabled = False
                Status = FadeFlag.FADEIN
            End If
        End Set
    End Property
    Sub New(p As Panel)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        thePanel = p
        Status = FadeFlag.FADEOUT
        FadeTimer.Enabled = False
        ' A step of 4 changes opacity by 0.04 per tick, so a fade-out from full opacity takes
        ' about 23 ticks to reach 0.1 or below.
        intTransitionStep = 4
        FadeTimer.Interval = 1
        ' Length of the PAUSE phase in milliseconds.
        iPause = 1000
        bFadeEnabled = True
    End Sub

    Private Sub AutoFadeOut(ByVal sender As System.Object, ByVal e As System.EventArgs)
        FadeOut()
    End Sub

    Public Sub FadeOut()
        If bFadeEnabled Then
            Status = FadeFlag.FADEOUT
            FadeTimer.Enabled = True
        End If
    End Sub

    Public Sub FadeIn()
        If bFadeEnabled Then
            Status = FadeFlag.FADEIN
            FadeTimer.Enabled = True
        End If
    End Sub

    Private Sub FadeTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FadeTimer.Tick
        Select Case Status
            Case FadeFlag.FADEIN
                ' Clearing EndTime keeps a stale deadline from ending a later pause early.
                EndTime = 0
                If Me.Opacity >= 1 Then
                    FadeTimer.Enabled = False
                    thePanel.Visible = True
                    Me.Visible = False
                    Me.Close()
                Else
                    Me.Opacity = Me.Opacity + intTransitionStep / 100
                End If

            Case FadeFlag.FADEOUT
                ' Below 0.1 the window jumps to zero and the pause deadline is set from the
                ' current tick count plus iPause.
                If Me.Opacity <= 0.1 Then
                    Me.Opacity = 0
                    Status = FadeFlag.PAUSE
                    EndTime = Environment.TickCount + iPause
                Else
                    EndTime = 0
                    Me.Opacity = Me.Opacity - intTransitionStep / 100
                End If

            Case FadeFlag.PAUSE
                ' The EndTime <> 0 check makes the pause end only after a FADEOUT tick has set a
                ' deadline.
                If Environment.TickCount >= EndTime And EndTime <> 0 Then
                    Status = FadeFlag.FADEIN
                End If
        End Select
    End Sub

    Dim thePanel As Panel
    Dim EndTime As Long
    Dim FadingStep As Integer = 0
    Dim bFadingComplete As Boolean = False
    Dim iFadeDelay As Integer = 50
    Dim iIncrements As Integer = 1
    ''' <summary>
    ''' Opacity tracked as a whole percentage from 0 to 100 and divided by 100 when applied.
    ''' </summary>
    Dim iCurrOpac As Integer = 100

    Public Sub fademe()
        ' The FadingStep checks stop a call made from inside DoEvents during a running loop from
        ' starting a second fade, since the step is then 1 or 3.
        If FadingStep = 0 Then
            bFadingComplete = False
            FadingStep = 1
            Me.Opacity = 100
            Me.Visible = True
            iCurrOpac = 100
            Me.BringToFront()


            thePanel.Visible = False
            Dim bDone As Boolean = False
            ' With the default 50 ms delay and 1 percent step, each loop runs about 100 passes,
            ' roughly five seconds per direction.
            While Not bDone
                Threading.Thread.Sleep(iFadeDelay)
                My.Application.DoEvents()
                iCurrOpac = iCurrOpac - iIncrements
                ' Ends once the percentage falls below one step, that is at 0 with the default
                ' step of 1.
                If iCurrOpac < iIncrements Then
                    iCurrOpac = 0
                    bDone = True
                Else
                    Me.Opacity = iCurrOpac / 100
                End If
            End While
            FadingStep = 2
        End If
        If FadingStep = 2 Then
            bFadingComplete = False
            FadingStep = 3
            Me.Opacity = 0
            iCurrOpac = 0
            Me.BringToFront()
            thePanel.Visible = False
            Dim bDone As Boolean = False
            While Not bDone
                Threading.Thread.Sleep(iFadeDelay)
                My.Application.DoEvents()
                iCurrOpac = iCurrOpac + iIncrements
                If iCurrOpac > (100 - iIncrements) Then
                    iCurrOpac = 100
                    Me.Opacity = 100
                    My.Application.DoEvents()
                    bDone = True
                    ' Set only after the fade-in completes, so the window closes and the panel
                    ' reappears only after both phases have run.
                    bFadingComplete = True
                Else
                    Me.Opacity = iCurrOpac / 100
                End If
            End While

            FadingStep = 4
        End If
        If bFadingComplete Then
            bFadingComplete = False
            thePanel.Visible = True
            FadingStep = 0
            Me.Close()
        End If
    End Sub

    Private Sub Fader_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Positions the window at the panel's offset added to Sample's position, one pixel to the
        ' right, and gives it the panel's size so it covers the panel.
        Me.Top = Sample.Top + thePanel.Top
        Me.Left = Sample.Left + thePanel.Left + 1
        Me.Width = thePanel.Width
        Me.Height = thePanel.Height
        Me.Opacity = 1
    End Sub
End Class
