' A user control for picking one of four color schemes through radio buttons inside a container,
' prpSchema. The chosen number is stored in that container's Tag and is reported through a custom
' CheckedChanged event. Setting Schema writes the Tag and checks the matching button. A user click
' goes through Schema_CheckedChanged, which updates the Tag, recolors the buttons and raises the
' event. Load attaches the click handlers and sets up one shared balloon tooltip whose hover
' handlers swap the cursor.
Imports System
Imports System.Collections
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

<Serializable()> _
<ToolboxBitmap("C:\Documents\VisualStudioProjects\MyControls\MyControls\Resources\schemasel.bmp")> _
Public Class ColorSchema
    Inherits UserControl

#Region "Properties"

    ''' <summary>
    ''' Shadows the base property so the container and the control share one color; the getter reads
    ''' only the container.
    ''' </summary>
    <Category("Appearance")> _
    Public Overloads Property BackColor() As Color
        Get
            Return Me.prpSchema.BackColor
        End Get
        Set(ByVal Value As Color)
            Me.prpSchema.BackColor = Value
            MyBase.BackColor = Value
        End Set
    End Property

    Public Delegate Sub CheckChange(ByVal myself As Object, _
        ByVal SelectedSchema As Integer)

    ''' <summary>
    ''' Subscribers are kept in an ArrayList and invoked in the order they were added, always with
    ''' this control as sender.
    ''' </summary>
    Public Custom Event CheckedChanged As CheckChange
        AddHandler(ByVal value As CheckChange)
            eventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As CheckChange)
            eventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal SelectedSchema As Integer)
            For Each handler As CheckChange In eventshandlers
                handler.Invoke(Me, SelectedSchema)
            Next
        End RaiseEvent
    End Event


    Private eventshandlers As New ArrayList()

    <Category("Default")> _
    Property Schema() As Integer
        Get
            ' CInt of a Tag that is Nothing gives 0, so this reads 0 until a schema is stored.
            Return CInt(prpSchema.Tag)
        End Get
        Set(ByVal setvalue As Integer)
            prpSchema.Tag = setvalue
            ' Values outside 1 to 4 are still stored in Tag but check no button.
            Select Case setvalue
                Case 1
                    ' Checking a button raises its CheckedChanged. Because Tag was assigned first,
                    ' the handler skips recoloring and raising when that button's Tag holds the
                    ' same number.
                    Schema1.Checked = True
                Case 2
                    Schema2.Checked = True
                Case 3
                    Schema3.Checked = True
                Case 4
                    Schema4.Checked = True
            End Select
        End Set
    End Property

#End Region

#Region "Events"

    Private Sub ColorSchema_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        AddHandler Schema1.CheckedChanged, AddressOf Schema_CheckedChanged
        AddHandler Schema2.CheckedChanged, AddressOf Schema_CheckedChanged
        AddHandler Schema3.CheckedChanged, AddressOf Schema_CheckedChanged
        AddHandler Schema4.CheckedChanged, AddressOf Schema_CheckedChanged

        '--- THESE ARE ALL THE SETTINGS FOR TOOLTIPS!!!! ---
        m_ToolTip = New ToolTip
        m_ToolTip.OwnerDraw = True
        ' AutomaticDelay resets the other delays when set, so it comes first and the explicit
        ' AutoPopDelay, InitialDelay and ReshowDelay below override it.
        m_ToolTip.AutomaticDelay = 1000
        m_ToolTip.AutoPopDelay = 2000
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
        ToolTipAndEvents(Schema1, "Color Schema 1")
        ToolTipAndEvents(Schema2, "Color Schema 2")
        ToolTipAndEvents(Schema3, "Color Schema 3")
        ToolTipAndEvents(Schema4, "Color Schema 4")
        '--- THIS IS IT FOR TOOLTIPS!!!! ---

    End Sub


    Private Sub Schema_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Schema1.CheckedChanged, Schema2.CheckedChanged, Schema3.CheckedChanged, Schema4.CheckedChanged
        ' Only a change of number goes on, so reselecting the current scheme raises nothing.
        If CInt(prpSchema.Tag) <> CInt(sender.tag) Then
            prpSchema.Tag = CInt(sender.tag)
            For x As Integer = 0 To prpSchema.Controls.Count - 1
                Dim cTypes As Type = prpSchema.Controls.Item(x).GetType
                ' Both sides are lowercased because the real type name is RadioButton. Only
                ' children of exactly that type are grayed; subclasses report other names and are
                ' skipped.
                If LCase(cTypes.ToString) = LCase("System.Windows.Forms.Radiobutton") Then prpSchema.Controls.Item(x).ForeColor = Color.Gray
            Next
            sender.ForeColor = Color.White
            RaiseEvent CheckedChanged(Me, CInt(prpSchema.Tag))
        End If
    End Sub


#End Region

#Region "Private Declarations"

    Private WithEvents m_ToolTip As ToolTip

#End Region

#Region "Private Functions and Subs"

    '------------FOR TOOLTIPS------------
    Private Sub ToolTipAndEvents(ByVal fctrl As Control, ByVal sStr As String)
        ' Each control gets its text plus hover and leave handlers that share one tooltip.
        m_ToolTip.SetToolTip(fctrl, sStr)
        AddHandler fctrl.MouseHover, AddressOf tooltip_MouseHover
        AddHandler fctrl.MouseLeave, AddressOf tooltip_MouseLeave
    End Sub


    Private Sub tooltip_MouseHover(ByVal sender As Object, ByVal e As EventArgs)
        ' A hand cursor is left alone; any other cursor becomes Help while hovering.
        If CType(sender.Cursor, Cursor) <> Cursors.Hand Then sender.Cursor = Cursors.Help
    End Sub

    Private Sub tooltip_MouseLeave(ByVal sender As Object, ByVal e As EventArgs)
        ' Default is restored only if the cursor is still Help, so a cursor set elsewhere is kept.
        If CType(sender.cursor, Cursor) = Cursors.Help Then sender.Cursor = Cursors.Default
    End Sub
    '------------END OF TOOLTIPS------------

#End Region

End Class
