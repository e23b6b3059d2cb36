' Sets up the main form when it loads. It sizes and centres the window, lays out the preview,
' info, tab and settings panels, draws the form borders and fills the primitives grid from the
' stored primitives list. Sample_Load runs the Init helpers in a fixed order because later layout
' reads positions set by earlier steps. Values saved through ReadVariousSet restore the selected
' primitive, the debug, warning and duplicate modes, and update checking. Command-line arguments
' either open a file or finish an upgrade, and VOBJListCountchanged turns the save and object menu
' items on or off as the object list empties or fills.
Option Strict Off
Option Explicit On
Imports VOBJClasses
Imports VOBJClasses.Main.VOBJTOOL_PATHS
Imports VOBJClasses.Support
Imports Microsoft.DirectX.Direct3D
Imports System.Math
Imports VOBJClasses.Support.DirectXFn
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.ComponentModel

Partial Public Class Sample
    Inherits System.Windows.Forms.Form

#Region "Main Sample Form Load"
    ''' <summary>
    ''' Formloaded is False for the whole setup and becomes True only after the default primitive
    ''' has been selected. The Init calls depend on each other's positions, so moving one can
    ''' misplace controls.
    ''' </summary>
    Private Sub Sample_Load(ByVal sender As Object, ByVal e As System.EventArgs)
        Formloaded = False
        ColorGrid1.CurrentColorId = 0
        Me.Opacity = 1
        Me.Width = 1088
        Me.Height = 800

        ' Centres the fixed 800x1088 window in the primary work area; for example, a work area
        ' 1040 high gives Top = (1040 - 800) / 2 = 120.
        Me.Top = CInt((Screen.PrimaryScreen.WorkingArea.Height - Me.Height) / 2)
        Me.Left = CInt((Screen.PrimaryScreen.WorkingArea.Width - Me.Width) / 2)
        InitAdjPanelEffectsPanel()

        ' The renderer menu check decides the uniform-scale ceiling, which is 50 with DirectX
        ' rendering and 5 without it.
        If mDirectXRender.Checked = True Then
            GlobalUniscaleMax = 50
        Else
            GlobalUniscaleMax = 5
        End If

        UpdateRecentList()

        oV = New VOBJClasses.Objects.VOBJ
        VOBJList = New VOBJClasses.Lists.VOBJList
        ' VOBJListCountchanged receives each new item count, which is how the save and object menu
        ' items follow the list's size.
        AddHandler VOBJList.ItemCountChanged, AddressOf VOBJListCountchanged
        m_NumVOBJChecked = 0
        ' A value of -1 means that no VOBJ row is selected yet.
        m_VOBJSelected = -1
        'init the Listview
        InitVOBJListGrid()
        'init the rendercontrol
        InitRenderPreviewAndControl()
        mRounding = -1

        ' Saving stays off until objects exist.
        mSave.Enabled = False
        ' This must follow InitRenderPreviewAndControl, because it reads pInfo.Top and the
        ' preview's Left and Width to place TabControl1.
        InitTabControlPart1()

        ListOfPanels = New List(Of Panel)
        ListOfPanels.Add(pObjAdj)
        ListOfPanels.Add(pImpDef)
        ListOfPanels.Add(pObjGenSettings)
        ListOfPanels.Add(pVOBJAdjSettings)
        ListOfPanels.Add(pSecret)

        Dim i As Integer
        ' Every settings panel is stacked at the tab control's top and stretched to the form
        ' bottom; with a form 800 high and TabControl1.Top = 520, each panel is 280 high.
        For i = 0 To ListOfPanels.Count - 1
            ListOfPanels(i).Top = TabControl1.Top
            ListOfPanels(i).Left = 0
            ListOfPanels(i).Height = Me.Height - TabControl1.Top
        Next

        'Primitive Generator Layer
        lblNoPrimitives.Top = btnGeneratePrimitive.Top
        lblNoPrimitives.Left = btnGeneratePrimitive.Left
        oCurrSet = New VOBJClasses.Structures.VOBJAdjustmentSettings
        oSettingsList = New VOBJClasses.Lists.SettingsList(Nothing)
        oCurrSet = oSettingsList.LoadSettings

        ' The object returned by LoadSettings is replaced here by the list's default entry, so the
        ' panel always opens on DefaultIdx.
        oCurrSet = oSettingsList.Item(oSettingsList.DefaultIdx)
        UpdateSettingsPanel(oCurrSet)
        iCurrSet = oSettingsList.DefaultIdx
        BuildSettingsList(iCurrSet)

        UpdateRenderSpecialSelection()
        ' Both flags stay True while the grid is filled and are cleared at the end of this block,
        ' so handlers that read them can tell rows are being added by setup.
        ObjSelectionOff = True
        bSavingSettings = True
        m_SelObject = -1


        ' The list is built and then RestoreSettings is applied before its names are read into the
        ' grid.
        PrimitivesList = New VOBJClasses.Lists.PrimitivesList(True)
        PrimitivesList.RestoreSettings()

        Dim olist As List(Of String) = PrimitivesList.List
        Dim iRow As Integer
        ' Row position equals list index, and column 0 stores it, so m_SelObject later indexes
        ' grid rows, PrimitivesList and imgListObjGen alike.
        For iRow = 0 To olist.Count - 1
            ' Create the grid row for this primitive from the list's row template, whose height
            ' fits the names' font (Mono draws no text in a row too low for it).
            Dim oRow As DataGridViewRow = CType(lstPrimitives.RowTemplate.Clone, DataGridViewRow)
            ' Initialize the cell definitions for the grid row.
            oRow.CreateCells(lstPrimitives)
            With oRow
                ' Set the value in the first column to the primitive index.
                .Cells(0).Value = iRow
                ' Set the value in the second cell to the primitive name.
                .Cells(1).Value = olist(iRow)
            End With
            ' Each primitive's Tag is set to its own Name.
            PrimitivesList.Item(iRow).Tag = PrimitivesList.Item(iRow).Name
            ' Add the row to the grid's collection of rows.
            Dim nRow As Integer = lstPrimitives.Rows.Add(oRow)
        Next
        ' Nothing stays selected until the stored index is applied further down.
        lstPrimitives.ClearSelection()
        ' The fallback passed is m_SelObject, which is -1 here, so a missing entry comes back as
        ' -1.
        Dim selected As Integer = ReadVariousSet("lstPrimitives_SelIndex", m_SelObject)

        ' A stored or default -1 becomes 0, so the first primitive is selected; a stored 3 stays
        ' 3.
        If selected = -1 Then
            selected = 0
        End If
        m_SelObject = selected
        bSavingSettings = False
        ObjSelectionOff = False

        'End Primitive GEnerator Layer

        m_OverW = ReadVariousSet("moverw", "0")
        ' The value comes from the "moverw" entry, defaulting to "0" when nothing is stored.
        SetMoverW(m_OverW)
        ToolTipAndEvents(bInputFolderIsOutput, "Output Path = Input Path" & ControlChars.NewLine & "Uncheck this box to specify a new output path" & ControlChars.NewLine & "when you launch the batch processing.")
        ToolTipAndEvents(bInputFolderIsOutputM2VBatch, "Output Path = Input Path" & ControlChars.NewLine & "Uncheck this box to specify a new output path" & ControlChars.NewLine & "when you launch the batch processing.")

        ' Try being usable even if file does not exist
        Try
            ' A missing or bad defaults file only logs an error, so the form still opens.
            LoadImportDefaultsSettings()
        Catch ex As Exception
            sysMessages.AddError("Error During Import Default Settings Init")
        End Try

        ' HelpFilePath is used if it exists, then a fixed fallback file; if neither exists,
        ' HelpFilePath is still assigned.
        If File.Exists(HelpFilePath) Then
            HelpProvider1.HelpNamespace = HelpFilePath
        ElseIf File.Exists("C:\Documents\VisualStudioProjects\VOBJClasses2005\bak\HTMLHelp\VOBJLibHelp.chm") Then
            HelpProvider1.HelpNamespace = "C:\Documents\VisualStudioProjects\VOBJClasses2005\bak\HTMLHelp\VOBJLibHelp.chm"
        Else
            ' No help file found: the help calls still get its path beside the program.
            HelpProvider1.HelpNamespace = HelpFilePath
        End If

        HelpProvider1.SetHelpNavigator(btnObjGenHelp, HelpNavigator.Topic)
        HelpProvider1.SetHelpKeyword(btnObjGenHelp, "/ObjectGenerator/index.html")

        HelpProvider1.SetHelpNavigator(lstPrimitives, HelpNavigator.Topic)
        Try
            ' The topic page is the selected primitive's ObjectName with every space removed, so
            ' "Box Shape" maps to "/ObjectGenerator/BoxShape.html". An index outside the list
            ' lands in the Catch.
            HelpProvider1.SetHelpKeyword(lstPrimitives, "/ObjectGenerator/" & Replace(PrimitivesList.Item(m_SelObject).ObjectName, " ", "", 1, -1, CompareMethod.Text) & ".html")
        Catch ex As Exception
            sysMessages.AddError("Error During Primitives Generator Help Init")
        End Try

        ' This places the side tab pictures against pInfo, which must already be positioned.
        InitTabControlPart2()
        ' The borders and buttons here use the final Me.Width and VOBJListGrid.Width.
        InitExtendedInterface()

        Try
            ' The same index keys the settings panel, the preview image and the grid row, so all
            ' three sources must keep the same primitive order.
            pObjGenSettings.SettKey = m_SelObject
            PrimitivesOldId = m_SelObject

            picObjectGen.Image = imgListObjGen.Images(m_SelObject)
            lstPrimitives.CurrentCell = lstPrimitives.Rows(m_SelObject).Cells(1)
            lstPrimitives.CurrentCell.Selected = True
        Catch ex As Exception
            sysMessages.AddError("Error During Primitives Generator Init")
        End Try

        Try
            ' This runs in its own Try so that a failure here is reported separately from the grid
            ' setup above.
            selobject(m_SelObject)
        Catch ex As Exception
            sysMessages.AddError("Error During Default Object Selection (Primitives Generator Init)")
        End Try
        Formloaded = True

        ' Stored "0"/"1" strings become Booleans; absent keys default to off.
        SetDebugMode(IntToBoolean(ReadVariousSet("Debugmode", "0")))
        SetWarningMode(IntToBoolean(ReadVariousSet("Showwarnings", "0")))

        SetDupeObjectSkipMode(IntToBoolean(ReadVariousSet("SkipDupeObjects", "0")))

        ' Handlers are attached only after the initial values are in place.
        AddEventHandlers()


        Dim n As Integer
        n = My.Application.CommandLineArgs.Count
        Dim QR As Boolean = False
        Dim sMsg As String = ""
        Dim cmdstring As String

        For x As Integer = 0 To n - 1
            cmdstring = My.Application.CommandLineArgs.Item(x)
            QR = False
            ' A switch starts with "/" and has its first colon at position 3 or later (InStr is
            ' 1-based), so "/upd:abc" qualifies and "/:x" does not. sMsg keeps everything up to
            ' and including the colon.
            If Strings.Left(cmdstring, 1) = "/" And InStr(cmdstring, ":", CompareMethod.Text) > 2 Then
                sMsg = Strings.Left(cmdstring, InStr(cmdstring, ":", CompareMethod.Text))
                QR = True
            ElseIf File.Exists(cmdstring) Then
                ' Any other argument that names a file is opened, as the registered .vobj viewer.
                LoadFile(cmdstring)
            End If

            If QR Then

                ' Matching is case-insensitive through LCase; switches other than "/upd:" are
                ' ignored.
                Select Case LCase(sMsg)
                    Case "/upd:"
                        If File.Exists(Path.Combine(My.Application.Info.DirectoryPath, "UpgradeAfter.bat")) Then
                            ' Shell waits (True) for the hidden batch to finish before it is
                            ' deleted, so a later start with "/upd:" does not run it again.
                            Shell("cmd.exe /c """ + Path.Combine(My.Application.Info.DirectoryPath, "UpgradeAfter.bat") + """", AppWinStyle.Hide, True)
                            File.Delete(Path.Combine(My.Application.Info.DirectoryPath, "UpgradeAfter.bat"))
                        End If

                        ' The text after the switch is the version shown; "/upd:abc" yields "abc".
                        Dim ver As String = Strings.Right(cmdstring, Len(cmdstring) - Len(sMsg))
                        MsgBox("Sucessfully Upgraded to Program Version: " & ver, MsgBoxStyle.OkOnly, "Program Update Completed Successfully")
                    Case Else
                End Select
            End If
        Next

        bAutoCheckForUpdates = IntToBoolean(ReadVariousSet("AutoUpdate", "0"))


        sFullInstallDownloadURL = ReadVariousSet("FullInstallDownloadURL", "")
        If bAutoCheckForUpdates Then
            ' A return of 1 means an update is available, and the user is asked before anything is
            ' downloaded.
            If CheckForProgramUpdates() = 1 Then
                If MsgBox("A new Update for the Tool is available. Would you like to Download and Install the new Version?", MsgBoxStyle.YesNo, "A New Version is Available") = MsgBoxResult.Yes Then
                    ' A return of -1 from DownloadUpdate means the download or install failed, and
                    ' the user is told how to update manually.
                    If DownloadUpdate() = -1 Then
                        MsgBox("I am sorry, but I am unable to download or install the new version of the tool. Please visit http://www.tools-site.example/osdm/#vobjtool and download the new version of the tool manually or try again later.")
                    End If

                End If
            End If
        End If

        ' Timer2 fires every 2 milliseconds once it is started.
        Timer2.Interval = 2

        UpdatePositions()

        ' Mesh editing starts in triangle-merge mode.
        m_EditMode = EditModes.MergeTriangles

        ' Both cursors are built from hidden picture controls; only the white one is applied to
        ' the preview now.
        WhiteCrossCursor = CreateCursor(cursorWhiteCross.Image)
        preview.Cursor = WhiteCrossCursor

        YellowCrossCursor = CreateCursor(cursorYellowCross.Image)

        Try
            ' Converter loading is optional, and a failure only adds a debug message.
            OkinoSupport.InitOkinoConverters()
        Catch ex As Exception
            sysMessages.AddDebug("Failed to load Okino Polytrans Converters.")
        End Try
    End Sub

    ''' <summary>
    ''' The debug and warnings tab pages are kept in backup fields before any layout. TabControl1
    ''' then fills the space below pInfo down to the form bottom.
    ''' </summary>
    Public Sub InitTabControlPart1()
        tabBackupDebug = TabDebug
        tabBackupWarnings = TabWarnings
        TabControl1.Left = -2
        ' This depends on pInfo having been positioned by InitRenderPreviewAndControl.
        TabControl1.Top = pInfo.Top + pInfo.Height
        TabControl1.Height = Me.Height - TabControl1.Top
        ' The width spans the preview's right edge plus the menu strip width and 10 pixels.
        TabControl1.Width = preview.Left + preview.Width + MenuStrip1.Width + 10
        TabControl1.BringToFront()
        ' Each log box is 35 pixels shorter and 10 narrower than the tab control, leaving room for
        ' the tab headers and edges.
        mInfo.Height = TabControl1.Height - 35
        mInfo.Width = TabControl1.Width - 10
        mInfo.Top = 0
        mInfo.Left = 0
        mWarnings.Height = TabControl1.Height - 35
        mWarnings.Width = TabControl1.Width - 10
        mWarnings.Top = 0
        mWarnings.Left = 0
        mDebug.Height = TabControl1.Height - 35
        mDebug.Width = TabControl1.Width - 10
        mDebug.Top = 0
        mDebug.Left = 0
        ' The clear button sits on the tab header row, 100 pixels in from the right edge.
        btnClearAll.Top = TabControl1.Top + 5
        btnClearAll.Left = TabControl1.Width - 100
        btnClearAll.BringToFront()
    End Sub

    ''' <summary>
    ''' Four 3-pixel black labels frame the window, and the quit, hidden and help buttons and the
    ''' logo are set on top of them.
    ''' </summary>
    Public Sub InitExtendedInterface()
        Dim LeftBorder As System.Windows.Forms.Label
        LeftBorder = createborderlabel()
        LeftBorder.Top = 0
        LeftBorder.Left = 0
        LeftBorder.BringToFront()
        Dim RightBorder As System.Windows.Forms.Label
        RightBorder = createborderlabel()
        RightBorder.Top = 0

        ' The right border starts 3 pixels in, so its full 3-pixel width stays inside the form.
        RightBorder.Left = Me.Width - 3
        RightBorder.BringToFront()
        Dim BottomBorder As System.Windows.Forms.Label
        BottomBorder = createborderlabel()
        ' Horizontal borders reuse the vertical label and change it to full width and 3 pixels
        ' high.
        BottomBorder.Width = Me.Width
        BottomBorder.Height = 3
        BottomBorder.Top = Me.Height - 3
        BottomBorder.Left = 0
        BottomBorder.BringToFront()
        Dim TopBorder As System.Windows.Forms.Label
        TopBorder = createborderlabel()
        TopBorder.Width = Me.Width
        TopBorder.Height = 3
        TopBorder.Top = 0
        TopBorder.Left = 0
        TopBorder.BringToFront()
        btnQuitApplication.Top = 5
        btnQuitApplication.Left = Me.Width - btnQuitApplication.Width - 10
        btnQuitApplication.BringToFront()
        btnSecret.Top = 5
        btnSecret.Left = btnQuitApplication.Left - 55
        ' The button appears only when the stored "ShowSecretButton" value is 1; the default is 0.
        If ReadVariousSet("ShowSecretButton", 0) = 1 Then
            btnSecret.Visible = True
            btnSecret.BringToFront()
        End If

        picLogo.Top = 2
        picLogo.Left = 2
        ' This shrinks the logo relative to its current height, so each call takes off another 4
        ' pixels.
        picLogo.Height -= 4
        picLogo.Width = VOBJListGrid.Width - 1
        picLogo.BringToFront()

        btnVOBJToolHelp.Top = pInfo.Top + 4
        btnVOBJToolHelp.Left = pInfo.Left + 4
        btnVOBJToolHelp.BringToFront()
    End Sub

    ''' <summary>
    ''' Three picture tabs are stacked down pInfo's right edge, and each image and initial image is
    ''' taken from TabsImgs by index.
    ''' </summary>
    Public Sub InitTabControlPart2()
        TabsImgList = New List(Of PictureBox)
        TabInfoBox.Left = pInfo.Left + pInfo.Width - 1
        TabInfoBox.Top = pInfo.Top + 10
        TabInfoBox.BringToFront()
        TabInfoBox.Image = TabsImgs.Images(2)
        TabInfoBox.InitialImage = TabsImgs.Images(3)
        TabInfoBox.BackgroundImage = TabsImgs.Images(2)

        TabColorBox.Left = TabInfoBox.Left
        TabColorBox.Top = TabInfoBox.Top + TabInfoBox.Height
        TabColorBox.BringToFront()
        TabColorBox.Image = TabsImgs.Images(1)
        TabColorBox.InitialImage = TabsImgs.Images(1)
        TabColorBox.BackgroundImage = TabsImgs.Images(0)

        TabEditBox.Left = TabInfoBox.Left
        TabEditBox.Top = TabColorBox.Top + TabColorBox.Height
        TabEditBox.BringToFront()
        TabEditBox.Image = TabsImgs.Images(4)
        TabEditBox.InitialImage = TabsImgs.Images(5)
        TabEditBox.BackgroundImage = TabsImgs.Images(4)

        ' TabsImgList holds the tabs in the order Info, Color, Edit.
        TabsImgList.Add(TabInfoBox)

        TabsImgList.Add(TabColorBox)

        TabsImgList.Add(TabEditBox)

        TabsSelected = 1
    End Sub

    ''' <summary>
    ''' The clone and ripple effect tabs share one area, and four 2-pixel labels frame
    ''' pAdjEffectClone.
    ''' </summary>
    Public Sub InitAdjPanelEffectsPanel()
        lAdjEffectTabPics.Add(imgAdjEffectTabClone)
        lAdjEffectTabPics.Add(imgAdjEffectTabRipple)
        lAdjEffectTabPanels.Add(pAdjEffectClone)
        lAdjEffectTabPanels.Add(pAdjEffectRipple)

        ' The frame starts 1 pixel above and 2 pixels left of the panel and is 4 pixels wider than
        ' the panel.
        lblAdjEffectBorderTop.Top = pAdjEffectClone.Top - 1
        lblAdjEffectBorderTop.Left = pAdjEffectClone.Left - 2

        lblAdjEffectBorderTop.Width = pAdjEffectClone.Width + 4
        lblAdjEffectBorderTop.Height = 2
        lblAdjEffectBorderBottom.Top = pAdjEffectClone.Top + pAdjEffectClone.Height
        lblAdjEffectBorderBottom.Left = pAdjEffectClone.Left - 2

        lblAdjEffectBorderBottom.Width = pAdjEffectClone.Width + 4

        lblAdjEffectBorderBottom.Height = 2
        lblAdjEffectBorderLeft.Top = pAdjEffectClone.Top - 1
        lblAdjEffectBorderLeft.Left = pAdjEffectClone.Left - 2
        lblAdjEffectBorderLeft.Width = 2


        lblAdjEffectBorderLeft.Height = pAdjEffectClone.Height + 2
        lblAdjEffectBorderRight.Top = pAdjEffectClone.Top - 1
        lblAdjEffectBorderRight.Left = pAdjEffectClone.Left + pAdjEffectClone.Width + 2
        lblAdjEffectBorderRight.Width = 2


        lblAdjEffectBorderRight.Height = pAdjEffectClone.Height + 2

        ' Index 1 is pAdjEffectRipple, the second panel added. It takes the clone panel's spot and
        ' starts hidden, so only the clone tab shows.
        lAdjEffectTabPanels(1).Top = pAdjEffectClone.Top
        lAdjEffectTabPanels(1).Left = pAdjEffectClone.Left
        lAdjEffectTabPanels(1).Visible = False

        lblAdjEffectBorderTop.BringToFront()
        lblAdjEffectBorderBottom.BringToFront()
        lblAdjEffectBorderLeft.BringToFront()
        lblAdjEffectBorderRight.BringToFront()

        lstAdjRippleAxis.Text = "Y-Axis"
    End Sub

    ''' <summary>
    ''' The special render option is hidden, and the remaining three radio buttons move up by its
    ''' 24-pixel slot.
    ''' </summary>
    Public Sub InitRenderPreviewAndControl()
        rdRenderSpecial.Visible = False
        rdRenderSolid.Top -= 24

        rdRenderGrid.Top -= 24

        rdRenderPoints.Top -= 24

        pRenderMode.Height -= 24

        pRenderMode.Top += 24
        RenderSpecialToolStripMenuItem.Visible = False
        ColorListControl1.Visible = False
        m_AutoRotate = True
        m_FillMode = 3
        m_sett1 = New VOBJClasses.Structures.RenderPosSettings
        m_sett2 = New VOBJClasses.Structures.RenderPosSettings
        m_AutoRotsett1 = New VOBJClasses.Structures.RenderPosSettings
        m_AutoRotsett2 = New VOBJClasses.Structures.RenderPosSettings
        ' The auto-rotate and manual view settings both start at zoom 0.5 for the first slot and
        ' 5.4 for the second.
        m_AutoRotsett1.zoom = 0.5
        m_AutoRotsett2.zoom = 5.4
        m_sett1.zoom = 0.5
        m_sett2.zoom = 5.4

        preview.Width = 500
        preview.Height = 495
        ' The preview sits 24 pixels below topOffset, immediately right of pInfo.
        preview.Top = topOffset + 24
        preview.Left = pInfo.Width + 1
        ' pInfo is bottom-aligned with the preview; with a 495-high preview and a 200-high pInfo,
        ' pInfo.Top = preview.Top + 295.
        pInfo.Top = preview.Top + (preview.Height - pInfo.Height)
        ColorGrid1.Top = pInfo.Top + 1
        ColorGrid1.Left = pInfo.Left
        ColorGrid1.Width = pInfo.Width
        ColorGrid1.Height = pInfo.Height - 1
        ' ColorGrid1 and pEditMesh overlay pInfo's area, 1 pixel lower, so either can stand in for
        ' the info panel.
        pEditMesh.Top = pInfo.Top + 1
        pEditMesh.Left = pInfo.Left
        pEditMesh.Width = pInfo.Width
        pEditMesh.Height = pInfo.Height - 1
        ' ppreview covers exactly the preview rectangle and is brought in front of it.
        ppreview.Width = preview.Width
        ppreview.Height = preview.Height
        ppreview.Top = preview.Top
        ppreview.Left = preview.Left
        ppreview.BringToFront()
        ' This final placement overrides the earlier Top adjustment and pins the render mode panel
        ' 4 pixels above the preview's bottom right.
        pRenderMode.Top = preview.Top + preview.Height - pRenderMode.Height - 4

        pRenderMode.Left = preview.Left + preview.Width - pRenderMode.Width
        pRenderMode.BringToFront()
        lblAutoRotate.Top = preview.Top + preview.Height - lblAutoRotate.Height - 18
        AutoRotate.Top = preview.Top + preview.Height - AutoRotate.Height - 4

        lblAutoRotate.Left = preview.Left + 8
        AutoRotate.Left = lblAutoRotate.Left + lblAutoRotate.Width
        AutoRotate.BackColor = Color.Black
        lblAutoRotate.BackColor = Color.Black
        AutoRotate.BringToFront()
        lblAutoRotate.BringToFront()
        pViewCtrl.Top = preview.Top
        pViewCtrl.Left = preview.Left + preview.Width - pViewCtrl.Width
        pViewCtrl.BringToFront()
        pView.Top = preview.Top
        pView.Left = preview.Left
        pView.BringToFront()
        ToggleCtrl()
        ' The scale label is placed at a fixed offset inside the preview and starts hidden.
        lblUniSF.Top = preview.Top + 444
        lblUniSF.Left = preview.Left + 170
        lblUniSF.BringToFront()
        lblUniSF.Visible = False
        ppanel2.Width = preview.Width
        ppanel2.Height = preview.Height
        ppanel2.Top = preview.Top
        ppanel2.Left = preview.Left
        ' ppanel2 has the same rectangle but is sent behind the other controls.
        ppanel2.SendToBack()

        ' The order of lrdEditMesh is the order the edit mode radio buttons are listed in.
        lrdEditMesh.Add(rdDeletePolyons)
        lrdEditMesh.Add(rdMergeTriangles)
        lrdEditMesh.Add(rdColorize)
        lrdEditMesh.Add(rdMakePolygon)
        lrdEditMesh.Add(rdDeleteEdges)
        lrdEditMesh.Add(rdDeletePoints)
        lrdEditMesh.Add(rdDragVertices)
        lrdEditMesh.Add(rdEditAlpha)
        lblPreview.Top = 0
        lblPreview.Left = preview.Left
        lblPreview.Width += 2
        lblPreview.BringToFront()

        btnEditMode.Top = 2
        btnEditMode.Left = lblPreview.Left + lblPreview.Width - btnEditMode.Width - 20
        btnEditMode.BringToFront()

        btnViewMode.Top = 2
        ' The view mode button takes the edit button's position and starts hidden, so only one of
        ' the two shows at a time.
        btnViewMode.Left = lblPreview.Left + lblPreview.Width - btnEditMode.Width - 20
        btnViewMode.BringToFront()
        btnViewMode.Visible = False

        ToolTipAndEvents(btnEditMode, "Switch to Real Time Edit Mode (Experimental!!!)")
        ToolTipAndEvents(btnViewMode, "Switch Back to View Mode")
    End Sub

    ''' <summary>
    ''' Each call adds a new black label to the form's Controls that is 3 pixels wide and as tall as
    ''' the form; callers resize it for horizontal edges.
    ''' </summary>
    Public Function createborderlabel() As System.Windows.Forms.Label
        Dim newlabel As New Label
        newlabel.CreateControl()
        Me.Controls.Add(newlabel)
        newlabel.Text = ""
        newlabel.AutoSize = False
        newlabel.BackColor = Color.Black
        newlabel.Width = 3
        newlabel.Height = Me.Height
        Return newlabel
    End Function

    ''' <summary>
    ''' For each list change event, the change type, new and old indexes and property descriptor are
    ''' shown in a message box after an info line is logged.
    ''' </summary>
    Public Sub VOBJListChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ListChangedEventArgs)
        sysMessages.AddInfo("VOBJList Changed Event was Fired.")
        ' Example: Show all events by the VOBJList!
        Dim msg As New System.Text.StringBuilder

        msg.AppendFormat("{0} = {1}", "ListChangedType", e.ListChangedType)
        msg.AppendLine()
        msg.AppendFormat("{0} = {1}", "NewIndex", e.NewIndex)
        msg.AppendLine()
        msg.AppendFormat("{0} = {1}", "OldIndex", e.OldIndex)
        msg.AppendLine()
        msg.AppendFormat("{0} = {1}", "PropertyDescriptor", e.PropertyDescriptor)
        msg.AppendLine()

        MessageBox.Show(msg.ToString, "ListChanged Event")
    End Sub

    ''' <summary>
    ''' When the count reaches 0, the save and object menu items and auto-rotate are disabled and
    ''' the info display is cleared; any other count enables them again.
    ''' </summary>
    Public Sub VOBJListCountchanged(sender As Object, newcount As Integer)
        If newcount = 0 Then
            mSave.Enabled = False
            SaveAllToolStripMenuItem.Enabled = False
            SaveAsToolStripMenuItem.Enabled = False
            ViewObjectToolStripMenuItem.Enabled = False
            HideObjectToolStripMenuItem.Enabled = False
            DeleteObjectToolStripMenuItem.Enabled = False
            ManualEditObjectToolStripMenuItem.Enabled = False
            RenameObjectToolStripMenuItem.Enabled = False
            AutoRotate.Enabled = False
            ClearInfo()
        Else
            SaveAllToolStripMenuItem.Enabled = True
            SaveAsToolStripMenuItem.Enabled = True
            ViewObjectToolStripMenuItem.Enabled = True
            HideObjectToolStripMenuItem.Enabled = True
            DeleteObjectToolStripMenuItem.Enabled = True
            ManualEditObjectToolStripMenuItem.Enabled = True
            RenameObjectToolStripMenuItem.Enabled = True
            AutoRotate.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' The brush spans the sender's full width from white to grey, so partial repaints of the clip
    ''' rectangle still match one continuous gradient. sender.Width is late-bound under Option
    ''' Strict Off.
    ''' </summary>
    Public Sub TabDebug_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        ' Get the graphics object.
        Dim rect As Rectangle = e.ClipRectangle
        Dim g As Graphics = e.Graphics
        Dim gbrush As LinearGradientBrush
        gbrush = New LinearGradientBrush(New Point(0, 0), New Point(sender.Width, 0), Color.White, Color.FromArgb(255, 192, 192, 192))
        e.Graphics.FillRectangle(gbrush, rect)
        ' The brush is disposed after each paint, so a new one is built every time.
        gbrush.Dispose()
    End Sub

#End Region

End Class
