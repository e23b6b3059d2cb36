''' <summary>
''' Label whose background is a top-to-bottom gradient from BeginColor to EndColor. The text is
''' drawn by Label as usual.
''' </summary>
Public Class GLabel
    Inherits System.Windows.Forms.Label

    Private m_BeginColor As Drawing.Color = Drawing.SystemColors.Control
    Private m_EndColor As Drawing.Color = Drawing.SystemColors.Control

    <System.ComponentModel.Category("Appearance")> _
    Public Property BeginColor() As Drawing.Color
        Get
            Return m_BeginColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_BeginColor = value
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

    ''' <summary>
    ''' Replaces the plain BackColor fill, so BackColor (Transparent on the About form) is not used.
    ''' </summary>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
        Dim r As Rectangle = ClientRectangle
        If r.Width <= 0 Or r.Height <= 0 Then Exit Sub
        Using b As New Drawing2D.LinearGradientBrush(r, m_BeginColor, m_EndColor, Drawing2D.LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(b, r)
        End Using
    End Sub

End Class
