' Implements a color entry control with three numeric fields for red, green and blue, a button
' that shows the current color, and read-only properties that give the value in several formats.
' Load attaches the handlers. Value, text and key changes in any field all go to EvaluateData,
' which checks the typed text, keeps one error flag per field and raises ErrorStatusChanged when
' the combined flag flips. While there is no error, EvaluateData repaints the button and raises
' ValueChanged when the color actually differs. The button opens a color dialog whose result goes
' back into the fields, and so through the same path.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

<Serializable(), System.Runtime.InteropServices.ComVisibleAttribute(False), ToolboxBitmap("C:\Documents\VisualStudioProjects\MyControls\MyControls\Resources\RGBInput.bmp")> _
Partial Public Class RGBColorInput

    ''' <summary>
    ''' Transparent means not yet captured. The first EvaluateData after Load stores the sender's
    ''' colors here, and the stored back color is put on all three fields when the error clears.
    ''' </summary>
    Private BackupForeColor As Color = Color.Transparent
    Private BackupBackColor As Color = Color.Transparent
    ''' <summary>
    ''' Combined error state, kept equal to the OR of the three per-field flags below and changed
    ''' only inside EvaluateData.
    ''' </summary>
    Private bError As Boolean = False
    Private bRError As Boolean = False
    Private bGError As Boolean = False
    Private bBError As Boolean = False
    ''' <summary>
    ''' These instances are replaced by fresh ones in Load, so any setup done on them before Load is
    ''' lost.
    ''' </summary>
    Private WithEvents m_ToolTip As New ToolTip()
    Private WithEvents m_ColDialog As New ColorDialog()
    ''' <summary>
    ''' Stays true until Load has attached every handler, so value changes during initialisation
    ''' skip text checking in EvaluateData.
    ''' </summary>
    Private bIsLoading As Boolean = True
    ''' <summary>
    ''' Subscribers of the two custom events, invoked in the order they were added.
    ''' </summary>
    Private ErrorStatusChangeEventsHandlers As New ArrayList
    Private valchangeeventshandlers As New ArrayList


    ''' <summary>
    ''' Chooses only the prefix ToHexColor puts before the six hex digits.
    ''' </summary>
    Public Enum hexstyles
        CStyle
        VBStyle
        HTMLStyle
    End Enum
    ''' <summary>
    ''' Channels on the 0–255 scale of the fields.
    ''' </summary>
    Public Structure ColorRGBInt
        Public R As Integer
        Public G As Integer
        Public B As Integer

    End Structure
  
    ''' <summary>
    ''' Channels as fractions from 0 to 1; see toColorRGBDbl.
    ''' </summary>
    Public Structure ColorRGBDbl
        Public R As Double
        Public G As Double
        Public B As Double

    End Structure

    ''' <summary>
    ''' Raising either event passes Me as myself, whatever the caller supplies.
    ''' </summary>
    Public Delegate Sub ErrorStatusChange(ByVal myself As Object, ByVal isError As Boolean)
    Public Delegate Sub ValueChange(ByVal myself As Object)

#Region "Properties_for_the_designer"

    ''' <summary>
    ''' NumericUpDown whose paint step fills the control with a dark diagonal hatch. Every font,
    ''' brush and format object it creates is disposed before returning.
    ''' </summary>
    Private Class ColVal
        Inherits NumericUpDown
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)

            Dim hb As HatchBrush = New HatchBrush(System.Drawing.Drawing2D.HatchStyle.DarkDownwardDiagonal, Color.FromArgb(255, 64, 32, 16))

            ' The rectangle is one pixel narrower and shorter than the control, so the last column
            ' and row are not filled.
            e.Graphics.FillRectangle(hb, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))

            Dim LabelFont As New Font("Arial Black", 40, FontStyle.Bold, GraphicsUnit.Pixel, 0, False)

            Dim LabelBrush As SolidBrush = New SolidBrush(Color.FromArgb(255, 16, 32, 64))

            Dim sf As New StringFormat()
            sf.Alignment = StringAlignment.Near
            sf.FormatFlags = StringFormatFlags.FitBlackBox

            Dim rectF1 As New RectangleF(0.0F, 0.0F, 20.0F, 20.0F)

            e.Graphics.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias

            e.Graphics.TextContrast = 0

            sf.Dispose()
            LabelBrush.Dispose()
            LabelFont.Dispose()
            hb.Dispose()

        End Sub
    End Class

    ''' <summary>
    ''' True while at least one field holds text with a non-digit character, as last judged by
    ''' EvaluateData.
    ''' </summary>
    <Category("Behavior")> Public ReadOnly Property isError() As Boolean
        Get
            Return bError
        End Get
    End Property

    ''' <summary>
    ''' The Decimal field value converts implicitly to Integer. Setting a number outside the field's
    ''' Minimum..Maximum makes NumericUpDown throw ArgumentOutOfRangeException.
    ''' </summary>
    <Category("Data")> Public Property R() As Integer
        Get
            Return Me.NumericUpDown1.Value
        End Get
        Set(ByVal value As Integer)
            Me.NumericUpDown1.Value = value
        End Set
    End Property

    <Category("Data")> Public Property G() As Integer
        Get
            Return Me.NumericUpDown2.Value
        End Get
        Set(ByVal value As Integer)
            Me.NumericUpDown2.Value = value
        End Set
    End Property

    <Category("Data")> Public Property B() As Integer
        Get
            Return Me.NumericUpDown3.Value
        End Get
        Set(ByVal value As Integer)
            Me.NumericUpDown3.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Declared with Overloads rather than Overrides, so setting BackColor through a Control-typed
    ''' reference reaches only the base property and leaves Panel1 and RGBLabel unchanged.
    ''' </summary>
    <Category("Appearance")> Public Overloads Property BackColor() As Color
        Get
            Return MyBase.BackColor
        End Get
        Set(ByVal value As Color)
            MyBase.BackColor = value
            Me.Panel1.BackColor = value
            Me.RGBLabel.BackColor = value
        End Set
    End Property

    ''' <summary>
    ''' Also writes RGBLabel.ForeColor, as LabelFontColor does, so whichever of the two is set last
    ''' decides the label's text color.
    ''' </summary>
    <Category("Appearance")> Public Overloads Property ForeColor() As Color
        Get
            Return MyBase.ForeColor
        End Get
        Set(ByVal value As Color)
            MyBase.ForeColor = value
            Me.Panel1.ForeColor = value
            Me.RGBLabel.ForeColor = value
        End Set
    End Property

    <Category("Appearance")> Public Property LabelFontColor() As Color
        Get
            Return Me.RGBLabel.ForeColor
        End Get
        Set(ByVal value As Color)
            Me.RGBLabel.ForeColor = value
        End Set
    End Property

    <Category("Appearance")> Public Property LabelFont() As Font
        Get
            Return Me.RGBLabel.Font
        End Get
        Set(ByVal value As Font)
            Me.RGBLabel.Font = value
        End Set
    End Property

    ''' <summary>
    ''' The getter reads only the first field and relies on the setter keeping all three equal.
    ''' </summary>
    <Category("Appearance")> Public Property RGBValueFontColor() As Color
        Get
            Return Me.NumericUpDown1.ForeColor
        End Get
        Set(ByVal value As Color)
            Me.NumericUpDown1.ForeColor = value
            Me.NumericUpDown2.ForeColor = value
            Me.NumericUpDown3.ForeColor = value
        End Set
    End Property

    <Category("Appearance")> Public Property RGBValueBackColor() As Color
        Get
            Return Me.NumericUpDown1.BackColor
        End Get
        Set(ByVal value As Color)
            Me.NumericUpDown1.BackColor = value
            Me.NumericUpDown2.BackColor = value
            Me.NumericUpDown3.BackColor = value
        End Set
    End Property

    <Category("Appearance")> Public Property RGBValueFont() As Font
        Get
            Return Me.NumericUpDown1.Font
        End Get
        Set(ByVal value As Font)
            Me.NumericUpDown1.Font = value
            Me.NumericUpDown2.Font = value
            Me.NumericUpDown3.Font = value
        End Set
    End Property

    ''' <summary>
    ''' Alpha is fixed at 255, so the color is always opaque.
    ''' </summary>
    <Category("Format")> Public ReadOnly Property ToDrawingColor() As Color
        Get
            Return Color.FromArgb(255, CInt(NumericUpDown1.Value), CInt(NumericUpDown2.Value), CInt(NumericUpDown3.Value))
        End Get
    End Property

    ''' <summary>
    ''' Fills the property's implicit return variable field by field.
    ''' </summary>
    <Category("Format")> Public ReadOnly Property ToColorRGBInt() As ColorRGBInt
        Get
            ToColorRGBInt.R = CInt(NumericUpDown1.Value)
            ToColorRGBInt.G = CInt(NumericUpDown2.Value)
            ToColorRGBInt.B = CInt(NumericUpDown3.Value)
        End Get
    End Property

    <Category("Format")> Public ReadOnly Property toColorRGBDbl() As ColorRGBDbl
        Get
            ' Each channel is its value divided by 255, rounded to 6 places. For example, 51 gives
            ' 0.2 and 255 gives 1. A value of 0 gives 0.
            toColorRGBDbl.R = Math.Round(CDbl(NumericUpDown1.Value) / 255, 6)
            toColorRGBDbl.G = Math.Round(CDbl(NumericUpDown2.Value) / 255, 6)
            toColorRGBDbl.B = Math.Round(CDbl(NumericUpDown3.Value) / 255, 6)

        End Get
    End Property

    ''' <summary>
    ''' Each channel goes through Hex, is padded on the left with "0" and cut to its last two
    ''' characters, so 10 becomes "0A" and 255 stays "FF". With R=255, G=128 and B=10 the styles
    ''' give "0xFF800A", "#FF800A" and "&amp;HFF800A". A value outside the enum gets no prefix.
    ''' </summary>
    <Category("Format")> Public ReadOnly Property ToHexColor(Optional ByVal style As hexstyles = hexstyles.CStyle) As String
        Get
            Select Case style
                Case hexstyles.CStyle
                    Return "0x" & _
                          Strings.Right("0" & Hex(NumericUpDown1.Value), 2) & _
                          Strings.Right("0" & Hex(NumericUpDown2.Value), 2) & _
                          Strings.Right("0" & Hex(NumericUpDown3.Value), 2)
                Case hexstyles.HTMLStyle
                    Return "#" & _
                           Strings.Right("0" & Hex(NumericUpDown1.Value), 2) & _
                           Strings.Right("0" & Hex(NumericUpDown2.Value), 2) & _
                           Strings.Right("0" & Hex(NumericUpDown3.Value), 2)
                Case hexstyles.VBStyle
                    Return "&H" & _
                          Strings.Right("0" & Hex(NumericUpDown1.Value), 2) & _
                          Strings.Right("0" & Hex(NumericUpDown2.Value), 2) & _
                          Strings.Right("0" & Hex(NumericUpDown3.Value), 2)
                Case Else
                    Return "" & _
                          Strings.Right("0" & Hex(NumericUpDown1.Value), 2) & _
                          Strings.Right("0" & Hex(NumericUpDown2.Value), 2) & _
                          Strings.Right("0" & Hex(NumericUpDown3.Value), 2)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Red sits in the low byte, green in the next byte, blue in bits 16–23 and alpha on top. For
    ''' R=255, G=128, B=10 the result is &amp;HFF0A80FF. Alpha above 127 is split into the Long
    ''' literal &amp;H80000000L for the top bit and (Alpha-128)*&amp;H1000000 for the rest.
    ''' Multiplying 255 by the Integer &amp;H1000000 directly would overflow Int32.
    ''' </summary>
    <Category("Format")> Public ReadOnly Property ToRGBA() As Int64
        Get
            Dim Alpha As Integer = 255
            If Alpha > 127 Then
                ToRGBA = ((Alpha - 128) * &H1000000) Or &H80000000L Or NumericUpDown1.Value Or (NumericUpDown2.Value * &H100) Or (NumericUpDown3.Value * &H10000)
            Else
                ToRGBA = (Alpha * &H1000000) Or NumericUpDown1.Value Or (NumericUpDown2.Value * &H100) Or (NumericUpDown3.Value * &H10000)
            End If
        End Get
    End Property

    <Category("Format")> Public ReadOnly Property toARGB() As Int64
        Get
            ' Color.ToArgb returns a signed Int32, so with alpha 255 the widened Int64 is
            ' negative; black gives -16777216.
            toARGB = Color.FromArgb(255, CInt(NumericUpDown1.Value), CInt(NumericUpDown2.Value), CInt(NumericUpDown3.Value)).ToArgb()
        End Get
    End Property

    <Category("Format")> Public ReadOnly Property toRGB() As Int64
        Get
            ' Red is the high byte. For 255,128,10 this gives 255*65536 + 128*256 + 10 = 16744458
            ' (&HFF800A).
            toRGB = NumericUpDown3.Value + (NumericUpDown2.Value * &H100) + (NumericUpDown1.Value * &H10000)
        End Get
    End Property

    <Category("Format")> Public ReadOnly Property toBGR() As Int64
        Get
            ' Swaps the low and high bytes of toRGB and keeps the middle one, so &HFF800A becomes
            ' &H0A80FF (688383).
            toBGR = ((toRGB And &HFF) << 16) Or ((toRGB And &HFF00)) Or ((toRGB And &HFF0000) >> 16)
        End Get
    End Property

    ''' <summary>
    ''' Returns the three decimal values joined by commas, such as "255,128,10". It is a property,
    ''' not an override, so calling ToString through an Object or Control reference runs the
    ''' inherited method instead.
    ''' </summary>
    <Category("Format")> Public ReadOnly Property ToString() As String
        Get
            Return NumericUpDown1.Value & "," & NumericUpDown2.Value & "," & NumericUpDown3.Value
        End Get
    End Property

#End Region

    Private Sub RGBColorInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' New instances replace the ones made by the field initialisers, so the settings below
        ' apply to the objects that are actually used.
        Me.m_ToolTip = New ToolTip()
        Me.m_ColDialog = New ColorDialog()

        AddHandler Me.RGBColorLabelButton.Click, New System.EventHandler(AddressOf Me.OpenColorDialog)

        AddHandler Me.NumericUpDown1.ValueChanged, New EventHandler(AddressOf EvaluateData)
        AddHandler Me.NumericUpDown2.ValueChanged, New EventHandler(AddressOf EvaluateData)
        AddHandler Me.NumericUpDown3.ValueChanged, New EventHandler(AddressOf EvaluateData)


        ' KeyDown and KeyUp also run EvaluateData, so the text is checked while typing, before the
        ' field commits a Value.
        AddHandler Me.NumericUpDown1.KeyDown, New KeyEventHandler(AddressOf ValueKeydown)
        AddHandler Me.NumericUpDown2.KeyDown, New KeyEventHandler(AddressOf ValueKeydown)
        AddHandler Me.NumericUpDown3.KeyDown, New KeyEventHandler(AddressOf ValueKeydown)
        AddHandler Me.NumericUpDown1.KeyUp, New KeyEventHandler(AddressOf ValueKeydown)
        AddHandler Me.NumericUpDown2.KeyUp, New KeyEventHandler(AddressOf ValueKeydown)
        AddHandler Me.NumericUpDown3.KeyUp, New KeyEventHandler(AddressOf ValueKeydown)

        Me.m_ToolTip.OwnerDraw = True
        ' Setting AutomaticDelay recalculates the other three delays. The explicit AutoPopDelay,
        ' InitialDelay and ReshowDelay must stay after it, or it would overwrite them.
        Me.m_ToolTip.AutomaticDelay = 1000
        Me.m_ToolTip.AutoPopDelay = 2000
        Me.m_ToolTip.BackColor = System.Drawing.Color.FromName("Info")
        Me.m_ToolTip.ForeColor = System.Drawing.Color.FromName("InfoText")
        Me.m_ToolTip.InitialDelay = 1500
        Me.m_ToolTip.IsBalloon = True
        Me.m_ToolTip.ReshowDelay = 200
        Me.m_ToolTip.ShowAlways = False
        Me.m_ToolTip.StripAmpersands = True
        Me.m_ToolTip.ToolTipIcon = System.Windows.Forms.ToolTipIcon.Info
        Me.m_ToolTip.UseAnimation = True
        Me.m_ToolTip.UseFading = True
        ' Each call also hooks the hover and leave handlers that switch the cursor.
        ToolTipAndEvents(Me.NumericUpDown1, "RED (0-255)")
        ToolTipAndEvents(Me.NumericUpDown2, "GREEN (0-255)")
        ToolTipAndEvents(Me.NumericUpDown3, "BLUE (0-255)")
        ToolTipAndEvents(Me.RGBColorLabelButton, "PICK a Color")

        ' Text edits go through ValChangedEvent into EvaluateData, so a change that never commits
        ' a Value is still checked.
        AddHandler Me.NumericUpDown1.TextChanged, AddressOf ValChangedEvent
        AddHandler Me.NumericUpDown2.TextChanged, AddressOf ValChangedEvent
        AddHandler Me.NumericUpDown3.TextChanged, AddressOf ValChangedEvent

        ' Cleared last, so validation begins only once every handler and tooltip is in place.
        bIsLoading = False


    End Sub
#Region "Events custom"
    ''' <summary>
    ''' ArrayList.Remove drops only the first equal delegate, so a handler added twice stays
    ''' subscribed once after one removal.
    ''' </summary>
    Public Custom Event ErrorStatusChanged As ErrorStatusChange
        AddHandler(ByVal value As ErrorStatusChange)
            ErrorStatusChangeEventsHandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As ErrorStatusChange)
            ErrorStatusChangeEventsHandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal bIsError As Boolean)
            For Each handler As ErrorStatusChange In ErrorStatusChangeEventsHandlers
                handler.Invoke(Me, bIsError)
            Next
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Passes Nothing as the EventArgs; EvaluateData does not read that argument.
    ''' </summary>
    Private Sub ValChangedEvent(ByVal sender As Object, ByVal e As EventArgs)
        EvaluateData(sender, Nothing)
    End Sub

    Public Custom Event ValueChanged As ValueChange
        AddHandler(ByVal value As ValueChange)
            valchangeeventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As ValueChange)
            valchangeeventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object)
            For Each handler As ValueChange In valchangeeventshandlers
                handler.Invoke(Me)
            Next
        End RaiseEvent
    End Event

    Private Sub ValueKeydown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles NumericUpDown1.KeyUp, NumericUpDown1.KeyDown, NumericUpDown2.KeyUp, NumericUpDown2.KeyDown, NumericUpDown3.KeyUp, NumericUpDown3.KeyDown

        EvaluateData(sender, e)

    End Sub

    ''' <summary>
    ''' Sets the tooltip text for the control and hooks its hover and leave events to the cursor
    ''' handlers below.
    ''' </summary>
    Private Sub ToolTipAndEvents(ByVal fctrl As Control, ByVal sStr As String)

        m_ToolTip.SetToolTip(fctrl, sStr)

        AddHandler fctrl.MouseHover, New System.EventHandler(AddressOf Me.tooltip_MouseHover)
        AddHandler fctrl.MouseLeave, New System.EventHandler(AddressOf Me.tooltip_MouseLeave)
    End Sub

    ''' <summary>
    ''' The sender is late-bound. A control that already shows the hand cursor keeps it.
    ''' </summary>
    Private Sub tooltip_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        'Changes the cursor on mouse hover
        If sender.Cursor <> Cursors.Hand Then
            sender.Cursor = Cursors.Help
        End If
    End Sub

    ''' <summary>
    ''' Resets only the Help cursor, so a hand cursor set elsewhere survives leaving the control.
    ''' </summary>
    Private Sub tooltip_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        'Restores the cursor on mouseleave
        If sender.cursor = Cursors.Help Then
            sender.Cursor = Cursors.Default
        End If
    End Sub

#End Region


    ''' <summary>
    ''' Writing R, G and B one at a time fires each field's ValueChanged separately, so subscribers
    ''' can see in-between colors. Going from 0,0,0 to 255,128,10 raises ValueChanged for 255,0,0,
    ''' then 255,128,0, then 255,128,10.
    ''' </summary>
    Private Sub OpenColorDialog(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim ResultFromDialog As Int32

        m_ColDialog.Color = System.Drawing.Color.FromArgb(255, CInt(NumericUpDown1.Value), CInt(NumericUpDown2.Value), CInt(NumericUpDown3.Value))
        m_ColDialog.AllowFullOpen = True
        ' FullOpen shows the custom color section as soon as the dialog opens.
        m_ColDialog.FullOpen = True

        ResultFromDialog = m_ColDialog.ShowDialog()

        If ResultFromDialog = DialogResult.OK Then
            NumericUpDown1.Value = m_ColDialog.Color.R
            NumericUpDown2.Value = m_ColDialog.Color.G
            NumericUpDown3.Value = m_ColDialog.Color.B
        End If

    End Sub

    ''' <summary>
    ''' Checks the sender's text and updates that field's flag and the combined error state. While
    ''' there is no error, it syncs the button color and raises ValueChanged. The sender is
    ''' late-bound and must expose Text, Name, ForeColor, BackColor and Focus.
    ''' </summary>
    Private Sub EvaluateData(ByVal sender As Object, ByVal e As EventArgs) Handles NumericUpDown1.ValueChanged, NumericUpDown2.ValueChanged, NumericUpDown3.ValueChanged
        Dim js As Integer
        Dim CntrlName As Object
        Dim bIsErr As Boolean

        If Not bIsLoading Then


            bIsErr = False

            Dim ctrlval As String = sender.Value

            ' Only the first sender's colors are recorded, and later calls never refresh them.
            If BackupForeColor = Color.Transparent Then BackupForeColor = sender.forecolor
            If BackupBackColor = Color.Transparent Then BackupBackColor = sender.BackColor

            ' Empty text is replaced with 255. Setting Text raises TextChanged, which runs
            ' EvaluateData again on "255".
            If sender.text = "" Then
                sender.text = 255
            Else
                ' Each character must have code 48–57, the ASCII digits 0 to 9. "12a" or "-5" sets
                ' the error, but "300" passes, because the range is not checked here.
                For js = 1 To Len(sender.text)
                    If Asc(Mid(sender.text, js, 1)) < 48 Or Asc(Mid(sender.text, js, 1)) > 57 Then
                        bIsErr = True
                    End If
                Next
            End If

            CntrlName = sender.Name

            ' Matches the field by its Name. A sender with any other name changes no per-field
            ' flag, though the combined state is still recomputed below.
            Select Case CntrlName
                Case "NumericUpDown1"
                    If bIsErr <> bRError Then bRError = bIsErr
                Case "NumericUpDown2"
                    If bIsErr <> bGError Then bGError = bIsErr
                Case "NumericUpDown3"
                    If bIsErr <> bBError Then bBError = bIsErr
            End Select
            ' ErrorStatusChanged fires only when the combined state of the three fields flips, not
            ' on each field's own change. Only the field that causes the flip is marked, and all
            ' three fields are restored when the error clears.
            If (bRError Or bGError Or bBError) <> bError Then
                bError = bRError Or bGError Or bBError
                RaiseEvent ErrorStatusChanged(Me, bError)
                ' On error, the offending field is tinted pink and focus goes back to it.
                If bError Then
                    sender.BackColor = Color.FromArgb(255, 255, 192, 192)
                    sender.Focus()
                Else
                    NumericUpDown1.BackColor = BackupBackColor
                    NumericUpDown2.BackColor = BackupBackColor
                    NumericUpDown3.BackColor = BackupBackColor

                End If
            End If

        End If

        ' This block also runs while bIsLoading is true, because it sits outside that check. Only
        ' the validation above is skipped during Load.
        If Not (bError) Then

            ' ValueChanged is raised only when the shown color really changes, so key-up or
            ' repeated events with the same numbers stay silent.
            If Me.RGBColorLabelButton.BackColor <> System.Drawing.Color.FromArgb(255, CInt(NumericUpDown1.Value), CInt(NumericUpDown2.Value), CInt(NumericUpDown3.Value)) Then
                Me.RGBColorLabelButton.BackColor = System.Drawing.Color.FromArgb(255, CInt(NumericUpDown1.Value), CInt(NumericUpDown2.Value), CInt(NumericUpDown3.Value))
                RaiseEvent ValueChanged(Me)
            End If

        End If


    End Sub

End Class
