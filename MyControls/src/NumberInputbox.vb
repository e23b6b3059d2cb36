' Turns a NumericUpDown into a validating box: its text is checked against an optional regular
' expression and an optional non-zero rule. Failures recolour the box with the error colours and
' set an error flag. intValidate does the checking and recolouring, and raises TextValueChanged on
' every call. EvaluateData runs it on each text change and key press when IntAutovalidate is on,
' then raises ErrorStatusChanged only when the flag flips. The isError setter and EvaluateData
' share m_Error and m_OldError to detect that flip.
Option Explicit On

<System.Drawing.ToolboxBitmapAttribute("C:\Documents\VisualStudioProjects\MyControls\MyControls\Resources\NumberInput.bmp")> _
Public Class NumberInputbox
    Inherits System.Windows.Forms.NumericUpDown

    Private m_DefaultValue As Object
    Private m_DefaultValueStr As String
    Private m_RegExCheck As String
    Private m_ExtendedCheck As Globals.intExtendedCheck
    Private m_NormalBackColor As Drawing.Color
    Private m_ErrorBackColor As Drawing.Color
    Private m_NormalForeColor As Drawing.Color
    Private m_ErrorForeColor As Drawing.Color
    Private m_Error As Boolean
    Private m_OldError As Boolean
    Private m_Autovalidate As Boolean
    ''' <summary>
    ''' Holds one pattern per data type, indexed by the numeric value of Globals.intDataTypes; the
    ''' datatype setter copies the matching entry into m_RegExCheck.
    ''' </summary>
    Private m_RegExVerify() As String
    Private m_DataType As Globals.intDataTypes


    Public Custom Event ErrorStatusChanged As ErrorValue
        AddHandler(ByVal value As ErrorValue)
            ' Handlers live in a plain ArrayList, so adding the same delegate twice makes it run
            ' twice, and removal drops only one copy.
            eventshandlers.Add(value)
        End AddHandler

        RemoveHandler(ByVal value As ErrorValue)
            eventshandlers.Remove(value)
        End RemoveHandler

        RaiseEvent(ByVal myself As Object, ByVal bError As Boolean)
            For Each handler As ErrorValue In eventshandlers
                ' Every handler gets Me as the sender, whatever object was passed to RaiseEvent.
                handler.Invoke(Me, bError)
            Next
        End RaiseEvent
    End Event

    Public Custom Event TextValueChanged As ValueChange
        AddHandler(ByVal value As ValueChange)
            ValueChangeeventshandlers.Add(value)
        End AddHandler

        RemoveHandler(ByVal value As ValueChange)
            ValueChangeeventshandlers.Remove(value)
        End RemoveHandler

        RaiseEvent(ByVal myself As Object, ByVal e As System.EventArgs)
            For Each handler As ValueChange In ValueChangeeventshandlers
                ' The EventArgs argument is ignored and handlers always receive Nothing.
                handler.Invoke(Me, Nothing)
            Next
        End RaiseEvent
    End Event


    <System.ComponentModel.Category("Behavior")> _
    Public Property DefaultValue() As Object
        Get
            ' Used by EvaluateData to refill the box when its text is empty.
            Return m_DefaultValue
        End Get

        Set(ByVal Value As Object)
            m_DefaultValue = Value
        End Set
    End Property

    <System.ComponentModel.Category("Format")> _
    Public Property RegExCheck() As String
        Get
            RegExCheck = m_RegExCheck
        End Get

        Set(ByVal Value As String)
            ' An empty string turns the pattern test off in intValidate.
            m_RegExCheck = Value

        End Set
    End Property


    <System.ComponentModel.Category("Format")> _
    Public Property datatype() As Globals.intDataTypes
        Get
            Return m_DataType
        End Get

        Set(ByVal Value As Globals.intDataTypes)
            Me.m_DataType = Value
            ' If the type's value falls outside m_RegExVerify, the lookup throws, the exception is
            ' swallowed and RegExCheck keeps its previous pattern.
            Try
                RegExCheck = m_RegExVerify(m_DataType)
            Catch ex As Exception

            End Try
        End Set
    End Property

    <System.ComponentModel.Category("Behavior")> _
    Public Property ValueExtendedCheck() As Globals.intExtendedCheck
        Get
            ValueExtendedCheck = m_ExtendedCheck
        End Get

        Set(ByVal Value As Globals.intExtendedCheck)
            ' Only NotZero changes intValidate's result; other values add no check.
            m_ExtendedCheck = Value
        End Set
    End Property

    <System.ComponentModel.Category("Behavior")> _
    Public Property IntAutovalidate() As Boolean
        Get
            IntAutovalidate = m_Autovalidate
        End Get

        Set(ByVal Value As Boolean)
            ' When False, EvaluateData does nothing, so validation then happens only through
            ' explicit intValidate calls.
            m_Autovalidate = Value
        End Set
    End Property


    <System.ComponentModel.Category("Appearance")> _
    Public Property NormalBackColor() As Drawing.Color

        Get
            NormalBackColor = Me.m_NormalBackColor
        End Get

        Set(ByVal Value As Drawing.Color)
            m_NormalBackColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property ErrorBackColor() As Drawing.Color

        Get
            ErrorBackColor = m_ErrorBackColor
        End Get

        Set(ByVal Value As Drawing.Color)
            m_ErrorBackColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property NormalForeColor() As Drawing.Color

        Get
            NormalForeColor = m_NormalForeColor
        End Get

        Set(ByVal Value As Drawing.Color)
            m_NormalForeColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Appearance")> _
    Public Property ErrorForeColor() As Drawing.Color

        Get
            ErrorForeColor = m_ErrorForeColor
        End Get

        Set(ByVal Value As Drawing.Color)
            m_ErrorForeColor = Value
        End Set
    End Property

    <System.ComponentModel.Category("Behavior")> _
    Public Property isError() As Boolean
        Get
            isError = m_Error
        End Get

        Set(ByVal Value As Boolean)
            m_Error = Value
            If m_Error Then
                ' A disabled box keeps its current colours, but the flag and the event below still
                ' change.
                If Enabled Then
                    BackColor = m_ErrorBackColor
                    ForeColor = m_ErrorForeColor
                End If
            Else
                If Enabled Then
                    BackColor = m_NormalBackColor
                    ForeColor = m_NormalForeColor
                End If
            End If

            ' The event fires only on a transition, for example False to True, not on repeated
            ' sets of the same value.
            If Not (m_OldError = m_Error) Then
                RaiseEvent ErrorStatusChanged(Me, m_Error)
            End If

            ' Keeps this setter and EvaluateData in step, so whichever runs next compares against
            ' the latest state.
            m_OldError = m_Error
        End Set
    End Property


    Public Sub New()
        m_Error = False
        m_OldError = False
        m_Autovalidate = False

        m_RegExVerify = New String() {"^(?<!\S)\d+(?!\S)$", _
                                      "^((3[0-5][0-9])|(2[0-9][0-9])|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$", _
                                      "^((2[5][0-5])|(2[0-4][0-9])|(1[0-9][0-9])|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$", _
                                      "^((100)|([0-9][0-9])|([0-9]))$", _
                                      "^((2[5][0-5])|(2[0-4][0-9])|(1[0-9][0-9])|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$", _
                                      "^.*$", _
                                      "^[-+]?\d+$", _
                                      "^((25[0-5])|(2[0-4][0-9])|(1[0-9][0-9])|([1-9]?[0-9]))$", _
                                      "^((25[0-5])|(2[0-4][0-9])|(1[0-9][0-9])|([1-9]?[0-9]))$", _
                                      "^((-((12[0-8])|(1[01][0-9])|([1-9]?[0-9])))|(12[0-7])|(1[01][0-9])|([1-9]?[0-9]))$"}

        ' Set on the field directly, not through datatype, so m_RegExCheck stays empty and no
        ' pattern applies until datatype is assigned.
        m_DataType = Globals.intDataTypes.UnsignedInteger

        m_ErrorBackColor = Drawing.Color.IndianRed
        m_ExtendedCheck = Globals.intExtendedCheck.None
        m_ErrorForeColor = Drawing.Color.White
        ' Takes the colours the control has at construction, before any designer-set BackColor or
        ' ForeColor is applied.
        m_NormalBackColor = BackColor
        m_NormalForeColor = ForeColor
        m_DefaultValue = 0.0
        m_RegExCheck = ""
        m_Error = False
        m_OldError = m_Error
        m_Autovalidate = False
        AutoSize = False
        ' CStr of the boxed Double 0.0 gives "0", so the box starts showing zero.
        Text = CStr(m_DefaultValue)
    End Sub

    Public Function intValidate() As Boolean

        intValidate = True

        If m_RegExCheck <> "" Then
            Dim r As System.Text.RegularExpressions.Regex

            ' A new Regex is built from the current pattern on every call.
            r = New System.Text.RegularExpressions.Regex(m_RegExCheck)

            If Not (r.IsMatch(Text)) Then
                intValidate = False
            End If
        End If

        If intValidate = True Then
            ' The extended check runs only when the pattern test passed or no pattern is set.
            Select Case m_ExtendedCheck

                Case Globals.intExtendedCheck.NotZero
                    Try
                        ' Text "0" or "0.0" fails here; text CDbl cannot parse, such as "abc",
                        ' throws and fails in the Catch.
                        If CDbl(Text) = 0 Then
                            intValidate = False
                        End If
                    Catch ex As Exception
                        intValidate = False
                    End Try

            End Select
        End If

        If intValidate = False Then
            ' While disabled, neither the colours nor m_Error change; only the return value
            ' reports the failure.
            If Enabled Then
                BackColor = m_ErrorBackColor
                ForeColor = m_ErrorForeColor

                m_Error = True
            End If
        Else
            If Enabled Then
                ForeColor = m_NormalForeColor
                BackColor = m_NormalBackColor
                m_Error = False
            End If
        End If

        ' Raised on every call, whether or not validation passed or the text actually changed.
        RaiseEvent TextValueChanged(Me, Nothing)
    End Function

    ''' <summary>
    ''' Also reached from InpKeyDown on each key down and key up, so one key press can validate up
    ''' to three times.
    ''' </summary>
    Private Sub EvaluateData(ByVal sender As Object, ByVal e As EventArgs) Handles Me.TextChanged
        If m_Autovalidate Then

            ' Late-bound access to the sender, which is this control, since the handler only
            ' covers Me.TextChanged and the key events.
            If sender.text = "" Then
                sender.text = m_DefaultValue
            End If

            Dim inp As String = sender.Text

            ' Recomputed from intValidate's result, so the flag is correct here even when the box
            ' is disabled and intValidate left m_Error untouched.
            m_Error = False

            If Not intValidate() Then
                m_Error = True
            End If

            If m_Error Then
                ' Puts focus back on the box while it holds invalid text.
                sender.Focus()
            End If

            ' ErrorStatusChanged fires on transitions only; intValidate itself never raises it.
            If Not (m_OldError = m_Error) Then
                RaiseEvent ErrorStatusChanged(Me, m_Error)
            End If

            m_OldError = m_Error
        End If

    End Sub

    Private Sub NumberInputbox_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles Me.GotFocus
        ' Selects every character the box displays.
        Me.Select(0, Me.Text.Length)
    End Sub
    Private Sub InpKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown, Me.KeyUp
        ' Forwards the key event's sender and arguments; EvaluateData reads only the sender.
        EvaluateData(sender, e)
    End Sub

    ''' <summary>
    ''' Signature for ErrorStatusChanged handlers; bError is the new error state.
    ''' </summary>
    Public Delegate Sub ErrorValue(ByVal myself As Object, ByVal bError As Boolean)
    ''' <summary>
    ''' Backing list for ErrorStatusChanged, filled and emptied by its AddHandler and RemoveHandler
    ''' blocks.
    ''' </summary>
    Private eventshandlers As New ArrayList

    Public Delegate Sub ValueChange(ByVal myself As Object, ByVal e As System.EventArgs)
    ''' <summary>
    ''' Backing list for TextValueChanged, used the same way as eventshandlers.
    ''' </summary>
    Private ValueChangeeventshandlers As New ArrayList
End Class
