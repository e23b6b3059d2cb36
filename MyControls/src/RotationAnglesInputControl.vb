' Lets the user enter three rotation angles in three NumericUpDown boxes and shows each one as a
' small filled dial beside its box. Load wires each box's text, value and key events to
' EvaluateData. EvaluateData checks the edited box's text, brings its value into range, keeps one
' error flag per box plus a combined flag, highlights the box that went into error, and raises
' ErrorStatusChanged when the combined flag flips. It then redraws all three dials through
' DrawDeg. Text changes also raise ValueChanged. The appearance properties copy one value onto all
' three boxes, labels or pictures, and bIsLoading holds off validation until Load has finished.
<System.Drawing.ToolboxBitmapAttribute("C:\Documents\VisualStudioProjects\MyControls\MyControls\Resources\Rotation.bmp"), System.Serializable()> _
Partial Public Class RotationAnglesInputControl

    Dim m_Maximum As Integer = 360
    ''' <summary>
    ''' Written into a box whose text has been emptied; the range checks in EvaluateData use each
    ''' box's own Minimum and Maximum instead.
    ''' </summary>
    Dim m_Minimum As Integer = 0
    Dim m_Increment As Integer = 1
    ''' <summary>
    ''' Transparent means "not captured yet": EvaluateData copies the first evaluated box's colours
    ''' here and later uses the back colour to undo the error highlight on any of the three boxes.
    ''' </summary>
    Private BackupForeColor As Color = Color.Transparent
    Private BackupBackColor As Color = Color.Transparent
    ''' <summary>
    ''' Combined flag, true while any of the three per-box flags below is set; it gates the angle
    ''' getters and the dial redraw.
    ''' </summary>
    Private bError As Boolean = False
    ''' <summary>
    ''' Per-box flags for the first, second and third box, matched in EvaluateData by the box's
    ''' Name.
    ''' </summary>
    Private bRError As Boolean = False
    Private bGError As Boolean = False
    Private bBError As Boolean = False
    Private WithEvents m_ToolTip As ToolTip
    Private m_DrawingColor As Color = Color.White
    ''' <summary>
    ''' Stays True until the last step of Load, so EvaluateData skips validation for values set
    ''' while the control is built and wired.
    ''' </summary>
    Private bIsLoading As Boolean = True
    ''' <summary>
    ''' Handler lists behind the two custom events; a handler added twice is invoked twice, and
    ''' RemoveHandler drops one matching entry.
    ''' </summary>
    Private ErrorStatusChangeEventsHandlers As New ArrayList
    Private valchangeeventshandlers As New ArrayList

    ''' <summary>
    ''' Runs when the control loads: hooks the boxes to validation, sets up tooltips and help
    ''' cursors, and applies default colours through this class's own property setters before
    ''' clearing bIsLoading.
    ''' </summary>
    Private Sub RotationAnglesInputControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load


        Me.AutoSize = True
        m_DrawingColor = Color.White
        BackupForeColor = Color.Transparent
        BackupBackColor = Color.Transparent

        'events handler
        AddHandler NumericUpDown1.ValueChanged, AddressOf EvaluateData
        AddHandler NumericUpDown2.ValueChanged, AddressOf EvaluateData
        AddHandler NumericUpDown3.ValueChanged, AddressOf EvaluateData

        ' TextChanged catches typed text as it changes, which ValueChanged alone would not report
        ' until the box commits its value.
        AddHandler NumericUpDown1.TextChanged, AddressOf EvaluateData
        AddHandler NumericUpDown2.TextChanged, AddressOf EvaluateData
        AddHandler NumericUpDown3.TextChanged, AddressOf EvaluateData

        AddHandler NumericUpDown1.KeyDown, AddressOf InpKeyDown
        AddHandler NumericUpDown2.KeyDown, AddressOf InpKeyDown
        AddHandler NumericUpDown3.KeyDown, AddressOf InpKeyDown

        AddHandler NumericUpDown1.KeyUp, AddressOf InpKeyDown
        AddHandler NumericUpDown2.KeyUp, AddressOf InpKeyDown
        AddHandler NumericUpDown3.KeyUp, AddressOf InpKeyDown

        'Instantiate ToolTip class and define behaviors
        m_ToolTip = New ToolTip
        m_ToolTip.OwnerDraw = True
        m_ToolTip.AutomaticDelay = 1000
        m_ToolTip.AutoPopDelay = 2000
        ' FromName with these names gives the system tooltip colours.
        m_ToolTip.BackColor = Color.FromName("Info")
        m_ToolTip.ForeColor = Color.FromName("InfoText")
        m_ToolTip.InitialDelay = 1500
        m_ToolTip.IsBalloon = True
        m_ToolTip.ReshowDelay = 200
        m_ToolTip.ShowAlways = False
        m_ToolTip.StripAmpersands = True
        m_ToolTip.ToolTipIcon = ToolTipIcon.Info
        m_ToolTip.UseAnimation = True
        m_ToolTip.UseFading = True

        Call ToolTipAndEvents(NumericUpDown1, "Rotation Angle X-Axis (0-360)")
        Call ToolTipAndEvents(NumericUpDown2, "Rotation Angle Y-Axis (0-360)")
        Call ToolTipAndEvents(NumericUpDown3, "Rotation Angle Z-Axis (0-360)")

        ' Goes through the shadowing BackColor below, so the panel, labels and pictures all get
        ' this dark grey too.
        Me.BackColor = Color.FromArgb(255, 64, 64, 64)
        Me.ForeColor = Color.White

        Me.LabelForeColor = Color.Yellow

        'handle the custom events for hold state on txtboxes
        AddHandler NumericUpDown1.TextChanged, AddressOf ValChangedEvent
        AddHandler NumericUpDown2.TextChanged, AddressOf ValChangedEvent
        AddHandler NumericUpDown3.TextChanged, AddressOf ValChangedEvent

        bIsLoading = False
    End Sub

    ''' <summary>
    ''' List-backed custom event: RaiseEvent passes Me as the sender whatever is given for myself,
    ''' and invokes handlers in the order they were added.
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
    ''' After the designer builds the child controls, each picture gets an empty 24-pixel dial
    ''' (outline only, since the sweep is 0 degrees) until EvaluateData draws the real angles.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        ZAnglePicture.Image = DrawDeg(24, 0, Color.Transparent, Color.White)
        YAnglePicture.Image = DrawDeg(24, 0, Color.Transparent, Color.White)
        XAnglePicture.Image = DrawDeg(24, 0, Color.Transparent, Color.White)

    End Sub

    ''' <summary>
    ''' Attached to TextChanged after the EvaluateData handlers, so on each text change the box is
    ''' evaluated again here before ValueChanged listeners run; they see the current error state and
    ''' dials, and are notified even when the text is invalid.
    ''' </summary>
    Private Sub ValChangedEvent(ByVal sender As Object, ByVal e As EventArgs)
        Call EvaluateData(sender, Nothing)
        RaiseEvent ValueChanged(Me)
    End Sub

    ''' <summary>
    ''' Same list-backed pattern as ErrorStatusChanged; handlers get only the control and read the
    ''' angles or isError from it.
    ''' </summary>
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

    'Propertys
    <System.ComponentModel.CategoryAttribute("Behavior")> _
    Public ReadOnly Property isError() As Boolean
        Get
            Return bError
        End Get
    End Property

    <System.ComponentModel.CategoryAttribute("Data")> _
    Public Property XAngle() As Integer
        Get
            ' An error in any box makes all three getters return 0, not only the getter of the
            ' invalid box; otherwise the box's Decimal Value is converted to Integer.
            If bError Then Return 0
            Return NumericUpDown1.Value
        End Get
        Set(ByVal value As Integer)
            ' NumericUpDown throws if value lies outside the box's Minimum..Maximum. Writing Text
            ' too and calling EvaluateData directly refreshes the error state and dials even when
            ' Value was already equal and raised no ValueChanged.
            NumericUpDown1.Value = value
            NumericUpDown1.Text = value
            Call EvaluateData(NumericUpDown1, New System.EventArgs)
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Data")> _
    Public Property YAngle() As Integer
        Get
            If bError Then Return 0
            Return NumericUpDown2.Value
        End Get
        Set(ByVal value As Integer)
            NumericUpDown2.Value = value
            NumericUpDown2.Text = value
            Call EvaluateData(NumericUpDown2, New System.EventArgs)
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Data")> _
    Public Property ZAngle() As Integer
        Get
            If bError Then Return 0
            Return NumericUpDown3.Value
        End Get
        Set(ByVal value As Integer)
            NumericUpDown3.Value = value
            NumericUpDown3.Text = value
            Call EvaluateData(NumericUpDown3, New System.EventArgs)
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Appearance")> _
    Public Property DrawingColor() As Color
        Get
            Return m_DrawingColor
        End Get
        Set(ByVal value As Color)
            ' Only stored; the dials pick up the new colour the next time EvaluateData redraws
            ' them.
            m_DrawingColor = value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Appearance")> _
    Public Overloads Property BackColor() As Color
        Get
            ' Shadows the inherited BackColor; the getter reads the inner panel, which the setter
            ' keeps equal to the control, labels and pictures.
            Return pRotationAnglesInput.BackColor
        End Get
        Set(ByVal value As Color)
            'used to set the background color of the input boxes
            pRotationAnglesInput.BackColor = value
            MyBase.BackColor = value
            XLabel.BackColor = value
            YLabel.BackColor = value
            ZLabel.BackColor = value
            XAnglePicture.BackColor = value
            YAnglePicture.BackColor = value
            ZAnglePicture.BackColor = value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Appearance")> _
    Public Property LabelForeColor() As Color
        Get
            'Used to set the color of the axis signs
            Return XLabel.ForeColor
        End Get
        Set(ByVal value As Color)
            ' The getter reports only the first label, which matches the others as long as they
            ' are set through this setter; the font, input and visibility properties below follow
            ' the same pattern.
            XLabel.ForeColor = value
            YLabel.ForeColor = value
            ZLabel.ForeColor = value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Appearance")> _
    Public Overloads Property LabelFont() As Font
        Get
            'Used to set the coordinates font
            Return XLabel.Font
        End Get
        Set(ByVal value As Font)
            XLabel.Font = value
            YLabel.Font = value
            ZLabel.Font = value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Appearance")> _
    Public Property InputForeColor() As Color
        Get
            Return NumericUpDown1.ForeColor
        End Get
        Set(ByVal value As Color)
            'sets the color of the input box text
            NumericUpDown1.ForeColor = value
            NumericUpDown2.ForeColor = value
            NumericUpDown3.ForeColor = value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Appearance")> _
    Public Property InputBackColor() As Color
        Get
            Return NumericUpDown1.BackColor
        End Get
        Set(ByVal value As Color)
            NumericUpDown1.BackColor = value
            NumericUpDown2.BackColor = value
            NumericUpDown3.BackColor = value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Appearance")> _
    Public Overloads Property InputFont() As Font
        Get
            'Used to set the coordinates font
            Return NumericUpDown1.Font
        End Get
        Set(ByVal value As Font)
            NumericUpDown1.Font = value
            NumericUpDown2.Font = value
            NumericUpDown3.Font = value
        End Set
    End Property

    <System.ComponentModel.CategoryAttribute("Layout")> _
    Public Property ShowAxisLabels() As Boolean
        Get
            Return XLabel.Visible
        End Get
        Set(ByVal value As Boolean)
            XLabel.Visible = value
            YLabel.Visible = value
            ZLabel.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Registers the tooltip text for a box and hooks its hover and leave events so the cursor can
    ''' switch between Help and Default.
    ''' </summary>
    Private Sub ToolTipAndEvents(ByVal fctrl As Control, ByVal sStr As String)
        m_ToolTip.SetToolTip(fctrl, sStr)
        AddHandler fctrl.MouseHover, AddressOf tooltip_MouseHover
        AddHandler fctrl.MouseLeave, AddressOf tooltip_MouseLeave

    End Sub

    ''' <summary>
    ''' sender is late-bound; a Hand cursor set elsewhere is left alone, and any other cursor
    ''' becomes Help while hovering.
    ''' </summary>
    Private Sub tooltip_MouseHover(ByVal sender As Object, ByVal e As EventArgs)

        'Assign cursor associated with ToolTip object to indicate help is
        'available for the control
        If CType(sender.Cursor, Cursor) <> Cursors.Hand Then sender.Cursor = Cursors.Help

    End Sub

    ''' <summary>
    ''' Only a Help cursor is reset, so a cursor that other code set in the meantime survives the
    ''' mouse leaving.
    ''' </summary>
    Private Sub tooltip_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)

        'Return default cursor
        If CType(sender.cursor, Cursor) = Cursors.Help Then sender.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Draws a dial: a circle outline with a filled wedge whose sweep is the angle. For size 24 the
    ''' centre is 12,12 and the radius is 24/2-4 = 8, so the circle fills the 16x16 square at 4,4
    ''' with a 4-pixel margin. The caller owns the returned bitmap.
    ''' </summary>
    Public Shared Function DrawDeg(ByVal size As Integer, ByVal degrees As Integer, ByVal bgcol As Color, ByVal fillcol As Color) As Bitmap
        Dim Xm As Integer = CInt(size / 2)
        Dim Ym As Integer = CInt(size / 2)
        Dim Rad As Integer = CInt((size / 2) - 4)
        Dim renderedBitMap As New Bitmap(size, size)
        Dim g As Graphics = Graphics.FromImage(renderedBitMap)
        Dim area As New Rectangle(Xm - Rad, Ym - Rad, Rad * 2, Rad * 2)
        Dim fillbrush As SolidBrush = New SolidBrush(fillcol)

        g.PageUnit = GraphicsUnit.Pixel
        Using bgbrush As New SolidBrush(bgcol)
            g.FillRectangle(bgbrush, 0, 0, size, size)  ' Background function for bitmap
        End Using
        ' The outline is drawn before anti-aliasing is switched on, so it stays a hard 1-pixel
        ' ring while the wedge edge is smoothed.
        Using outline As New Pen(fillcol, 1)
            g.DrawEllipse(outline, area)
        End Using
        g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
        ' GDI+ measures angles clockwise from 3 o'clock; 0 degrees draws no wedge and 360 fills
        ' the disc.
        g.FillPie(fillbrush, area, 0, degrees)
        fillbrush.Dispose()
        g.Dispose()

        ' Rotating 270 degrees clockwise moves the wedge's start from 3 o'clock to 12 o'clock
        ' while the sweep stays clockwise, so 90 fills the quarter from 12 to 3 like a clock face.
        renderedBitMap.RotateFlip(RotateFlipType.Rotate270FlipNone)

        Return renderedBitMap
    End Function

    ''' <summary>
    ''' Validates the box that raised the event, updates the per-box and combined error flags, and
    ''' redraws all three dials. sender is used late-bound, so it must be one of the NumericUpDown
    ''' boxes.
    ''' </summary>
    Private Sub EvaluateData(ByVal sender As Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged, NumericUpDown2.ValueChanged, NumericUpDown3.ValueChanged

        If Not bIsLoading Then

            Dim sInput As String
            Dim bErrorHolder As Boolean = False
            Dim idx As Integer

            sInput = sender.Text

            'initialize backupcolor
            If BackupForeColor = Color.Transparent Then BackupForeColor = sender.forecolor
            ' Whichever box is evaluated first supplies both captured colours.
            If BackupBackColor = Color.Transparent Then BackupBackColor = sender.BackColor

            'if the text is empty then init to zero
            If sInput = "" Then
                ' An emptied box is refilled with m_Minimum and counts as valid.
                sender.text = m_Minimum
                sender.value = m_Minimum
            Else

                'check for alphabetical and other characters
                For idx = 1 To Len(sInput)
                    ' Character codes 48 to 57 are the digits 0 to 9, so a minus sign, decimal
                    ' point, space or letter flags the box; in "12a", 'a' is 97 and sets the flag.
                    If Asc(Mid(sInput, idx, 1)) < 48 Or Asc(Mid(sInput, idx, 1)) > 57 Then bErrorHolder = True
                Next

            End If

            'check for more then max digi
            If Not bErrorHolder Then
                ' Reached only for digit-only text. A value below Minimum is raised to Minimum.
                If sender.value < sender.Minimum Then
                    'reset the val to the minimum val
                    sender.value = sender.Minimum
                ElseIf sender.value > sender.Maximum Then
                    'if more then max digi and it is divisible by 360
                    While sender.value > sender.Maximum
                        ' The box's Maximum is subtracted until the value fits: 750 with Maximum
                        ' 360 becomes 390 and then 30, while 720 stops at 360.
                        sender.value = sender.value - sender.Maximum
                    End While
                End If
            End If

            'check for the specific parameter
            Dim bSenderChanged As Boolean = False
            ' Maps the sender to its own flag by control Name; a sender with any other name
            ' changes no flag, though the combined check below still runs.
            Select Case sender.Name

                Case "NumericUpDown1"
                    If bErrorHolder <> bRError Then bRError = bErrorHolder : bSenderChanged = True
                Case "NumericUpDown2"
                    If bErrorHolder <> bGError Then bGError = bErrorHolder : bSenderChanged = True
                Case "NumericUpDown3"
                    If bErrorHolder <> bBError Then bBError = bErrorHolder : bSenderChanged = True

            End Select

            ' ErrorStatusChanged is raised only when the combined flag changes; the evaluated
            ' box is highlighted or restored only when its own flag changes.
            If (bRError Or bGError Or bBError) <> bError Then
                bError = bRError Or bGError Or bBError
                RaiseEvent ErrorStatusChanged(Me, bError)
            End If

            ' The box is repainted only when its own flag changes: going into error paints it
            ' light pink and keeps focus on it, and leaving error restores the captured back
            ' colour.
            If bSenderChanged Then
                If bErrorHolder Then
                    sender.BackColor = Color.FromArgb(255, 255, 192, 192)
                    sender.Focus()
                Else
                    sender.BackColor = BackupBackColor
                End If

            End If

        End If

        ' Runs even while loading. It is skipped while any box is flagged, because a flagged box's
        ' Text holds non-digits and would not convert to DrawDeg's Integer parameter. Each old
        ' image is disposed only after its picture holds the replacement.
        If Not bError Then
            Dim oldImage As Image = XAnglePicture.Image
            XAnglePicture.Image = DrawDeg(24, NumericUpDown1.Text, Color.Transparent, m_DrawingColor)
            If oldImage IsNot Nothing Then oldImage.Dispose()
            oldImage = YAnglePicture.Image
            YAnglePicture.Image = DrawDeg(24, NumericUpDown2.Text, Color.Transparent, m_DrawingColor)
            If oldImage IsNot Nothing Then oldImage.Dispose()
            oldImage = ZAnglePicture.Image
            ZAnglePicture.Image = DrawDeg(24, NumericUpDown3.Text, Color.Transparent, m_DrawingColor)
            If oldImage IsNot Nothing Then oldImage.Dispose()
        End If

    End Sub

    ''' <summary>
    ''' Both key down and key up run the full evaluation, so the error highlight follows each
    ''' keystroke.
    ''' </summary>
    Private Sub InpKeyDown(Byval sender As Object, ByVal e as System.Windows.Forms.KeyEventArgs) Handles NumericUpDown1.KeyDown, NumericUpDown1.KeyUp, NumericUpDown2.KeyDown, NumericUpDown2.KeyUp, NumericUpDown3.KeyDown, NumericUpDown3.KeyUp
        Call EvaluateData(sender, e)
    End Sub

    ''' <summary>
    ''' NumericUpDown variant whose paint fills the control with a dark diagonal hatch and draws its
    ''' AccessibleName in large dark-blue letters inside the 20x20 top-left square.
    ''' </summary>
    Private Class RotVal
        Inherits NumericUpDown

        ''' <summary>
        ''' The base OnPaint is not called, so the base paint step is skipped and Paint subscribers
        ''' are not notified from here.
        ''' </summary>
        Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
            Dim DiagonalBrush As Drawing2D.HatchBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.DarkDownwardDiagonal, Color.FromArgb(255, 64, 32, 16))
            e.Graphics.FillRectangle(DiagonalBrush, New Rectangle(0, 0, Me.Width - 1, Me.Height - 1))
            Dim _strChar As Font = New Font("Arial Black", 40, FontStyle.Bold, GraphicsUnit.Pixel, 0, False)
            Dim _background As SolidBrush = New SolidBrush(Color.FromArgb(255, 16, 32, 64))
            Dim _sf As New StringFormat
            _sf.Alignment = StringAlignment.Near
            _sf.FormatFlags = StringFormatFlags.FitBlackBox
            Dim _rect As New RectangleF(0, 0, 20, 20)
            e.Graphics.DrawString(AccessibleName, _strChar, _background, _rect, _sf)
            e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias
            e.Graphics.TextContrast = 0
        End Sub
    End Class

    ''' <summary>
    ''' Signatures for the two custom events; myself receives the raising control.
    ''' </summary>
    Public Delegate Sub ErrorStatusChange(ByVal myself As Object, ByVal isError As Boolean)
    Public Delegate Sub ValueChange(ByVal myself As Object)

End Class
