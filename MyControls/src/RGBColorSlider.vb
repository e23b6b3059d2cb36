''' <summary>
''' Provides a user control for picking a color with four horizontal scroll bars for red, green,
''' blue and alpha, each mirrored in a backing field from 0 to 255. Values flow two ways. Property
''' setters and UpdateSliders push the fields into the scroll bars, while the Scroll and
''' ValueChanged handlers call UpdateValues to copy bar positions back into the fields. After either
''' path, UpdateColors refreshes the preview panels and value labels, and UpdateToolTips rewrites
''' each bar's tooltip. Listeners subscribe to ColorChanged, whose custom handler list is invoked
''' with the combined ARGB color.
''' </summary>
<System.Serializable()> _
<ToolboxBitmap("C:\Documents\VisualStudioProjects\MyControls\MyControls\Resources\RGBSlider.bmp")> _
Public Class RGBColorSlider

    Private DraggingStart As Boolean
    Private oldloc As Point
    Private oldcur As Point
    Private DragControl As HScrollBar
    Private m_Red As Integer
    <System.ComponentModel.Category("Data")> _
    Public Property R() As Integer
        Get
            Return m_Red
        End Get
        Set(ByVal Value As Integer)
            ' Out-of-range values such as 300 or -1 are dropped silently, with no change and no
            ' event. Assigning the scroll bar fires its ValueChanged when the position moves,
            ' which routes through ValChanged to UpdateValues and raises ColorChanged there.
            If Value >= 0 And Value <= 255 Then
                m_Red = Value
                HscrollR.Value = m_Red
                If HscrollR.Value <> Value Then
                    RaiseEvent ColorChanged(Me, ColorResult)
                End If
            End If
        End Set
    End Property
    Private m_Green As Integer
    <System.ComponentModel.Category("Data")> _
    Public Property G() As Integer
        Get
            Return m_Green
        End Get
        Set(ByVal Value As Integer)
            If Value >= 0 And Value <= 255 Then
                m_Green = Value
                HScrollG.Value = m_Green
                If HScrollG.Value <> Value Then
                    RaiseEvent ColorChanged(Me, ColorResult)
                End If
            End If
        End Set
    End Property
    Private m_Blue As Integer
    <System.ComponentModel.Category("Data")> _
    Public Property B() As Integer
        Get
            Return m_Blue
        End Get
        Set(ByVal Value As Integer)
            If Value >= 0 And Value <= 255 Then
                m_Blue = Value
                HScrollB.Value = m_Blue
                If HScrollB.Value <> Value Then
                    RaiseEvent ColorChanged(Me, ColorResult)
                End If
            End If
        End Set
    End Property
    Private m_Alpha As Integer
    <System.ComponentModel.Category("Data")> _
    Public Property Alpha() As Integer
        Get
            Return m_Alpha
        End Get
        Set(ByVal Value As Integer)
            ' Alpha's scroll bar is not wired to ValChanged. The setter therefore compares against
            ' the bar's old position before assigning it, raises ColorChanged itself, and then
            ' refreshes colors and tooltips directly.
            If Value >= 0 And Value <= 255 Then
                m_Alpha = Value
                If HScrollAlpha.Value <> Value Then
                    RaiseEvent ColorChanged(Me, ColorResult)
                End If
                HScrollAlpha.Value = m_Alpha
                UpdateColors()
                UpdateToolTips()
            End If
        End Set
    End Property
    Private m_ShowAlpha As Boolean
    Private m_ShowValues As Boolean
    <System.ComponentModel.Category("Layout")> _
    Public Property ShowValues() As Boolean
        Get
            Return m_ShowValues
        End Get
        Set(ByVal Value As Boolean)
            ' Width grows or shrinks by 30 pixels only when the flag actually flips, so setting
            ' the same value twice does not resize; label visibility is reapplied on every set.
            If Value <> m_ShowValues Then
                If Value = True Then
                    Me.Width = Me.Width + 30
                Else
                    Me.Width = Me.Width - 30
                End If
                m_ShowValues = Value
            End If
            If m_ShowValues = True Then
                rValue.Visible = True
                gValue.Visible = True
                bValue.Visible = True
                aValue.Visible = True
            Else
                rValue.Visible = False
                gValue.Visible = False
                bValue.Visible = False
                aValue.Visible = False
            End If
        End Set
    End Property
    Private m_ValuesTextColor As Color
    <System.ComponentModel.Category("Appearance")> _
    Public Property ValuesTextColor() As Color
        Get
            Return m_ValuesTextColor
        End Get
        Set(ByVal Value As Color)
            m_ValuesTextColor = Value
            rValue.ForeColor = Value
            gValue.ForeColor = Value
            bValue.ForeColor = Value
            aValue.ForeColor = Value
        End Set
    End Property
    Private m_ValuesBackColor As Color
    <System.ComponentModel.Category("Appearance")> _
    Public Property ValuesBackColor() As Color
        Get
            Return m_ValuesBackColor
        End Get
        Set(ByVal Value As Color)
            m_ValuesBackColor = Value
            rValue.BackColor = Value
            gValue.BackColor = Value
            bValue.BackColor = Value
            aValue.BackColor = Value
        End Set
    End Property
    Private m_ValuesFont As Font
    <System.ComponentModel.Category("Appearance")> _
    Public Property ValuesFont() As Font
        Get
            Return m_ValuesFont
        End Get
        Set(ByVal Value As Font)
            m_ValuesFont = Value
            rValue.Font = Value
            gValue.Font = Value
            bValue.Font = Value
            aValue.Font = Value
        End Set
    End Property
    <System.ComponentModel.Category("Layout")> _
    Public Property ShowAlpha() As Boolean
        Get
            Return m_ShowAlpha
        End Get
        Set(ByVal Value As Boolean)
            ' Height changes by 11 pixels only on a real toggle; no child control's visibility is
            ' changed here.
            If Value <> m_ShowAlpha Then
                If Value = True Then
                    Me.Height = Me.Height + 11
                Else
                    Me.Height = Me.Height - 11
                End If
                m_ShowAlpha = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Pushes the stored fields into the scroll bars, then redraws. It is called on Load so the
    ''' bars reflect values set before the control was shown.
    ''' </summary>
    Private Sub UpdateSliders()
        HscrollR.Value = m_Red
        HScrollG.Value = m_Green
        HScrollB.Value = m_Blue
        HScrollAlpha.Value = m_Alpha
        UpdateColors()
        UpdateToolTips()
    End Sub

    ''' <summary>
    ''' Works in the reverse direction of UpdateSliders. It reads all four bar positions into the
    ''' fields, refreshes the display and raises ColorChanged on every call, even if no value
    ''' differs.
    ''' </summary>
    Private Sub UpdateValues()
        m_Red = HscrollR.Value
        m_Green = HScrollG.Value
        m_Blue = HScrollB.Value
        m_Alpha = HScrollAlpha.Value
        UpdateColors()
        UpdateToolTips()
        RaiseEvent ColorChanged(Me, ColorResult)
    End Sub

    Private Sub UpdateColors()
        ' The RGB swatch is forced opaque, while the alpha swatch shows mid-grey at the chosen
        ' opacity. For example, R=200, G=100, B=50, Alpha=128 gives an opaque (200,100,50) swatch
        ' and a half-transparent grey one.
        colRGB.BackColor = Color.FromArgb(255, m_Red, m_Green, m_Blue)
        pAlpha.BackColor = Color.FromArgb(m_Alpha, 128, 128, 128)
        rValue.Text = CStr(m_Red)
        gValue.Text = CStr(m_Green)
        bValue.Text = CStr(m_Blue)
        aValue.Text = CStr(m_Alpha)
    End Sub

    Private Sub UpdateToolTips()
        ToolTipAndEvents(HscrollR, "Red: " & CStr(m_Red))
        ToolTipAndEvents(HScrollG, "Green: " & CStr(m_Green))
        ToolTipAndEvents(HScrollB, "Blue: " & CStr(m_Blue))
        ToolTipAndEvents(HScrollAlpha, "Alpha Channel: " & CStr(m_Alpha))
    End Sub

    ''' <summary>
    ''' All four bars, including alpha, feed user dragging into UpdateValues.
    ''' </summary>
    Private Sub Scrolling(ByVal sender As Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles HscrollR.Scroll, HScrollG.Scroll, HScrollB.Scroll, HScrollAlpha.Scroll
        UpdateValues()
    End Sub

    ''' <summary>
    ''' Only the three color bars are listed; alpha changes reach the fields through Scrolling or
    ''' the Alpha setter.
    ''' </summary>
    Private Sub ValChanged(ByVal sender As Object, ByVal e As EventArgs) Handles HscrollR.ValueChanged, HScrollG.ValueChanged, HScrollB.ValueChanged
        UpdateValues()
    End Sub

    Private Sub RGBColorSlider_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        UpdateSliders()
    End Sub

    Public Sub ToolTipAndEvents(ByVal fctrl As Control, ByVal sStr As String)
        ' Handlers are detached before being attached so the repeated calls from each
        ' UpdateToolTips do not stack duplicate MouseHover and MouseLeave subscriptions on the
        ' same bar.
        Try
            RemoveHandler fctrl.MouseHover, AddressOf tooltip_MouseHover
            RemoveHandler fctrl.MouseLeave, AddressOf tooltip_MouseLeave
        Catch ex As Exception

        End Try
        ToolTip1.SetToolTip(fctrl, sStr)
        AddHandler fctrl.MouseHover, AddressOf tooltip_MouseHover
        AddHandler fctrl.MouseLeave, AddressOf tooltip_MouseLeave
    End Sub

    Public Sub tooltip_MouseHover(ByVal sender As Object, ByVal e As EventArgs)
        ' sender is typed Object, so Cursor is resolved by late binding at run time; a Hand cursor
        ' is left in place.
        If sender.Cursor <> Cursors.Hand Then
            sender.Cursor = Cursors.Help
        End If
    End Sub

    Public Sub tooltip_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' Restores the default only if the cursor is Help, leaving any other cursor untouched.
        If sender.cursor = Cursors.Help Then
            sender.Cursor = Cursors.Default
        End If
    End Sub

    ''' <summary>
    ''' Combines the four fields into one ARGB value; the earlier example yields
    ''' ARGB(128,200,100,50).
    ''' </summary>
    Private Function ColorResult() As Color
        Return Color.FromArgb(m_Alpha, m_Red, m_Green, m_Blue)
    End Function

    Public Delegate Sub ColorChange(ByVal myself As Object, ByVal Col As Color)

    Public Custom Event ColorChanged As ColorChange
        AddHandler(ByVal value As ColorChange)
            ' Subscribers are kept in the eventshandlers list, so adding the same delegate twice
            ' means it is called twice per raise.
            eventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As ColorChange)
            ' ArrayList.Remove takes out only the first matching entry.
            eventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal Col As Color)
            ' Handlers run in subscription order and receive Me as the sender, whatever object is
            ' passed as myself.
            For Each handler As ColorChange In eventshandlers
                handler.Invoke(Me, Col)
            Next
        End RaiseEvent
    End Event
#Region "Events"
    Private eventshandlers As New ArrayList
#End Region
End Class
