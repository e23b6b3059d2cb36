' Extends the Windows Forms text box so its text can be checked against a regular expression, an
' extra file, folder or number rule and MaxLength, with the result shown by switching between
' normal and error colours. Setting datatype picks a pattern from m_RegExVerify by the enum's
' integer value and sets a matching BaseType. ValidateData then applies the pattern, the
' ExtendedCheck rule and the length limit in that order. With Autovalidate on, each TextChanged,
' KeyDown and KeyUp runs ValidateData before TextValueChanged is raised. ValidateData and the
' isError setter share m_Error and m_OldError, so ErrorStatusChanged fires only when the error
' state flips.
Imports Globals.Datatypes

''' <summary>Simple textbox with some useful graphical features:
''' Can be autovalidated.
''' It has two separate backgroundcolours for normal operation and on error.</summary>
<Global.System.Serializable(), Global.System.Drawing.ToolboxBitmap("C:\Documents\VisualStudioProjects\MyControls\MyControls\Resources\AnyTextBox.bmp")> _
Partial Public Class TextInputbox
    Inherits System.Windows.Forms.TextBox

    ''' <summary>
    ''' Handlers are kept in the eventshandlers ArrayList and called in the order they were added. A
    ''' handler added twice is called twice, and each RemoveHandler takes out one copy.
    ''' </summary>
    Public Delegate Sub ErrorValue(ByVal myself As Object, ByVal bError As Boolean)
    Public Custom Event ErrorStatusChanged As ErrorValue
        AddHandler(ByVal value As ErrorValue)
            eventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As ErrorValue)
            eventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal bError As Boolean)
            For Each handler As ErrorValue In eventshandlers
                ' The control itself is passed as sender, whatever was given for myself.
                handler.Invoke(Me, bError)
            Next
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Handlers of TextValueChanged always receive Nothing as e, so they must not read it.
    ''' </summary>
    Public Delegate Sub ValueChange(ByVal myself As Object, ByVal e As EventArgs)
    Public Custom Event TextValueChanged As ValueChange
        AddHandler(ByVal value As ValueChange)
            ValueChangeeventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As ValueChange)
            ValueChangeeventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal e As EventArgs)
            For Each handler As ValueChange In ValueChangeeventshandlers
                handler.Invoke(Me, Nothing)
            Next
        End RaiseEvent
    End Event

    Private m_DefaultValue As Object = 0.0
    Private m_DefaultValueStr As String = "0.0"
    Private m_RegExCheck As String = ""
    Private m_ExtendedCheck As Globals.ExtendedCheck = Globals.ExtendedCheck.None
    ''' <summary>
    ''' The initializer copies the TextBox colour once, at construction; later changes to BackColor
    ''' do not update NormalBackColor.
    ''' </summary>
    Private m_NormalBackColor As System.Drawing.Color = Me.BackColor
    Private m_ErrorBackColor As System.Drawing.Color = Drawing.Color.IndianRed
    Private m_NormalForeColor As System.Drawing.Color = Me.ForeColor
    Private m_ErrorForeColor As System.Drawing.Color = Drawing.Color.White
    Private m_Error As Boolean = False
    ''' <summary>
    ''' Holds the error state last reported through ErrorStatusChanged. Comparing it with m_Error
    ''' keeps repeated validations with the same result from raising the event again.
    ''' </summary>
    Private m_OldError As Boolean = False
    Private m_Autovalidate As Boolean = False

    ''' <summary>
    ''' The array is indexed by the integer value of Globals.DataTypes in the datatype setter, so
    ''' the order of the entries must follow the order of that enum. A value with no entry here
    ''' raises an exception there. Long and Integer types take whole numbers only, Double, Float,
    ''' Decimal, single and Angle types decimal numbers, and Unsigned types no sign.
    ''' </summary>
    Private m_RegExVerify() As String = _
    {"^[-+]?\d+$", _
     "^\d+$", _
     "^[-+]?\b\d+\b$", _
     "^(?<!\S)\d+(?!\S)$", _
     "^((3[0-5][0-9])|(2[0-9][0-9])|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$", _
     "^((2[5][0-5])|(2[0-4][0-9])|(1[0-9][0-9])|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$", _
     "^((1(\.0*)?)|(0(\.\d*)?)|(\.\d+))$", _
     "^((100)|([0-9][0-9])|([0-9]))$", _
     "^[^/?*<>|]+$", _
     "^[^?*<>|]+$", _
     "^[^?*<>|]+$", _
     "^.*$", _
     "^.*$", _
     "^((1(\.0*)?)|(0(\.\d*)?)|(\.\d+))$", _
     "^((25[0-5])|(2[0-4][0-9])|(1[0-9][0-9])|([1-9]?[0-9]))$", _
     "^[^/?*<>|]+$", _
     "^[^?*<>|]+$", _
     "^[-+]?((\d+(\.\d*)?)|(\.\d+))$", _
     "^((100)|([1-9]?[0-9]))$", _
     "^[-+]?((\d+(\.\d*)?)|(\.\d+))$", _
     "^((\d+(\.\d*)?)|(\.\d+))$", _
     "^[-+]?\d+$", _
     "^[-+]?((\d+(\.\d*)?)|(\.\d+))$", _
     "^[-+]?\d+$", _
     "^[-+]?((\d+(\.\d*)?)|(\.\d+))$", _
     "^((\d+(\.\d*)?)|(\.\d+))$", _
     "^[-+]?((\d+(\.\d*)?)|(\.\d+))$", _
     "^[-+]?((\d+(\.\d*)?)|(\.\d+))$", _
     "^.*$"}

    Private m_DataType As Globals.DataTypes = Globals.DataTypes.SignedLong
    Private m_BaseType As TypeCode
    Private eventshandlers As New ArrayList
    Private ValueChangeeventshandlers As New ArrayList

    <System.ComponentModel.Category("Behavior")> Public Property DefaultValue() As Object
        Get
            Return m_DefaultValue
        End Get
        Set(ByVal Value As Object)
            m_DefaultValue = Value
        End Set
    End Property
    <System.ComponentModel.Category("Format")> Public Property RegExCheck() As String
        Get
            Return m_RegExCheck
        End Get
        Set(ByVal Value As String)
            m_RegExCheck = Value
        End Set
    End Property
    <System.ComponentModel.Category("Format")> Public Property datatype() As Globals.DataTypes
        Get
            Return m_DataType
        End Get
        Set(ByVal Value As Globals.DataTypes)
            Dim e As Exception
            m_DataType = Value
            Try
                ' This overwrites any RegExCheck set earlier, so a custom pattern must be set
                ' after datatype. If the index is past the array's end, the exception is swallowed
                ' and the previous pattern stays.
                Me.RegExCheck = m_RegExVerify(m_DataType)                            'update the validation
            Catch e
            End Try
            ' Data types with no case here keep whatever BaseType they had before.
            Select Case m_DataType
                Case Globals.Datatypes.Text
                    Me.BaseType = TypeCode.Object
                Case Globals.Datatypes.UnsignedNormal
                    Me.BaseType = TypeCode.Double
                Case Globals.Datatypes.UnsignedByte
                    Me.BaseType = TypeCode.Byte
                Case Globals.Datatypes.Suffix
                    Me.BaseType = TypeCode.String
                Case Globals.Datatypes.Filename
                    Me.BaseType = TypeCode.String
                Case Globals.Datatypes.Path
                    Me.BaseType = TypeCode.String
                Case Globals.Datatypes.Angle
                    Me.BaseType = TypeCode.Double
                Case Globals.Datatypes.Percent
                    Me.BaseType = TypeCode.Byte
                Case Globals.Datatypes.SignedLong
                    Me.BaseType = TypeCode.Int64
                Case Globals.Datatypes.Double
                    Me.BaseType = TypeCode.Double
                Case Globals.Datatypes.UnsignedLong
                    Me.BaseType = TypeCode.UInt64
                Case Globals.Datatypes.UnsignedDouble
                    Me.BaseType = TypeCode.Double
            End Select
        End Set
    End Property
    <System.ComponentModel.Category("Format")> Public Property BaseType() As TypeCode
        Get
            Return m_BaseType
        End Get
        Set(ByVal Value As TypeCode)
            m_BaseType = Value
        End Set
    End Property
    <System.ComponentModel.Category("Behavior")> Public Property ValueExtendedCheck() As Globals.ExtendedCheck
        Get
            Return m_ExtendedCheck
        End Get
        Set(ByVal value As Globals.ExtendedCheck)
            m_ExtendedCheck = value
        End Set
    End Property
    <System.ComponentModel.Category("Behavior")> Public Property Autovalidate() As Boolean
        Get
            Return m_Autovalidate
        End Get
        Set(ByVal value As Boolean)
            m_Autovalidate = value
        End Set
    End Property
    <System.ComponentModel.Category("Appearance")> Public Property NormalBackColor() As System.Drawing.Color
        Get
            Return m_NormalBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_NormalBackColor = value
        End Set
    End Property
    <System.ComponentModel.Category("Appearance")> Public Property ErrorBackColor() As System.Drawing.Color
        Get
            Return m_ErrorBackColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_ErrorBackColor = value
        End Set
    End Property
    <System.ComponentModel.Category("Appearance")> Public Property NormalForeColor() As System.Drawing.Color
        Get
            Return m_NormalForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_NormalForeColor = value
        End Set
    End Property
    <System.ComponentModel.Category("Appearance")> Public Property ErrorForeColor() As System.Drawing.Color
        Get
            Return m_ErrorForeColor
        End Get
        Set(ByVal value As System.Drawing.Color)
            m_ErrorForeColor = value
        End Set
    End Property
    <System.ComponentModel.Category("Behavior")> Public Property isError() As Boolean
        Get
            Return m_Error
        End Get
        Set(ByVal value As Boolean)
            ' Setting isError applies the colours directly, without running ValidateData, so the
            ' text itself is not checked.
            m_Error = value
            If m_Error Then
                ' A disabled box keeps its current colours; only the flag and the event are
                ' updated.
                If Me.Enabled Then
                    Me.BackColor = m_ErrorBackColor
                    Me.ForeColor = m_ErrorForeColor
                End If
            Else
                If Me.Enabled Then
                    Me.BackColor = m_NormalBackColor
                    Me.ForeColor = m_NormalForeColor
                End If
            End If

            ' The event fires only on a change of state, e.g. False to True, not on True to True.
            If m_OldError <> m_Error Then
                RaiseEvent ErrorStatusChanged(Me, m_Error)
            End If

            m_OldError = m_Error
        End Set
    End Property

    ''' <summary>
    ''' Syncing m_OldError after InitializeComponent means the first real change of m_Error raises
    ''' ErrorStatusChanged.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        m_OldError = m_Error
    End Sub

    ''' <summary>Can be used to validate the content of the inputbox. This leads to changes in layout according to the settings of the
    ''' three backgroundcolors, ErrorBackColor, NormalBackColor und ErrorForeColor.</summary>
    ''' <returns>returns True for No error, False for errors detected.</returns>
    Public Function ValidateData() As Boolean
        ' Starts valid and can only be turned invalid by the stages below. Each stage runs only if
        ' the earlier ones passed.
        Dim isValid As Boolean = True
        ' With an empty pattern, the regular expression stage is skipped and any text passes it.
        If m_RegExCheck <> "" Then
            Dim oRegex As New System.Text.RegularExpressions.Regex(m_RegExCheck)
            ' For SignedLong, the pattern ^[-+]?\d+$ accepts "-12" but rejects "12a" and "".
            If Not (oRegex.IsMatch(Me.Text)) Then
                Select Case m_ExtendedCheck
                    Case Globals.ExtendedCheck.EmptyIsOkay
                        ' Under EmptyIsOkay, an empty text that fails the pattern still counts as
                        ' valid; any other failing text does not.
                        If (Me.Text = "") Then
                            isValid = True
                        Else
                            isValid = False
                        End If
                    Case Else
                        isValid = False
                End Select
            End If
        End If

        ' Only one extended rule applies per box. EmptyIsOkay and None fall through to Case Else
        ' and add no further check here.
        If isValid Then
            Select Case (m_ExtendedCheck)
                Case Globals.ExtendedCheck.FileExistsNoEmpty
                    ' Both conditions are evaluated. The file must exist, and text made only of
                    ' spaces is rejected as well.
                    If Not IO.File.Exists(Me.Text) Or Trim(Me.Text) = "" Then
                        isValid = False
                    End If
                Case Globals.ExtendedCheck.PathExists
                    Try
                        ' Only the parent folder has to exist, so for "a\b.txt" the folder "a"
                        ' must be present, but b.txt need not be.
                        If Not (System.IO.Directory.Exists(My.Computer.FileSystem.GetParentPath(Me.Text))) Then
                            isValid = False
                        End If
                    Catch e As Exception
                        ' Empty text, a root or a malformed path has no parent folder to check.
                        isValid = False
                    End Try
                Case Globals.ExtendedCheck.FolderExists
                    If Not (System.IO.Directory.Exists(Me.Text)) Then
                        isValid = False
                    End If
                Case Globals.ExtendedCheck.NonZero
                    Try
                        ' The text "0.0" converts to 0 and is rejected. Text such as "abc" makes
                        ' the conversion throw, and the Catch rejects it too.
                        If CType(Me.Text, Double) = 0 Then
                            isValid = False
                        End If
                    Catch e As Exception
                        isValid = False
                    End Try
                Case Globals.ExtendedCheck.MustBeLargerThanZero
                    ' OrElse skips CDbl when the text is not numeric. For example, "-3" passes
                    ' IsNumeric, but -3 <= 0 makes it invalid.
                    If Not IsNumeric(Me.Text) OrElse CDbl(Me.Text) <= 0 Then
                        isValid = False
                    End If
                Case Globals.ExtendedCheck.numeric
                    If Not IsNumeric(Me.Text) Then
                        isValid = False
                    End If
                Case Else
                    'do nothing
            End Select
        End If

        If isValid Then
            ' Typing stops at MaxLength, but text assigned in code can be longer, and that text is
            ' caught here.
            If Me.Text.Length > Me.MaxLength Then
                isValid = False
            End If
        End If

        ' When the box is disabled, colours, m_Error and the event are left unchanged, but the
        ' computed result is still returned.
        If Not isValid Then
            If Me.Enabled Then
                Me.BackColor = m_ErrorBackColor
                Me.ForeColor = m_ErrorForeColor
                m_Error = True
                If m_OldError <> m_Error Then
                    RaiseEvent ErrorStatusChanged(Me, m_Error)
                    m_OldError = m_Error
                End If
                ' Focus is pulled back to the box whenever it holds invalid text. With
                ' Autovalidate on, this happens on every invalid keystroke.
                Me.Focus()
            End If
        Else
            If Me.Enabled Then
                Me.ForeColor = m_NormalForeColor
                Me.BackColor = m_NormalBackColor
                m_Error = False
                If m_OldError <> m_Error Then
                    RaiseEvent ErrorStatusChanged(Me, m_Error)
                    m_OldError = m_Error
                End If
            End If
        End If
        Return isValid
    End Function


    ''' <summary>If called, check input validity. This happens each time, the contents have been changed.
    ''' Automatically reacts to changes.</summary>
    ''' <param name="sender">not used.</param>
    ''' <param name="e">not used.</param>
    Private Sub EvaluateData(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.TextChanged
        ' With Autovalidate off, the text is never checked automatically; the caller must call
        ' ValidateData.
        If m_Autovalidate Then
            Me.ValidateData()
        End If

        ' Raised on every call, whether or not validation ran or the text is valid.
        RaiseEvent TextValueChanged(Me, Nothing)     'raise event if text content has been changed.
    End Sub

    ''' <summary>If called, check input validity. This happens each time after a key has been pressed or released.
    ''' Automatically reacts to changes.</summary>
    ''' <param name="sender">not used.</param>
    ''' <param name="e">not used.</param>
    Private Sub InpKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, Me.KeyUp
        ' Together with TextChanged, one keystroke that changes the text can run validation and
        ' raise TextValueChanged up to three times: on key down, on the text change and on key up.
        EvaluateData(sender, e)
    End Sub

End Class
