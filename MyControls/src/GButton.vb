''' <summary>
''' Button that paints a top-to-bottom gradient from BeginColor to EndColor and its text in
''' ForeColor. While disabled it uses BeginColorDisabled, EndColorDisabled and ForeColorDisabled.
''' </summary>
Public Class GButton
    Inherits System.Windows.Forms.Button

    ''' <summary>
    ''' Both enabled colours default to Control, so the face paints flat until BeginColor or
    ''' EndColor is set. The disabled face fades from Control down to ControlDark.
    ''' </summary>
    Private m_BeginColor As Drawing.Color = Drawing.SystemColors.Control
    Private m_EndColor As Drawing.Color = Drawing.SystemColors.Control
    Private m_BeginColorDisabled As Drawing.Color = Drawing.SystemColors.Control
    Private m_EndColorDisabled As Drawing.Color = Drawing.SystemColors.ControlDark
    Private m_ForeColorDisabled As Drawing.Color = Drawing.SystemColors.GrayText

    <System.ComponentModel.Category("Appearance")> _
    Public Property BeginColor() As Drawing.Color
        Get
            Return m_BeginColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_BeginColor = value
            ' Each setter invalidates the button so it repaints with the new colour at once.
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property EndColor() As Drawing.Color
        Get
            Return m_EndColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_EndColor = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property BeginColorDisabled() As Drawing.Color
        Get
            Return m_BeginColorDisabled
        End Get
        Set(ByVal value As Drawing.Color)
            m_BeginColorDisabled = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property EndColorDisabled() As Drawing.Color
        Get
            Return m_EndColorDisabled
        End Get
        Set(ByVal value As Drawing.Color)
            m_EndColorDisabled = value
            Invalidate()
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property ForeColorDisabled() As Drawing.Color
        Get
            Return m_ForeColorDisabled
        End Get
        Set(ByVal value As Drawing.Color)
            m_ForeColorDisabled = value
            Invalidate()
        End Set
    End Property

    ''' <summary>
    ''' MyBase.OnPaint is not called, so the face, border and text all come from this method.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim r As Rectangle = ClientRectangle
        ' LinearGradientBrush throws on a rectangle with zero width or height, which happens while
        ' the button is sized to nothing.
        If r.Width <= 0 Or r.Height <= 0 Then Exit Sub

        If Enabled Then
            ' Vertical mode puts BeginColor on the top row and EndColor on the bottom row.
            Using b As New Drawing2D.LinearGradientBrush(r, m_BeginColor, m_EndColor, Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(b, r)
            End Using
        Else
            Using b As New Drawing2D.LinearGradientBrush(r, m_BeginColorDisabled, m_EndColorDisabled, Drawing2D.LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(b, r)
            End Using
        End If
        ' The border is drawn after the fill so it stays on top as a one-pixel ControlDark line.
        ControlPaint.DrawBorder(e.Graphics, r, Drawing.SystemColors.ControlDark, ButtonBorderStyle.Solid)

        ' TextAlign values: Top* are 1, 2, 4; Middle* 16, 32, 64; Bottom* 256, 512, 1024.
        Dim a As Integer = CInt(TextAlign)
        Dim flags As TextFormatFlags = TextFormatFlags.WordBreak
        ' &H444 matches the three Right values and &H222 the three Center values. Left values get
        ' no flag and stay left. For example, MiddleRight is 64, which matches &H444 and so gets
        ' Right.
        If (a And &H444) <> 0 Then
            flags = flags Or TextFormatFlags.Right
        ElseIf (a And &H222) <> 0 Then
            flags = flags Or TextFormatFlags.HorizontalCenter
        End If
        ' The thresholds pick the row. MiddleRight (64) is at least 16 but below 256, so it gets
        ' VerticalCenter. Top values stay at the default top.
        If a >= 256 Then
            flags = flags Or TextFormatFlags.Bottom
        ElseIf a >= 16 Then
            flags = flags Or TextFormatFlags.VerticalCenter
        End If
        ' Padding.Horizontal is Left plus Right, so the text box is inset by the padding on every
        ' side.
        Dim textRect As New Rectangle(r.Left + Padding.Left, r.Top + Padding.Top, r.Width - Padding.Horizontal, r.Height - Padding.Vertical)
        If Enabled Then
            ' WordBreak wraps long text inside textRect.
            TextRenderer.DrawText(e.Graphics, Text, Font, textRect, ForeColor, flags)
        Else
            TextRenderer.DrawText(e.Graphics, Text, Font, textRect, m_ForeColorDisabled, flags)
        End If
    End Sub

End Class
