' Paints FullText on one line inside the control, using a path ellipsis when the text is too wide,
' with alignment picked through two enums that map directly onto StringAlignment. Setting FullText
' repaints the control and then raises FullTextChanged to the handlers kept in eventshandlers.
' ResizeRedraw is turned on at load, so the trimming is recomputed whenever the size changes.
#Region " Imports "

Imports System.Drawing
Imports System.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

#End Region

<Serializable()> _
<System.Drawing.ToolboxBitmapAttribute("C:\Documents\VisualStudioProjects\MyControls\MyControls\Resources\incllabel.bmp")> _
Public Class PartialPathDisplayLabel

#Region " Member Variables "
    Private m_FullText As String
    ''' <summary>
    ''' The defaults center the text vertically and align it to the left edge.
    ''' </summary>
    Private m_LineAlignment As VAlign = VAlign.Middle
    Private m_StringAlignment As Align = Align.Left
#End Region

#Region " Enumerations "
    ''' <summary>
    ''' Member order must stay Top, Middle, Bottom, because the paint handler casts it to
    ''' StringAlignment, where 0 is Near, 1 Center and 2 Far. Center is another name for Middle.
    ''' </summary>
    Public Enum VAlign
        Top
        Middle
        Bottom
        Center = Middle
    End Enum
    ''' <summary>
    ''' Same rule: Left, Center and Right cast to Near, Center and Far. Near is another name for
    ''' Left.
    ''' </summary>
    Public Enum Align
        Left
        Center
        Right
        Near = Left
    End Enum
#End Region

#Region " Events "
    Public Delegate Sub FullTextChange(ByVal myself As Object, ByVal NewText As String)

    Public Custom Event FullTextChanged As FullTextChange
        AddHandler(ByVal value As FullTextChange)
            eventshandlers.Add(value)
        End AddHandler

        RemoveHandler(ByVal value As FullTextChange)
            eventshandlers.Remove(value)
        End RemoveHandler

        RaiseEvent(ByVal myself As Object, ByVal NewText As String)
            For Each handler As FullTextChange In eventshandlers
                ' Handlers get Me and the text exactly as it was assigned to FullText.
                handler.Invoke(Me, NewText)
            Next
        End RaiseEvent
    End Event
#End Region

#Region " Methods "
    Private eventshandlers As ArrayList = New ArrayList()

    Private Sub PartialPathDisplayLabel_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Without this, resizing would not repaint the whole control, and the ellipsis would stay
        ' cut for the old width.
        Me.ResizeRedraw = True
    End Sub

    Private Sub Control_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim r As RectangleF
        Dim format As StringFormat
        Dim myFont As Font = Font

        ' Grid-fitted single-bit rendering draws the text without antialiasing.
        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.SingleBitPerPixelGridFit
        r = DisplayRectangle
        format = New StringFormat()
        format.LineAlignment = CType(m_LineAlignment, StringAlignment)
        format.Alignment = CType(m_StringAlignment, StringAlignment)
        ' NoWrap keeps the text on one line, and NoFontFallback stops glyphs missing from the font
        ' from being drawn with another font.
        format.FormatFlags = StringFormatFlags.NoFontFallback Or StringFormatFlags.NoWrap
        ' EllipsisPath replaces the middle of a text that is too long with "...", keeping its
        ' start and its last path segment, so a long folder path still shows its file name.
        format.Trimming = StringTrimming.EllipsisPath

        Using brush As New SolidBrush(ForeColor)
            e.Graphics.DrawString(m_FullText, myFont, brush, r, format)
        End Using
        format.Dispose()
    End Sub
#End Region

#Region " Properties "
    <Category("Default")> _
    Public Property FullText() As String
        Get
            Return m_FullText
        End Get
        Set(ByVal Value As String)
            ' VB string comparison treats Nothing and "" as equal, so setting "" while the text is
            ' still Nothing neither repaints nor raises the event.
            If m_FullText <> Value Then
                m_FullText = Value
                ' The repaint happens before handlers run, so they see the new text already drawn.
                Refresh()
                RaiseEvent FullTextChanged(Me, Value)
            End If
        End Set
    End Property

    Public Property FullTextLineAlignment() As VAlign
        Get
            Return m_LineAlignment
        End Get
        Set(ByVal Value As VAlign)
            ' A repaint happens only when the alignment actually changes.
            If m_LineAlignment <> Value Then
                m_LineAlignment = Value
                Refresh()
            End If
        End Set
    End Property

    Public Property FullTextStringAlignment() As Align
        Get
            Return m_StringAlignment
        End Get
        Set(ByVal Value As Align)
            If m_StringAlignment <> Value Then
                m_StringAlignment = Value
                Refresh()
            End If
        End Set
    End Property
#End Region

End Class
