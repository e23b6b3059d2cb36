' A user control for choosing a rounding precision with a group of radio buttons inside the
' prpPrecision container, which stands for "off" (-1) or 0 to 8 digits. The selected value is kept
' in prpPrecision.Tag. Both the Precision setter and a user click end in pre_CheckedChanged, which
' greys every radio button, whitens the sender and raises ValueChanged. Load wires the handlers
' and tooltips, so tooltips exist only after the control has loaded.
Imports System.ComponentModel

<Serializable()> _
<ToolboxBitmap("C:\Documents\VisualStudioProjects\MyControls\MyControls\Resources\precision.bmp")> _
Partial Public Class PrecisionInput
  'Constructeur
  Public Sub New()

    ' Cet appel est requis par le Concepteur Windows Form.
    InitializeComponent()
    ' Ajoutez une initialisation quelconque après l'appel InitializeComponent().

  End Sub

#Region "Properties"
#Region "Appearance"

  ''' <summary>
  ''' Reading gives the container's colour, and writing sets both the container and the control
  ''' itself, so the two stay matched.
  ''' </summary>
  <Category("Appearance")> _
  Public Overloads Property BackColor() As Color
    Get
      Return prpPrecision.BackColor
    End Get
    Set(ByVal Value As Color)
      prpPrecision.BackColor = Value
      MyBase.BackColor = Value
    End Set
  End Property


#End Region

#End Region

#Region "Load"
  Private Sub PrecisionInput_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    AddHandler preoff.CheckedChanged, AddressOf pre_CheckedChanged
    AddHandler pre0.CheckedChanged, AddressOf pre_CheckedChanged
    AddHandler pre1.CheckedChanged, AddressOf pre_CheckedChanged
    AddHandler pre2.CheckedChanged, AddressOf pre_CheckedChanged
    AddHandler pre3.CheckedChanged, AddressOf pre_CheckedChanged
    AddHandler pre4.CheckedChanged, AddressOf pre_CheckedChanged
    AddHandler pre5.CheckedChanged, AddressOf pre_CheckedChanged
    AddHandler pre6.CheckedChanged, AddressOf pre_CheckedChanged
    AddHandler pre7.CheckedChanged, AddressOf pre_CheckedChanged
    AddHandler pre8.CheckedChanged, AddressOf pre_CheckedChanged

    ' The tooltip is built here rather than in the constructor, so ToolTipAndEvents must not run
    ' before Load.
    m_ToolTip = New System.Windows.Forms.ToolTip
    With m_ToolTip
      .OwnerDraw = True
      .AutomaticDelay = 1000
      .AutoPopDelay = 2000
      .BackColor = Color.FromName("Info")
      .ForeColor = Color.FromName("InfoText")
      .InitialDelay = 1500
      .IsBalloon = True
      .ReshowDelay = 200
      .ShowAlways = False
      .StripAmpersands = True
      .ToolTipIcon = ToolTipIcon.Info
      .UseAnimation = True
      .UseFading = True
    End With
    ToolTipAndEvents(preoff, "Do not round results")
    ToolTipAndEvents(pre0, "Round to 0 digits")
    ToolTipAndEvents(pre1, "Round to 1 digits")
    ToolTipAndEvents(pre2, "Round to 2 digits")
    ToolTipAndEvents(pre3, "Round to 3 digits")
    ToolTipAndEvents(pre4, "Round to 4 digits")
    ToolTipAndEvents(pre5, "Round to 5 digits")
    ToolTipAndEvents(pre6, "Round to 6 digits")
    ToolTipAndEvents(pre7, "Round to 7 digits")
    ToolTipAndEvents(pre8, "Round to 8 digits")
  End Sub
#End Region


#Region "Events"
  Public Delegate Sub ValueChange(ByVal myself As Object)

  ''' <summary>
  ''' Holds the subscribers in order. Adding the same delegate twice makes it run twice, and Remove
  ''' drops only its first occurrence.
  ''' </summary>
  Private valchangeeventshandlers As New ArrayList()

  Public Custom Event ValueChanged As ValueChange
    AddHandler(ByVal value As ValueChange)
      valchangeeventshandlers.Add(value)
    End AddHandler
    RemoveHandler(ByVal value As ValueChange)
      valchangeeventshandlers.Remove(value)
    End RemoveHandler
    RaiseEvent(ByVal myself As Object)
      ' The myself argument is ignored, and each handler always receives this control as its
      ' argument.
      For Each handler As ValueChange In valchangeeventshandlers
        handler.Invoke(Me)
      Next
    End RaiseEvent
  End Event

  Private Sub ValChangedEvent(ByVal sender As System.Object, ByVal e As System.EventArgs)
    RaiseEvent ValueChanged(Me)
  End Sub
#End Region

#Region "Numeric Part"

  <Category("Default")> _
  Property Precision() As Integer
    Get
      ' Implicit conversion of Tag. A Tag still holding Nothing reads as 0.
      Return Me.prpPrecision.Tag
    End Get
    Set(ByVal value As Integer)
      ' Any integer is stored, but only -1 to 8 check a button. For example, 12 is kept in Tag
      ' while the radio buttons stay as they were. Setting a value whose button is already checked
      ' changes no Checked state, so ValueChanged is not raised.
      Me.prpPrecision.Tag = value
      Select Case value
        Case -1
          Me.preoff.Checked = True
        Case 0
          Me.pre0.Checked = True
        Case 1
          Me.pre1.Checked = True
        Case 2
          Me.pre2.Checked = True
        Case 3
          Me.pre3.Checked = True
        Case 4
          Me.pre4.Checked = True
        Case 5
          Me.pre5.Checked = True
        Case 6
          Me.pre6.Checked = True
        Case 7
          Me.pre7.Checked = True
        Case 8
          Me.pre8.Checked = True
      End Select
    End Set
  End Property

  Private Sub pre_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles preoff.CheckedChanged, pre0.CheckedChanged, pre1.CheckedChanged, pre2.CheckedChanged, pre3.CheckedChanged, pre4.CheckedChanged, pre5.CheckedChanged, pre6.CheckedChanged, pre7.CheckedChanged, pre8.CheckedChanged
    ' Each radio button's Tag must convert to Integer; for example, a Tag of "3" makes the
    ' precision 3.
    Me.prpPrecision.Tag = CInt(sender.tag)
    For i As Integer = 0 To Me.prpPrecision.Controls.Count - 1
      Dim th As Type = Me.prpPrecision.Controls(i).GetType
      ' Matches by full type name, ignoring case, so only plain RadioButton children are greyed
      ' and derived types are not.
      If LCase(th.ToString) = LCase("System.Windows.Forms.Radiobutton") Then
        Me.prpPrecision.Controls(i).ForeColor = Color.Gray
      End If
    Next i
    sender.ForeColor = Color.White
    ValChangedEvent(Me, e)
  End Sub

#End Region

#Region "ToolTips"
  Private WithEvents m_ToolTip As System.Windows.Forms.ToolTip
  'Add Help Text and Events
  Private Sub ToolTipAndEvents(ByVal fctrl As Control, ByVal sStr As String)
    m_ToolTip.SetToolTip(fctrl, sStr)
    AddHandler fctrl.MouseHover, AddressOf tooltip_MouseHover
    AddHandler fctrl.MouseLeave, AddressOf tooltip_MouseLeave
  End Sub

  Private Sub tooltip_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Swaps to the Help cursor on hover unless a Hand cursor was set.
    If CType(sender.Cursor, System.Windows.Forms.Cursor) <> Cursors.Hand Then sender.Cursor = Cursors.Help
  End Sub

  Private Sub tooltip_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Restores Default only if the cursor is still the Help one set on hover, so any other cursor
    ' is left alone.
    If CType(sender.cursor, System.Windows.Forms.Cursor) = Cursors.Help Then sender.Cursor = Cursors.Default
  End Sub

#End Region

End Class
