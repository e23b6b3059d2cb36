' Provides a user control that keeps up to 99 colors as a grid of buttons, each tied to an integer
' ID, and tracks one selected color. It also holds gradient and blend settings. Three parallel
' lists hold each color, its button and its ID at the same index, and the usedColors array marks
' which IDs are taken. AddColor, ChangeColor, the delete button and ClearColors keep these in
' step. SetCurrent is the single place that copies a selection into the fields, the labels and the
' text boxes, and then raises SelectedColorChanged. When a VOBJ has been given through VOBJ, edits
' and additions are also written to its Colors collection by the same index.
Imports VOBJClasses.Objects

<System.Drawing.ToolboxBitmap("C:\Documents\VisualStudioProjects\MyControls\MyControls\Resources\ColorGrid.bmp")> _
Public Class ColorGrid
    Inherits UserControl

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region "declarations"
    ''' <summary>
    ''' Size of each color button in pixels. AddColor and RedrawColorButton use it to turn a list
    ''' index into a grid position.
    ''' </summary>
    Private m_ButtonSizeW As Int32 = 19
    Private m_ButtonSizeH As Int32 = 30
    ''' <summary>
    ''' innerCol, innerBtn and innerID are parallel: entry i of each describes the same color, so
    ''' every add or remove must touch all three at the same index.
    ''' </summary>
    Private innerCol As List(Of Color) = New List(Of Color) 'list of every Color in the control
    Private innerBtn As List(Of Button) = New List(Of Button) 'list of every Button in the control
    Private innerID As List(Of Integer) = New List(Of Integer) 'list of every Id in the control
    ''' <summary>
    ''' Number of buttons per grid row; with 19-pixel buttons a full row is 380 pixels wide.
    ''' </summary>
    Private m_NumPerLine As Integer = 20 'maximum amount of colors in one line
    ''' <summary>
    ''' -1 means no color is selected; OpenColorDialog, lCurrentColor_Click and btnDelete_Click test
    ''' for it before acting on the selection.
    ''' </summary>
    Private m_CurrentColorIndex As Integer = -1
    Private m_CurrentColorId As Integer = 0
    Private m_CurrentColor As Color = New Color
    Private WithEvents m_ToolTip As New System.Windows.Forms.ToolTip
    Private WithEvents m_ColDialog As New System.Windows.Forms.ColorDialog
    Private m_Vobj As VOBJClasses.Objects.VOBJ = Nothing ' reference of the Current Vobject
    Private m_GradientDirection As ColorGrid.GradientDirections = GradientDirections.XAxis
    ''' <summary>
    ''' Holds 100 slots, for IDs 0 to 99; a slot is 1 while some color uses that ID and 0 when it is
    ''' free. Any ID passed in must lie in that range.
    ''' </summary>
    Private usedColors(99) As Integer
#End Region

#Region "properties"
    <System.ComponentModel.Category("Data")> _
    Public Property CurrentColorIndex() As Integer
        Get
            Return m_CurrentColorIndex
        End Get
        Set(ByVal value As Integer)
            ' Stores the index first and then lets SetCurrent fill in the ID and color. If the
            ' index is past the last color, SetCurrent does nothing, so only the stored index
            ' changes.
            If Not m_CurrentColorIndex = value Then
                m_CurrentColorIndex = value
                SetCurrent(value)
            End If

        End Set
    End Property

    <System.ComponentModel.Category("Data")> _
    Public Property CurrentColorId() As Integer
        Get
            Return m_CurrentColorId
        End Get
        Set(ByVal value As Integer)
            ' The ID is stored even when no color has it; the selection moves only when a matching
            ' ID is found, and the first match wins.
            m_CurrentColorId = value
            'find CurrentColorIndex from value
            Dim i, ub As Integer
            ub = innerID.Count - 1
            For i = 0 To ub
                If innerID(i) = value Then
                    SetCurrent(i)
                    Exit Property
                End If
            Next
        End Set
    End Property

    <System.ComponentModel.Category("Data")> _
    Public Property CurrentColor() As Color
        Get
            Return m_CurrentColor
        End Get
        Set(ByVal value As Color)
            m_CurrentColor = value
            'find CurrentColorIndex from value
            Dim i As Integer
            Dim ub As Integer = innerCol.Count - 1
            For i = 0 To ub
                ' Only red, green and blue are compared, so a value that differs only in alpha
                ' still selects the grid entry. If nothing matches, m_CurrentColor changes but the
                ' index and the selected button stay as they were.
                If innerCol(i).R = value.R And innerCol(i).G = value.G And innerCol(i).B = value.B Then
                    SetCurrent(i)
                    Exit Property
                End If
            Next
        End Set
    End Property

    <System.ComponentModel.Category("Data")> _
    Public Property GradientFrom() As Color
        Get
            Return lGradientFrom.BackColor
        End Get
        Set(ByVal value As Color)
            If Not lGradientFrom.BackColor = value Then
                lGradientFrom.BackColor = value
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Data")> _
    Public Property GradientTo() As Color
        Get
            Return lGradientto.BackColor
        End Get
        Set(ByVal value As Color)
            If Not lGradientto.BackColor = value Then
                lGradientto.BackColor = value
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Data")> _
    Public Property GradientDirection() As GradientDirections
        Get
            Return m_GradientDirection
        End Get
        Set(ByVal value As GradientDirections)
            If Not m_GradientDirection = value Then
                m_GradientDirection = value
                Select Case m_GradientDirection
                    Case GradientDirections.XAxis
                        listDirection.Text = "X-Axis"
                    Case GradientDirections.YAxis
                        listDirection.Text = "Y-Axis"
                    Case GradientDirections.ZAxis
                        listDirection.Text = "Z-Axis"
                End Select
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Data")> _
    Public Property BlendColor() As Color
        Get
            Return lBlendColor.BackColor
        End Get
        Set(ByVal value As Color)
            If Not lBlendColor.BackColor = value Then
                lBlendColor.BackColor = value
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Data")> _
    Public Property BlendAlpha() As Integer
        Get
            ' When the alpha box reports an error, this returns 255, which is fully opaque,
            ' instead of its value.
            If txtBlendAlpha.isError Then
                Return 255
            Else
                Return CInt(txtBlendAlpha.Value)
            End If
        End Get
        Set(ByVal value As Integer)
            If txtBlendAlpha.Value <> value Then
                txtBlendAlpha.Value = value
            End If
        End Set
    End Property

    <System.ComponentModel.Category("Data")> _
    Public Property BlendRate() As Double
        Get
            ' When the rate box reports an error, this returns 0 instead of parsing its text.
            If txtBlendRate.isError Then
                Return 0
            Else
                Return CDbl(txtBlendRate.Text)
            End If
        End Get
        Set(ByVal value As Double)
            If Not CDbl(txtBlendRate.Text) = value Then
                txtBlendRate.Text = CStr(value)
            End If
        End Set
    End Property

#End Region

#Region "events"
    Public Delegate Sub SelectedColorChangeEventHandler(ByVal myself As Object, ByVal SelectedColor As Color)
    Public Delegate Sub NewColorAddEventHandler(ByVal myself As Object, ByVal NewColor As Color, ByVal NewColorID As Integer)
    Public Delegate Sub ApplyGradientEventHandler(ByVal myself As Object, ByVal GradientFrom As Color, ByVal GradientTo As Color, ByVal Direction As GradientDirections)
    Public Delegate Sub ApplyBlendEventHandler(ByVal myself As Object, ByVal BlendColor As Color, ByVal alpha As Integer, ByVal Blendrate As Double)

    ''' <summary>
    ''' Each custom event keeps its handlers in its own ArrayList. Handlers run in the order they
    ''' were added, and removal drops the first equal delegate.
    ''' </summary>
    Private SelectedColorChangeeventshandlers As ArrayList = New ArrayList
    Private NewColorAddeventshandlers As ArrayList = New ArrayList
    Private ApplyGradienteventshandlers As ArrayList = New ArrayList
    Private ApplyBlendeventshandlers As ArrayList = New ArrayList

    Public Custom Event SelectedColorChanged As SelectedColorChangeEventHandler
        AddHandler(ByVal value As SelectedColorChangeEventHandler)
            SelectedColorChangeeventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As SelectedColorChangeEventHandler)
            SelectedColorChangeeventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal SelectedColor As Color)
            ' Handlers always receive Me as the sender, whatever object is passed to RaiseEvent.
            For Each handler As SelectedColorChangeEventHandler In SelectedColorChangeeventshandlers
                handler.Invoke(Me, SelectedColor)
            Next
        End RaiseEvent
    End Event

    Public Custom Event NewColorAdded As NewColorAddEventHandler
        AddHandler(ByVal value As NewColorAddEventHandler)
            NewColorAddeventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As NewColorAddEventHandler)
            NewColorAddeventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal NewColor As Color, ByVal NewColorID As Integer)
            For Each handler As NewColorAddEventHandler In NewColorAddeventshandlers
                handler.Invoke(Me, NewColor, NewColorID)
            Next
        End RaiseEvent
    End Event

    Public Custom Event ApplyColorGradient As ApplyGradientEventHandler
        AddHandler(ByVal value As ApplyGradientEventHandler)
            ApplyGradienteventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As ApplyGradientEventHandler)
            ApplyGradienteventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal GradientFrom As Color, ByVal GradientTo As Color, ByVal Direction As GradientDirections)
            For Each handler As ApplyGradientEventHandler In ApplyGradienteventshandlers
                handler.Invoke(Me, GradientFrom, GradientTo, Direction)
            Next
        End RaiseEvent
    End Event

    Public Custom Event ApplyColorBlend As ApplyBlendEventHandler
        AddHandler(ByVal value As ApplyBlendEventHandler)
            ApplyBlendeventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As ApplyBlendEventHandler)
            ApplyBlendeventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal BlendColor As Color, ByVal alpha As Integer, ByVal Blendrate As Double)
            For Each handler As ApplyBlendEventHandler In ApplyBlendeventshandlers
                handler.Invoke(Me, BlendColor, alpha, Blendrate)
            Next
        End RaiseEvent
    End Event

#End Region


#Region "functions"

    <CLSCompliant(False)> _
    Public Sub VOBJ(ByRef oVobjObject As VOBJClasses.Objects.VOBJ)
        ' Keeps the reference so that ChangeColor, OpenColorDialog and the delete button can
        ' mirror grid changes into its Colors and check its Surfaces. Leaving it Nothing makes the
        ' grid work on its own.
        m_Vobj = oVobjObject
    End Sub

    'Adds a New Color With the Object Name as ID to the grid
    Public Function AddColor(ByVal iD As Integer, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer) As Integer
        'check if Color ID can be added because it is not found for this Vobject or is not used yet
        Dim arrIdx As Integer = innerCol.Count
        ' Adds only while there are fewer than 99 colors and the ID is free; otherwise it returns
        ' -1 and nothing changes. On success it returns the new color's index.
        If innerCol.Count < 99 And usedColors(iD) = 0 Then
            usedColors(iD) = 1
            'add new color
            Dim btnColor As New Button
            Dim colNew As Color = Color.FromArgb(255, r, g, b)
            'set properties of the new Color button
            btnColor.Name = "col" & innerCol.Count
            btnColor.Tag = innerCol.Count
            btnColor.Text = ""
            btnColor.BackColor = colNew
            btnColor.Width = m_ButtonSizeW
            btnColor.Height = m_ButtonSizeH
            'Find position in the list
            Dim x As Integer = (innerCol.Count Mod m_NumPerLine) * m_ButtonSizeW
            ' Row and column come from the index. For example, with count 45 and 20 per line: x =
            ' (45 Mod 20) * 19 = 95, Y = Floor(45 / 20) * 30 = 60, so the button sits in row 2,
            ' column 5.
            Dim Y As Integer = Math.Floor(innerCol.Count / m_NumPerLine) * m_ButtonSizeH
            ToolTip1.SetToolTip(btnColor, "ID: " & iD & " (Idx: " & innerCol.Count & ")" & vbCrLf & "R: " & r & vbCrLf & "G: " & g & vbCrLf & "B: " & b)

            'and finally add them to the defined collections
            'add the Color button to the Panel
            pColors.Controls.Add(btnColor)
            btnColor.Top = Y
            btnColor.Left = x

            btnColor.Cursor = Cursors.Hand
            btnColor.FlatStyle = FlatStyle.Standard
            btnColor.FlatAppearance.BorderColor = Color.FromArgb(255, 128, 128, 128)
            btnColor.FlatAppearance.BorderSize = 2
            ' Add an EventHandler to handle the click event.
            AddHandler btnColor.Click, AddressOf ColClick
            'and the references to the lists
            innerCol.Add(colNew)
            innerBtn.Add(btnColor)
            innerID.Add(iD)
            txtCount.Text = innerCol.Count
            'set added Color as current
            SetCurrent(innerCol.Count - 1)
        Else 'max number of colors reached!
            arrIdx = -1
        End If
        Return arrIdx
    End Function

    ''' <summary>
    ''' Packs the buttons again after a delete. Each button's position and Tag are recomputed from
    ''' its current list index, so clicks still map to the right entry.
    ''' </summary>
    Private Sub RedrawColorButton()
        'rearanges all Color buttons on the panel
        Dim i, l, t, ub As Integer
        ub = innerCol.Count - 1
        For i = 0 To ub
            l = (i Mod m_NumPerLine) * m_ButtonSizeW
            t = Math.Floor(i / m_NumPerLine) * m_ButtonSizeH
            innerBtn(i).Top = t
            innerBtn(i).Left = l
            innerBtn(i).Tag = i
        Next
    End Sub

    Private Sub ColClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' The Tag holds the button's list index, kept current by AddColor and RedrawColorButton.
        ' Clicking the already selected color raises no event.
        If Not m_CurrentColorIndex = sender.tag Then
            SetCurrent(sender.tag)
        End If
    End Sub

    ''' <summary>
    ''' Only the upper bound of index is checked. The new ID is refused, with a message box, when it
    ''' belongs to a different color; reusing the color's own ID is allowed.
    ''' </summary>
    Public Sub ChangeColor(ByVal iD As Integer, ByVal index As Integer, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        If innerCol.Count - 1 >= index Then
            'change the current color of said colorcategory
            'check if the new ID is allowed
            If innerID(index) <> iD And usedColors(iD) = 1 Then
                'id for another color already exists
                MsgBox("A color with ID '" & iD & "' already exists in the collection.", , "Cannot Change Color")
                Exit Sub
            End If
            innerCol(index) = Color.FromArgb(255, r, g, b)
            innerBtn(index).BackColor = innerCol(index)
            ToolTip1.SetToolTip(innerBtn(index), "ID: " & iD & " (Idx: " & index & ")" & vbCrLf & "R: " & r & vbCrLf & "G: " & g & vbCrLf & "B: " & b)
            'also update Vobject
            If Not m_Vobj Is Nothing Then
                ' The VOBJ color at the same index is updated, so the order of its Colors must
                ' match the grid order.
                CType(m_Vobj.Colors(index, False), VOBJClasses.Base.Color).R = r
                CType(m_Vobj.Colors(index, False), VOBJClasses.Base.Color).G = g
                CType(m_Vobj.Colors(index, False), VOBJClasses.Base.Color).B = b
            End If
            ' When the ID changes, the old ID's slot is freed before the new one is claimed, so a
            ' color keeps at most one slot in usedColors.
            If Not innerID(index) = iD Then
                usedColors(innerID(index)) = 0
                innerID(index) = iD 'change ID
                usedColors(iD) = 1
                'also update Vobject
                If Not m_Vobj Is Nothing Then
                    m_Vobj.Colors(index, False).ID(False) = iD
                End If
            End If
            ' Reselecting refreshes the label, the text boxes and the border color and raises
            ' SelectedColorChanged with the edited color.
            If m_CurrentColorIndex = index Then 'if changed Color is current Color, then select it again
                SetCurrent(index)
            End If
        End If
    End Sub

    Public Sub ClearColors()
        innerCol.Clear()
        Dim i, ub As Integer
        ub = innerBtn.Count - 1
        For i = 0 To ub
            ' Each button is taken off the panel and disposed before the list is cleared, so no
            ' stale controls remain.
            pColors.Controls.Remove(innerBtn(i))
            innerBtn(i).Dispose()
        Next
        innerBtn.Clear()
        innerID.Clear()
        usedColors = Nothing
        ' Allocating the array again leaves all 100 ID slots at zero, so every ID is free after a
        ' clear.
        ReDim usedColors(99)
        ResetCurrentColor()
        txtCount.Text = 0
    End Sub

    Private Sub SetCurrent(ByVal Index As Integer)
        ' Only the upper bound is checked; an index past the end is ignored silently.
        If Index <= innerCol.Count - 1 Then
            m_CurrentColorIndex = Index
            m_CurrentColorId = innerID(Index)
            m_CurrentColor = innerCol(Index)
            lCurrentColor.BackColor = m_CurrentColor
            lCurrentColor.Tag = Index
            txtID.Text = m_CurrentColorId
            txtR.Text = m_CurrentColor.R
            txtG.Text = m_CurrentColor.G
            txtB.Text = m_CurrentColor.B
            Dim i, ub As Integer
            ub = innerCol.Count - 1
            ' Every button goes back to the standard style, and only the selected one is drawn
            ' flat with a border. That leaves exactly one highlighted button.
            For i = 0 To ub
                innerBtn(i).FlatStyle = FlatStyle.Standard
            Next
            innerBtn(Index).FlatStyle = FlatStyle.Flat
            innerBtn(Index).FlatAppearance.BorderColor = determineselectbordercolor(m_CurrentColor)
            ' Raised on every call, even when the same index is selected again.
            RaiseEvent SelectedColorChanged(Me, m_CurrentColor)
        End If
    End Sub


    ''' <summary>
    ''' Each channel is set to its extreme opposite so the border stands out from the color.
    ''' Channels above 128 become 0 and the rest become 255. For example, (200, 50, 128) gives (0,
    ''' 255, 255).
    ''' </summary>
    Private Shared Function determineselectbordercolor(ByVal col As Color) As Color
        Dim r, g, b As Integer
        If col.R > 128 Then
            r = 0
        Else
            r = 255
        End If
        If col.G > 128 Then
            g = 0
        Else
            g = 255
        End If
        If col.B > 128 Then
            b = 0
        Else
            b = 255
        End If
        Return Color.FromArgb(255, r, g, b)
    End Function

    Private Sub loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' New tooltip and dialog instances replace those created by the field initializers.
        ' Because the fields are WithEvents, the new instances are the ones that get used from
        ' here on.
        m_ToolTip = New System.Windows.Forms.ToolTip
        'message direction in listbox
        listDirection.Text = "X-Axis"
        m_GradientDirection = GradientDirections.XAxis

        m_ColDialog = New System.Windows.Forms.ColorDialog

        'add event handler
        AddHandler btnGradientFrom.Click, AddressOf OpenColorDialog
        AddHandler btnGradientTo.Click, AddressOf OpenColorDialog
        AddHandler btnBlend.Click, AddressOf OpenColorDialog
        AddHandler btnCurrCol.Click, AddressOf OpenColorDialog
        AddHandler btnAdd.Click, AddressOf OpenColorDialog
        AddHandler btnChange.Click, AddressOf OpenColorDialog
    End Sub

    ' Event that handel clicking the color Button
    Private Sub OpenColorDialog(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim BoxColor As Color
        Dim dlgResult As Integer
        Dim lTarget As Object = sender
        ' select the Dialog color
        Select Case sender.name
            Case "btnGradientFrom"
                BoxColor = lGradientFrom.BackColor
                lTarget = lGradientFrom
            Case "btnGradientTo"
                BoxColor = lGradientto.BackColor
                lTarget = lGradientto
            Case "btnBlend"
                BoxColor = lBlendColor.BackColor
                lTarget = lBlendColor
            Case "btnCurrCol"
                If Not m_CurrentColorIndex = -1 Then
                    BoxColor = lCurrentColor.BackColor
                    lTarget = lCurrentColor
                Else
                    Exit Sub
                End If
            Case "btnAdd"
                If innerCol.Count = 99 Then
                    MsgBox("You reached the maximum of 99 colors and cannot add any more colors to this object.", , "Maxium Number of Colors")
                    Exit Sub
                End If
                BoxColor = lCurrentColor.BackColor
                lTarget = lCurrentColor
            Case "btnChange"
                If Not m_CurrentColorIndex = -1 Then
                    BoxColor = lCurrentColor.BackColor
                    lTarget = lCurrentColor
                Else
                    Exit Sub
                End If
        End Select
        ' set properties
        m_ColDialog.Color = BoxColor
        'Set StartColor of dialog (optional)
        m_ColDialog.AllowFullOpen = True
        'Dismiss full open button (optional)
        m_ColDialog.FullOpen = True
        'Show full dialog on first access (optional)
        dlgResult = m_ColDialog.ShowDialog()

        ' Show ColorDialog
        If dlgResult = DialogResult.OK Then
            ' Only an OK result changes the target label; a cancel leaves it as it was.
            lTarget.BackColor = m_ColDialog.Color
        End If
        ' For Current and Change, the picked color replaces the selected color. If some other
        ' entry already has the same RGB, that entry is selected instead, so the grid does not
        ' hold two copies of one color.
        If sender.name = "btnCurrCol" Or sender.name = "btnChange" Then

            ' if mode change, find out if it is the same as another color, if shanges it to that color
            Dim foundColor As Boolean = False
            Dim i, ub As Integer
            ub = innerCol.Count - 1
            For i = 0 To ub
                If innerCol(i).R = m_ColDialog.Color.R And innerCol(i).G = m_ColDialog.Color.G And innerCol(i).B = m_ColDialog.Color.B Then
                    ' color found so select it instead of
                    foundColor = True
                    SetCurrent(i)
                    Exit Sub
                End If
            Next
            If Not foundColor Then
                ' The current ID is passed back, so ChangeColor keeps the ID and only recolors the
                ' entry and the matching VOBJ color.
                ChangeColor(m_CurrentColorId, m_CurrentColorIndex, m_ColDialog.Color.R, m_ColDialog.Color.G, m_ColDialog.Color.B)
                SetCurrent(m_CurrentColorIndex)
            End If
        Else
            ' if new color, find out if it is the same as another color, if shanges it to that color
            If sender.name = "btnAdd" AndAlso dlgResult = DialogResult.OK Then
                Dim foundColor As Boolean = False

                Dim i, ub As Integer
                ub = innerCol.Count - 1
                For i = 0 To ub
                    If innerCol(i).R = m_ColDialog.Color.R And innerCol(i).G = m_ColDialog.Color.G And innerCol(i).B = m_ColDialog.Color.B Then
                        foundColor = True
                        ' color found so select it instead of
                        SetCurrent(i)
                        Exit Sub
                    End If
                Next
                If Not foundColor Then
                    ' Find the next unused ID
                    Dim newid As Integer = FindNextAvailableColorID()

                    AddColor(newid, m_ColDialog.Color.R, m_ColDialog.Color.G, m_ColDialog.Color.B)
                    ' The event fires after AddColor, so handlers see the new entry already
                    ' selected.
                    RaiseEvent NewColorAdded(Me, m_ColDialog.Color, newid)
                    If Not m_Vobj Is Nothing Then
                        ' A matching VColor with the same ID and RGB is appended to the VOBJ,
                        ' which keeps its color order in step with the grid.
                        Dim newColor As VColor = New VColor(newid, CInt(m_ColDialog.Color.R), CInt(m_ColDialog.Color.G), CInt(m_ColDialog.Color.B), "")
                        m_Vobj.Colors.AddByRef(newColor)
                    End If
                End If
            End If
        End If

    End Sub

    ' a function to add Tooltip text and the cursor change
    Private Sub ToolTipAndEvents(ByVal fctrl As Control, ByVal sStr As String)

        ' Registers the tooltip text and hooks the hover and leave handlers, which swap the cursor
        ' while the pointer is over the control.
        m_ToolTip.SetToolTip(fctrl, sStr)
        AddHandler fctrl.MouseHover, AddressOf tooltip_MouseHover
        AddHandler fctrl.MouseLeave, AddressOf tooltip_MouseLeave
    End Sub

    'this event handels the mouse over event of the Addhandler function
    Private Sub tooltip_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Controls that already show the hand cursor, such as the color buttons, keep it; any
        ' other cursor turns into the help cursor.
        If CType(sender.Cursor, Cursor) <> Cursors.Hand Then
            sender.Cursor = Cursors.Help
        End If
    End Sub

    'this event handels the mouse leaave event of the Addhandler function
    Private Sub tooltip_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only the help cursor set by the hover handler is reset, so any other cursor is left
        ' alone.
        If CType(sender.cursor, Cursor) = Cursors.Help Then
            sender.Cursor = Cursors.Default
        End If
    End Sub

    ' to find the next unused ID (because the user can give an ID that is not necesary unused
    Private Function FindNextAvailableColorID() As Integer
        ' The search starts at 1, so ID 0 is never handed out automatically. For example, if IDs
        ' 1, 2 and 4 are taken, it returns 3. It returns -1 when all of 1 to 99 are in use.
        Dim tempID As Integer = 1
        Do While tempID < 100 ' color ID has be a number below 100

            If usedColors(tempID) = 0 Then
                Return tempID
            End If

            tempID = tempID + 1 ' skip to next ID
        Loop
        Return -1
    End Function

#End Region

#Region "buttonEvents"
    ''' <summary>
    ''' Returns the selection to the "none" state (index -1, ID 0) and blanks the display. Buttons
    ''' are not restyled, since callers run this only after the buttons are removed.
    ''' </summary>
    Private Sub ResetCurrentColor()
        m_CurrentColorIndex = -1
        m_CurrentColorId = 0
        m_CurrentColor = New Color
        lCurrentColor.BackColor = Color.Black
        txtID.Text = 0
        txtR.Text = 0
        txtG.Text = 0
        txtB.Text = 0
    End Sub

    'Delete button
    Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        'delete currently selected color
        If Not m_CurrentColorIndex = -1 And m_CurrentColorIndex < innerCol.Count Then
            'check if color is in use and cannot be deleted
            Dim ok As Boolean = True
            ' When a VOBJ is set, a color is refused if any surface from 0 to PolyCount - 1 uses
            ' its ID. Without a VOBJ, deleting is always allowed.
            If Not m_Vobj Is Nothing Then
                Dim i, m1 As Integer
                m1 = m_Vobj.PolyCount - 1
                For i = 0 To m1
                    If m_Vobj.Surfaces(i).ColorID = m_CurrentColorId Then
                        ok = False
                        Exit For
                    End If
                Next
            End If
            If ok = False Then
                MsgBox("The Selected Color is Currently in Use and Cannot be Deleted.", , "Cannot Delete Color")
                Exit Sub
            Else
                If MsgBox("Are you sure that you want to delete the seleted color?", vbYesNo, "Delete Color") = vbYes Then
                    innerCol.RemoveAt(m_CurrentColorIndex)
                    pColors.Controls.Remove(innerBtn(m_CurrentColorIndex))
                    innerBtn(m_CurrentColorIndex).Dispose()
                    innerBtn.RemoveAt(m_CurrentColorIndex)
                    ' The ID slot is freed while innerID still holds the entry, so this must come
                    ' before innerID.RemoveAt.
                    usedColors(innerID(m_CurrentColorIndex)) = 0
                    innerID.RemoveAt(m_CurrentColorIndex)
                    ' After a delete, the next selection is the entry that moved into slot 0 when
                    ' the first color was removed, or otherwise the entry just before the deleted
                    ' one. Redrawing then closes the gap left in the grid.
                    If innerCol.Count > 0 Then
                        If m_CurrentColorIndex = 0 Then
                            SetCurrent(m_CurrentColorIndex)
                        Else
                            SetCurrent(m_CurrentColorIndex - 1)
                        End If
                        RedrawColorButton()
                    Else
                        ResetCurrentColor()
                    End If
                    ' The displayed count is decreased by one rather than recomputed from
                    ' innerCol.
                    txtCount.Text -= 1
                End If
            End If
        End If
    End Sub


    Private Sub btnFlip_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnFlip.Click
        ' Swaps the two gradient end colors through a temporary value.
        Dim tempCol As Color = lGradientFrom.BackColor
        lGradientFrom.BackColor = lGradientto.BackColor
        lGradientto.BackColor = tempCol
    End Sub
    Private Sub btnApplyGradient_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApplyGradient.Click
        ' The grid does not apply the gradient itself; handlers receive the two end colors and the
        ' current direction.
        RaiseEvent ApplyColorGradient(Me, lGradientFrom.BackColor, lGradientto.BackColor, m_GradientDirection)
    End Sub

    Private Sub btnApplyBlend_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnApplyBlend.Click
        Dim rate As Double
        ' The event is raised only when the rate text parses as a Double; otherwise the click does
        ' nothing.
        If Not Double.TryParse(txtBlendRate.Text, rate) Then Exit Sub
        RaiseEvent ApplyColorBlend(Me, lBlendColor.BackColor, CInt(txtBlendAlpha.Value), rate)
    End Sub

    Private Sub listDirection_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles listDirection.SelectedIndexChanged
        ' select the gradient direction
        Dim sText As String = listDirection.Text
        ' Only the three known texts change the direction; any other text leaves the previous one
        ' in place.
        If sText = "X-Axis" Then
            m_GradientDirection = GradientDirections.XAxis
        ElseIf sText = "Y-Axis" Then
            m_GradientDirection = GradientDirections.YAxis
        ElseIf sText = "Z-Axis" Then
            m_GradientDirection = GradientDirections.ZAxis
        End If
    End Sub

    Private Sub lGradientFrom_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lGradientFrom.Click
        ' The swatch labels pass their matching button as the sender, because OpenColorDialog
        ' chooses what to do from the sender's Name.
        OpenColorDialog(btnGradientFrom, e)
    End Sub

    Private Sub lBlendColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lBlendColor.Click
        OpenColorDialog(btnBlend, e)
    End Sub
    Private Sub lGradientto_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lGradientto.Click
        OpenColorDialog(btnGradientTo, e)
    End Sub
    Private Sub lCurrentColor_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lCurrentColor.Click
        If Not m_CurrentColorIndex = -1 Then
            OpenColorDialog(btnCurrCol, e)
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Values start at 1, so a direction of 0 matches none of the names.
    ''' </summary>
    Public Enum GradientDirections
        XAxis = 1
        YAxis = 2
        ZAxis = 3
    End Enum

End Class
