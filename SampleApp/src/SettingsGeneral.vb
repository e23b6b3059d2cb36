' Holds the application-wide state that the main form Sample and its handlers share as public
' module fields, and moves an adjustment preset between a VOBJAdjustmentSettings object and the
' settings panel controls. UpdateSettingsPanel copies a preset into the controls and
' UpdateFromSettingsPanel reads them back. BuildSettingsList refills the preset list box from
' oSettingsList, and a selection change loads the chosen preset into oCurrSet and the panel.
' Toggle buttons keep their on/off state as 0 or 1 in Tag, which the panel code converts to and
' from Boolean. Other routines store named values in the registry, fade out the visible panel and
' switch the interface into and out of point mode.
Imports System.Drawing.Bitmap
Imports VOBJClasses.Objects
Imports VOBJClasses.Structures
Imports VOBJClasses.Lists
Imports VOBJClasses.Enums
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Support

Public Module SettingsGeneral
    Public bSavingSettings As Boolean = False
    Public PrimitivesOldId As Integer = -1
    Public CancelEventTriggeredNum As Int64 = 0
    Public CancelEventDecision As Integer = -1
    Public bLoadingFile As Boolean = False
    Public bRebuildingVobjList As Boolean = False
    Public bRebuildingVobjListQueue As Boolean = False
    Public iWarningqueue As Integer = 0
    Public iInfoqueue As Integer = 0
    Public iDebugqueue As Integer = 0
    Public bWarningqueue As Boolean = False
    Public bInfoqueue As Boolean = True
    Public bDebugqueue As Boolean = False
    Public bWarningswitch As Boolean = False
    Public bInfoswitch As Boolean = False
    Public bDebugswitch As Boolean = False
    Public WithEvents oWarningEvent As DrawItemEventArgs
    Public WithEvents oInfoEvent As DrawItemEventArgs
    Public WithEvents oDebugEvent As DrawItemEventArgs
    Public WithEvents RenderPreview2 As Render = Nothing
    Public WithEvents RenderPreview1 As Rendering.Render2 = Nothing 'For the future normal Render
    Public WithEvents oV As VOBJ
    Public WithEvents VOBJListGrid As DataGridView
    Public WithEvents VOBJList As VOBJList
    Public mRounding As Integer
    Public sX, sY, sZ As Double
    Public sX2, sY2, sZ2 As Double 'Temp variables that hold where we saved our clicks
    ''' <summary>
    ''' Each item carries an explicit number, so its position in the declaration does not decide its
    ''' value; the numbers run 1 to 12 with Edit_Object and Manipulate_Object placed out of order.
    ''' </summary>
    Public Enum ContextMenuItems
        Rename = 1
        Remove_Object = 2
        Edit_Object = 6 'Keep this so it means the same thing in all the WB menu lists for now.
        Manipulate_Object = 7 'Keep this so it means the same thing in all the WB menu lists for now.
        Merge_Selected = 3
        View = 4
        Hide = 5
        Hide_all_but_this = 8
        Show_all_but_this = 9
        Check_all_but_this = 10
        UnCheck_all_but_this = 11
        Remove_all_Selected = 12
    End Enum

    Public WithEvents cms As ContextMenuStrip
    Public m_VOBJSelected As Integer
    Public WithEvents sMenu As List(Of String)
    Public WithEvents tsi As ToolStripMenuItem
    Public WithEvents mnMenu As MenuStrip
    Public sBatchProcFolder As String

    Public Formloaded As Boolean = False
    Public AllOkay As Integer
    Public WithEvents oCurrSet As VOBJAdjustmentSettings
    Public iCurrSet As Integer
    Public WithEvents oSettingsList As SettingsList
    Public m_Count As Integer
    Public m_OverW As OverwriteOptions

    Public tabBackupDebug As TabPage
    Public tabBackupWarnings As TabPage
    Public TabsSelected As Integer = 1
    Public TabsImgList As List(Of PictureBox)
    Public bGridBuild As Boolean

    Public m_Enum As ContextMenuItems
    Public m_SelObject As Integer

    Public LastAutoRotateClicked As Boolean = True
    Public WithEvents PrimitivesList As PrimitivesList
    Public m_NumVOBJChecked As Integer
    Public m_hasFocus As Boolean
    Public testswitch As Integer
    Public oldtestswitch As Integer
    Public xoffset, yoffset, zoffset As Double
    Public zoom As Single
    Public xangle, yangle, zangle As Double

    Public WithEvents m_ColList As MyControls.ColorListControl

    Public m_ShiftOn As Boolean
    Public m_GridShiftOn As Boolean
    Public ColorListLoaded As Boolean = False
    Public ObjSelectionOff As Boolean
    Public m_AutoRotate As Boolean
    Public m_FillMode As Integer = 3
    Public m_sett1 As New RenderPosSettings
    Public m_sett2 As New RenderPosSettings
    Public m_AutoRotsett1 As New RenderPosSettings
    Public m_AutoRotsett2 As New RenderPosSettings
    Public CtrlTimer As Single
    Public WithEvents oDef As ImportDefaults

    'Batch Processing Variables
    Public m_PointMode As Boolean = False
    Public m_QueueList As New List(Of String)
    Public m_CancelBatchProcessing As Boolean = False
    Public m_BatchIsRunning As Boolean = False
    'End Batch Processing Variables

    'Edit Mode Variables
    Public m_EditMode As EditModes = EditModes.MergeTriangles
    Public WithEvents ListOfPanels As List(Of Panel)

    Public InfoMessageLog As String = ""
    Public DebugMessagelog As String = ""
    Public WarningMessageLog As String = ""
    Public m_AnimationsOn As Boolean = False
    Public WhiteCrossCursor As Cursor
    Public YellowCrossCursor As Cursor
    Public lAdjEffectTabPics As New List(Of PictureBox)
    Public lAdjEffectTabPanels As New List(Of Panel)
    Public lrdEditMesh As New List(Of RadioButton)

    ''' <summary>
    ''' Members take implicit values 0 to 7 in declaration order, so the MergeTriangles default of
    ''' m_EditMode is 1.
    ''' </summary>
    Public Enum EditModes
        DeletePolygons
        MergeTriangles
        EditColors
        MakePolygons
        DeleteEdges
        DeletePoints
        DragVertices
        EditAlpha
    End Enum

    ''' <summary>
    ''' Writes v under name n in the "Various" section of the VOBJToolClass key of the Visual Basic
    ''' registry settings store; any exception is swallowed, so a failed write leaves the old value
    ''' and the caller is not told.
    ''' </summary>
    Public Sub SaveVariousSet(ByVal n As String, ByVal v As Object)
        Try
            SaveSetting("VOBJToolClass", "Various", n, v)
        Catch ex As Exception


        End Try
    End Sub

    ''' <summary>
    ''' Values found in the store come back as strings, while the Catch path returns def with its
    ''' original type.
    ''' </summary>
    Public Function ReadVariousSet(ByVal n As String, ByVal def As Object) As Object
        Try
            Return GetSetting("VOBJToolClass", "Various", n, def)
        Catch ex As Exception
            Return def
        End Try
    End Function
    ''' <summary>
    ''' Any failure, such as the named value not existing, is swallowed.
    ''' </summary>
    Public Sub DeleteVariousSet(ByVal n As String)
        Try
            DeleteSetting("VOBJToolClass", "Various", n)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' ListOfPanels must be assigned first; each panel that is visible goes to PanelFader, which
    ''' hides it, so one call fades out every panel that was showing.
    ''' </summary>
    Public Sub FadeActivePanel()
        Dim I As Integer
        For I = 0 To ListOfPanels.Count - 1
            If ListOfPanels(I).visible = True Then
                Call PanelFader(ListOfPanels(I))
            End If
        Next
    End Sub

    ''' <summary>
    ''' Draws the panel at its own size into a bitmap and lays it stretched over a Fader built for
    ''' that panel. The real panel is then hidden, so during FadeOut only the snapshot is seen and
    ''' the panel vanishes gradually rather than at once.
    ''' </summary>
    Public Sub PanelFader(ByVal p As Panel)

        Dim fader As New Fader(p)
        Dim bmp As Bitmap = New Bitmap(p.Width, p.Height)
        p.DrawToBitmap(bmp, New Rectangle(0, 0, p.Width, p.Height))
        fader.BackgroundImage = bmp
        fader.BackgroundImageLayout = ImageLayout.Stretch
        fader.Visible = True
        fader.Activate()
        p.visible = False
        fader.Show()
        fader.FadeOut()
    End Sub

    ''' <summary>
    ''' Turning point mode on forces Points rendering and hides or disables the solid and grid
    ''' choices, edit mode, DirectX rendering and export to 3D ball. Turning it off restores
    ''' visibility and Enabled but leaves the Checked states as they are, so Points stays selected
    ''' until the user picks another mode.
    ''' </summary>
    Public Sub PointModeToggleInterFace(ByVal PointModeEnabled As Boolean)
        If PointModeEnabled = True Then
            m_PointMode = True
            Sample.mExportVobjTo3DBall.Visible = False
            Sample.rdRenderPoints.Checked = True
            Sample.rdRenderSolid.Visible = False
            Sample.rdRenderGrid.Visible = False
            Sample.RenderSolidToolStripMenuItem.Checked = False
            Sample.RenderSolidToolStripMenuItem.Enabled = False
            Sample.RenderGridToolStripMenuItem.Checked = False
            Sample.RenderGridToolStripMenuItem.Enabled = False
            Sample.RenderPointsToolStripMenuItem.Checked = True
            Sample.btnEditMode.Enabled = False
            Sample.mDirectXRender.Enabled = False

        Else
            Sample.rdRenderSolid.Visible = True
            Sample.rdRenderGrid.Visible = True
            Sample.RenderSolidToolStripMenuItem.Enabled = True
            Sample.RenderGridToolStripMenuItem.Enabled = True
            Sample.mExportVobjTo3DBall.Visible = True
            Sample.btnEditMode.Enabled = True
            Sample.mDirectXRender.Enabled = True
            m_PointMode = False
        End If
    End Sub
    ''' <summary>
    ''' Handles the Delete key on the preset list; all selected presets go after one confirmation.
    ''' </summary>
    Public Sub DeleteVOBJSetting(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        If e.KeyCode = Keys.Delete Then
            If Sample.SettingsList.SelectedItems.Count > 0 Then
                If MsgBox("Are you sure that you want to delete the selected setting?", MsgBoxStyle.YesNo, "Delete Setting") = MsgBoxResult.Yes Then
                    Sample.SettingsList.SuspendLayout()
                    Dim i As Integer
                    ' Removal runs from the highest selected index down, so each RemoveAt leaves
                    ' the positions still to remove unchanged; with indices 1 and 3 selected, 3
                    ' goes first and 1 still names the same preset. List box positions match
                    ' oSettingsList because BuildSettingsList adds one item per preset in order.
                    For i = Sample.SettingsList.SelectedIndices.Count - 1 To 0 Step -1
                        Dim listIndex As Integer = Sample.SettingsList.SelectedIndices(i)
                        oSettingsList.RemoveAt(listIndex)
                    Next
                    Sample.SettingsList.ResumeLayout()
                    ' Stored at once, as Save and Save New do, or the deleted presets return at the
                    ' next start.
                    oSettingsList.SaveSettings()
                    ' Called without an argument, the rebuild selects the last remaining preset.
                    BuildSettingsList()
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Copies every field of sett into the panel controls, then refreshes the clone indicator and
    ''' the two Tag-based toggle buttons.
    ''' </summary>
    Public Sub UpdateSettingsPanel(ByVal sett As VOBJAdjustmentSettings)
        Sample.AutoApply.Checked = sett.AutoApply

        Sample.RemUnused.Checked = sett.RemoveUnused
        Sample.CenterX.Checked = sett.CenterX
        Sample.CenterY.Checked = sett.CenterY
        Sample.CenterZ.Checked = sett.CenterZ
        Sample.FlipX.Checked = sett.FlipX
        Sample.FlipY.Checked = sett.FlipY
        Sample.FlipZ.Checked = sett.FlipZ
        Sample.Position.Z = sett.OffZ
        Sample.Position.Y = sett.OffY
        Sample.Position.X = sett.OffX
        ' The angle controls take whole numbers, so rotations are rounded, with Math.Round
        ' rounding halves to even: 44.5 becomes 44 and 45.5 becomes 46.
        Sample.iRotate.ZAngle = CInt(Math.Round(sett.RotateZ, 0))
        Sample.iRotate.YAngle = CInt(Math.Round(sett.RotateY, 0))
        Sample.iRotate.XAngle = CInt(Math.Round(sett.RotateX, 0))
        Sample.ObjSize.Z = sett.ScaleZ
        Sample.ObjSize.Y = sett.ScaleY
        Sample.ObjSize.X = sett.ScaleX
        Sample.ObjSize.Prop = sett.ScaleProp
        Sample.ObjSize.Scale = sett.ScaleAll
        Sample.ObjSize.Auto = sett.AutoScale
        Sample.Distance.Z = sett.CloneOffZ
        Sample.Distance.Y = sett.CloneOffY
        Sample.Distance.X = sett.CloneOffX
        Sample.CloneSize.Z = sett.CloneScaleZ
        Sample.CloneSize.Y = sett.CloneScaleY
        Sample.CloneSize.X = sett.CloneScaleX
        Sample.CloneSize.Prop = sett.CloneScaleProp
        Sample.CloneSize.Scale = sett.CloneScaleAll
        Sample.SetName.Text = sett.Name
        Sample.iPrecision.Precision = sett.Precision
        ToggleCloneOnOff(Sample.Distance)
        ValidateForm(Nothing)
        ' Both switch routines flip state instead of setting it, so each runs only when the
        ' button's 0/1 Tag differs from the preset value. Turning center-all on also checks
        ' CenterX, CenterY and CenterZ, overriding what was loaded above.
        If Sample.bCenterAll.Tag <> BooleanToInt(sett.CenterAll) Then CenterAllSwitch(Sample.bCenterAll)
        If Sample.bIsDefault.Tag <> BooleanToInt(sett.isDefault) Then ToggleCheckMarkSwitch(Sample.bIsDefault)


    End Sub
    ''' <summary>
    ''' Clears and refills the list box with one entry per preset in oSettingsList order, so list
    ''' positions index straight into oSettingsList.
    ''' </summary>
    Public Sub BuildSettingsList(Optional ByVal sel As Integer = -1)

        Sample.SettingsList.DisplayMember = "Name"

        Sample.SettingsList.SuspendLayout()

        Sample.SettingsList.Items.Clear()
        Dim S As String = ""

        If oSettingsList.Count > 0 Then

            Dim i As Integer
            For i = 0 To oSettingsList.Count - 1

                S = oSettingsList.Item(i).Name

                ' The suffix makes the shown text differ from the preset's Name.
                If oSettingsList.Item(i).isDefault = True Then S = S + " (Default)"


                Sample.SettingsList.Items.Add(S)

            Next
            ' A sel of -1 or past the end selects the last preset: with 3 presets and sel 5 the
            ' index becomes 2. An empty oSettingsList leaves nothing selected.
            If sel = -1 Or sel >= Sample.SettingsList.Items.Count Then
                Sample.SettingsList.SelectedIndex = oSettingsList.Count - 1
            Else
                Sample.SettingsList.SelectedIndex = sel
            End If
        End If
        Sample.SettingsList.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Mirrors UpdateSettingsPanel, filling sett in place from the controls. Because sett is ByRef,
    ''' a caller that passes a variable holding Nothing receives the newly created object in that
    ''' variable as well as in the return value.
    ''' </summary>
    Public Function UpdateFromSettingsPanel(Optional ByRef sett As VOBJAdjustmentSettings = Nothing) As VOBJAdjustmentSettings
        If sett Is Nothing Then sett = New VOBJAdjustmentSettings
        sett.Precision = Sample.iPrecision.Precision
        sett.OffZ = Sample.Position.Z
        sett.OffY = Sample.Position.Y
        sett.OffX = Sample.Position.X
        sett.RotateZ = Sample.iRotate.ZAngle
        sett.RotateY = Sample.iRotate.YAngle
        sett.RotateX = Sample.iRotate.XAngle
        sett.ScaleZ = Sample.ObjSize.Z
        sett.ScaleY = Sample.ObjSize.Y
        sett.ScaleX = Sample.ObjSize.X
        sett.CloneOffZ = Sample.Distance.Z
        sett.CloneOffY = Sample.Distance.Y
        sett.CloneOffX = Sample.Distance.X
        sett.CloneScaleZ = Sample.CloneSize.Z
        sett.CloneScaleY = Sample.CloneSize.Y
        sett.CloneScaleX = Sample.CloneSize.X
        ' The name is taken as typed, without the " (Default)" suffix that BuildSettingsList
        ' shows.
        sett.Name = Sample.SetName.Text
        sett.CloneScaleProp = Sample.CloneSize.Prop
        sett.CloneScaleAll = Sample.CloneSize.Scale
        sett.ScaleProp = Sample.ObjSize.Prop
        sett.ScaleAll = Sample.ObjSize.Scale
        sett.AutoScale = Sample.ObjSize.Auto
        ' The 0/1 Tags of the two toggle buttons are turned back into Boolean values.
        sett.CenterAll = IntToBoolean(Sample.bCenterAll.Tag)
        sett.isDefault = IntToBoolean(Sample.bIsDefault.Tag)
        sett.AutoApply = Sample.AutoApply.Checked
        sett.RemoveUnused = Sample.RemUnused.Checked
        sett.CenterZ = Sample.CenterZ.Checked
        sett.CenterY = Sample.CenterY.Checked
        sett.CenterX = Sample.CenterX.Checked
        sett.FlipZ = Sample.FlipZ.Checked
        sett.FlipY = Sample.FlipY.Checked
        sett.FlipX = Sample.FlipX.Checked

        Return sett
    End Function

    ''' <summary>
    ''' Does nothing until Formloaded is set. When sender is the bCenterAll button, the center-all
    ''' state is flipped.
    ''' </summary>
    Public Sub ValidateForm(Optional ByVal sender As Object = Nothing)
        If Formloaded = False Then Exit Sub
        If Not sender Is Nothing Then
            ' Late-bound, so any sender passed in must expose a Name member.
            If sender.name = "bCenterAll" Then
                CenterAllSwitch(Sample.bCenterAll)
            End If
        End If

        Dim oldValidX As Integer
        Dim oldValidZ As Integer

        ' Both values are set to 1, so AllOkay ends as 1 and the clone indicator check below
        ' always runs.
        oldValidX = 1
        oldValidZ = 1

        AllOkay = 1

        If oldValidX = 0 Or oldValidZ = 0 Then
            AllOkay = 0
        End If

        Sample.CloneOff.Visible = True
        Sample.CloneOn.Visible = False

        ' CloneOn shows when any Distance offset is nonzero: Distance (0, 0, 2.5) gives CloneOn,
        ' and (0, 0, 0) leaves CloneOff showing.
        If oldValidZ = 1 Then
            If Not Sample.Distance.X = 0 Or Not Sample.Distance.Y = 0 Or Not Sample.Distance.Z = 0 Then
                Sample.CloneOff.Visible = False
                Sample.CloneOn.Visible = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Flips the button's Tag between 0 and 1.
    ''' </summary>
    Public Sub CenterAllSwitch(ByVal enabled As System.Windows.Forms.Button)
        If enabled.Tag = 0 Then
            enabled.Tag = 1

            ' When turned on, lblCenterAll is laid over the CenterX row, from CenterX's left edge
            ' to 4 pixels short of bCenterAll. It is brought to the front so it covers the
            ' individual boxes, which are all checked first.
            Sample.lblCenterAll.Top = Sample.CenterX.Top - 2
            Sample.lblCenterAll.Left = Sample.CenterX.Left
            Sample.lblCenterAll.Width = Sample.bCenterAll.Left - Sample.CenterX.Left - 4
            Sample.lblCenterAll.Height = Sample.CenterX.Height + 2
            Sample.CenterX.Checked = True
            Sample.CenterY.Checked = True
            Sample.CenterZ.Checked = True
            Sample.lblCenterAll.Visible = True
            Sample.lblCenterAll.BringToFront()

        Else

            ' Turning off only hides the label; the three center boxes keep their checks.
            enabled.Tag = 0

            Sample.lblCenterAll.Visible = False
        End If

    End Sub

    Public Sub ToggleCloneOnOff(ByVal sender As Object)
        ' A box being typed into may hold no number yet (emptied, a lone "-"): X, Y and Z cannot
        ' be read then, and the indicator waits for the next change.
        If sender.isError Then Exit Sub
        ' sender is late-bound and must expose isError, X, Y and Z. Any nonzero offset shows
        ' CloneOn, otherwise CloneOff.
        If sender.X <> 0 Or sender.Y <> 0 Or sender.Z <> 0 Then

            Sample.CloneOff.Visible = False
            Sample.CloneOn.Visible = True


        Else
            Sample.CloneOff.Visible = True
            Sample.CloneOn.Visible = False


        End If
    End Sub
    Public Sub ToggleCheckMarkSwitch(ByVal enabled As System.Windows.Forms.Button)

        ' Only a Tag of 1 turns the switch off; any other Tag, 0 or unset, turns it on and shows
        ' the cloneon1 image.
        If enabled.Tag = 1 Then
            enabled.Tag = 0
            enabled.Image = Nothing
        Else
            enabled.Tag = 1

            enabled.Image = My.Resources.cloneon1

        End If
    End Sub
    ''' <summary>
    ''' Routes every switch change through ValidateForm, which flips center-all when the sender is
    ''' bCenterAll and refreshes the clone indicator.
    ''' </summary>
    Public Sub Switch_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

        ValidateForm(sender)
    End Sub

    Public Sub bIsDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ToggleCheckMarkSwitch(CType(sender, System.Windows.Forms.Button))

    End Sub

    Public Sub bInputFolderIsOutput_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ToggleCheckMarkSwitch(CType(sender, System.Windows.Forms.Button))

    End Sub

    ''' <summary>
    ''' Uses the list box index directly as the oSettingsList position, which holds because
    ''' BuildSettingsList adds items in the same order. The chosen preset becomes oCurrSet and is
    ''' copied into the panel.
    ''' </summary>
    Public Sub SettingsList_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        oCurrSet = oSettingsList.Item(sender.selectedIndex)
        iCurrSet = sender.selectedIndex

        UpdateSettingsPanel(oCurrSet)

        Sample.Cursor = Cursors.Default

    End Sub
End Module
