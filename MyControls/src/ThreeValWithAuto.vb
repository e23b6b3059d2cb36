''' <summary>
''' Provides a panel that edits three numeric values (read as X, Y and Z) through three validating
''' input boxes, with two optional modes: "prop", where the first box alone drives all three values,
''' and "auto", where all three are forced to 1 and hidden behind a label. Public appearance and
''' behaviour properties store a copy of their value and forward it to each box and label. Error
''' reports from the boxes are combined into one flag and raised as ErrorStatusChanged, while text
''' edits and mode switches raise ValueChanged. The Load handler clears the two loading flags, so
''' error changes before Load are ignored. Each mode's on/off state is kept twice, in m_Prop or
''' m_Auto and in its button's Tag (1 on, 0 off), and the Turn methods keep the two modes mutually
''' exclusive.
''' </summary>
<Serializable()> _
Public Class ThreeValWithAuto

#Region "Vars"
    ''' <summary>
    ''' Combined error state last reported through ErrorStatusChanged; EvaluateData compares the
    ''' boxes against it so the event fires only when the combined state flips.
    ''' </summary>
    Dim bError As Boolean = False
    Dim bXError As Boolean = False
    Dim bYError As Boolean = False
    Dim bZError As Boolean = False
    ''' <summary>
    ''' Together with m_initalizing, this stays True until the Load handler runs, and EvaluateData
    ''' does nothing while either flag is set.
    ''' </summary>
    Dim bIsLoading As Boolean = True
    Private WithEvents m_ToolTip As System.Windows.Forms.ToolTip
    ''' <summary>
    ''' Pushed to every box by DefaultValue, and also returned by the Scale getter whenever prop
    ''' mode is off.
    ''' </summary>
    Dim m_DefaultValue As Object = 1
    Dim m_ShowAuto As Boolean = False
    Dim m_ShowProp As Boolean = False
    ''' <summary>
    ''' m_Prop and m_Auto mirror the button Tags (1 on, 0 off); the Switch and Turn methods write
    ''' both together.
    ''' </summary>
    Dim m_Prop As Boolean = False
    Dim m_Auto As Boolean = False
    Dim m_initalizing As Boolean = True
    Dim m_AutoValidate As Boolean = False
    Dim m_ErrorForeColor As Drawing.Color = Drawing.Color.White
    Dim m_ErrorBackColor As Drawing.Color = Drawing.Color.IndianRed
    Dim m_DataType As Globals.DataTypes = Globals.DataTypes.Anything
    Dim m_ValueExtendedCheck As Globals.ExtendedCheck = Globals.ExtendedCheck.None
    Dim m_BackColor As Drawing.Color = Drawing.Color.Transparent
    Dim m_ForeColor As Drawing.Color
    Dim m_LabelFontColor As Drawing.Color = Drawing.Color.Yellow
    Dim m_TextBackColor As Drawing.Color
    Dim m_TextForeColor As Drawing.Color
    Dim m_NormalBackColor As Drawing.Color
    Dim m_NormalForeColor As Drawing.Color
    Dim m_LabelFont As Drawing.Font = New Drawing.Font("Lucida Console", 12.0F, Drawing.FontStyle.Bold, Drawing.GraphicsUnit.Pixel, CType(0, Byte))
#End Region

#Region "Properties"

    ''' <summary>
    ''' True when at least one box was in error at the last evaluation; it stays False until Load
    ''' has run because earlier error changes are ignored.
    ''' </summary>
    <System.ComponentModel.Category("Behavior")> _
    Public ReadOnly Property isError() As Boolean
        Get
            Return bError
        End Get
    End Property

    <System.ComponentModel.Category("Behavior")> _
    Public Property AutovalidateValues() As Boolean
        Get
            Return m_AutoValidate
        End Get
        Set(ByVal value As Boolean)
            m_AutoValidate = value
            TextBox1.Autovalidate = value
            TextBox2.Autovalidate = value
            TextBox3.Autovalidate = value
        End Set
    End Property

    ''' <summary>
    ''' Stored here and copied into each box; Scale falls back to the stored copy when prop mode is
    ''' off.
    ''' </summary>
    <System.ComponentModel.Category("Behavior")> _
    Public Property DefaultValue() As Object
        Get
            Return m_DefaultValue
        End Get
        Set(ByVal value As Object)
            m_DefaultValue = value
            TextBox1.DefaultValue = value
            TextBox2.DefaultValue = value
            TextBox3.DefaultValue = value
        End Set
    End Property

    ''' <summary>
    ''' m_DataType is assigned before the boxes, and any exception from a box is caught and dropped,
    ''' so this setter never throws.
    ''' </summary>
    <System.ComponentModel.Category("Format")> _
    Public Property DataType() As Globals.DataTypes
        Get
            Return m_DataType
        End Get
        Set(ByVal value As Globals.DataTypes)
            Try
                m_DataType = value
                TextBox1.datatype = value
                TextBox2.datatype = value
                TextBox3.datatype = value
            Catch ex As Exception

            End Try
        End Set
    End Property

    <System.ComponentModel.Category("Behavior")> _
    Public Property ExtendedCheck() As Globals.ExtendedCheck
        Get
            Return m_ValueExtendedCheck
        End Get
        Set(ByVal value As Globals.ExtendedCheck)
            m_ValueExtendedCheck = value
            TextBox1.ValueExtendedCheck = value
            TextBox2.ValueExtendedCheck = value
            TextBox3.ValueExtendedCheck = value
        End Set
    End Property

    ''' <summary>
    ''' The getter converts the box text to Double with VB's implicit conversion, which throws
    ''' InvalidCastException on non-numeric text; the setter writes the number back as text.
    ''' </summary>
    <System.ComponentModel.Category("Data")> _
    Public Property X() As Double
        Get
            Return TextBox1.Text
        End Get
        Set(ByVal value As Double)
            TextBox1.Text = value
        End Set
    End Property
    <System.ComponentModel.Category("Data")> _
    Public Property Y() As Double
        Get
            Return TextBox2.Text
        End Get
        Set(ByVal value As Double)
            TextBox2.Text = value
        End Set
    End Property
    <System.ComponentModel.Category("Data")> _
    Public Property Z() As Double
        Get
            Return TextBox3.Text
        End Get
        Set(ByVal value As Double)
            TextBox3.Text = value
        End Set
    End Property

    ''' <summary>
    ''' Applied to the panel and all five labels so the labels share the panel's colour (Transparent
    ''' by default).
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    Public Property PanelBackColor() As Drawing.Color
        Get
            Return m_BackColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_BackColor = value
            pThreeValPanel.BackColor = value
            XLabel.BackColor = value
            YLabel.BackColor = value
            ZLabel.BackColor = value
            lblpropScale.BackColor = value
            lblAutoScale.BackColor = value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property PanelForeColor() As Drawing.Color
        Get
            Return m_ForeColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_ForeColor = value
            pThreeValPanel.ForeColor = value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property LabelFontColor() As Drawing.Color
        Get
            Return m_LabelFontColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_LabelFontColor = value
            XLabel.ForeColor = value
            YLabel.ForeColor = value
            ZLabel.ForeColor = value
            lblpropScale.ForeColor = value
            lblAutoScale.ForeColor = value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property LabelFont() As Drawing.Font
        Get
            Return m_LabelFont
        End Get
        Set(ByVal value As Drawing.Font)
            m_LabelFont = value
            XLabel.Font = value
            YLabel.Font = value
            ZLabel.Font = value
            lblpropScale.Font = value
            lblAutoScale.Font = value
        End Set
    End Property


    ''' <summary>
    ''' Also sets the private NormalBackColor, so one assignment updates both the boxes' current
    ''' back colour and their NormalBackColor.
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    Public Property TextBackColor() As Drawing.Color
        Get
            Return m_TextBackColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_TextBackColor = value
            TextBox1.BackColor = value
            TextBox2.BackColor = value
            TextBox3.BackColor = value
            NormalBackColor = value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property TextForeColor() As Drawing.Color
        Get
            Return m_TextForeColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_TextForeColor = value
            TextBox1.ForeColor = value
            TextBox2.ForeColor = value
            TextBox3.ForeColor = value
            NormalForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Private; only TextBackColor sets it.
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    Private Property NormalBackColor() As Drawing.Color
        Get
            Return m_NormalBackColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_NormalBackColor = value
            TextBox1.NormalBackColor = value
            TextBox2.NormalBackColor = value
            TextBox3.NormalBackColor = value
        End Set
    End Property
    <System.ComponentModel.Category("Appearance")> _
    Public Property ErrorBackColor() As Drawing.Color
        Get
            Return m_ErrorBackColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_ErrorBackColor = value
            TextBox1.ErrorBackColor = value
            TextBox2.ErrorBackColor = value
            TextBox3.ErrorBackColor = value
        End Set
    End Property
    ''' <summary>
    ''' Private; only TextForeColor sets it.
    ''' </summary>
    <System.ComponentModel.Category("Appearance")> _
    Private Property NormalForeColor() As Drawing.Color
        Get
            Return m_NormalForeColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_NormalForeColor = value
            TextBox1.NormalForeColor = value
            TextBox2.NormalForeColor = value
            TextBox3.NormalForeColor = value
        End Set
    End Property
    <System.ComponentModel.Category("Appearance")> _
    Public Property ErrorForeColor() As Drawing.Color
        Get
            Return m_ErrorForeColor
        End Get
        Set(ByVal value As Drawing.Color)
            m_ErrorForeColor = value
            TextBox1.ErrorForeColor = value
            TextBox2.ErrorForeColor = value
            TextBox3.ErrorForeColor = value
        End Set
    End Property

    ''' <summary>
    ''' Hiding the auto button while auto mode is on (Tag 1) first runs AutoScaleSwitch, which
    ''' restores the boxes and raises ValueChanged. Then the layout is set: with both buttons shown
    ''' the control is 420 wide, auto at 380 and prop at 335; otherwise it is 375 wide and the one
    ''' visible button sits at 335. Example: ShowAuto True, ShowProp False gives width 375 and
    ''' bAutoScale.Left 335.
    ''' </summary>
    <System.ComponentModel.Category("Layout")> Public Property ShowAuto() As Boolean
        Get
            Return m_ShowAuto
        End Get
        Set(ByVal value As Boolean)
            m_ShowAuto = value
            If Not m_ShowAuto And bAutoScale.Visible Then
                ' CInt of a Tag that is Nothing gives 0, so a button that was never switched
                ' counts as off.
                If CInt(bAutoScale.Tag) = 1 Then
                    AutoScaleSwitch(bAutoScale)
                End If
                bAutoScale.Visible = False
                m_Auto = False
            ElseIf Not m_ShowAuto Then
                bAutoScale.Visible = False
                m_Auto = False
            Else
                bAutoScale.Visible = True
            End If
            ' This layout block is duplicated in ShowProp, so a change to widths or button
            ' positions must be made in both setters.
            If m_ShowAuto And m_ShowProp Then
                Me.Width = 420
                pThreeValPanel.Width = 420
                Me.Refresh()
                bAutoScale.Left = 380
                bAutoScale.Visible = True
                bAutoScale.BringToFront()
                btnPropScale.Left = 335
                btnPropScale.Visible = True
                btnPropScale.BringToFront()
                Me.Refresh()
            Else
                Me.Width = 375
                pThreeValPanel.Width = 375
                If m_ShowAuto Then
                    bAutoScale.Left = 335
                Else
                    ' Reached when auto is hidden, so the prop button takes the 335 slot even if
                    ' it is hidden as well.
                    btnPropScale.Left = 335
                End If
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors ShowAuto with the two buttons swapped: hiding an active prop button first switches
    ''' prop mode off through PropScaleSwitch.
    ''' </summary>
    <System.ComponentModel.Category("Layout")> Public Property ShowProp() As Boolean
        Get
            Return m_ShowProp
        End Get
        Set(ByVal value As Boolean)
            m_ShowProp = value
            If Not m_ShowProp And btnPropScale.Visible Then
                If CInt(btnPropScale.Tag) = 1 Then
                    PropScaleSwitch(btnPropScale)
                End If
                btnPropScale.Visible = False
                m_Prop = False
            ElseIf Not m_ShowProp Then
                btnPropScale.Visible = False
                m_Prop = False
            Else
                btnPropScale.Visible = True
            End If
            If m_ShowAuto And m_ShowProp Then
                Me.Width = 420
                pThreeValPanel.Width = 420
                Me.Refresh()
                bAutoScale.Left = 380
                bAutoScale.Visible = True
                bAutoScale.BringToFront()
                btnPropScale.Left = 335
                btnPropScale.Visible = True
                btnPropScale.BringToFront()
                Me.Refresh()
            Else
                Me.Width = 375
                pThreeValPanel.Width = 375
                If m_ShowAuto Then
                    bAutoScale.Left = 335
                Else
                    btnPropScale.Left = 335
                End If
                Me.Refresh()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Reports False whenever the auto button is hidden. The setter acts only when m_Auto actually
    ''' changes, then runs the matching Turn method and raises ValueChanged once itself.
    ''' </summary>
    <System.ComponentModel.Category("Action")> Public Property Auto() As Boolean
        Get
            If Not m_ShowAuto Then
                Return False
            Else
                Return m_Auto
            End If
        End Get
        Set(ByVal value As Boolean)
            If m_Auto <> value Then
                m_Auto = value
                If m_Auto Then
                    TurnAutoScaleOn()
                Else
                    TurnAutoScaleOff()
                End If
                RaiseEvent ValueChanged(Me)
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Action")> Public Property Prop() As Boolean
        Get
            ' Prop reports False whenever its button is hidden, whatever m_Prop holds.
            If m_ShowProp Then
                Return m_Prop
            Else
                Return False
            End If
        End Get
        Set(ByVal value As Boolean)
            ' Compares against the field, not the getter, so setting True while the button is
            ' hidden still turns prop mode on; TurnPropScaleOn first switches auto off if it was
            ' on.
            If m_Prop <> value Then
                m_Prop = value
                If m_Prop Then
                    TurnPropScaleOn()
                Else
                    TurnPropScaleOff()
                End If
                RaiseEvent ValueChanged(Me)
            End If

        End Set
    End Property

    ''' <summary>
    ''' In prop mode the value comes from TextBox1 (the same box as X); otherwise it is
    ''' m_DefaultValue converted to Double.
    ''' </summary>
    <System.ComponentModel.Category("Data")> Public Property Scale() As Double
        Get
            If m_Prop Then
                Return TextBox1.Text
            Else
                Return m_DefaultValue
            End If
        End Get
        Set(ByVal value As Double)
            ' The setter branches on m_ShowProp, not m_Prop, so with the button shown it
            ' overwrites X even while prop mode is off. With the button hidden it changes only the
            ' stored default, without the push to the boxes that DefaultValue performs. Example:
            ' ShowProp False, Scale = 2.5 makes Scale return 2.5 while the boxes keep their old
            ' default.
            If m_ShowProp Then
                TextBox1.Text = value
            Else
                m_DefaultValue = value
            End If

        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> Public Property LabelValue1() As String
        Get
            Return XLabel.Text
        End Get
        Set(ByVal value As String)
            XLabel.Text = value
        End Set
    End Property
    <System.ComponentModel.Category("Appearance")> Public Property LabelValue2() As String
        Get
            Return YLabel.Text
        End Get
        Set(ByVal value As String)
            YLabel.Text = value
        End Set
    End Property
    <System.ComponentModel.Category("Appearance")> Public Property LabelValue3() As String
        Get
            Return ZLabel.Text
        End Get
        Set(ByVal value As String)
            ZLabel.Text = value
        End Set
    End Property
#End Region

#Region "Methods"
    ''' <summary>
    ''' The settings go through the property setters so each value is forwarded to the boxes. Prop
    ''' and Auto are already False, so their setters do nothing here: no Turn method runs and no
    ''' ValueChanged is raised.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        Me.AutoSize = True
        Me.DataType = Globals.DataTypes.Anything
        Me.ExtendedCheck = Globals.ExtendedCheck.None
        Me.DefaultValue = 1
        Me.AutovalidateValues = True
        Me.ShowAuto = False
        Me.ShowProp = False
        Me.Prop = False
        Me.Auto = False

        ' The TextChanged handlers are attached only in Load, so these assignments raise no
        ' ValueChanged.
        TextBox1.Text = Me.DefaultValue
        TextBox1.datatype = Me.DataType
        TextBox1.ValueExtendedCheck = Me.ExtendedCheck
        TextBox1.Autovalidate = Me.AutovalidateValues

        TextBox2.Text = Me.DefaultValue
        TextBox2.datatype = Me.DataType
        TextBox2.ValueExtendedCheck = Me.ExtendedCheck
        TextBox2.Autovalidate = Me.AutovalidateValues

        TextBox3.Text = Me.DefaultValue
        TextBox3.datatype = Me.DataType
        TextBox3.ValueExtendedCheck = Me.ExtendedCheck
        TextBox3.Autovalidate = Me.AutovalidateValues

    End Sub

    ''' <summary>
    ''' Order matters. Error handlers are attached and m_initalizing cleared before the TextChanged
    ''' handlers, and bIsLoading is cleared last. Because EvaluateData also names these events in a
    ''' Handles clause, each box error change reaches it twice: the second call finds bError already
    ''' updated and raises nothing, but repeats the Focus call.
    ''' </summary>
    Private Sub ThreeValWithAuto_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddHandler TextBox1.ErrorStatusChanged, New TextInputbox.ErrorValue(AddressOf EvaluateData)
        AddHandler TextBox2.ErrorStatusChanged, New TextInputbox.ErrorValue(AddressOf EvaluateData)
        AddHandler TextBox3.ErrorStatusChanged, New TextInputbox.ErrorValue(AddressOf EvaluateData)
        m_initalizing = False
        AddHandler TextBox1.TextChanged, New System.EventHandler(AddressOf ValChangedEvent)
        AddHandler TextBox2.TextChanged, New System.EventHandler(AddressOf ValChangedEvent)
        AddHandler TextBox3.TextChanged, New System.EventHandler(AddressOf ValChangedEvent)
        bIsLoading = False
    End Sub

    ''' <summary>
    ''' Handlers are kept in an ArrayList and invoked in the order they were added, always with Me
    ''' as sender whatever is passed to RaiseEvent. Adding the same handler twice makes it run
    ''' twice, and Remove drops only the first matching entry.
    ''' </summary>
    Public Custom Event ErrorStatusChanged As ErrorStatusChange
        AddHandler(ByVal value As ErrorStatusChange)
            ErrorStatusChangeEventsHandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As ErrorStatusChange)
            ErrorStatusChangeEventsHandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal bIsError As Boolean)
            For Each delg As ErrorStatusChange In ErrorStatusChangeEventsHandlers
                delg.Invoke(Me, bIsError)
            Next
        End RaiseEvent
    End Event
    ''' <summary>
    ''' Created by a field initializer, which runs before the constructor body, so the list exists
    ''' before any setter can raise an event.
    ''' </summary>
    Private ErrorStatusChangeEventsHandlers As ArrayList = New ArrayList
    Public Delegate Sub ErrorStatusChange(ByVal myself As Object, ByVal isError As Boolean)

    ''' <summary>
    ''' Any text change in any of the three boxes raises ValueChanged. Turning prop mode on after
    ''' Load can therefore raise it up to three times: once each for TextBox2 and TextBox3 if their
    ''' text differs, plus once from PropScaleSwitch.
    ''' </summary>
    Private Sub ValChangedEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
        RaiseEvent ValueChanged(Me)
    End Sub

    ''' <summary>
    ''' Same handler-list pattern as ErrorStatusChanged, with the control as the only argument.
    ''' </summary>
    Public Custom Event ValueChanged As ValueChange
        AddHandler(ByVal value As ValueChange)
            valchangeeventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As ValueChange)
            valchangeeventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object)
            For Each delg As ValueChange In valchangeeventshandlers
                delg.Invoke(Me)
            Next
        End RaiseEvent
    End Event
    Private valchangeeventshandlers As ArrayList = New ArrayList
    Public Delegate Sub ValueChange(ByVal myself As Object)

    ''' <summary>
    ''' Recomputes the OR of the three box flags and raises ErrorStatusChanged only when it differs
    ''' from bError. Example: box 1 in error, then box 1 fixed while box 3 goes into error keeps the
    ''' OR True, so no event fires.
    ''' </summary>
    Private Sub EvaluateData(ByVal sender As Object, ByVal e As Boolean) Handles TextBox1.ErrorStatusChanged, TextBox2.ErrorStatusChanged, TextBox3.ErrorStatusChanged
        If Not m_initalizing And Not bIsLoading Then
            If (TextBox1.isError Or TextBox2.isError Or TextBox3.isError) <> bError Then
                bError = (TextBox1.isError Or TextBox2.isError Or TextBox3.isError)
                RaiseEvent ErrorStatusChanged(Me, bError)
            End If

            ' Late-bound call on an Object sender: the box that reported the error takes the
            ' focus.
            If sender.isError = True Then
                sender.Focus()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Toggles m_Prop and writes the new Tag before calling a Turn method, which sets the same
    ''' values again. It also raises ValueChanged once, on top of any raised by text changes inside
    ''' the Turn method.
    ''' </summary>
    Private Sub PropScaleSwitch(ByVal enabled As Button)
        m_Prop = Not m_Prop
        enabled.Tag = BooleanToInt(m_Prop)
        If CInt(enabled.Tag) = 1 Then
            TurnPropScaleOn()
        Else
            TurnPropScaleOff()
        End If
        RaiseEvent ValueChanged(Me)
    End Sub

    ''' <summary>
    ''' Counterpart of PropScaleSwitch for auto mode, with the same order: toggle, write Tag,
    ''' switch, raise.
    ''' </summary>
    Private Sub AutoScaleSwitch(ByVal enabled As Button)
        m_Auto = Not m_Auto
        enabled.Tag = BooleanToInt(m_Auto)
        If CInt(enabled.Tag) = 1 Then
            TurnAutoScaleOn()
        Else
            TurnAutoScaleOff()
        End If
        RaiseEvent ValueChanged(Me)
    End Sub

    ''' <summary>
    ''' The prop Tag is set to 1 before auto is switched off. AutoScaleSwitch then runs
    ''' TurnAutoScaleOff, which neither calls back here nor checks the prop Tag, so there is no
    ''' recursion. That call makes every box visible again, and the steps below hide boxes 2 and 3,
    ''' leaving TextBox1 as the only input. Its text is copied into the other two only at this
    ''' moment; later edits to TextBox1 are not copied by this method.
    ''' </summary>
    Private Sub TurnPropScaleOn()
        m_Prop = True
        btnPropScale.Tag = 1
        If CInt(bAutoScale.Tag) = 1 Then
            AutoScaleSwitch(bAutoScale)
        End If
        lblpropScale.Top = YLabel.Top
        lblpropScale.Left = YLabel.Left
        lblpropScale.Visible = True
        TextBox2.Text = TextBox1.Text
        TextBox3.Text = TextBox1.Text
        TextBox2.Visible = False
        TextBox3.Visible = False
        XLabel.Visible = False
        YLabel.Visible = False
        ZLabel.Visible = False
        btnPropScale.BackColor = Drawing.Color.FromArgb(255, 0, 192, 0)
    End Sub

    ''' <summary>
    ''' Only restores visibility: the texts are left alone, so Y and Z keep the values copied when
    ''' prop mode was turned on. Auto mode is not touched.
    ''' </summary>
    Private Sub TurnPropScaleOff()
        m_Prop = False
        btnPropScale.Tag = 0
        TextBox2.Visible = True
        TextBox3.Visible = True
        XLabel.Visible = True
        YLabel.Visible = True
        ZLabel.Visible = True
        lblpropScale.Visible = False
        btnPropScale.BackColor = Drawing.Color.Red
    End Sub

    ''' <summary>
    ''' Prop mode is switched off first, mirroring TurnPropScaleOn. The label is then stretched from
    ''' XLabel's left edge to TextBox3's right edge plus 2 pixels to cover all inputs. Example:
    ''' XLabel.Left 5, TextBox3.Left 250, Width 80 gives width 327. After Load, each box whose text
    ''' was not already "1" raises ValueChanged.
    ''' </summary>
    Private Sub TurnAutoScaleOn()
        m_Auto = True
        bAutoScale.Tag = 1
        If CInt(btnPropScale.Tag) = 1 Then
            PropScaleSwitch(btnPropScale)
        End If
        lblAutoScale.Top = TextBox1.Top
        lblAutoScale.Left = XLabel.Left
        lblAutoScale.Width = TextBox3.Left + TextBox3.Width - XLabel.Left + 2
        lblAutoScale.Height = lblpropScale.Height
        TextBox1.Text = 1
        TextBox2.Text = 1
        TextBox3.Text = 1
        TextBox1.Visible = False
        TextBox2.Visible = False
        TextBox3.Visible = False
        XLabel.Visible = False
        YLabel.Visible = False
        ZLabel.Visible = False
        lblAutoScale.Visible = True
        lblAutoScale.BringToFront()
        bAutoScale.BackColor = Drawing.Color.ForestGreen
    End Sub

    ''' <summary>
    ''' The values stay at 1 afterwards; what the boxes held before auto mode was turned on is not
    ''' restored.
    ''' </summary>
    Private Sub TurnAutoScaleOff()
        m_Auto = False
        bAutoScale.Tag = 0
        TextBox1.Visible = True
        TextBox2.Visible = True
        TextBox3.Visible = True
        XLabel.Visible = True
        YLabel.Visible = True
        ZLabel.Visible = True
        lblAutoScale.Visible = False
        bAutoScale.BackColor = Drawing.Color.Red
    End Sub

    ''' <summary>
    ''' Produces the 1/0 Tag values that the CInt(...Tag) = 1 checks test.
    ''' </summary>
    Private Function BooleanToInt(ByVal Bool As Boolean) As Integer
        If Bool Then
            Return 1
        Else : Return 0
        End If
    End Function

    ''' <summary>
    ''' Zero maps to False and any other value, including negatives, to True.
    ''' </summary>
    Private Function IntToBoolean(ByVal Inte As Integer) As Boolean
        If Inte = 0 Then
            Return False
        Else : Return True
        End If
    End Function

    ''' <summary>
    ''' Handles the Click of both buttons and dispatches on the sender's Name through late binding.
    ''' Renaming either button in the designer without updating these strings makes its clicks do
    ''' nothing.
    ''' </summary>
    Private Sub Switch_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPropScale.Click, bAutoScale.Click
        If Not sender Is Nothing Then
            If sender.name = "btnPropScale" Then
                PropScaleSwitch(btnPropScale)
            End If
            If sender.name = "bAutoScale" Then
                AutoScaleSwitch(bAutoScale)
            End If
        End If
    End Sub

#End Region


End Class
