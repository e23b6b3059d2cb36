Option Strict Off
Option Explicit On

Partial Public Class Sample
    Inherits System.Windows.Forms.Form

#Region "Event Handlers"
    ''' <summary>
    ''' Joins the handlers of the modules (Menu, LoadAndSave, SettingsGeneral, RenderControls,
    ''' Messages) and the form's own subs to their controls. Sample_Load calls it once, after the
    ''' saved settings have been put into the controls, so loading them saves nothing. Load itself
    ''' is joined in the constructor.
    ''' </summary>
    Private Sub AddEventHandlers()
        'Form
        AddHandler Me.KeyDown, AddressOf Sample_KeyDown
        AddHandler Me.Activated, AddressOf Sample_Activated
        AddHandler Me.Deactivate, AddressOf Sample_Deactivate
        ' Only the closing handler that offers to save unsaved objects. Sample_FormClosing ends the
        ' process with End, which would cut the prompt's decision short; My.Settings is saved by
        ' My.Application on shutdown.
        AddHandler Me.FormClosing, AddressOf sample_Closing
        AddHandler MenuStrip1.MouseHover, AddressOf MenuStrip_MouseHover

        'Messages. SetWarningMode and SetDebugMode join Warn and Debug when their item changes; the
        ' designer starts both items checked, so an item still checked here is joined here.
        If mShowWarnings.Checked Then AddHandler sysMessages.WarnMessageAdded, AddressOf work_WarnMessages
        If mDebugMode.Checked Then AddHandler sysMessages.DebugMessageAdded, AddressOf work_DebugMessages
        AddHandler sysMessages.InfoMessageAdded, AddressOf work_InfoMessages
        AddHandler sysMessages.ErrorMessageAdded, AddressOf work_ErrorMessages
        AddHandler btnClearAll.Click, AddressOf ClearAll_Click
        AddHandler TabInfos.Enter, AddressOf TabVisible
        AddHandler TabWarnings.Enter, AddressOf TabVisible
        AddHandler TabDebug.Enter, AddressOf TabVisible
        AddHandler TabDebug.Paint, AddressOf TabDebug_Paint

        'File
        AddHandler NewToolStripMenuItem.Click, AddressOf NewToolStripMenuItem_Click
        AddHandler LoadToolStripMenuItem.Click, AddressOf LoadToolStripMenuItem_Click
        AddHandler mSave.Click, AddressOf mSave_Click
        AddHandler SaveAllToolStripMenuItem.Click, AddressOf SaveAllToolStripMenuItem_Click
        AddHandler SaveAsToolStripMenuItem.Click, AddressOf SaveAsToolStripMenuItem_Click
        AddHandler mExportVobjTo3DBall.Click, AddressOf mExportVobjTo3DBall_Click
        ' The seven VOBJ batch items share one handler that reads the format from the Tag.
        For Each m As ToolStripMenuItem In New ToolStripMenuItem() {mBatchVOBJ2OBJ, mBatchVOBJ2RWX, mBatchVOBJ2WRL, mBatchVOBJ2VRML2, mBatchVOBJ2OFF, mBatchVOBJ2PLYA, mBatchVOBJ2PLYB}
            AddHandler m.Click, AddressOf mBatchVOBJ2OBJ_Click
        Next
        AddHandler mBatchALL2VOBJ.Click, AddressOf mMesh2VOBJBatch_Click
        AddHandler mVOBJBatch.Click, AddressOf mVOBJBatch_Click
        AddHandler ExitToolStripMenuItem.Click, AddressOf ExitToolStripMenuItem_Click
        ' The first object list grid was made before Formloaded, so it has no handlers yet (drops
        ' of files, selection); every later grid gets them from InitVOBJListGrid.
        AddVOBJListEventHandlers()

        'Edit menu and Manipulation panel
        AddHandler mOpenManPanel.Click, AddressOf mOpenManPanel_Click
        AddHandler mCenterX.Click, AddressOf mCenterX_Click
        AddHandler mCenterY.Click, AddressOf mCenterY_Click
        AddHandler mCenterZ.Click, AddressOf mCenterZ_Click
        AddHandler mCenterAll.Click, AddressOf mCenterAll_Click
        AddHandler mFlipX.Click, AddressOf mFlipX_Click
        AddHandler mFlipY.Click, AddressOf mFlipY_Click
        AddHandler mFlipZ.Click, AddressOf mFlipZ_Click
        AddHandler mAutoScale.Click, AddressOf mAutoScale_Click
        AddHandler mRemoveUnused.Click, AddressOf mRemoveUnused_Click
        AddHandler mRound.Click, AddressOf mRound_Click
        ' The rounding items share one handler that reads the digits from the Tag.
        For Each m As ToolStripMenuItem In New ToolStripMenuItem() {mRoundingNone, mRounding0, mRounding1, mRounding2, mRounding3, mRounding4, mRounding5, mRounding6, mRounding7, mRounding8}
            AddHandler m.Click, AddressOf mRoundingNone_Click
        Next
        ' Enter in any box of a row applies the whole row. Mono's drop-down takes the Enter key
        ' itself: it clicks the box it has selected and closes, so there that click is the Enter.
        ' (Elsewhere a click is the mouse's, so it is joined on Mono only.)
        Dim onMono As Boolean = Type.GetType("Mono.Runtime") IsNot Nothing
        For Each t As ToolStripTextBox In New ToolStripTextBox() {mShiftX, mShiftY, mShiftZ}
            AddHandler t.KeyDown, AddressOf mShiftX_KeyDown
            If onMono Then AddHandler t.Click, Sub(s, e) mShiftX_KeyDown(s, New KeyEventArgs(Keys.Enter))
        Next
        For Each t As ToolStripTextBox In New ToolStripTextBox() {mScaleX, mScaleY, mScaleZ}
            AddHandler t.KeyDown, AddressOf mScaleX_KeyDown
            If onMono Then AddHandler t.Click, Sub(s, e) mScaleX_KeyDown(s, New KeyEventArgs(Keys.Enter))
        Next
        For Each t As ToolStripTextBox In New ToolStripTextBox() {mRotateX, mRotateY, mRotateZ}
            AddHandler t.KeyDown, AddressOf mRotateX_KeyDown
            If onMono Then AddHandler t.Click, Sub(s, e) mRotateX_KeyDown(s, New KeyEventArgs(Keys.Enter))
        Next
        For Each t As ToolStripTextBox In New ToolStripTextBox() {mCloneShiftX, mCloneShiftY, mCloneShiftZ, mCloneScaleX, mCloneScaleY, mCloneScaleZ}
            AddHandler t.KeyDown, AddressOf mCloneShiftX_KeyDown
            If onMono Then AddHandler t.Click, Sub(s, e) mCloneShiftX_KeyDown(s, New KeyEventArgs(Keys.Enter))
        Next
        AddHandler ManualEditObjectToolStripMenuItem.Click, AddressOf VOBJGridEditObject
        AddHandler DeleteObjectToolStripMenuItem.Click, AddressOf VOBJGridDeleteObject
        AddHandler RenameObjectToolStripMenuItem.Click, AddressOf VOBJGridRenameObject
        ' The panel buttons without inputs do what their menu items do.
        AddHandler btnCenterX.Click, AddressOf mCenterX_Click
        AddHandler btnCenterY.Click, AddressOf mCenterY_Click
        AddHandler btnCenterZ.Click, AddressOf mCenterZ_Click
        AddHandler btnCenterAll.Click, AddressOf mCenterAll_Click
        AddHandler btnFlipX.Click, AddressOf mFlipX_Click
        AddHandler btnFlipY.Click, AddressOf mFlipY_Click
        AddHandler btnFlipZ.Click, AddressOf mFlipZ_Click
        AddHandler btnAutoScale.Click, AddressOf mAutoScale_Click
        AddHandler btnRemoveUnused.Click, AddressOf mRemoveUnused_Click
        ' The panel buttons with inputs read them in AdjObject.
        AddHandler btnShift.Click, AddressOf btnShift_Click
        AddHandler btnScale.Click, AddressOf btnScale_Click
        AddHandler btnRotate.Click, AddressOf btnRotate_Click
        AddHandler btnRound.Click, AddressOf btnRound_Click
        AddHandler btnClone.Click, AddressOf btnClone_Click
        AddHandler btnAdjRipple.Click, AddressOf btnAdjRipple_Click
        AddHandler imgAdjEffectTabClone.Click, AddressOf imgAdjEffectTab_Click
        AddHandler imgAdjEffectTabRipple.Click, AddressOf imgAdjEffectTab_Click
        ' Rename in place: lblName opens txtName, which renames on Enter or on leaving it.
        AddHandler lblName.DoubleClick, AddressOf lblName_DblClick
        AddHandler txtName.KeyDown, AddressOf txtName_KeyDown
        AddHandler txtName.Leave, AddressOf txtName_Leave
        AddHandler btnCloseObjAdj.Click, AddressOf btnCloseObjAdj_Click

        'Create menu and Object Generator panel
        For Each m As ToolStripMenuItem In New ToolStripMenuItem() {mbox, mCheckerCube, mcog, mcone, mcube, mcylinder, mparallel4, mgem, mgrid, mhemisphere, mparallel1, mLumpedTorus, mpyramid, mparallel3, msphere, mSpiralTorus, mstar, mtetrahedron, mtorus1, mtorus2, mparallel2, mTwistedTorus}
            AddHandler m.Click, AddressOf BoxToolStripMenuItem_Click
        Next
        AddHandler mOpenGenPanel.Click, AddressOf mOpenGenPanel_Click
        AddHandler btnObjGenSettClose.Click, AddressOf btnObjGenSettClose_Click
        AddHandler lstPrimitives.SelectionChanged, AddressOf lstPrimitives_SelectionChanged
        AddHandler btnGeneratePrimitive.Click, AddressOf btnGeneratePrimitive_Click

        'View menu and preview
        AddHandler AutoRotateONOFFToolStripMenuItem.Click, AddressOf AutoRotateONOFFToolStripMenuItem_clicked
        AddHandler AutoRotate.CheckedChanged, AddressOf AutoRotate_CheckChanged
        AddHandler AutoRotate.KeyDown, AddressOf AutoRotate_KeyDown
        ' Each radio button and its menu item share one handler.
        AddHandler rdRenderSolid.CheckedChanged, AddressOf rdRenderSolid_CheckedChanged
        AddHandler RenderSolidToolStripMenuItem.CheckedChanged, AddressOf rdRenderSolid_CheckedChanged
        AddHandler rdRenderGrid.CheckedChanged, AddressOf rdRenderGrid_CheckedChanged
        AddHandler RenderGridToolStripMenuItem.CheckedChanged, AddressOf rdRenderGrid_CheckedChanged
        AddHandler rdRenderPoints.CheckedChanged, AddressOf rdRenderPoints_CheckedChanged
        AddHandler RenderPointsToolStripMenuItem.CheckedChanged, AddressOf rdRenderPoints_CheckedChanged
        AddHandler rdRenderSpecial.CheckedChanged, AddressOf rdRenderSpecial_CheckedChanged
        AddHandler RenderSpecialToolStripMenuItem.CheckedChanged, AddressOf rdRenderSpecial_CheckedChanged
        AddHandler ViewObjectToolStripMenuItem.Click, AddressOf VOBJGridViewObject
        AddHandler HideObjectToolStripMenuItem.Click, AddressOf VOBJGridHideObject
        ' The picture buttons carry their CtrlAction in the Tag.
        For Each p As PictureBox In New PictureBox() {CtrlUp, CtrlDown, CtrlLeft, CtrlRight, CtrlZup, CtrlZDown, CtrlPlus, CtrlMinus, CtrlOffUp, CtrlOffDown, CtrlOffLeft, CtrlOffRight, CtrlOffZUp, CtrlOffZDown}
            AddHandler p.MouseDown, AddressOf ctrl_MouseDown
        Next
        ' The tab pictures carry the name of their panel in the Tag.
        AddHandler TabInfoBox.Click, AddressOf TabsImgClicks
        AddHandler TabColorBox.Click, AddressOf TabsImgClicks
        AddHandler TabEditBox.Click, AddressOf TabsImgClicks
        AddHandler lblColors.MouseMove, AddressOf ColorInfoListDisplayOn
        AddHandler lblColors.MouseLeave, AddressOf ColorInfoListDisplayOff
        AddHandler btnEditMode.Click, AddressOf SwitchRenderer
        AddHandler btnViewMode.Click, AddressOf SwitchRenderer

        'Mesh edit mode: the radio buttons carry the EditModes value in the Tag
        For Each r As RadioButton In New RadioButton() {rdDeletePolyons, rdMergeTriangles, rdColorize, rdMakePolygon, rdDeleteEdges, rdDeletePoints, rdDragVertices, rdEditAlpha}
            AddHandler r.CheckedChanged, AddressOf rdEditMode_CheckedChanged
        Next
        AddHandler btnCurrCol.Click, AddressOf btnCurrCol_Click
        AddHandler ColorGrid1.SelectedColorChanged, AddressOf ColorGrid1_SelectedColorChanged
        AddHandler ColorGrid1.NewColorAdded, AddressOf ColorGrid1_NewColorAdded
        ' Alpha and shadow are read when a face or polygon is edited, so a click only selects the
        ' value for typing, as entering the box does.
        AddHandler txtEditAlpha.Click, Sub(s, e) s.Select(0, s.Text.Length)
        AddHandler txtEditShadow.Click, Sub(s, e) s.Select(0, s.Text.Length)

        'Options menu, auto-manipulation presets and batch buttons
        AddHandler ObjectAutoManipulationSettingsToolStripMenuItem.Click, AddressOf ObjectAutoManipulationSettingsToolStripMenuItem_Click
        AddHandler ImportDefaultSettingsToolStripMenuItem.Click, AddressOf mOpenImpDef_Click
        ' The overwrite items share one handler that reads the OverwriteOptions value from the Tag.
        For Each m As ToolStripMenuItem In New ToolStripMenuItem() {mOverwOver, mOverwSkip, mOverwAsk, mOverwRenNew, mOverwRenExist}
            AddHandler m.Click, AddressOf mOverWchange
        Next
        AddHandler mSkipDupeObjsToolStripMenuItem.Click, AddressOf mSkipDupeObjsToolStripMenuItem_Click
        AddHandler mDebugMode.Click, AddressOf mDebugMode_Click
        AddHandler mShowWarnings.Click, AddressOf mShowWarnings_Click
        AddHandler mDirectXRender.Click, AddressOf mDirectXRender_click
        AddHandler SettingsList.SelectedIndexChanged, AddressOf SettingsList_SelectedIndexChanged
        AddHandler SettingsList.KeyDown, AddressOf DeleteVOBJSetting
        AddHandler Distance.ValueChanged, AddressOf ToggleCloneOnOff
        AddHandler bCenterAll.Click, AddressOf Switch_CheckedChanged
        AddHandler bIsDefault.Click, AddressOf bIsDefault_Click
        AddHandler btnAdjSettingsSave.Click, AddressOf btnAdjSettingsSave_Click
        AddHandler btnAdjSettingsSaveNew.Click, AddressOf btnAdjSettingsSaveNew_Click
        AddHandler btnAdjSettingsClose.Click, AddressOf btnAdjSettingsClose_Click
        AddHandler btnStartProcessing.Click, AddressOf btnStartProcessing_Click
        AddHandler bInputFolderIsOutput.Click, AddressOf bInputFolderIsOutput_Click
        AddHandler btnMesh2VOBJBatch.Click, AddressOf btnStartM2VobjProcessing_Click
        AddHandler bInputFolderIsOutputM2VBatch.Click, AddressOf bInputFolderIsOutput_Click

        'Import defaults: every change saves the whole set
        For Each o As MyControls.OnOffInputControl In New MyControls.OnOffInputControl() {impDefCenterObject, impDefAutoScale, impDefMerge, ImpDefRemUnusedColors, ImpDefRemUnusedDataPoints}
            AddHandler o.CheckedChanged, AddressOf ImpSettingCheckboxChanged
        Next
        AddHandler impDefPrecision.ValueChanged, AddressOf ImpSettingsPrecChanged
        AddHandler impDefOffset.ValueChanged, AddressOf ImpSettingsPrecChanged
        AddHandler impDefColor.ColorChanged, AddressOf ImpSettingsColChanged
        AddHandler impDefSF.TextValueChanged, AddressOf ImpSettingsValChanged
        AddHandler impDefShadow.TextValueChanged, AddressOf ImpSettingsValChanged
        AddHandler btnimpDefClose.Click, AddressOf btnimpDefClose_Click

        'Gallery and Help
        AddHandler GalleryToolStripMenuItem.Click, AddressOf GalleryToolStripMenuItem_Click
        AddHandler AboutToolStripMenuItem.Click, AddressOf AboutToolStripMenuItem_Click
        AddHandler UpdatesExtrasToolStripMenuItem.Click, AddressOf UpdatesExtrasToolStripMenuItem_Click
        ' One handler for both help items; it tells them apart by Name.
        AddHandler HelpFileToolStripMenuItem.Click, AddressOf HelpFileToolStripMenuItem_Click
        AddHandler HelpFileToolStripMenuItem1.Click, AddressOf HelpFileToolStripMenuItem_Click

        'Secret test panel: the test buttons share btnS1's handler
        AddHandler btnSecret.Click, AddressOf btnSecret_click
        AddHandler btnSecretPanelClose.Click, AddressOf btnSecretPanelClose_click
        For Each b As System.Windows.Forms.Button In New System.Windows.Forms.Button() {btns2, btns3, btns4, btns5, btns6, btns7, btns8}
            AddHandler b.Click, AddressOf btnS1_Click
        Next
    End Sub
#End Region

End Class
