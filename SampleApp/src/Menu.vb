' Menu, toolbar and context-menu handlers for the main form Sample. Each option item goes through
' a Set routine that updates the check marks, copies the value into shared flags or
' SettingsGeneral, saves it with SaveVariousSet and reports it through sysMessages. Panel commands
' share HideAllPanels, so one settings panel shows at a time. The object grid VOBJListGrid is
' treated as index-aligned with VOBJList: row a is list item a. Column 3 holds a visibility icon
' whose Tag is visible or invisible, and column 4 a check box whose 0/1 Tag tracks
' m_NumVOBJChecked. Structural changes stop the renderer, change VOBJList, rebuild the grid with
' RenderControls.BuildListOfVOBJ and then reselect a row.
Imports VOBJClasses
Imports VOBJClasses.Support
Imports VOBJClasses.Objects
Imports VOBJClasses.Enums

Imports System.IO
Imports System.ComponentModel

Public Module Menu

    ''' <summary>
    ''' Passes the opposite of the item's current check mark, so each click flips the setting;
    ''' SetDupeObjectSkipMode then sets the mark itself.
    ''' </summary>
    Public Sub mSkipDupeObjsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        SetDupeObjectSkipMode(Not (Sample.mSkipDupeObjsToolStripMenuItem.Checked))
    End Sub
    Public Sub mShowWarnings_Click(sender As System.Object, e As System.EventArgs)
        SetWarningMode(Not (Sample.mShowWarnings.Checked))
    End Sub

    ''' <summary>
    ''' Same toggle pattern as the warning item: the Set routine compares the requested state with
    ''' the mark to decide whether anything changes.
    ''' </summary>
    Public Sub mDebugMode_Click(sender As System.Object, e As System.EventArgs)
        SetDebugMode(Not (Sample.mDebugMode.Checked))
    End Sub

    ''' <summary>
    ''' SwitchRenderer takes no target state; SetRenderMode below compares mDirectXRender's mark
    ''' with the wanted state before calling it.
    ''' </summary>
    Public Sub mDirectXRender_click(sender As System.Object, e As System.EventArgs)
        RenderControls.SwitchRenderer()
    End Sub

    ''' <summary>
    ''' Unlike the warning and debug setters this has no changed-state guard: every call rewrites
    ''' the mark, VOBJList.AutoDeDupe, the saved SkipDupeObjects value and GlobalAutoDeDupe, and
    ''' posts an info message. The mark is written first and then read back as the single source for
    ''' the other three copies.
    ''' </summary>
    Public Sub SetDupeObjectSkipMode(ByVal Enabled As Boolean)
        Sample.mSkipDupeObjsToolStripMenuItem.Checked = Enabled
        SettingsGeneral.VOBJList.AutoDeDupe = Sample.mSkipDupeObjsToolStripMenuItem.Checked
        SettingsGeneral.SaveVariousSet("SkipDupeObjects", StringFn.BooleanToInt(Sample.mSkipDupeObjsToolStripMenuItem.Checked))
        GlobalAutoDeDupe = Sample.mSkipDupeObjsToolStripMenuItem.Checked
        If Sample.mSkipDupeObjsToolStripMenuItem.Checked = False Then
            sysMessages.AddInfo("Exclusion of Duplicated Data Points, Polygons and Animations [i]disabled[/i]")
        Else
            sysMessages.AddInfo("Exclusion of Duplicated Data Points, Polygons and Animations [i]enabled[/i]")
        End If
    End Sub
    ''' <summary>
    ''' SwitchRenderer only toggles, so it is called only when the current mark differs from the
    ''' request; asking for the current state does nothing.
    ''' </summary>
    Public Sub SetRenderMode(ByVal enabled As Boolean)
        If Sample.mDirectXRender.Checked <> enabled Then RenderControls.SwitchRenderer()
    End Sub
    Public Sub SetWarningMode(ByVal Enabled As Boolean)
        ' The block under this guard runs only on a real change, so the WarnMessageAdded handler
        ' is attached once per enable and TabWarnings is added or removed once; attaching it twice
        ' would run work_WarnMessages twice per warning. The message and the two flags after the
        ' block run on every call, so a call with the current state still reports it and resyncs
        ' ShowWarnings and WarningsOn.
        If Sample.mShowWarnings.Checked <> Enabled Then
            Sample.mShowWarnings.Checked = Enabled
            SaveVariousSet("Showwarnings", StringFn.BooleanToInt(Sample.mShowWarnings.Checked))

            If Sample.mShowWarnings.Checked = True Then
                AddHandler sysMessages.WarnMessageAdded, AddressOf work_WarnMessages
                Sample.mWarnings.Visible = True
                Sample.TabWarnings.Visible = True
                ' Controls.Add appends the page, so after a disable and enable the Warnings tab
                ' sits at the end of the tab strip.
                Sample.TabControl1.Controls.Add(Sample.TabWarnings)
            Else
                Sample.mWarnings.Visible = False
                Sample.TabWarnings.Visible = False
                RemoveHandler sysMessages.WarnMessageAdded, AddressOf work_WarnMessages
                Sample.TabControl1.Controls.Remove(Sample.TabWarnings)
            End If
        End If
        If Sample.mShowWarnings.Checked = True Then
            sysMessages.AddInfo("Show Warning Messages [i]enabled[/i]")
        Else
            sysMessages.AddInfo("Show Warning Messages [i]disabled[/i]")
        End If
        ShowWarnings = Sample.mShowWarnings.Checked
        WarningsOn = Sample.mShowWarnings.Checked
    End Sub

    Public Sub SetDebugMode(ByVal Enabled As Boolean)
        ' Mirrors SetWarningMode for the debug tab and DebugMessageAdded: the guard keeps the
        ' handler from being attached twice, and DebugEnabled and DebugOn are resynced on every
        ' call.
        If Enabled <> Sample.mDebugMode.Checked Then
            Sample.mDebugMode.Checked = Enabled
            SaveVariousSet("Debugmode", StringFn.BooleanToInt(Sample.mDebugMode.Checked))

            If (Sample.mDebugMode.Checked = True) Then
                AddHandler sysMessages.DebugMessageAdded, AddressOf work_DebugMessages
                Sample.mDebug.Visible = True
                Sample.TabDebug.Visible = True
                Sample.TabControl1.Controls.Add(Sample.TabDebug)
            Else
                Sample.mDebug.Visible = False
                Sample.TabDebug.Visible = False
                RemoveHandler sysMessages.DebugMessageAdded, AddressOf work_DebugMessages
                Sample.TabControl1.Controls.Remove(Sample.TabDebug)
            End If
        End If

        If Sample.mDebugMode.Checked = True Then
            sysMessages.AddInfo("Debug-Mode [i]enabled[/i]")
        Else
            sysMessages.AddInfo("Debug-Mode [i]disabled[/i]")
        End If
        DebugEnabled = Sample.mDebugMode.Checked
        DebugOn = Sample.mDebugMode.Checked
    End Sub
    ''' <summary>
    ''' Radio-style choice over the five overwrite items: all are cleared, then the one matching
    ''' mOverW is checked and announced. A value that matches no Case leaves every item unchecked
    ''' but is still stored in m_OverW and saved. The enum is saved as its integer under moverw, the
    ''' same key mOverWchange writes.
    ''' </summary>
    Public Sub SetMoverW(ByVal mOverW As OverwriteOptions)
        Sample.mOverwOver.Checked = False
        Sample.mOverwAsk.Checked = False
        Sample.mOverwSkip.Checked = False
        Sample.mOverwRenExist.Checked = False
        Sample.mOverwRenNew.Checked = False

        Select Case mOverW
            Case OverwriteOptions.Overwrite
                Sample.mOverwOver.Checked = True
                sysMessages.AddInfo("Mode for existing files set to [i]Always Overwrite[/i]")
            Case OverwriteOptions.Ask
                Sample.mOverwAsk.Checked = True
                sysMessages.AddInfo("Mode for existing files set to [i]Always Ask[/i]")
            Case OverwriteOptions.Skip
                Sample.mOverwSkip.Checked = True
                sysMessages.AddInfo("Mode for existing files set to [i]Always Skip[/i]")
            Case OverwriteOptions.AutoRenameExisting
                Sample.mOverwRenExist.Checked = True
                sysMessages.AddInfo("Mode for existing files set to [i]Auto Rename Existing File[/i]")
            Case OverwriteOptions.AutoRenameNew
                Sample.mOverwRenNew.Checked = True
                sysMessages.AddInfo("Mode for existing files set to [i]Auto Rename New File[/i]")
        End Select
        m_OverW = mOverW
        SaveVariousSet("moverw", CInt(m_OverW))
    End Sub
    ''' <summary>
    ''' Shared Click handler for the five overwrite items, using late binding on sender. Each item's
    ''' Tag must hold its OverwriteOptions value, since the Tag is copied straight into m_OverW.
    ''' Unlike SetMoverW, it posts no info message.
    ''' </summary>
    Public Sub mOverWchange(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Sample.mOverwOver.Checked = False
        Sample.mOverwAsk.Checked = False
        Sample.mOverwSkip.Checked = False
        Sample.mOverwRenExist.Checked = False
        Sample.mOverwRenNew.Checked = False

        sender.checked = True

        m_OverW = sender.tag
        SaveVariousSet("moverw", CInt(m_OverW))
    End Sub

    Public Sub mOpenManPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowObjectManPanel()
    End Sub
    Public Sub mOpenGenPanel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ShowNewObjGenSettings()
    End Sub

    Public Sub mOpenImpDef_Click(sender As System.Object, e As System.EventArgs)
        ShowImpDefSettings()
    End Sub
    Public Sub ObjectAutoManipulationSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ShowAutoAdjSettings()
    End Sub
    ''' <summary>
    ''' The clicked item's Text is passed as the name to look up, so item captions must match the
    ''' names SelectObjectByName accepts; the generator panel is opened afterwards.
    ''' </summary>
    Public Sub BoxToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        AdjObject.SelectObjectByName(sender.text)
        ShowNewObjGenSettings()
    End Sub
    Public Sub btnSecret_click(sender As System.Object, e As System.EventArgs)
        ShowSecretPanel()
    End Sub

    ''' <summary>
    ''' Hides each panel registered in SettingsGeneral.ListOfPanels through a late-bound visible
    ''' property. Every Show routine below calls it first, so one panel is visible at a time; a
    ''' panel missing from that list is not hidden here.
    ''' </summary>
    Public Sub HideAllPanels()
        Dim a As Integer
        For a = 0 To SettingsGeneral.ListOfPanels.Count - 1
            SettingsGeneral.ListOfPanels(a).visible = False
        Next
    End Sub
    ''' <summary>
    ''' Two batch controls on this panel are hidden each time it is opened from here, and this
    ''' routine does not show them again.
    ''' </summary>
    Public Sub ShowImpDefSettings()
        HideAllPanels()

        Sample.btnMesh2VOBJBatch.Visible = False
        Sample.bInputFolderIsOutputM2VBatch.Visible = False

        Sample.pImpDef.Visible = True
        Sample.pImpDef.BringToFront()

    End Sub
    Public Sub ShowObjectManPanel()
        HideAllPanels()
        Sample.pObjAdj.Visible = True
        Sample.pObjAdj.BringToFront()
    End Sub
    Public Sub ShowSecretPanel()
        HideAllPanels()
        Sample.pSecret.Visible = True
        Sample.pSecret.BringToFront()
    End Sub
    ''' <summary>
    ''' Same pattern as ShowImpDefSettings: the processing start button and its folder option are
    ''' hidden when the panel opens as plain settings.
    ''' </summary>
    Public Sub ShowAutoAdjSettings()
        HideAllPanels()

        Sample.btnStartProcessing.Visible = False
        Sample.bInputFolderIsOutput.Visible = False

        Sample.pVOBJAdjSettings.Visible = True
        Sample.pVOBJAdjSettings.BringToFront()
    End Sub
    Public Sub ShowNewObjGenSettings()
        HideAllPanels()

        ' In point mode, primitive generation is not offered: the generate button is hidden and a
        ' notice label is shown instead.
        If m_PointMode Then
            Sample.lblNoPrimitives.Visible = True
            Sample.btnGeneratePrimitive.Visible = False
        Else
            Sample.lblNoPrimitives.Visible = False
            Sample.btnGeneratePrimitive.Visible = True
        End If

        ' Under Mono the list, when first shown, moves its current row to the first one and
        ' leaves its scroll bar unplaced, so the selected primitive's row is selected again (as
        ' code, not as a click) and the list laid out.
        ObjSelectionOff = True
        Sample.pObjGenSettings.Visible = True
        Sample.pObjGenSettings.BringToFront()
        Sample.lstPrimitives.PerformLayout()
        ' m_SelObject is used as a row index into lstPrimitives, so it must lie between 0 and
        ' Rows.Count - 1; column 1 is the cell made current. ObjSelectionOff is cleared right
        ' after, so only this assignment runs under it.
        Sample.lstPrimitives.CurrentCell = Sample.lstPrimitives.Rows(m_SelObject).Cells(1)
        ObjSelectionOff = False
    End Sub
    ''' <summary>
    ''' The close buttons only hide their own panel; nothing is saved or reset.
    ''' </summary>
    Public Sub btnObjGenSettClose_Click(sender As System.Object, e As System.EventArgs)
        Sample.pObjGenSettings.Visible = False
    End Sub


    Public Sub btnAdjSettingsClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Sample.pVOBJAdjSettings.Visible = False
    End Sub
    Public Sub btnCloseObjAdj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Sample.pObjAdj.Visible = False
    End Sub


    Public Sub btnimpDefClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Sample.pImpDef.Visible = False
    End Sub
    Public Sub btnSecretPanelClose_click(sender As System.Object, e As System.EventArgs)
        Sample.pSecret.Visible = False
    End Sub
    Public Sub mRound_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Rounding runs only once a precision has been picked; while mRounding is -1 the command
        ' does nothing.
        If mRounding <> -1 Then AdjObject.RoundDataPoints(mRounding)
    End Sub

    ''' <summary>
    ''' Despite its name, this is the shared handler for all ten rounding items. All are unchecked,
    ''' the clicked one is checked, and its Tag becomes mRounding. Each item's Tag therefore carries
    ''' the value mRound_Click passes to RoundDataPoints.
    ''' </summary>
    Public Sub mRoundingNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Sample.mRoundingNone.Checked = False
        Sample.mRounding0.Checked = False
        Sample.mRounding1.Checked = False
        Sample.mRounding2.Checked = False
        Sample.mRounding3.Checked = False
        Sample.mRounding4.Checked = False
        Sample.mRounding5.Checked = False
        Sample.mRounding6.Checked = False
        Sample.mRounding7.Checked = False
        Sample.mRounding8.Checked = False

        sender.checked = True

        mRounding = sender.tag
    End Sub
    ''' <summary>
    ''' Each centre and flip command passes AdjObject.DoWhat a short code together with the status
    ''' text to show.
    ''' </summary>
    Public Sub mCenterX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AdjObject.DoWhat("cx", "Center Object on X-Axis ...")
    End Sub
    Public Sub mCenterY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AdjObject.DoWhat("cy", "Center Object on Y-Axis ...")
    End Sub
    Public Sub mCenterZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AdjObject.DoWhat("cz", "Center Object on Z-Axis ...")
    End Sub
    Public Sub mCenterAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AdjObject.DoWhat("ca", "Center Object on All Axis ...")
    End Sub
    Public Sub mFlipX_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AdjObject.DoWhat("fx", "Flip Object on X-Axis ...")
    End Sub
    Public Sub mFlipY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AdjObject.DoWhat("fy", "Flip Object on Y-Axis ...")
    End Sub
    Public Sub mFlipZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AdjObject.DoWhat("fz", "Flip Object on Z-Axis ...")
    End Sub
    Public Sub mAutoScale_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AdjObject.AutoScaleObject()
    End Sub

    ''' <summary>
    ''' Left and Right are swallowed: KeyPress is suppressed and the control does not act on them.
    ''' Every other key passes through unchanged.
    ''' </summary>
    Public Sub AutoRotate_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Left Or e.KeyCode = Keys.Right Then
            e.SuppressKeyPress = True
        End If
    End Sub
    Public Sub mRemoveUnused_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AdjObject.RemoveUnused()
    End Sub

    Public Sub mUpdateEdges_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        AdjObject.UpdateEdges()
    End Sub
    ''' <summary>
    ''' Enter applies the shift. ModObject gets the three axis boxes, the value 0 and an operation
    ''' label. ShiftObject runs only when it returns True, and it takes the shared sX, sY, sZ
    ''' values, not the boxes.
    ''' </summary>
    Public Sub mShiftX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            If AdjObject.ModObject(Sample.mShiftX, Sample.mShiftY, Sample.mShiftZ, 0, "Shift") Then AdjObject.ShiftObject(sX, sY, sZ)
        End If
    End Sub
    ''' <summary>
    ''' Scale passes 1 where shift and rotate pass 0: in each case, the value at which the operation
    ''' leaves the object as it is.
    ''' </summary>
    Public Sub mScaleX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            If AdjObject.ModObject(Sample.mScaleX, Sample.mScaleY, Sample.mScaleZ, 1, "Scale") Then AdjObject.ScaleObject(sX, sY, sZ)
        End If
    End Sub
    Public Sub mRotateX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            If AdjObject.ModObject(Sample.mRotateX, Sample.mRotateY, Sample.mRotateZ, 0, "Rotate") Then AdjObject.RotateObject(sX, sY, sZ)
        End If
    End Sub
    ''' <summary>
    ''' Clone reads two triples: a shift set with 0 and a scale set with 1, labelled Shift and
    ''' Scale. CloneObject then takes both sX, sY, sZ and sX2, sY2, sZ2.
    ''' </summary>
    Public Sub mCloneShiftX_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            If AdjObject.ModObject(Sample.mCloneShiftX, Sample.mCloneShiftY, Sample.mCloneShiftZ, 0, "Clone", Sample.mCloneScaleX, Sample.mCloneScaleY, Sample.mCloneScaleZ, 1, "Shift", "Scale") Then AdjObject.CloneObject(sX, sY, sZ, sX2, sY2, sZ2)
        End If
    End Sub


    Public Sub AboutToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        About.Main()
        About.BringToFront()
    End Sub

    Public Sub UpdatesExtrasToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ProgramUpdates.Activate()
        ' ShowDialog blocks until the updates window closes, so BringToFront runs only after that.
        ProgramUpdates.ShowDialog()
        ProgramUpdates.BringToFront()

    End Sub
    Public Sub GalleryToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim sGalleryPath As String = ""

        ' The gallery root is found in this order: the saved GalleryPath if that folder exists,
        ' then a Gallery folder beside the program, then a folder the user picks. Either of the
        ' last two is saved for next time. Cancelling, or picking a folder that does not exist,
        ' leaves without opening anything.
        sGalleryPath = CStr(ReadVariousSet("GalleryPath", sGalleryPath))
        If sGalleryPath = "" Or Not (Directory.Exists(sGalleryPath)) Then
            If Directory.Exists(Path.Combine(My.Application.Info.DirectoryPath, "Gallery")) Then
                sGalleryPath = Path.Combine(My.Application.Info.DirectoryPath, "Gallery")
                SaveVariousSet("GalleryPath", sGalleryPath)
            Else
                sGalleryPath = LoadAndSave.SelectFolder(My.Application.Info.DirectoryPath, "Select the Root Folder of the Gallery", False)
                If sGalleryPath <> "" And Directory.Exists(sGalleryPath) Then
                    SaveVariousSet("GalleryPath", sGalleryPath)
                Else
                    Exit Sub

                End If
            End If
        End If
        ' The renderer is paused for the modal gallery and restarted afterwards if it was
        ' initialized. m_QueueList is emptied before the dialog and read after it, so only files
        ' queued during this visit are loaded, in queue order, and the list is emptied again.
        If RenderControls.RenderInitialized Then RenderControls.StopRenderer()
        m_QueueList.Clear()
        Gallery.Activate()
        Gallery.ShowDialog()
        Gallery.BringToFront()

        ' Pending window messages are processed once after the dialog closes and before the queued
        ' files start loading.
        My.Application.DoEvents()

        If m_QueueList.Count > 0 Then
            For Counter As Integer = 0 To m_QueueList.Count - 1
                LoadAndSave.LoadFile(m_QueueList.Item(Counter), False, False)
            Next
        End If
        m_QueueList.Clear()

        If RenderControls.RenderInitialized Then RenderControls.StartRenderer()
    End Sub

    Public Sub HelpFileToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Both help items share this handler. The item named HelpFileToolStripMenuItem1 opens the
        ' help file and any other sender opens its index, both from HelpProvider1's namespace.
        If sender.name = "HelpFileToolStripMenuItem1" Then
            Help.ShowHelp(Sample, Sample.HelpProvider1.HelpNamespace)
        Else
            Help.ShowHelpIndex(Sample, Sample.HelpProvider1.HelpNamespace)
        End If
    End Sub
    Public Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Quits at once when VOBJList reports no unsaved changes, and otherwise only after a Yes.
        ' The renderer is stopped before the form is disposed, and End then stops the program
        ' immediately.
        If Not (SettingsGeneral.VOBJList.UnsavedChanges) Then
            If RenderControls.RenderInitialized Then RenderControls.StopRenderer()
            Sample.Dispose()
            End
        Else
            If MsgBox("It appears that you have some unsaved/unfinshed vector objects. Are you sure that you want to quit and leave?", vbYesNo, "Quitting Application?") = vbYes Then

                If RenderControls.RenderInitialized Then RenderControls.StopRenderer()
                Sample.Dispose()
                End
            End If

        End If
    End Sub

    ''' <summary>
    ''' Stores obj in SettingsGeneral.tsi and returns what is stored there. With no declared types,
    ''' the parameter and the result are both Object.
    ''' </summary>
    Public Function mn2tsi(ByVal obj)
        SettingsGeneral.tsi = obj
        Return SettingsGeneral.tsi
    End Function


    ''' <summary>
    ''' Builds the object grid's context menu from scratch on each call: new sMenu, tsi, mnMenu and
    ''' cms objects replace the earlier ones. The entries are the ContextMenuItems names with
    ''' underscores turned into spaces, so Hide_all_but_this becomes Hide all but this;
    ''' SelectedChildMenu_OnClick turns them back to find the command. The item parameter is not
    ''' read.
    ''' </summary>
    Public Sub AddContextMenu(ByVal item As Object)
        Try
            SettingsGeneral.sMenu = New List(Of String)
            SettingsGeneral.tsi = New ToolStripMenuItem
            SettingsGeneral.mnMenu = New MenuStrip

            ' A MenuStrip with one Test entry is added to the form and kept hidden here; it shares
            ' the context-menu click handler.
            SettingsGeneral.mnMenu.Items.Add("Test", Nothing, AddressOf SelectedChildMenu_OnClick)
            Sample.Controls.Add(SettingsGeneral.mnMenu)
            SettingsGeneral.mnMenu.Visible = False

            SettingsGeneral.cms = New ContextMenuStrip
            VOBJListGrid.ContextMenuStrip = SettingsGeneral.cms

            ' Entry order sets the item indices: Merge Selected is added third, which is why index
            ' 2 is used to enable and disable it.
            SettingsGeneral.sMenu.Clear()
            SettingsGeneral.sMenu.Add(Replace(ContextMenuItems.Rename.ToString, "_", " ", , , CompareMethod.Text))
            SettingsGeneral.sMenu.Add(Replace(ContextMenuItems.Remove_Object.ToString, "_", " ", , , CompareMethod.Text))
            SettingsGeneral.sMenu.Add(Replace(ContextMenuItems.Merge_Selected.ToString, "_", " ", , , CompareMethod.Text))
            SettingsGeneral.sMenu.Add(Replace(ContextMenuItems.Edit_Object.ToString, "_", " ", , , CompareMethod.Text))
            SettingsGeneral.sMenu.Add(Replace(ContextMenuItems.Manipulate_Object.ToString, "_", " ", , , CompareMethod.Text))
            SettingsGeneral.sMenu.Add(Replace(ContextMenuItems.View.ToString, "_", " ", , , CompareMethod.Text))
            SettingsGeneral.sMenu.Add(Replace(ContextMenuItems.Hide.ToString, "_", " ", , , CompareMethod.Text))
            SettingsGeneral.sMenu.Add(Replace(ContextMenuItems.Hide_all_but_this.ToString, "_", " ", , , CompareMethod.Text))
            SettingsGeneral.sMenu.Add(Replace(ContextMenuItems.Show_all_but_this.ToString, "_", " ", , , CompareMethod.Text))
            SettingsGeneral.sMenu.Add(Replace(ContextMenuItems.Check_all_but_this.ToString, "_", " ", , , CompareMethod.Text))
            SettingsGeneral.sMenu.Add(Replace(ContextMenuItems.UnCheck_all_but_this.ToString, "_", " ", , , CompareMethod.Text))
            SettingsGeneral.sMenu.Add(Replace(ContextMenuItems.Remove_all_Selected.ToString, "_", " ", , , CompareMethod.Text))


        Catch ex As Exception
            SettingsGeneral.bRebuildingVobjList = False
            sysMessages.AddError("AddContextMenu 1")
            HandleException("Class: sampleApp.sample.AddContextMenu {New Context Menu)", ex)
        End Try
        ' The two Try blocks are separate, so a failure while filling sMenu still lets the added
        ' entries get their handler. Each failure clears bRebuildingVobjList and is logged under
        ' its own label.
        Try
            For Each s As String In SettingsGeneral.sMenu
                SettingsGeneral.cms.Items.Add(s, Nothing, AddressOf SelectedChildMenu_OnClick)
            Next
        Catch ex As Exception
            SettingsGeneral.bRebuildingVobjList = False
            sysMessages.AddError("AddContextMenu 2")
            HandleException("Class: sampleApp.sample.AddContextMenu {Attach Events)", ex)
        End Try
        ' Merge Selected starts disabled; the check-all handlers below enable it once more than
        ' one object is checked.
        SettingsGeneral.cms.Items.Item(2).Enabled = False
    End Sub
    Public Sub SelectedChildMenu_OnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Dispatches a click by its caption. sender.ToString gives the item's text, spaces become
        ' underscores, and the type converter for m_Enum's type parses the result into a
        ' ContextMenuItems value. For example, Remove all Selected becomes Remove_all_Selected and
        ' selects that Case. A caption that names no member makes ConvertFrom throw.
        Select Case TypeDescriptor.GetConverter(m_Enum).ConvertFrom(Replace(sender.ToString, " ", "_", , , CompareMethod.Text))
            Case ContextMenuItems.Rename
                AdjObject.lblName_DblClick()
            Case ContextMenuItems.Remove_Object
                VOBJGridDeleteObject()
            Case ContextMenuItems.Merge_Selected
                Dim bFirst As Boolean = True
                Dim a As Integer
                Dim ab As New Stack(Of Integer)
                Dim n As VOBJ
                ' Runs only when m_NumVOBJChecked is above 1. The first checked row's object
                ' becomes oV and receives, line by line, the Output of every later checked object.
                ' The later indices go on a stack, so they are popped highest first and each
                ' RemoveAt leaves the remaining ones in place. With rows 1, 3 and 4 checked,
                ' objects 3 and 4 are merged into object 1, then 4 is removed before 3.
                If m_NumVOBJChecked > 1 Then

                    For a = 0 To VOBJListGrid.Rows.Count - 1
                        If VOBJListGrid.Rows(a).Cells(4).Value = True Then
                            If bFirst Then
                                oV = VOBJList.Item(a)
                                bFirst = False
                            Else
                                n = New VOBJ
                                n = VOBJList.Item(a)
                                oV.Add(Split(n.Output, vbCrLf))
                                ab.Push(a)
                            End If
                        End If
                    Next
                    VOBJListGrid.SuspendLayout()
                    ' The renderer is cleared and stopped before objects leave VOBJList, and the
                    ' grid is rebuilt from the shorter list. The last row is then selected; with
                    ' nothing left, the solid and grid choices are shown again, point mode is
                    ' cleared and the renderer destroyed.
                    RenderControls.ClearRenderer()
                    RenderControls.StopRenderer()
                    Do Until ab.Count = 0
                        VOBJList.RemoveAt(ab.Pop)
                    Loop
                    VOBJListGrid.ResumeLayout()

                    RenderControls.BuildListOfVOBJ()
                    If VOBJListGrid.Rows.Count > 0 Then
                        VOBJGrid.SelectGridRow(VOBJListGrid.Rows.Count - 1)
                    Else
                        Sample.rdRenderSolid.Visible = True
                        Sample.rdRenderGrid.Visible = True
                        m_PointMode = False
                        RenderControls.DestroyRenderer()
                    End If
                End If


            Case ContextMenuItems.Edit_Object
                VOBJGridEditObject()
            Case ContextMenuItems.Hide
                VOBJGridHideObject()
            Case ContextMenuItems.View
                VOBJGridViewObject()
            Case ContextMenuItems.Manipulate_Object
                ShowObjectManPanel()
            Case ContextMenuItems.Hide_all_but_this
                ' Hides every other visible object and makes sure the selected one is visible,
                ' keeping the column 3 icon, its Tag and the object's visible flag in step.
                ' RecalculateUniversalTransf is run over the changed visibility before the scene
                ' is rendered again.
                Dim a As Integer
                For a = 0 To VOBJList.Count - 1
                    If VOBJList.Item(a).visible = True And a <> m_VOBJSelected Then
                        VOBJListGrid.Rows(a).Cells(3).Value = Sample.picInVisible.Image
                        VOBJListGrid.Rows(a).Cells(3).Tag = "invisible"
                        VOBJList.Item(a).visible = False
                    End If
                Next
                If VOBJList.Item(m_VOBJSelected).visible = False Then
                    VOBJListGrid.Rows(m_VOBJSelected).Cells(3).Value = Sample.picVisible.Image
                    VOBJListGrid.Rows(m_VOBJSelected).Cells(3).Tag = "visible"
                    VOBJList.Item(m_VOBJSelected).visible = True
                End If

                VOBJList.RecalculateUniversalTransf()
                RenderControls.RenderObject()

            Case ContextMenuItems.Show_all_but_this
                ' The inverse: every other object is shown and the selected one hidden.
                Dim a As Integer

                For a = 0 To VOBJList.Count - 1
                    If VOBJList.Item(a).visible = False And a <> m_VOBJSelected Then
                        VOBJListGrid.Rows(a).Cells(3).Value = Sample.picVisible.Image
                        VOBJListGrid.Rows(a).Cells(3).Tag = "visible"
                        VOBJList.Item(a).visible = True
                    End If
                Next
                If VOBJList.Item(m_VOBJSelected).visible = True Then
                    VOBJListGrid.Rows(m_VOBJSelected).Cells(3).Value = Sample.picInVisible.Image
                    VOBJListGrid.Rows(m_VOBJSelected).Cells(3).Tag = "invisible"
                    VOBJList.Item(m_VOBJSelected).visible = False
                End If

                VOBJList.RecalculateUniversalTransf()
                RenderControls.RenderObject()

            Case ContextMenuItems.Remove_all_Selected
                ' Removes every checked object, walking from the last index down so each RemoveAt
                ' shifts only rows already visited. Each removal lowers m_NumVOBJChecked by one; a
                ' RemoveAt that fails is ignored and leaves the count unchanged. Unlike Merge,
                ' this stops the renderer only if it was initialized.
                If m_NumVOBJChecked > 0 Then

                    VOBJListGrid.SuspendLayout()
                    If RenderControls.RenderInitialized Then
                        RenderControls.ClearRenderer()
                        RenderControls.StopRenderer()
                    End If
                    Dim a As Integer
                    For a = VOBJList.Count - 1 To 0 Step -1
                        If VOBJListGrid.Rows(a).Cells(4).Value = True Then
                            Try
                                VOBJList.RemoveAt(a)

                                m_NumVOBJChecked -= 1
                            Catch ex As Exception
                            End Try
                        End If
                    Next
                    VOBJListGrid.ResumeLayout()

                    RenderControls.BuildListOfVOBJ()
                    If VOBJListGrid.Rows.Count > 0 Then
                        VOBJGrid.SelectGridRow(VOBJListGrid.Rows.Count - 1)
                    Else
                        RenderControls.DestroyRenderer()
                    End If
                End If
            Case ContextMenuItems.Check_all_but_this
                ' Checks every other row and unchecks the selected one. The column 4 Tag (0 or 1)
                ' records whether a row is counted in m_NumVOBJChecked, so the counter moves only
                ' when the Tag flips. Example: five rows, rows 0 and 2 checked, row 2 selected,
                ' count 2. Rows 1, 3 and 4 raise it to 5, and unchecking row 2 lowers it to 4, so
                ' Merge Selected is enabled.
                Dim a As Integer
                For a = 0 To VOBJList.Count - 1
                    If VOBJListGrid.Rows(a).Cells(4).Value = False And a <> m_VOBJSelected Then
                        VOBJListGrid.Rows(a).Cells(4).Value = True
                        If VOBJListGrid.Rows(a).Cells(4).Tag = 0 Then m_NumVOBJChecked += 1
                        VOBJListGrid.Rows(a).Cells(4).Tag = 1
                    End If
                Next
                If VOBJListGrid.Rows(m_VOBJSelected).Cells(4).Value = True Then
                    VOBJListGrid.Rows(m_VOBJSelected).Cells(4).Value = False
                    If VOBJListGrid.Rows(m_VOBJSelected).Cells(4).Tag = 1 Then m_NumVOBJChecked -= 1
                    VOBJListGrid.Rows(m_VOBJSelected).Cells(4).Tag = 0
                End If
                ' Merge Selected needs two checked objects, as a click in the check column sets it.
                cms.Items(2).Enabled = m_NumVOBJChecked > 1

            Case ContextMenuItems.UnCheck_all_but_this
                ' The inverse: all other rows are unchecked and the selected one checked. When the
                ' Tags were in step this leaves a count of 1, so Merge Selected ends up disabled.
                Dim a As Integer
                For a = 0 To VOBJList.Count - 1
                    If VOBJListGrid.Rows(a).Cells(4).Value = True And a <> m_VOBJSelected Then
                        VOBJListGrid.Rows(a).Cells(4).Value = False
                        If VOBJListGrid.Rows(a).Cells(4).Tag = 1 Then m_NumVOBJChecked -= 1
                        VOBJListGrid.Rows(a).Cells(4).Tag = 0
                    End If
                Next
                If VOBJListGrid.Rows(m_VOBJSelected).Cells(4).Value = False Then
                    VOBJListGrid.Rows(m_VOBJSelected).Cells(4).Value = True
                    If VOBJListGrid.Rows(m_VOBJSelected).Cells(4).Tag = 0 Then m_NumVOBJChecked += 1
                    VOBJListGrid.Rows(m_VOBJSelected).Cells(4).Tag = 1
                End If
                cms.Items(2).Enabled = m_NumVOBJChecked > 1

        End Select
    End Sub
    ''' <summary>
    ''' Acts on m_VOBJSelected; the grid's SelectedRows are only checked to be non-empty. An object
    ''' already tagged visible is left alone and nothing is redrawn.
    ''' </summary>
    Public Sub VOBJGridViewObject(Optional ByVal sender As System.Object = Nothing, Optional ByVal e As System.EventArgs = Nothing)
        If VOBJListGrid.SelectedRows.Count > 0 Then
            If VOBJListGrid.Rows(m_VOBJSelected).Cells(3).Tag = "invisible" Then
                VOBJListGrid.Rows(m_VOBJSelected).Cells(3).Value = Sample.picVisible.Image
                VOBJListGrid.Rows(m_VOBJSelected).Cells(3).Tag = "visible"
                VOBJList.Item(m_VOBJSelected).visible = True
                RenderControls.RenderObject()
            End If
        End If
    End Sub


    ''' <summary>
    ''' Counterpart of VOBJGridViewObject; the column 3 Tag, not the object's own flag, decides
    ''' whether there is anything to hide.
    ''' </summary>
    Public Sub VOBJGridHideObject(Optional ByVal sender As System.Object = Nothing, Optional ByVal e As System.EventArgs = Nothing)
        If VOBJListGrid.SelectedRows.Count > 0 Then
            If VOBJListGrid.Rows(m_VOBJSelected).Cells(3).Tag = "visible" Then
                VOBJListGrid.Rows(m_VOBJSelected).Cells(3).Value = Sample.picInVisible.Image
                VOBJListGrid.Rows(m_VOBJSelected).Cells(3).Tag = "invisible"
                VOBJList.Item(m_VOBJSelected).visible = False
                RenderControls.RenderObject()
            End If
        End If
    End Sub

    Public Sub VOBJGridEditObject(Optional ByVal sender As System.Object = Nothing, Optional ByVal e As System.EventArgs = Nothing)
        If VOBJListGrid.SelectedRows.Count > 0 Then
            ' The editor builds its grids once, when first shown, so one still open on another object
            ' is closed first and a new one opens on this object.
            If VOBJRawEdit.Visible Then VOBJRawEdit.Close()
            ' The file name, the original code and oVOBJin are all set before Show, so the grids
            ' the editor builds on first display use this object.
            VOBJRawEdit.varFileName.FullText = oV.FileName

            VOBJRawEdit.Refresh()

            VOBJRawEdit.Activate()
            VOBJRawEdit.OriginalObjectCode(VOBJList.GetItemCode(m_VOBJSelected))
            VOBJRawEdit.oVOBJin = New VOBJClasses.Objects.VOBJ(oV, oV.VOBJOrigin)
            VOBJRawEdit.Show()
            VOBJRawEdit.BringToFront()

        End If
    End Sub

    Public Sub VOBJGridRenameObject(Optional ByVal sender As System.Object = Nothing, Optional ByVal e As System.EventArgs = Nothing)
        ' Renames only when exactly one row is selected, and the row comes from SelectedRows
        ' rather than m_VOBJSelected. InputBox returns an empty string on Cancel, so empty input,
        ' like an unchanged name, changes nothing. Otherwise the list item and grid column 1 are
        ' updated and the row is reselected.
        If VOBJListGrid.SelectedRows.Count > 0 Then
            If VOBJListGrid.SelectedRows.Count > 1 Then
                MsgBox("Rename not possible, because multiple Objects were selected.")
            Else
                Dim a As Integer = VOBJListGrid.SelectedRows(0).Cells(0).RowIndex
                Dim s As String
                s = InputBox("Enter New Name", "Rename Object", VOBJList.Item(a).Name)
                If s <> VOBJList.Item(a).Name And s <> "" Then
                    VOBJList.Item(a).Name = s
                    VOBJListGrid.Rows(a).Cells(1).Value = s
                    VOBJGrid.SelectGridRow(a)
                End If
            End If
        End If
    End Sub

    Public Sub VOBJGridDeleteObject(Optional ByVal sender As System.Object = Nothing, Optional ByVal e As System.EventArgs = Nothing)
        ' Removes each selected row's object, then rebuilds the grid and selects the last row, or
        ' destroys the renderer when the list is empty. The renderer is stopped only if
        ' initialized, and a row whose RemoveAt fails is skipped silently.
        If VOBJListGrid.SelectedRows.Count > 0 Then
            VOBJListGrid.SuspendLayout()
            If RenderControls.RenderInitialized() Then
                RenderControls.ClearRenderer()
                RenderControls.StopRenderer()
            End If
            ' SelectedRows need not be in row order, so the rows are removed from the highest index
            ' down; a removal then shifts no row still to be removed.
            For Each r As Integer In VOBJListGrid.SelectedRows.Cast(Of DataGridViewRow)().Select(Function(row) row.Index).OrderByDescending(Function(i) i).ToList()
                Try
                    VOBJList.RemoveAt(r)

                Catch ex As Exception
                End Try
            Next
            VOBJListGrid.ResumeLayout()
            RenderControls.BuildListOfVOBJ()
            If VOBJListGrid.Rows.Count > 0 Then
                VOBJGrid.SelectGridRow(VOBJListGrid.Rows.Count - 1)
            Else
                RenderControls.DestroyRenderer()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Gives fctrl its tooltip and attaches the hover and leave handlers that switch its cursor.
    ''' </summary>
    Public Sub ToolTipAndEvents(ByVal fctrl As System.Windows.Forms.Control, ByVal sStr As String)
        Sample.ToolTip1.SetToolTip(fctrl, sStr)
        AddHandler fctrl.MouseHover, AddressOf tooltip_MouseHover
        AddHandler fctrl.MouseLeave, AddressOf tooltip_MouseLeave
    End Sub
    Public Sub tooltip_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' On hover the cursor becomes Help, except on a control already showing the Hand cursor,
        ' which keeps it.
        If CType(sender.Cursor, Cursor) <> Cursors.Hand Then sender.Cursor = Cursors.Help
    End Sub
    Public Sub tooltip_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' On leave, only a Help cursor is reset to Default, so a cursor set elsewhere stays.
        If CType(sender.cursor, Cursor) = Cursors.Help Then sender.Cursor = Cursors.Default


    End Sub
End Module
