''' <summary>
''' Presents a batch-processing window centred over Sample, clipped to a rounded outline and slowly
''' pulsing in opacity while it is open. Each paint first rebuilds the window Region from Edge-sized
''' corner arcs in ExtendedDraw, then DrawBorder strokes the outline with the shared pen, which
''' BorderColor replaces. Changing BorderColor or Edge invalidates the window so both steps run
''' again. Load starts Timer1, whose ticks move m_Opacity between 0.5 and 1.0. Cancelling after
''' confirmation sets SettingsGeneral's cancel flag, logs a notice and closes the window, and
''' Disposed releases the pen.
''' </summary>
Public Class BatchProcessing

    Shared ReadOnly penWidth As Single = 2.0!

    Public Property BorderColor() As System.Drawing.Color
        Get
            Return m_borderColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            m_borderColor = Value
            ' The new pen is built before the old one is disposed, so the pen field never refers
            ' to a disposed pen.
            Dim oldPen As Drawing.Pen = pen
            pen = New Drawing.Pen(m_borderColor, penWidth)
            If oldPen IsNot Nothing Then oldPen.Dispose()
            ' Repaints so the border is drawn again with the new colour.
            Me.Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Side length in pixels of the square box that holds each corner arc, so each corner is
    ''' rounded with a radius of half this value.
    ''' </summary>
    Private _edge As Integer = 100
    Private m_borderColor As System.Drawing.Color = Drawing.Color.Black
    ''' <summary>
    ''' Shared by all border drawing; it is replaced when BorderColor is set and released in the
    ''' Disposed handler.
    ''' </summary>
    Private pen As Drawing.Pen = New Drawing.Pen(m_borderColor, penWidth)

    Public Property Edge() As Integer
        Get
            Return _edge
        End Get
        Set(ByVal Value As Integer)
            _edge = Value
            ' Repaints because both the clipping Region and the drawn arcs depend on Edge.
            Me.Invalidate()
        End Set
    End Property

    Private Sub BatchProcessing_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Me.BringToFront()
    End Sub

    Private Sub BatchProcessing_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Centres vertically on Sample: if Sample.Top is 100, Sample.Height is 600 and this window
        ' is 200 high, Top becomes 100 + 200 = 300.
        Me.Top = CInt(Sample.Top + (Sample.Height - Me.Height) / 2.0)
        Me.Left = CInt(Sample.Left + (Sample.Width - Me.Width) / 2.0)

        ' Starts the pulse rising from 0.94, so the first few ticks brighten the window to full
        ' opacity.
        m_Direction = 1
        m_Opacity = 0.94

        Me.Opacity = m_Opacity
        Me.Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Each corner helper returns an e-by-e square flush with one corner of the window, used as the
    ''' bounding box of that corner's quarter arc.
    ''' </summary>
    Private Function GetLeftUpper(ByVal e As Integer) As Rectangle
        'Return an area limited to upper left corner
        'That starts with the boundary
        Return New Rectangle(0, 0, e, e)
    End Function
    Private Function GetRightUpper(ByVal e As Integer) As Rectangle
        Return New Rectangle(Me.Width - e, 0, e, e)
    End Function
    Public Sub New()
        Me.InitializeComponent()

        'Enable smooth drawing using PaintEventArgs
        Me.SetStyle(ControlStyles.UserPaint, True)
        ' AllPaintingInWmPaint with DoubleBuffer paints off-screen in one pass, which keeps the
        ' repeated repaints from flickering.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
    End Sub

    Private Function GetRightLower(ByVal e As Integer) As Rectangle
        Return New Rectangle(Me.Width - e, Me.Height - e, e, e)
    End Function

    Private Function GetLeftLower(ByVal e As Integer) As Rectangle
        Return New Rectangle(0, Me.Height - e, e, e)
    End Function

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        'Do the custom painting
        Me.ExtendedDraw(e)
        'Draw the border
        Me.DrawBorder(e.Graphics)
    End Sub

    Private Sub ExtendedDraw(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.SmoothingMode = Drawing.Drawing2D.SmoothingMode.AntiAlias

        Dim borderPath As Drawing.Drawing2D.GraphicsPath = _
            New Drawing.Drawing2D.GraphicsPath

        'Start out by labeling this as a new figure
        'without a starting point, then draw each
        'of the four corners, and connecting lines.
        borderPath.StartFigure()
        borderPath.StartFigure()
        ' GraphicsPath joins each added segment to the end of the previous one with a straight
        ' line, so the gap between an arc's end at Edge/2 and the line starting at Edge is filled.
        ' With Width 400 and Edge 100, the top line runs from x 100 to 300.
        borderPath.AddArc(Me.GetLeftUpper(Me.Edge), 180, 90)
        borderPath.AddLine(Me.Edge, 0, Me.Width - Me.Edge, 0)
        borderPath.AddArc(Me.GetRightUpper(Me.Edge), 270, 90)
        borderPath.AddLine(Me.Width, Me.Edge, Me.Width, Me.Height - Me.Edge)
        borderPath.AddArc(Me.GetRightLower(Me.Edge), 0, 90)
        borderPath.AddLine(Me.Width - Me.Edge, Me.Height, Me.Edge, Me.Height)
        borderPath.AddArc(Me.GetLeftLower(Me.Edge), 90, 90)
        borderPath.AddLine(0, Me.Height - Me.Edge, 0, Me.Edge)
        'Line back to original point.
        borderPath.CloseFigure()

        'Set this to the Region of the window.
        Me.Region = New Drawing.Region(borderPath)
        borderPath.Dispose()
    End Sub

    ''' <summary>
    ''' The right and bottom arcs are shifted by one pixel so they end on the last visible column
    ''' and row instead of just outside the window.
    ''' </summary>
    Private Sub DrawSingleBorder(ByVal graphics As System.Drawing.Graphics)
        '---------------------------
        'Start with the boundary
        '---------------------------
        '----------------------
        'Begin with the corners
        '----------------------
        'Left upper arc: 180 to 270 degrees
        'or using startAngle to sweepAngle: 180 to 90 degrees
        graphics.DrawArc(pen, New Drawing.Rectangle(0, 0, Me.Edge, Me.Edge), 180, 90)
        'Right upper arc: -90 to 0 degrees
        'or using startAngle to sweepAngle: 270 to 90 degrees
        graphics.DrawArc(pen, _
            New Drawing.Rectangle(Me.Width - Me.Edge - 1, 0, Me.Edge, Me.Edge), _
            270, 90)
        'Right lower arc: 0 to 90 degrees
        graphics.DrawArc(pen, _
            New Drawing.Rectangle(Me.Width - Me.Edge - 1, Me.Height - Me.Edge - 1, Me.Edge, Me.Edge), _
            0, 90)
        'Left lower arc: 90 to 180 degrees
        graphics.DrawArc(pen, _
            New Drawing.Rectangle(0, Me.Height - Me.Edge - 1, Me.Edge, Me.Edge), _
            90, 90)

        ' DrawRectangle covers width plus one pixel, so Width - 1 and Height - 1 place the outline
        ' on the outermost pixels.
        graphics.DrawRectangle(pen, 0.0F, 0.0F, CSng(Me.Width - 1), CSng(Me.Height - 1))
    End Sub

    Private Sub Draw3DBorder(ByVal graphics As System.Drawing.Graphics)

    End Sub

    Private Sub DrawBorder(ByVal graphics As System.Drawing.Graphics)
        Me.DrawSingleBorder(graphics)
    End Sub

    Private Sub btnCancelBatchFrm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancelBatchFrm.Click

        If MsgBox("Are you sure that you want to cancel the current batch process?", _
MsgBoxStyle.YesNo, "Cancel Batch Processing") = MsgBoxResult.Yes Then

            ' The cancel flag is raised and the running flag cleared only after the user answers
            ' Yes; answering No leaves the batch untouched.
            SettingsGeneral.m_CancelBatchProcessing = True

            VOBJClasses.Main.sysMessages.AddInfo(" ")
            VOBJClasses.Main.sysMessages.AddInfo("[e]--------------------------------------------------------------------[/e]")
            VOBJClasses.Main.sysMessages.AddInfo("[e]Cancelling Batch Processing... Waiting for Current Task to Complete.[/e]")
            VOBJClasses.Main.sysMessages.AddInfo("[e]--------------------------------------------------------------------[/e]")

            ' Restores the normal cursor on Sample as part of closing this window.
            Sample.Cursor = Cursors.Default
            SettingsGeneral.m_BatchIsRunning = False

            Me.Close()
        End If

    End Sub
    Dim m_Opacity As Double = 0.94
    Dim m_Direction As Integer = 1

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Rising phase: adds 0.01 per tick and clamps at 1.0, which takes about six ticks from the
        ' starting 0.94.
        If m_Direction = 1 Then
            m_Opacity += 0.01
            If m_Opacity >= 1.0 Then
                m_Direction = -1
                m_Opacity = 1.0
            End If
        Else
            ' Falling phase: takes about fifty ticks from 1.0 to reach 0.5, and the value is not
            ' clamped at the lower bound.
            m_Opacity -= 0.01
            If m_Opacity <= 0.5 Then
                m_Direction = 1
            End If
        End If

        Me.Opacity = m_Opacity
        ' Lets pending window messages run on each tick.
        My.Application.DoEvents()

    End Sub

    Private Sub btnMiniM_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMiniM.Click
        ' Moves the window behind other windows instead of minimising it; Activated brings it
        ' forward again the next time it gets focus.
        Me.SendToBack()
    End Sub

    Private Sub BatchProcessing_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If pen IsNot Nothing Then pen.Dispose()
    End Sub
End Class
