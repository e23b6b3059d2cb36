' Shows an About dialog whose window is cut to a rounded rectangle and outlined in a configurable
' color. Each paint first rebuilds the window region from four corner arcs joined by straight
' edges, then draws the outline with the shared pen. Changing BorderColor or Edge invalidates the
' form, so the next paint reshapes and redraws it. On load the version label is filled in, and
' Escape, the close button or the link label drive the only user actions.
Imports VOBJClasses
Imports System.Threading
Imports System.Runtime.Serialization.Formatters.Binary


<Serializable()> Partial Public Class About
    Inherits System.Windows.Forms.Form

#Region "Constants"
    Dim TheFont As New Font("Arial", 14)
    Private Shared ReadOnly penWidth As Single = 2
#End Region
#Region "Member Variables"
    Private ev As System.Threading.AutoResetEvent = Nothing
#End Region
    ''' <summary>
    ''' Backing color for the pen; the pen must always be rebuilt from this value when it changes.
    ''' </summary>
    Private m_borderColor As Color = Color.Black
    Private pen As New Pen(m_borderColor, penWidth)

#Region "Public Properties"
    <System.ComponentModel.Browsable(True)> _
    Public Property BorderColor() As Color
        Get
            Return Me.m_borderColor
        End Get
        Set(ByVal Value As Color)
            Me.m_borderColor = Value
            ' The old pen is disposed before being replaced so its drawing handle is released
            ' rather than left to finalization.
            Me.pen.Dispose()
            Me.pen = New Pen(Me.m_borderColor, penWidth)
            Me.Invalidate()
        End Set
    End Property
    ''' <summary>
    ''' Edge is the side of each corner square, so the corner radius is half of it, e.g. 100 gives
    ''' 50-pixel rounded corners.
    ''' </summary>
    Dim _edge As Integer = 100
    <System.ComponentModel.Browsable(True)> _
    Public Property Edge() As Integer
        Get
            Return Me._edge
        End Get
        Set(ByVal Value As Integer)
            Me._edge = Value
            Me.Invalidate()
        End Set
    End Property
#End Region
    Public Sub New()
        MyBase.New()

        Call InitializeComponent()
        ' User painting, all painting in WM_PAINT and double buffering together let OnPaint draw
        ' into an off-screen buffer without a separate background erase, which reduces flicker
        ' when the region and outline are redrawn.
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.DoubleBuffer, True)
        ' btnclose_Click has no Handles clause, so this is the only place it is connected to the
        ' button.
        AddHandler btnclose.Click, AddressOf btnclose_Click
    End Sub
    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub
    Sub about_keydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' WinForms dialogs need a single-threaded apartment on the thread that shows them.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        Dim FormObj As New About
        ' ShowDialog blocks until the form closes, so Close runs only after the user dismisses it.
        FormObj.ShowDialog()
        FormObj.Close()
    End Sub
    Private Sub OnFrameChanged(ByVal o As System.Object, ByVal e As System.EventArgs)
        'Call our own onpaint
        Me.Invalidate()
    End Sub
    ''' <summary>
    ''' Order matters: the region is set before the outline is drawn so the outline follows the
    ''' current shape.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        'Call our base e
        MyBase.OnPaint(e)
        Call ExtendedDraw(e)
        Call DrawBorder(e.Graphics)
    End Sub
    Private Sub About_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
    End Sub
    Private Sub btnclose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    Private Function GetLeftUpper(ByVal e As Integer) As Rectangle
        Return New Rectangle(0, 0, e, e)
    End Function
    Private Function GetRightUpper(ByVal e As Integer) As Rectangle
        ' For Width 400 and Edge 100 this gives Rectangle(300, 0, 100, 100), the top-right corner
        ' square.
        Return New Rectangle(Me.Width - e, 0, e, e)
    End Function
    Private Function GetRightLower(ByVal e As Integer) As Rectangle
        Return New Rectangle(Me.Width - e, Me.Height - e, e, e)
    End Function
    Private Function GetLeftLower(ByVal e As Integer) As Rectangle
        Return New Rectangle(0, Me.Height - e, e, e)
    End Function
    Private Sub ExtendedDraw(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        Dim gPath As New System.Drawing.Drawing2D.GraphicsPath
        gPath.StartFigure()
        gPath.StartFigure()

        ' Arcs run clockwise: left-upper from 180 degrees, then 270, 0 and 90, each sweeping 90,
        ' so every straight line joins the end of one arc to the start of the next.
        gPath.AddArc(GetLeftUpper(Me.Edge), 180, 90)
        gPath.AddLine(Me.Edge, 0, Me.Width - Me.Edge, 0)

        gPath.AddArc(GetRightUpper(Me.Edge), 270, 90)
        gPath.AddLine(Me.Width, Me.Edge, Me.Width, Me.Height - Me.Edge)

        gPath.AddArc(GetRightLower(Me.Edge), 0, 90)
        gPath.AddLine(Me.Width - Me.Edge, Me.Height, Me.Edge, Me.Height)

        gPath.AddArc(GetLeftLower(Me.Edge), 90, 90)
        gPath.AddLine(0, Me.Height - Me.Edge, 0, Me.Edge)

        gPath.CloseFigure()
        ' Only the area inside the path stays part of the window, which removes the square
        ' corners.
        Me.Region = New Drawing.Region(gPath)
        gPath.Dispose()
    End Sub
    Private Sub DrawSingleBorder(ByVal graphics As Graphics)
        graphics.DrawArc(Me.pen, New Rectangle(0, 0, Me.Edge, Me.Edge), 180, 90)
        ' The minus one keeps the arc inside the region, since the pixel column at Width lies
        ' outside the form.
        graphics.DrawArc(Me.pen, New Rectangle(Me.Width - Me.Edge - 1, 0, Me.Edge, Me.Edge), 270, 90)
        graphics.DrawArc(Me.pen, New Rectangle(Me.Width - Me.Edge - 1, Me.Height - Me.Edge - 1, Me.Edge, Me.Edge), 0, 90)
        graphics.DrawArc(Me.pen, New Rectangle(0, Me.Height - Me.Edge - 1, Me.Edge, Me.Edge), 90, 90)

        ' The rectangle spans 0 to Width-1 and 0 to Height-1, so its straight sides stay inside
        ' the form.
        graphics.DrawRectangle(Me.pen, 0, 0, Me.Width - 1, Me.Height - 1)
    End Sub
    Private Sub Draw3DBorder(ByVal graphics As Graphics)
    End Sub
    Private Sub DrawBorder(ByVal graphics As Graphics)
        Call DrawSingleBorder(graphics)
    End Sub

    Private Sub About_Load_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lblVersionNo.Text = VersionNumber
    End Sub

    Private Sub PictureBox4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Marks the link as visited, then starts an external process with the link's address.
        LinkLabel1.LinkVisited = True
        System.Diagnostics.Process.Start("IExplore", "http://www.homepage.example/osdm/")
    End Sub


End Class
