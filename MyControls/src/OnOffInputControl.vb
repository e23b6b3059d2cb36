' Shows an on/off switch made of two radio buttons beside a caption label, painting the checked
' button bold and colored and the other dark gray. Clicks on either button go to SwitchValue,
' which repaints through SetSwitch and raises CheckedChanged only when RadioButton1's state
' differs from m_OldChecked. The Checked property sets the buttons and m_OldChecked together, so
' changes made in code repaint the switch but raise no event. The other properties pass colors,
' fonts, caption text and tab-stop behavior on to the panel, label and buttons.
Option Explicit On
#Region " Imports "

Imports System.ComponentModel
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

#End Region

<ToolboxBitmapAttribute("C:\Documents\VisualStudioProjects\MyControls\MyControls\Resources\OnOff.bmp")> _
Public Class OnOffInputControl

#Region " Member Variables "

    ''' <summary>
    ''' Last on state either reported through CheckedChanged or set through Checked; SwitchValue
    ''' compares against it to tell a real change from a repeated click.
    ''' </summary>
    Private m_OldChecked As Boolean = False
    ''' <summary>
    ''' Starts False, so arrow keys are suppressed until EnableTabstops is set True; the setter also
    ''' copies this value to the TabStop of the control, panel and buttons.
    ''' </summary>
    Private m_EnableTabStops As Boolean = False
    ''' <summary>
    ''' Fonts last given to the buttons by SetSwitch.
    ''' </summary>
    Private m_BoldFont As Font = Nothing
    Private m_RegularFont As Font = Nothing

#End Region

#Region " Events "

    Public Delegate Sub CheckChange(ByVal myself As Object, ByVal bChecked As Boolean)

    '#################################################################
    '
    '   !! Is True when RadioButton "ON" checked
    '
    ' 
    '#################################################################
    Public Custom Event CheckedChanged As CheckChange
        AddHandler(ByVal value As CheckChange)
            eventshandlers.Add(value)
        End AddHandler

        RemoveHandler(ByVal value As CheckChange)
            eventshandlers.Remove(value)
        End RemoveHandler

        RaiseEvent(ByVal myself As Object, ByVal bChecked As Boolean)
            For Each handler As CheckChange In eventshandlers
                ' Each handler gets Me and the current RadioButton1.Checked, whatever arguments
                ' the raise was given.
                handler.Invoke(Me, RadioButton1.Checked)
            Next
        End RaiseEvent
    End Event

#End Region

#Region " Events Handler "

    Private Sub OnOffInputCOntrol_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both buttons share one handler, so any click reapplies the colors and checks for a
        ' change of value.
        AddHandler RadioButton1.Click, AddressOf SwitchValue
        AddHandler RadioButton2.Click, AddressOf SwitchValue
    End Sub

    ' Suppresses arrow keys while tab stops are disabled.
    Private Sub On_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles RadioButton2.KeyDown, RadioButton1.KeyDown
        ' SuppressKeyPress keeps the arrow keys from reaching the radio buttons, so while tab
        ' stops are off the value changes only by clicking.
        If Not m_EnableTabStops Then
            If (e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Or e.KeyCode = Keys.Up Or e.KeyCode = Keys.Down) Then
                e.SuppressKeyPress = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Delegates are stored by value equality: adding the same handler twice makes it run twice,
    ''' and Remove takes out only the first match.
    ''' </summary>
    Private eventshandlers As ArrayList = New ArrayList()
#End Region

#Region "Methods "

    '************************************************************
    '
    '   !! Switches value
    '
    '
    '***********************************************************
    Private Sub SwitchValue(ByVal sender As Object, ByVal e As System.EventArgs)
        ' On
        If RadioButton1.Checked Then
            ' Clicking a button that is already checked still lands here, so the colors are
            ' reapplied even when nothing changed.
            SetSwitch(RadioButton1, RadioButton2, 1)
            ' Off
        Else
            SetSwitch(RadioButton1, RadioButton2, 0)
        End If

        ' 1st call after value changed
        If m_OldChecked <> RadioButton1.Checked Then
            ' Remember old value    
            m_OldChecked = RadioButton1.Checked
            ' Call event 
            RaiseEvent CheckedChanged(Me, RadioButton1.Checked)
        End If
    End Sub

#End Region

#Region "Functions "

    '********************************************************
    '
    '   !! Set OnOff Switch
    '
    '********************************************************
    Private Sub SetSwitch(ByRef OnSwitch As Object, ByRef OffSwitch As Object, ByVal isOn As Integer)
        ' Bold
        Dim oldBoldFont As Font = m_BoldFont
        Dim oldRegularFont As Font = m_RegularFont
        ' Both fonts are rebuilt from the control's current Font on every call, so the buttons
        ' pick up a change to that font the next time the switch is set.
        m_BoldFont = New Font(Font, FontStyle.Bold)
        Dim boldFont As Object = m_BoldFont
        ' Not bold
        m_RegularFont = New Font(Font, FontStyle.Regular)
        Dim nobBoldFont As Object = m_RegularFont

        ' ON Switch is pressed 
        If isOn = 1 Then
            OnSwitch.BackColor = Color.LimeGreen
            OnSwitch.ForeColor = Color.White
            OnSwitch.Font = boldFont

            OffSwitch.BackColor = Color.FromArgb(255, 50, 50, 50)
            OffSwitch.ForeColor = Color.White
            OffSwitch.Font = nobBoldFont
            ' OFF Switch is pressed
        Else
            OnSwitch.BackColor = Color.FromArgb(255, 50, 50, 50)
            OnSwitch.ForeColor = Color.White
            OnSwitch.Font = nobBoldFont

            OffSwitch.BackColor = Color.DarkRed
            OffSwitch.ForeColor = Color.White
            OffSwitch.Font = boldFont
        End If

        ' The old fonts are disposed only after the buttons have been given the new ones, so no
        ' button is left holding a disposed font.
        If oldBoldFont IsNot Nothing Then oldBoldFont.Dispose()
        If oldRegularFont IsNot Nothing Then oldRegularFont.Dispose()
    End Sub

#End Region

#Region "Properties "

    '******************************************************************************
    '
    '   !! Is True when RadioButton "ON" checked
    '
    '******************************************************************************
    <Category("Default")> _
    Public Property Checked() As Boolean
        Get
            Return RadioButton1.Checked
        End Get
        Set(ByVal Value As Boolean)
            ' The button for the new state is checked; the radio group unchecks the other.
            If Value Then RadioButton1.Checked = True Else RadioButton2.Checked = True
            'Remember old value
            m_OldChecked = RadioButton1.Checked

            If RadioButton1.Checked = True Then
                SetSwitch(RadioButton1, RadioButton2, 1)
            Else
                SetSwitch(RadioButton1, RadioButton2, 0)
            End If
        End Set
    End Property


    '*********************************************************
    '
    '   !! Enable tabstops
    '
    '*********************************************************
    <Category("Behavior")> _
    Public Property EnableTabstops() As Boolean
        Get
            Return m_EnableTabStops
        End Get
        Set(ByVal Value As Boolean)
            ' Setting the current value again does nothing, so the buttons' TabStop values stay
            ' untouched until the value actually changes.
            If m_EnableTabStops <> Value Then
                Panel1.TabStop = Value
                TabStop = Value
                RadioButton1.TabStop = Value
                RadioButton2.TabStop = Value
                m_EnableTabStops = Value
            End If
        End Set
    End Property

    '**********************************************************
    '
    '   !! backcolor
    '
    '***********************************************************
    <Category("Appearance")> _
    Public Overloads Property BackColor() As Color
        Get
            ' The getter reads Panel1, while the setter writes the panel, the base control and the
            ' label so that all three match.
            Return Panel1.BackColor
        End Get
        Set(ByVal Value As Color)
            Panel1.BackColor = Value
            MyBase.BackColor = Value
            Label1.BackColor = Value
            Refresh()
        End Set
    End Property

    '********************************************************
    '   
    '   !! Fore color
    '
    '*******************************************************
    <Category("Appearance")> _
    Public Property LabelForeColor() As Color
        Get
            Return Label1.ForeColor
        End Get
        Set(ByVal Value As Color)
            ' Only the caption label changes; the buttons keep the white text SetSwitch gives
            ' them.
            Label1.ForeColor = Value
            Label1.ForeColor = Value
            Label1.ForeColor = Value
            Refresh()
        End Set
    End Property

    '********************************************************
    '   
    '   !! Font
    '
    '*******************************************************
    <Category("Appearance")> _
    Public Overloads Property LabelFont() As Font
        Get
            Return Label1.Font
        End Get
        Set(ByVal Value As Font)
            ' Only the caption label uses this font; the button fonts come from the control's own
            ' Font inside SetSwitch.
            Label1.Font = Value
            Label1.Font = Value
            Label1.Font = Value
            Refresh()
        End Set
    End Property

    '*********************************************************
    ' 
    ' !! label
    '
    '*********************************************************
    <Category("Data")> _
    Public Property Label() As String
        Get
            Return Label1.Text
        End Get

        Set(ByVal Value As String)
            If Label1.Text <> Value Then

                ' The layout shifts by 30 pixels only when the caption changes between empty and
                ' non-empty. For example, "Power" to "" hides the label, moves both buttons 30
                ' left and narrows the panel and control by 30; "" to "Mode" reverses this;
                ' "Power" to "Mode" only replaces the text.
                If Value = "" Then
                    Label1.Visible = False
                    RadioButton1.Left -= 30
                    RadioButton2.Left -= 30
                    Panel1.Width -= 30
                    Width -= 30
                ElseIf Label1.Text = "" Then
                    Width += 30
                    Panel1.Width += 30
                    RadioButton2.Left += 30
                    RadioButton1.Left += 30
                    Label1.Visible = True
                End If
                Label1.Text = Value

                Refresh()
            End If
        End Set
    End Property

#End Region

End Class
