' Form for the program-update options, which draws itself as a rounded window with a border. On
' load it copies the shared auto-update flag into the on/off switch and shows the full-install
' link when a download address is known. Toggling the switch writes the flag back and saves it.
' The check button runs the update check, acts on its result code, then checks the download
' address again. Painting first replaces the window Region with a rounded path, then strokes the
' border with a pen that the BorderColor setter rebuilds.
Imports MyControls
Imports System.Drawing.Drawing2D
Public Class ProgramUpdates
    ''' <summary>
    ''' Stroke width for every pen this form builds; the BorderColor setter reuses it when it
    ''' replaces the pen.
    ''' </summary>
    Private Shared ReadOnly penWidth As Single = 5S
    ''' <summary>
    ''' Side in pixels of the square that bounds each corner arc, so 100 gives corners of radius 50.
    ''' </summary>
    Private _edge As Integer = 100
    Public Property BorderColor() As Color
        Get
            Return m_borderColor
        End Get
        Set(ByVal value As Color)
            m_borderColor = value
            ' The old pen is disposed before it is replaced so its GDI handle is released;
            ' Invalidate then repaints with the new color.
            pen.Dispose()
            pen = New Pen(m_borderColor, penWidth)
            Invalidate()
        End Set
    End Property

    Public Property Edge() As Integer
        Get
            Return _edge
        End Get
        Set(ByVal value As Integer)
            _edge = value
            ' The repaint rebuilds both the window Region and the border at the new corner size.
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' Applied as the form's opacity in Load, which leaves the window slightly see-through.
    ''' </summary>
    Private m_Opacity As Double = 0.94
    Private Sub ProgramUpdates_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OnOffInputControl1.Checked = bAutoCheckForUpdates
        ' The full-install link stays hidden unless a download address has been set.
        If sFullInstallDownloadURL <> "" Then
            lblFullDLURL.Visible = True
            lblFullDLURLlink.Text = sFullInstallDownloadURL
            lblFullDLURLlink.Visible = True
        End If

        Me.Opacity = Me.m_Opacity

    End Sub
    Private Sub btnRegVwr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRegVwr.Click
        btnRegVwr.Enabled = False
        RegisterVOBJViewer()
        btnRegVwr.Enabled = True
        lblSavedFader.Top = btnRegVwr.Top
        lblSavedFader.Left = btnRegVwr.Left
        lblSavedFader.ffText = "Viewer Registered!"
        lblSavedFader.CrossFade(btnRegVwr)
    End Sub


    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' User painting into a double buffer stops the region rebuild and border drawing in
        ' OnPaint from flickering.
        SetStyle(ControlStyles.UserPaint, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.DoubleBuffer, True)
        ' Add any initialization after the InitializeComponent() call.

    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub
    Private Sub OnOffInputControl1_CheckedChanged(ByVal myself As Object, ByVal bChecked As Boolean) Handles OnOffInputControl1.CheckedChanged
        ' Reads the sender's Checked state rather than bChecked, then saves the flag as an integer
        ' under AutoUpdate.
        If myself.Checked = True Then
            Extras.bAutoCheckForUpdates = True
        Else
            Extras.bAutoCheckForUpdates = False
        End If
        SettingsGeneral.SaveVariousSet("AutoUpdate", VOBJClasses.Support.StringFn.BooleanToInt(bAutoCheckForUpdates))
    End Sub

    Private Sub btnCheckForUpd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCheckForUpd.Click

        Dim updateStatus As Integer = CheckForProgramUpdates()
        ' The message texts treat 1 as a newer version, 0 as current and -1 as a failed check; any
        ' other value shows nothing.
        Select Case updateStatus
            Case 1
                If MsgBox("A new Update for the Tool is available. Would you like to Download and Install the new Version?", MsgBoxStyle.YesNo, "A New Version is Available") = vbYes Then
                    ' Only a return of -1 counts as failure; any other value shows no message.
                    If DownloadUpdate() = -1 Then
                        MsgBox("I am sorry, but I am unable to download or install the new version of the tool. Please visit http://www.vobjtools.example/osdm/#vobjtool and download the new version of the tool manually or try again later.")
                    End If
                End If
            Case 0
                MsgBox("No Update Available! Your Version of the Tool is Current")
            Case -1
                MsgBox("I am unable to verify if a new version of the tool is available or not. Please try again later or visit http://www.vobjtools.example/osdm/#vobjtool to check for yourself.")
        End Select
        If sFullInstallDownloadURL <> "" Then
            lblFullDLURL.Visible = True
            lblFullDLURLlink.Text = sFullInstallDownloadURL
            lblFullDLURLlink.Visible = True
        End If
    End Sub
    ''' <summary>
    ''' Corner square of side e; with Width 400, Height 300 and e 100 it is (300, 200, 100, 100).
    ''' </summary>
    Private Function GetRightLower(ByVal e As Integer) As Rectangle
        Return New Rectangle(Width - e, Height - e, e, e)
    End Function
    Private Function GetLeftLower(ByVal e As Integer) As Rectangle
        Return New Rectangle(0, Height - e, e, e)
    End Function
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(e)
        ExtendedDraw(e)
        DrawBorder(e.Graphics)
    End Sub

    Private Sub ExtendedDraw(ByVal e As PaintEventArgs)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias

        Dim gp As New GraphicsPath
        gp.StartFigure()
        gp.StartFigure()
        ' Arcs go clockwise from the top-left corner, each joined to the next by a straight edge,
        ' so the closed figure traces the rounded outline.
        gp.AddArc(GetLeftUpper(Edge), 180S, 90S)
        gp.AddLine(Edge, 0, Width - Edge, 0)
        gp.AddArc(GetRightUpper(Edge), 270S, 90S)
        gp.AddLine(Width, Edge, Width, Height - Edge)
        gp.AddArc(GetRightLower(Edge), 0S, 90S)
        gp.AddLine(Width - Edge, Height, Edge, Height)
        gp.AddArc(GetLeftLower(Edge), 90S, 90S)
        gp.AddLine(0, Height - Edge, 0, Edge)
        gp.CloseFigure()

        ' The old region is held so it can be disposed only after the new one has been assigned.
        Dim oldRegion As Region = Region
        Region = New Region(gp)
        If oldRegion IsNot Nothing Then oldRegion.Dispose()
        gp.Dispose()
    End Sub

    Private Sub DrawSingleBorder(ByVal graphics As Graphics)

        ' The right and bottom arc boxes shift in by one pixel so their strokes stay inside the
        ' last visible column and row.
        graphics.DrawArc(pen, New Rectangle(0, 0, Edge, Edge), 180S, 90S)

        graphics.DrawArc(pen, New Rectangle(Width - Edge - 1, 0, Edge, Edge), 270S, 90S)

        graphics.DrawArc(pen, New Rectangle(Width - Edge - 1, Height - Edge - 1, Edge, Edge), 0S, 90S)

        graphics.DrawArc(pen, New Rectangle(0, Height - Edge - 1, Edge, Edge), 90S, 90S)


        ' The full rectangle is stroked over the arcs; its square corners fall outside the rounded
        ' Region and are clipped away.
        graphics.DrawRectangle(pen, 0.0!, 0.0!, CSng(Width - 1), CSng(Height - 1))

    End Sub
    Private Function GetLeftUpper(ByVal e As Integer) As Rectangle
        Return New Rectangle(0, 0, e, e)
    End Function


    Private Function GetRightUpper(ByVal e As Integer) As Rectangle
        Return New Rectangle(Width - e, 0, e, e)
    End Function

    Private Sub Draw3DBorder(ByVal graphics As Graphics)

    End Sub

    Private m_borderColor As Color = Color.Black
    Private pen As Pen = New Pen(m_borderColor, penWidth)

    Private Sub DrawBorder(ByVal graphics As Graphics)
        DrawSingleBorder(graphics)
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        LinkLabel1.LinkVisited = True
        ' Marks the link visited, then opens the project page in an external browser process.
        System.Diagnostics.Process.Start("IExplore", "http://www.vobjtools.example/osdm/")
    End Sub

    Private Sub lblFullDLURLlink_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblFullDLURLlink.LinkClicked
        lblFullDLURLlink.LinkVisited = True
        ' Passes the label text, which Load and the update check set to the download address.
        System.Diagnostics.Process.Start("IExplore", lblFullDLURLlink.Text)
    End Sub
End Class
