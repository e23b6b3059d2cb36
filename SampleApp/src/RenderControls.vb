' Keeps the object grid and the 3D preview of the loaded object list in step with the form.
' BuildListOfVOBJ rebuilds the grid, then RenderObject runs CreateRenderer, LoadMeshIntoRenderer
' and StartRenderer in that order. Two renderer instances exist, RenderPreview1 and
' RenderPreview2, and every routine picks one by reading Sample.mDirectXRender.Checked at the
' moment it runs. That check must therefore still match the live renderer when DestroyRenderer
' runs, and change only before CreateRenderer, as SwitchRenderer does. Shared fields such as
' m_sett1/m_sett2, m_AutoRotsett1/m_AutoRotsett2, m_AutoRotate, m_FillMode and m_EditMode hold the
' view and mode, so a renderer created later starts with the same settings.
Imports System.Windows.Forms
Imports VOBJClasses
Imports VOBJClasses.Main
Imports VOBJClasses.Support
Imports SampleApp.SettingsGeneral
Imports SampleApp.Menu
Imports SampleApp.Messages
Imports SampleApp.VOBJGrid


Module RenderControls

    ''' <summary>
    ''' Rebuilds the object grid from scratch. sel picks the row to select; -1, or a value at or
    ''' past the new row count, selects the last object. iFrom/iTo limit which objects go through
    ''' UpdOut, while every object still gets a grid row. For example, with 5 objects and iFrom=2,
    ''' iTo=-1, UpdOut runs for items 2, 3 and 4, and all five rows are added. A call made while a
    ''' rebuild is running is not run; it only sets a queue flag.
    ''' </summary>
    Public Sub BuildListOfVOBJ(Optional ByVal sel As Integer = -1, Optional ByVal iFrom As Integer = -1, Optional ByVal iTo As Integer = -1)
        ' bRebuildingVobjList is the re-entrancy guard. It stays True for the whole rebuild except
        ' in the catch blocks and just before RenderObject.
        If bRebuildingVobjList = False Then
            bRebuildingVobjList = True

            Try
                ' The old grid's event handlers are detached, then the grid is removed from the
                ' form and disposed, before InitVOBJListGrid builds the replacement.
                VOBJListGrid.SuspendLayout()
                RemoveVOBJListEventHandlers()
                Sample.Controls.Remove(VOBJListGrid)
                VOBJListGrid.Dispose()
            Catch ex As Exception
                ' Each catch here clears the guard and logs the error, but execution falls through
                ' to the next step, so one failing stage does not stop the rest of the rebuild.
                bRebuildingVobjList = False
                sysMessages.AddError("BuildListOfVOBJ clearing old grid")
            End Try


            Try
                InitVOBJListGrid()
            Catch ex As Exception
                bRebuildingVobjList = False
                sysMessages.AddError("BuildListOfVOBJ building new grid")
            End Try

            If VOBJList.Count > 0 Then
                Dim iLoop As Integer
                ' The background picture behind the grid is hidden only when there are objects to
                ' list.
                Sample.picVOBJGridBack.Visible = False
                bGridBuild = True
                If iFrom = -1 Then iFrom = 0
                ' The upper bound is clamped to the last index, so with 5 objects an iTo of 9
                ' becomes 4. An iFrom larger than iTo means UpdOut runs for no object.
                If iTo = -1 Or iTo > VOBJList.Count - 1 Then iTo = VOBJList.Count - 1
                Try
                    ' An exception inside this loop ends it, so the grid then holds rows only for
                    ' the objects handled before the failure.
                    For iLoop = 0 To VOBJList.Count - 1
                        If iLoop >= iFrom And iLoop <= iTo Then
                            UpdOut(VOBJList.Item(iLoop))
                        End If
                        AddVOBJListGridRow(VOBJList.Item(iLoop).Name, VOBJList.Item(iLoop).BriefSummary, VOBJList.Item(iLoop).visible)
                    Next
                Catch ex As Exception
                    bRebuildingVobjList = False
                    sysMessages.AddError("BuildListOfVOBJ adding vobjs to grid")
                End Try
                bGridBuild = False

                Try
                    AddContextMenu(VOBJListGrid)
                    sysMessages.AddDebug("ContectMenu added to Grid")
                Catch ex As Exception
                    bRebuildingVobjList = False
                    sysMessages.AddError("BuildListOfVOBJ add context menu 1")
                    StringFn.HandleException("Class: sampleApp.sample.BuildListOfVOBJ {Add Context Menu)", ex, "")
                End Try
                sysMessages.AddDebug("passed add contextmenu reached. sel:" & sel & ",VOBJList.count" & VOBJList.Count)

                Try
                    ' sel is compared against the new grid's row count, but the fallback selects
                    ' by object count. With 3 objects, sel=7 selects row 2.
                    If sel = -1 Or sel >= VOBJListGrid.Rows.Count Then
                        sysMessages.AddDebug("Row: " & VOBJList.Count - 1 & " selecting")
                        SelectGridRow(VOBJList.Count - 1)
                    Else
                        sysMessages.AddDebug("Row: " & sel & " selecting")
                        SelectGridRow(sel)
                    End If
                Catch ex As Exception
                    bRebuildingVobjList = False
                    sysMessages.AddError("BuildListOfVOBJ selecting vobj in grid")
                End Try

                Try
                    ' The guard is cleared before rendering starts, so a rebuild requested from
                    ' inside RenderObject runs at once instead of being queued.
                    bRebuildingVobjList = False
                    RenderObject()
                Catch ex As Exception
                    bRebuildingVobjList = False
                    sysMessages.AddError("BuildListOfVOBJ start rendering again")
                End Try

            Else 'keine VOBJ in der Liste
                ' With an empty list, the renderer is torn down only if the form has loaded and
                ' one exists. oV is replaced with a new empty VOBJ and the colour grid is emptied.
                ' Errors in these steps are swallowed.
                If Formloaded AndAlso RenderInitialized() Then
                    Try
                        DestroyRenderer()
                        oV = New VOBJClasses.Objects.VOBJ
                    Catch
                    End Try
                    Try
                        Sample.ColorGrid1.ClearColors()
                    Catch
                    End Try
                End If
            End If

            'restarting from queue....
            If bRebuildingVobjListQueue Then
                ' Both flags are cleared first so the recursive call passes the guard. It runs
                ' with default arguments, so it selects the last row and runs UpdOut for every
                ' object.
                bRebuildingVobjListQueue = False
                bRebuildingVobjList = False
                BuildListOfVOBJ()
            End If
            bRebuildingVobjList = False
        Else
            ' Only records that another rebuild is wanted. The running rebuild performs it once
            ' before it returns.
            bRebuildingVobjListQueue = True
        End If

    End Sub

    ''' <summary>
    ''' Handles RenderPosSettingsChanged from either renderer. CtrlMinus_Click and ctrl_MouseDown
    ''' also call it directly, passing Nothing as e. The angles, offsets and zoom are turned into
    ''' text implicitly for the seven view text boxes.
    ''' </summary>
    Public Sub RenderPosSettChanged(ByVal e As Object, ByVal sett As Structures.RenderPosSettings)
        Sample.viewxangle.Text = sett.xangle
        Sample.viewyangle.Text = sett.yangle
        Sample.viewzangle.Text = sett.zangle
        Sample.viewxoff.Text = sett.xoff
        Sample.viewyoff.Text = sett.yoff
        Sample.viewzoff.Text = sett.zoff
        Sample.viewpos.Text = sett.zoom
    End Sub

    ''' <summary>
    ''' Like StartRenderer and ClearRenderer below, this acts only on the renderer matching the
    ''' current mDirectXRender check, and does nothing if that instance is Nothing.
    ''' </summary>
    Public Sub StopRenderer()
        If Sample.mDirectXRender.Checked Then
            If Not RenderPreview2 Is Nothing Then
                RenderPreview2.StopRender()
            End If
        Else
            If Not RenderPreview1 Is Nothing Then
                RenderPreview1.StopRender()
            End If
        End If
    End Sub

    Public Sub StartRenderer()
        If Sample.mDirectXRender.Checked Then
            If Not RenderPreview2 Is Nothing Then
                RenderPreview2.StartRender()
            End If
        Else
            If Not RenderPreview1 Is Nothing Then
                RenderPreview1.StartRender()
            End If
        End If
    End Sub

    Public Sub ClearRenderer()
        If Sample.mDirectXRender.Checked Then
            If Not RenderPreview2 Is Nothing Then
                RenderPreview2.Clear()
            End If
        Else
            If Not RenderPreview1 Is Nothing Then
                RenderPreview1.Clear()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clears and stops the current renderer, detaches the handlers CreateRenderer attached, and
    ''' drops the reference so RenderInitialized reports False afterwards. RenderPreview2 only ever
    ''' gets the position handler, so only that one is removed for it. The other renderer, if one
    ''' exists, is left untouched.
    ''' </summary>
    Public Sub DestroyRenderer()
        If Sample.mDirectXRender.Checked Then
            If Not RenderPreview2 Is Nothing Then
                RenderPreview2.Clear()
                RenderPreview2.StopRender()
                Try
                    RemoveHandler RenderPreview2.RenderPosSettingsChanged, AddressOf RenderPosSettChanged
                Catch
                    sysMessages.AddDebug("unable to remove Events Handlers from RenderPreview2")
                End Try
                RenderPreview2 = Nothing
            End If
        Else
            If Not RenderPreview1 Is Nothing Then
                RenderPreview1.Clear()
                RenderPreview1.StopRender()
                Try
                    RemoveHandler RenderPreview1.RenderPosSettingsChanged, AddressOf RenderPosSettChanged
                Catch
                    sysMessages.AddDebug("unable to remove Events Handlers from RenderPreview1")
                End Try
                Try
                    RemoveHandler RenderPreview1.RenderEditModeChanged, AddressOf RenderModeChanged
                Catch
                    sysMessages.AddDebug("unable to remove Events Handlers from RenderPreview1")
                End Try
                RenderPreview1 = Nothing
            End If
        End If
        ' Puts the preview picture back to its initial image. DoEvents then lets pending window
        ' messages run so the reset picture is painted straight away.
        Sample.preview.Image = Sample.preview.InitialImage
        My.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' F7 and F8 toggle the render-mode and view-control panels, but only while no renderer exists
    ''' for the current mode.
    ''' </summary>
    Public Sub Sample_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If Not RenderInitialized() Then
            If e.KeyCode = Keys.F7 Then
                Sample.pRenderMode.Visible = Not Sample.pRenderMode.Visible
            End If
            If e.KeyCode = Keys.F8 Then
                Sample.pViewCtrl.Visible = Not Sample.pViewCtrl.Visible
            End If
        End If
    End Sub

    ''' <summary>
    ''' True when the renderer for the current mode exists. The instance for the other mode is not
    ''' looked at.
    ''' </summary>
    Public Function RenderInitialized() As Boolean
        If Sample.mDirectXRender.Checked Then
            If Not RenderPreview2 Is Nothing Then
                Return True
            Else
                Return False
            End If
        Else
            If Not RenderPreview1 Is Nothing Then
                Return True
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Creates the renderer for the current mode only if it is missing, so repeated calls reuse the
    ''' same instance. The DirectX renderer is built from the m_sett2 settings. The other renderer
    ''' also receives the ppreview and preview controls and the m_sett1 settings. If the constructor
    ''' throws, the error is logged and the field stays Nothing.
    ''' </summary>
    Public Sub CreateRenderer()
        If Sample.mDirectXRender.Checked Then
            If RenderPreview2 Is Nothing Then
                Try
                    RenderPreview2 = New Render(m_sett2, m_AutoRotsett2, m_AutoRotate, m_FillMode, m_PointMode)
                    AddHandler RenderPreview2.RenderPosSettingsChanged, AddressOf RenderPosSettChanged
                Catch
                    sysMessages.AddError("Unable to Create Renderer 2")
                End Try
            End If
            ' A new or reused renderer is always left stopped here. RenderObject or SwitchRenderer
            ' starts it once the mesh is loaded.
            If Not RenderPreview2 Is Nothing Then RenderPreview2.StopRender()
            Sample.preview.Visible = True
            ' The DirectX renderer draws into preview alone, so ppreview is hidden. The other
            ' renderer uses both controls.
            Sample.ppreview.Visible = False
        Else
            If RenderPreview1 Is Nothing Then
                Try
                    RenderPreview1 = New Rendering.Render2(Sample.ppreview, Sample.preview, m_sett1, m_AutoRotsett1, m_AutoRotate, m_FillMode, m_PointMode)
                    AddHandler RenderPreview1.RenderPosSettingsChanged, AddressOf RenderPosSettChanged
                    AddHandler RenderPreview1.RenderEditModeChanged, AddressOf RenderModeChanged
                Catch
                    sysMessages.AddError("Unable to Create Renderer 1")
                End Try
            End If
            If Not RenderPreview1 Is Nothing Then RenderPreview1.StopRender()
            Sample.preview.Visible = True
            Sample.ppreview.Visible = True
        End If
        ' Refreshes the view text boxes from the renderer. In manual mode this also copies its
        ' position into m_sett1 or m_sett2.
        UpdateViewLabels()
        My.Application.DoEvents()

    End Sub

    ''' <summary>
    ''' Swaps between the two renderers. The order matters: destroy while the menu check still names
    ''' the old renderer, flip the check, create the new one, apply the stored modes and position
    ''' settings, load the mesh, then start it. If no renderer exists yet, only the check is flipped
    ''' and the panels are rearranged.
    ''' </summary>
    Public Sub SwitchRenderer()
        Dim sett As Structures.RenderPosSettings

        If Sample.mDirectXRender.Checked Then
            If Not RenderPreview2 Is Nothing Then
                sett = RenderPreview2.CurrentRenderPosSettings
                DestroyRenderer()
                Sample.mDirectXRender.Checked = False
                CreateRenderer()
                RenderPreview1.AutoRotate = m_AutoRotate
                RenderPreview1.FillMode = m_FillMode
                RenderPreview1.EditMode = m_EditMode
                If m_AutoRotate Then
                    RenderPreview1.CurrentRenderPosSettings = m_AutoRotsett1
                Else
                    RenderPreview1.CurrentRenderPosSettings = m_sett1
                End If
                LoadMeshIntoRenderer()
                StartRenderer()
                SetRenderMode(False)
            Else
                Sample.mDirectXRender.Checked = False
            End If
            Sample.btnViewMode.Visible = True
            Sample.btnEditMode.Visible = False
            Sample.pInfo.Visible = False
            ' In colour-edit mode the colour grid and tab 1 are shown. Every other edit mode shows
            ' the mesh-edit panel and tab 2.
            If m_EditMode = EditModes.EditColors Then
                Sample.ColorGrid1.Visible = True
                Sample.pEditMesh.Visible = False
                TabsImgClicks(TabsImgList(1), Nothing)
            Else
                Sample.pEditMesh.Visible = True
                Sample.ColorGrid1.Visible = False
                Sample.lCurrentColor.BackColor = Color.FromArgb(255, Sample.ColorGrid1.CurrentColor.R, Sample.ColorGrid1.CurrentColor.G, Sample.ColorGrid1.CurrentColor.B)
                TabsImgClicks(TabsImgList(2), Nothing)
            End If
            ' The colour grid is refilled from oV: each colour is added with its ID and RGB
            ' values, and the first entry is made current.
            With Sample.ColorGrid1
                .VOBJ(oV)
                Sample.ColorGrid1.ClearColors()
                Dim x As Integer
                For x = 0 To oV.ColorCount - 1
                    Sample.ColorGrid1.AddColor(oV.Colors(x).ID, CType(oV.Colors(x), VOBJClasses.Base.Color).R, CType(oV.Colors(x), VOBJClasses.Base.Color).G, CType(oV.Colors(x), VOBJClasses.Base.Color).B)
                Next x
                Sample.ColorGrid1.CurrentColorIndex = 0
                If Sample.AutoRotate.Checked Then
                    Dim manualSett As Structures.RenderPosSettings = m_sett1
                    Sample.AutoRotate.Checked = False
                    Sample.AutoRotateONOFFToolStripMenuItem.Checked = False
                    LastAutoRotateClicked = False
                    SetRendererAutoRotate(False)
                    m_sett1 = manualSett
                    If Not RenderPreview1 Is Nothing Then RenderPreview1.CurrentRenderPosSettings = m_sett1
                    ToggleCtrl()
                    If m_AutoRotate = False Then Sample.preview.Focus()
                End If
                ' This renderer is used without auto-rotate, so its checkbox, menu item and label
                ' are hidden until the switch back.
                Sample.AutoRotate.Visible = False
                Sample.AutoRotateONOFFToolStripMenuItem.Enabled = False
                Sample.lblAutoRotate.Visible = False
            End With
        Else
            If Not RenderPreview1 Is Nothing Then
                sett = RenderPreview1.CurrentRenderPosSettings
                DestroyRenderer()
                Sample.mDirectXRender.Checked = True
                CreateRenderer()
                RenderPreview2.AutoRotate = m_AutoRotate
                ' Fill mode 0 belongs to the Special radio, which UpdateRenderSpecialSelection
                ' hides in DirectX mode, so this renderer gets 3 instead. m_FillMode itself stays
                ' 0 until UpdateRenderSpecialSelection, at the end of this routine, selects Solid
                ' if the Special menu item is still checked.
                If m_FillMode = 0 Then
                    ' set before to solid render
                    RenderPreview2.FillMode = 3
                Else
                    RenderPreview2.FillMode = m_FillMode
                End If
                If m_AutoRotate Then
                    RenderPreview2.CurrentRenderPosSettings = m_AutoRotsett2
                Else
                    RenderPreview2.CurrentRenderPosSettings = m_sett2
                End If
                LoadMeshIntoRenderer()
                StartRenderer()
                SetRenderMode(True)
            Else
                Sample.mDirectXRender.Checked = True
            End If
            Sample.btnViewMode.Visible = False
            Sample.btnEditMode.Visible = True
            ' The swatch colour is always made fully opaque (alpha 255), whatever alpha the grid
            ' colour has. The same conversion is used throughout this module.
            Sample.lCurrentColor.BackColor = Color.FromArgb(255, Sample.ColorGrid1.CurrentColor.R, Sample.ColorGrid1.CurrentColor.G, Sample.ColorGrid1.CurrentColor.B)
            Sample.ColorGrid1.Visible = False
            Sample.pEditMesh.Visible = False
            Sample.pInfo.Visible = True
            Sample.AutoRotate.Visible = True
            Sample.AutoRotateONOFFToolStripMenuItem.Enabled = True
            Sample.lblAutoRotate.Visible = True
        End If
        UpdateViewLabels()
        ' Must run after the menu check has been flipped, because it picks the radio layout from
        ' that check.
        UpdateRenderSpecialSelection()
    End Sub

    ''' <summary>
    ''' Hands the whole object list and the preview picture box to the current renderer. Nothing
    ''' happens when the list is empty or the renderer does not exist.
    ''' </summary>
    Public Sub LoadMeshIntoRenderer()

        If Sample.mDirectXRender.Checked Then
            If Not RenderPreview2 Is Nothing Then
                If VOBJList.Count > 0 Then
                    Dim PointMode As Boolean = m_PointMode
                    RenderPreview2.LoadMesh(VOBJList, Sample.preview)
                End If
            End If
        Else
            If Not RenderPreview1 Is Nothing Then
                If VOBJList.Count > 0 Then
                    Dim PointMode As Boolean = m_PointMode
                    RenderPreview1.LoadMesh(VOBJList, Sample.preview)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Stores the fill mode even when no renderer exists, so CreateRenderer later passes it on. The
    ''' radio handlers use 3 for solid, 2 for grid, 1 for points and 0 for special.
    ''' </summary>
    Public Sub SetRenderFillMode(ByVal fillmode As Integer)
        m_FillMode = fillmode
        If Sample.mDirectXRender.Checked Then
            If Not RenderPreview2 Is Nothing Then
                RenderPreview2.FillMode = m_FillMode
            End If
        Else
            If Not RenderPreview1 Is Nothing Then
                RenderPreview1.FillMode = m_FillMode
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles RenderEditModeChanged from RenderPreview1. When the renderer reports a mode other
    ''' than m_EditMode, the radio at index editmode in lrdEditMesh is checked and its handler is
    ''' called directly, so SetEditMode runs. This relies on the list order matching the EditModes
    ''' values. A report of the current mode is ignored.
    ''' </summary>
    Public Sub RenderModeChanged(ByVal sender As Object, ByVal editmode As EditModes)
        If editmode <> m_EditMode Then
            lrdEditMesh(editmode).Checked = True
            rdEditMode_CheckedChanged(lrdEditMesh(editmode), Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Stores the edit mode, passes it to RenderPreview1 only (the DirectX branch does nothing),
    ''' and sets the keyboard hint and the visibility of the edit fields. Alpha fields show for
    ''' EditAlpha and MakePolygons, shadow fields only for MakePolygons, and the colour controls for
    ''' MakePolygons and EditColors.
    ''' </summary>
    Public Sub SetEditMode(ByVal editmode As EditModes)
        m_EditMode = editmode

        If Sample.mDirectXRender.Checked Then
        Else
            If Not RenderPreview1 Is Nothing Then
                RenderPreview1.EditMode = m_EditMode
            End If
        End If

        ' Modes not listed here leave the hint text as it was.
        Select Case m_EditMode
            Case EditModes.DeleteEdges
                Sample.lblEditKeyboardInfo.Text = "Use ""D"" Key to Delete Selected Edges + ""U"" to Deselect All"
            Case EditModes.DeletePoints
                Sample.lblEditKeyboardInfo.Text = "Use ""D"" Key to Delete Selected Points + ""U"" to Deselect All"
            Case EditModes.DeletePolygons
                Sample.lblEditKeyboardInfo.Text = "Use ""D"" Key to Delete Selected Polygons + ""U"" to Deselect All"
            Case EditModes.DragVertices
                Sample.lblEditKeyboardInfo.Text = ""
            Case EditModes.EditAlpha
                Sample.lblEditKeyboardInfo.Text = ""
            Case EditModes.EditColors
                Sample.lblEditKeyboardInfo.Text = ""
            Case EditModes.MakePolygons
                Sample.lblEditKeyboardInfo.Text = "Select 3 or 4 Points, Press ""M"" to Make Poly + ""U"" to Deselect All"
            Case EditModes.MergeTriangles
                Sample.lblEditKeyboardInfo.Text = "Use ""M"" Key to Merge Selected Triangles + ""U"" to Deselect All"
        End Select

        If m_EditMode = EditModes.EditAlpha Or m_EditMode = EditModes.MakePolygons Then
            Sample.txtEditAlpha.Visible = True
            Sample.lblEditALpha.Visible = True
        Else
            Sample.txtEditAlpha.Visible = False
            Sample.lblEditALpha.Visible = False
        End If

        If m_EditMode = EditModes.MakePolygons Then
            Sample.lblEditShadow.Visible = True
            Sample.txtEditShadow.Visible = True
        Else
            Sample.lblEditShadow.Visible = False
            Sample.txtEditShadow.Visible = False
        End If

        If m_EditMode = EditModes.MakePolygons Or m_EditMode = EditModes.EditColors Then
            Sample.lblCurrentColor.Visible = True
            Sample.lCurrentColor.Visible = True
            Sample.btnCurrCol.Visible = True
            Sample.lCurrentColor.BackColor = Color.FromArgb(255, Sample.ColorGrid1.CurrentColor.R, Sample.ColorGrid1.CurrentColor.G, Sample.ColorGrid1.CurrentColor.B)
        Else
            Sample.lblCurrentColor.Visible = False
            Sample.lCurrentColor.Visible = False
            Sample.btnCurrCol.Visible = False
        End If

        'VOBJ-Editor
        Sample.HelpProvider1.SetHelpNavigator(Sample.pEditMesh, HelpNavigator.Topic)
        ' The help topic for the edit panel is set again on every mode change.
        Sample.HelpProvider1.SetHelpKeyword(Sample.pEditMesh, "/Interface/EditMode.html")

    End Sub

    ''' <summary>
    ''' Acts only when the state actually changes. Turning rotation on moves the renderer to the
    ''' stored auto-rotate position. Turning it off keeps the renderer where the rotation stopped
    ''' and saves that position as the manual settings. With no renderer, only the flags change.
    ''' </summary>
    Public Sub SetRendererAutoRotate(ByVal enabled As Boolean)
        If m_AutoRotate <> enabled Then
            m_AutoRotate = enabled
            LastAutoRotateClicked = enabled
            If Sample.mDirectXRender.Checked Then
                If Not RenderPreview2 Is Nothing Then
                    If m_AutoRotate Then
                        RenderPreview2.CurrentRenderPosSettings = m_AutoRotsett2
                    Else
                        m_sett2 = RenderPreview2.CurrentRenderPosSettings
                    End If
                    RenderPreview2.AutoRotate = m_AutoRotate
                End If
            Else
                If Not RenderPreview1 Is Nothing Then
                    If m_AutoRotate Then
                        RenderPreview1.CurrentRenderPosSettings = m_AutoRotsett1
                    Else
                        m_sett1 = RenderPreview1.CurrentRenderPosSettings
                    End If
                    RenderPreview1.AutoRotate = m_AutoRotate
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' In DirectX mode the Special radio, its menu item and the tab images are hidden. The three
    ''' remaining radios move up 24 pixels, and the panel shrinks by 24 and moves down 24, so its
    ''' bottom edge stays put. For example, top 100 and height 120 become top 124 and height 96,
    ''' still ending at 220. The other branch reverses this, and rdRenderSpecial's visibility
    ''' decides whether a shift is due.
    ''' </summary>
    Public Sub UpdateRenderSpecialSelection()
        Dim i As Integer
        If Sample.mDirectXRender.Checked Then
            If Sample.rdRenderSpecial.Visible = True Or Sample.pRenderMode.Visible = False Then
                ' If Special was selected, Solid takes over before the radio is hidden, so fill
                ' mode 0 is not left active.
                If Sample.RenderSpecialToolStripMenuItem.Checked Then
                    Sample.RenderSolidToolStripMenuItem.Checked = True
                    Sample.RenderSpecialToolStripMenuItem.Checked = False
                    Sample.rdRenderSolid.Checked = True
                    SetRenderFillMode(3)
                End If
                Sample.rdRenderSpecial.Visible = False
                Sample.rdRenderSolid.Top -= 24
                Sample.rdRenderGrid.Top -= 24
                Sample.rdRenderPoints.Top -= 24
                Sample.pRenderMode.Height -= 24
                Sample.pRenderMode.Top += 24
                Sample.RenderSpecialToolStripMenuItem.Visible = False
                For i = 0 To TabsImgList.Count - 1
                    TabsImgList(i).Visible = False
                Next
            End If
        Else
            If Sample.rdRenderSpecial.Visible = False Or Sample.pRenderMode.Visible = False Then
                Sample.pRenderMode.Top -= 24
                Sample.pRenderMode.Height += 24
                Sample.rdRenderPoints.Top += 24
                Sample.rdRenderGrid.Top += 24
                Sample.rdRenderSolid.Top += 24
                Sample.rdRenderSpecial.Visible = True
                Sample.RenderSpecialToolStripMenuItem.Visible = True
                For i = 0 To TabsImgList.Count - 1
                    TabsImgList(i).Visible = True
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs only once the form has loaded, and only if at least one object is visible; otherwise
    ''' any existing renderer is destroyed. Formloaded is held False while the renderer is created,
    ''' the mesh loaded and rendering started. Routines that test it, such as
    ''' AutoRotate_CheckChanged, do nothing in that window. It is set True again on every path.
    ''' </summary>
    Public Sub RenderObject()
        If Formloaded Then
            If VOBJList.VisibleCount > 0 Then
                CreateRenderer()
                Formloaded = False
                Try
                    ' The scale factor is shown rounded to six decimal places: 1.23456789 ×
                    ' 1000000 = 1234567.89, CLng gives 1234568, and dividing back gives 1.234568.
                    Sample.lblUniSF.ffText = CLng(VOBJList.UniScaleFactor * 1000000) / 1000000
                    Sample.lblUniSF.AutoSize = True
                    Sample.lblUniSF.Fade()
                    LoadMeshIntoRenderer()
                Catch ex As Exception
                    Formloaded = True
                    sysMessages.AddError("BuildListOfVOBJ start RenderObject LoadMesh")
                End Try
                ' While the gallery has focus the renderer is not started, so it stays in the
                ' stopped state CreateRenderer left it in.
                If Not Gallery.Focused Then
                    Try
                        StartRenderer()
                    Catch ex As Exception
                        Formloaded = True
                        sysMessages.AddError("BuildListOfVOBJ start RenderObject StartRender")
                    End Try
                End If
                Formloaded = True
            Else
                If RenderInitialized() Then DestroyRenderer()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Copies images 0 to 7 of BobsList into a new eight-element array. BobsList must hold at least
    ''' eight images.
    ''' </summary>
    Public Function LoadBobsImages() As Image()
        Dim img(7) As Image
        Dim icnt As Integer
        For icnt = 0 To 7
            img(icnt) = Sample.BobsList.Images(icnt)
        Next
        Return img
    End Function

    ''' <summary>
    ''' Shared by the radio button and its menu item. When the menu item is the sender, the radio is
    ''' first set to the menu item's state. Then, only if the radio is checked, the four menu items
    ''' are made exclusive and the fill mode is applied. Focus goes back to the preview afterwards.
    ''' The other three handlers follow the same pattern with fill modes 2, 1 and 0.
    ''' </summary>
    Public Sub rdRenderSolid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.name = "RenderSolidToolStripMenuItem" Then
            If Sample.rdRenderSolid.Checked <> Sample.RenderSolidToolStripMenuItem.Checked Then Sample.rdRenderSolid.Checked = Sample.RenderSolidToolStripMenuItem.Checked
        End If
        If Sample.rdRenderSolid.Checked Then
            Sample.RenderSolidToolStripMenuItem.Checked = True
            Sample.RenderGridToolStripMenuItem.Checked = False
            Sample.RenderPointsToolStripMenuItem.Checked = False
            Sample.RenderSpecialToolStripMenuItem.Checked = False
            SetRenderFillMode(3)
            Sample.preview.Focus()
        End If
    End Sub

    Public Sub rdRenderGrid_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.name = "RenderGridToolStripMenuItem" Then
            If Sample.rdRenderGrid.Checked <> Sample.RenderGridToolStripMenuItem.Checked Then Sample.rdRenderGrid.Checked = Sample.RenderGridToolStripMenuItem.Checked
        End If
        If Sample.rdRenderGrid.Checked Then
            Sample.RenderSolidToolStripMenuItem.Checked = False
            Sample.RenderGridToolStripMenuItem.Checked = True
            Sample.RenderPointsToolStripMenuItem.Checked = False
            Sample.RenderSpecialToolStripMenuItem.Checked = False
            SetRenderFillMode(2)
            Sample.preview.Focus()
        End If
    End Sub

    Public Sub rdRenderPoints_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.name = "RenderPointsToolStripMenuItem" Then
            If Sample.rdRenderPoints.Checked <> Sample.RenderPointsToolStripMenuItem.Checked Then Sample.rdRenderPoints.Checked = Sample.RenderPointsToolStripMenuItem.Checked
        End If
        If Sample.rdRenderPoints.Checked Then
            Sample.RenderSolidToolStripMenuItem.Checked = False
            Sample.RenderGridToolStripMenuItem.Checked = False
            Sample.RenderPointsToolStripMenuItem.Checked = True
            Sample.RenderSpecialToolStripMenuItem.Checked = False
            SetRenderFillMode(1)
            Sample.preview.Focus()
        End If
    End Sub

    Public Sub rdRenderSpecial_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If sender.name = "RenderSpecialToolStripMenuItem" Then
            If Sample.rdRenderSpecial.Checked <> Sample.RenderSpecialToolStripMenuItem.Checked Then Sample.rdRenderSpecial.Checked = Sample.RenderSpecialToolStripMenuItem.Checked
        End If
        If Sample.rdRenderSpecial.Checked Then
            Sample.RenderSolidToolStripMenuItem.Checked = False
            Sample.RenderGridToolStripMenuItem.Checked = False
            Sample.RenderPointsToolStripMenuItem.Checked = False
            Sample.RenderSpecialToolStripMenuItem.Checked = True
            SetRenderFillMode(0)
            Sample.preview.Focus()
        End If
    End Sub

    ''' <summary>
    ''' The sender's Tag carries the EditModes value. Every edit radio is reset to tiled background,
    ''' and the checked one gets ImageLayout.None, which marks it as selected. The preview regains
    ''' focus even when the sender was unchecked.
    ''' </summary>
    Public Sub rdEditMode_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim x As Integer
        If sender.checked = True Then
            SetEditMode(sender.tag)
            For x = 0 To lrdEditMesh.Count - 1
                lrdEditMesh(x).BackgroundImageLayout = ImageLayout.Tile
            Next
            sender.BackgroundImageLayout = ImageLayout.None
            Sample.lCurrentColor.BackColor = Color.FromArgb(255, Sample.ColorGrid1.CurrentColor.R, Sample.ColorGrid1.CurrentColor.G, Sample.ColorGrid1.CurrentColor.B)
        End If
        Sample.preview.Focus()
    End Sub

    ''' <summary>
    ''' Flips the auto-rotate checkbox and calls its handler directly with the new state.
    ''' LastAutoRotateClicked records the new state as well.
    ''' </summary>
    Public Sub AutoRotateONOFFToolStripMenuItem_clicked(ByVal sender As Object, ByVal e As System.EventArgs)
        LastAutoRotateClicked = Not Sample.AutoRotate.Checked
        Sample.AutoRotate.Checked = Not Sample.AutoRotate.Checked
        AutoRotate_CheckChanged(Sample.AutoRotate, Sample.AutoRotate.Checked)
    End Sub

    ''' <summary>
    ''' Ignored until the form has loaded and a renderer exists. The state is applied through
    ''' SetRendererAutoRotate, then ToggleCtrl swaps the manual control panel and the view panel.
    ''' testswitch is 1 only during these two calls.
    ''' </summary>
    Public Sub AutoRotate_CheckChanged(ByVal sender As Object, ByVal bChecked As Boolean)
        If Formloaded AndAlso RenderInitialized() Then
            testswitch = 1


            SetRendererAutoRotate(bChecked)
            ToggleCtrl()

            testswitch = 0
            If m_AutoRotate = False Then Sample.preview.Focus()
        End If
    End Sub

    ''' <summary>
    ''' Shows the current renderer's angles, offsets and zoom. When auto-rotate is off, the
    ''' renderer's position is also saved into m_sett1 or m_sett2, which is how a manual view
    ''' survives a renderer switch.
    ''' </summary>
    Public Sub UpdateViewLabels()
        If Sample.mDirectXRender.Checked Then
            If Not RenderPreview2 Is Nothing Then
                Sample.viewxangle.Text = RenderPreview2.xangle
                Sample.viewyangle.Text = RenderPreview2.yangle
                Sample.viewzangle.Text = RenderPreview2.zangle
                Sample.viewxoff.Text = RenderPreview2.xoffset
                Sample.viewyoff.Text = RenderPreview2.yoffset
                Sample.viewzoff.Text = RenderPreview2.zoffset
                Sample.viewpos.Text = RenderPreview2.zoom
                If m_AutoRotate = False Then m_sett2 = RenderPreview2.CurrentRenderPosSettings
            End If
        Else
            If Not RenderPreview1 Is Nothing Then
                Sample.viewxangle.Text = RenderPreview1.xangle
                Sample.viewyangle.Text = RenderPreview1.yangle
                Sample.viewzangle.Text = RenderPreview1.zangle
                Sample.viewxoff.Text = RenderPreview1.xoffset
                Sample.viewyoff.Text = RenderPreview1.yoffset
                Sample.viewzoff.Text = RenderPreview1.zoffset
                Sample.viewpos.Text = RenderPreview1.zoom
                If m_AutoRotate = False Then m_sett1 = RenderPreview1.CurrentRenderPosSettings
            End If
        End If
        If m_AutoRotate = False Then Sample.preview.Focus()
    End Sub

    ''' <summary>
    ''' Moves the view by one step; auto-rotate ignores these actions. The step sizes differ per
    ''' renderer. DirectX uses 5 degrees per angle step, wrapped by CheckRotation, plus 0.025 zoom
    ''' and 0.1 offset. The other uses 0.01 for angles and zoom, with no wrapping, and 2 for
    ''' offsets. "aup" raises xangle in DirectX but lowers it in the other. An unknown action string
    ''' changes nothing, but the labels are still refreshed.
    ''' </summary>
    Public Sub CtrlAction(ByVal sAction As String)
        If m_AutoRotate Then Exit Sub
        If Sample.mDirectXRender.Checked Then
            If Not RenderPreview2 Is Nothing Then
                Select Case sAction
                    Case "plus"
                        RenderPreview2.zoom += 0.025
                    Case "minus"
                        RenderPreview2.zoom -= 0.025
                    Case "azup"
                        RenderPreview2.zangle = CheckRotation(RenderPreview2.zangle + 5)
                    Case "azdown"
                        RenderPreview2.zangle = CheckRotation(RenderPreview2.zangle - 5)
                    Case "aup"
                        RenderPreview2.xangle = CheckRotation(RenderPreview2.xangle + 5)
                    Case "adown"
                        RenderPreview2.xangle = CheckRotation(RenderPreview2.xangle - 5)
                    Case "aleft"
                        RenderPreview2.yangle = CheckRotation(RenderPreview2.yangle + 5)
                    Case "aright"
                        RenderPreview2.yangle = CheckRotation(RenderPreview2.yangle - 5)
                    Case "ozup"
                        RenderPreview2.zoffset += 0.1
                    Case "ozdown"
                        RenderPreview2.zoffset -= 0.1
                    Case "oup"
                        RenderPreview2.yoffset += 0.1
                    Case "odown"
                        RenderPreview2.yoffset -= 0.1
                    Case "oleft"
                        RenderPreview2.xoffset -= 0.1
                    Case "oright"
                        RenderPreview2.xoffset += 0.1
                End Select
            End If

        Else
            If Not RenderPreview1 Is Nothing Then
                Select Case sAction
                    Case "plus"
                        RenderPreview1.zoom += 0.01
                    Case "minus"
                        RenderPreview1.zoom -= 0.01
                    Case "azup"
                        RenderPreview1.zangle += 0.01
                    Case "azdown"
                        RenderPreview1.zangle -= 0.01
                    Case "aup"
                        RenderPreview1.xangle -= 0.01
                    Case "adown"
                        RenderPreview1.xangle += 0.01
                    Case "aleft"
                        RenderPreview1.yangle += 0.01
                    Case "aright"
                        RenderPreview1.yangle -= 0.01
                    Case "ozup"
                        RenderPreview1.zoffset += 2
                    Case "ozdown"
                        RenderPreview1.zoffset -= 2
                    Case "oup"
                        RenderPreview1.yoffset += 2
                    Case "odown"
                        RenderPreview1.yoffset -= 2
                    Case "oleft"
                        RenderPreview1.xoffset -= 2
                    Case "oright"
                        RenderPreview1.xoffset += 2


                End Select
            End If
        End If
        UpdateViewLabels()
    End Sub

    ''' <summary>
    ''' Wraps an angle into range by whole turns: 365 becomes 5 and -5 becomes 355. The upper loop
    ''' runs only while the angle exceeds 360, so 360 stays 360 and 720 becomes 360. The result is
    ''' returned, and the ByRef argument is changed as well.
    ''' </summary>
    Public Function CheckRotation(ByRef R As Single) As Single
        If R >= 360 Then
            While R > 360
                R -= 360
            End While
        End If
        If R < 0 Then
            While R < 0
                R += 360
            End While
        End If
        Return R
    End Function

    ''' <summary>
    ''' The button's Tag names the CtrlAction step. The view text boxes are then refilled from the
    ''' renderer's resulting position.
    ''' </summary>
    Public Sub CtrlMinus_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        CtrlAction(sender.tag)
        If Sample.mDirectXRender.Checked Then
            If Not RenderPreview2 Is Nothing Then
                RenderPosSettChanged(Nothing, RenderPreview2.CurrentRenderPosSettings)
            End If
        Else
            If Not RenderPreview1 Is Nothing Then
                RenderPosSettChanged(Nothing, RenderPreview1.CurrentRenderPosSettings)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Repeats are throttled to one step per 100 ms using Environment.TickCount. With CtrlTimer at
    ''' 5000, a press at 5050 is ignored and one at 5100 is applied and becomes the new CtrlTimer.
    ''' </summary>
    Public Sub ctrl_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If System.Environment.TickCount - CtrlTimer >= 100 Then
            CtrlTimer = System.Environment.TickCount
            CtrlAction(sender.tag)
            If Sample.mDirectXRender.Checked Then
                If Not RenderPreview2 Is Nothing Then
                    RenderPosSettChanged(Nothing, RenderPreview2.CurrentRenderPosSettings)
                End If
            Else
                If Not RenderPreview1 Is Nothing Then
                    RenderPosSettChanged(Nothing, RenderPreview1.CurrentRenderPosSettings)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Swaps the visibility of the two panels. Calling it twice restores the original layout.
    ''' </summary>
    Public Sub ToggleCtrl()
        Sample.pViewCtrl.Visible = Not Sample.pViewCtrl.Visible
        Sample.pView.Visible = Not Sample.pView.Visible
    End Sub

    ''' <summary>
    ''' Each tab image's Tag names a panel that is found with ControlByName. Every panel is hidden
    ''' and every tab shows its BackgroundImage, then the sender's panel is shown and its
    ''' InitialImage marks it as active. Any tab other than TabInfoBox also re-applies the edit mode
    ''' of the checked edit radio if it differs from m_EditMode.
    ''' </summary>
    Public Sub TabsImgClicks(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim ploop As Integer
        Dim ctrlx As Control

        For ploop = 0 To TabsImgList.Count - 1
            TabsImgList(ploop).Image = TabsImgList(ploop).BackgroundImage
            ctrlx = StringFn.ControlByName(TabsImgList(ploop).Tag, Sample)
            ctrlx.Visible = False
        Next
        ctrlx = StringFn.ControlByName(sender.Tag, Sample)
        ctrlx.Visible = True
        sender.image = sender.initialimage
        Dim ictr As Integer
        If sender.name <> "TabInfoBox" Then
            For ictr = 0 To lrdEditMesh.Count - 1
                If lrdEditMesh(ictr).Checked = True Then
                    If m_EditMode <> CInt(lrdEditMesh(ictr).Tag) Then
                        SetEditMode(lrdEditMesh(ictr).Tag)
                    End If
                End If
            Next
        End If

        ' The tool help button appears only while the first tab is selected.
        If TabsImgList(0).Name = sender.name Then
            Sample.btnVOBJToolHelp.Visible = True
        Else
            Sample.btnVOBJToolHelp.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Opens the colour tab through the same handler as a click on TabColorBox.
    ''' </summary>
    Public Sub btnCurrCol_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        TabsImgClicks(Sample.TabColorBox, Nothing)
    End Sub

    ''' <summary>
    ''' The colour picked in ColorGrid1 is the one Colorize and Make Polygon use; the swatch on the
    ''' edit panel shows it.
    ''' </summary>
    Public Sub ColorGrid1_SelectedColorChanged(ByVal sender As Object, ByVal SelectedColor As Color)
        Sample.lCurrentColor.BackColor = Color.FromArgb(255, SelectedColor.R, SelectedColor.G, SelectedColor.B)
    End Sub

    ''' <summary>
    ''' ColorGrid1 adds the new colour to its object (oV) itself once this event has run, so the
    ''' colour list over "Colors" is only marked for rebuilding from the object.
    ''' </summary>
    Public Sub ColorGrid1_NewColorAdded(ByVal sender As Object, ByVal NewColor As Color, ByVal NewColorID As Integer)
        ColorListLoaded = False
    End Sub

End Module
