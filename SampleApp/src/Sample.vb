Partial Public Class Sample
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code  "
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Sample))
        Me.btnImpDefHelp.Location = New System.Drawing.Point(1009, 16)
        Me.btnImpDefHelp.Name = "btnImpDefHelp"
        Me.btnImpDefHelp.Size = New System.Drawing.Size(27, 25)
        Me.btnImpDefHelp.TabIndex = 10009
        Me.btnImpDefHelp.Text = "?"
        Me.ToolTip1.SetToolTip(Me.btnImpDefHelp, "Import Defaults Help")
        Me.btnImpDefHelp.UseVisualStyleBackColor = False
        '
        'btnAdjObjHelp
        '
        Me.btnAdjObjHelp.BackColor = System.Drawing.Color.DodgerBlue
        Me.btnAdjObjHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAdjObjHelp.FlatAppearance.BorderSize = 2
        Me.btnAdjObjHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdjObjHelp.ForeColor = System.Drawing.Color.White
        Me.btnAdjObjHelp.Location = New System.Drawing.Point(1009, 16)
        Me.btnAdjObjHelp.Name = "btnAdjObjHelp"
        Me.btnAdjObjHelp.Size = New System.Drawing.Size(27, 25)
        Me.btnAdjObjHelp.TabIndex = 10012
        Me.btnAdjObjHelp.Text = "?"
        Me.ToolTip1.SetToolTip(Me.btnAdjObjHelp, "Object Manipulation Help")
        Me.btnAdjObjHelp.UseVisualStyleBackColor = False
        '
        'btnAutoAdjHelp
        '
        Me.btnAutoAdjHelp.BackColor = System.Drawing.Color.DodgerBlue
        Me.btnAutoAdjHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAutoAdjHelp.FlatAppearance.BorderSize = 2
        Me.btnAutoAdjHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAutoAdjHelp.ForeColor = System.Drawing.Color.White
        Me.btnAutoAdjHelp.Location = New System.Drawing.Point(1009, 14)
        Me.btnAutoAdjHelp.Name = "btnAutoAdjHelp"
        Me.btnAutoAdjHelp.Size = New System.Drawing.Size(27, 25)
        Me.btnAutoAdjHelp.TabIndex = 10013
        Me.btnAutoAdjHelp.Text = "?"
        Me.ToolTip1.SetToolTip(Me.btnAutoAdjHelp, "Auto Adjustment Help")
        Me.btnAutoAdjHelp.UseVisualStyleBackColor = False
        '
        'btnVOBJToolHelp
        '
        Me.btnVOBJToolHelp.BackColor = System.Drawing.Color.DodgerBlue
        Me.btnVOBJToolHelp.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnVOBJToolHelp.FlatAppearance.BorderSize = 2
        Me.btnVOBJToolHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVOBJToolHelp.ForeColor = System.Drawing.Color.White
        Me.btnVOBJToolHelp.Location = New System.Drawing.Point(467, 278)
        Me.btnVOBJToolHelp.Name = "btnVOBJToolHelp"
        Me.btnVOBJToolHelp.Size = New System.Drawing.Size(27, 25)
        Me.btnVOBJToolHelp.TabIndex = 10025
        Me.btnVOBJToolHelp.Text = "?"
        Me.ToolTip1.SetToolTip(Me.btnVOBJToolHelp, "VOBJLib Tool Help")
        Me.btnVOBJToolHelp.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TabControl1.Appearance = System.Windows.Forms.TabAppearance.Buttons
        Me.TabControl1.CausesValidation = False
        Me.TabControl1.Controls.Add(Me.TabInfos)
        Me.TabControl1.Controls.Add(Me.TabWarnings)
        Me.TabControl1.Controls.Add(Me.TabDebug)
        Me.TabControl1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TabControl1.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.TabControl1.Font = New System.Drawing.Font("Verdana", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.ImageList = Me.MsgTabsIcons
        Me.TabControl1.ItemSize = New System.Drawing.Size(100, 28)
        Me.TabControl1.Location = New System.Drawing.Point(1003, 41)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.MinimumSize = New System.Drawing.Size(100, 22)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(0, 0)
        Me.TabControl1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(712, 240)
        Me.TabControl1.SizeMode = System.Windows.Forms.TabSizeMode.Fixed
        Me.TabControl1.TabIndex = 9999
        Me.TabControl1.TabStop = False
        '
        'TabInfos
        '
        Me.TabInfos.BackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabInfos.BackgroundImage = My.Resources.Resources.BG25pxg
        Me.TabInfos.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabInfos.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabInfos.CausesValidation = False
        Me.TabInfos.Controls.Add(Me.mInfo)
        Me.TabInfos.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TabInfos.ImageKey = "icon_info.bmp"
        Me.TabInfos.Location = New System.Drawing.Point(4, 32)
        Me.TabInfos.Margin = New System.Windows.Forms.Padding(0)
        Me.TabInfos.Name = "TabInfos"
        Me.TabInfos.Size = New System.Drawing.Size(704, 204)
        Me.TabInfos.TabIndex = 3
        Me.TabInfos.Text = "Infos"
        Me.TabInfos.UseVisualStyleBackColor = True
        '
        'mInfo
        '
        Me.mInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.mInfo.Font = New System.Drawing.Font("Letter Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mInfo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mInfo.Location = New System.Drawing.Point(0, 0)
        Me.mInfo.Name = "mInfo"
        Me.mInfo.Size = New System.Drawing.Size(700, 202)
        Me.mInfo.TabIndex = 61
        Me.mInfo.TabStop = False
        Me.mInfo.Text = ""
        '
        'TabWarnings
        '
        Me.TabWarnings.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabWarnings.BackgroundImage = My.Resources.Resources.BG25pxg
        Me.TabWarnings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabWarnings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabWarnings.CausesValidation = False
        Me.TabWarnings.Controls.Add(Me.mWarnings)
        Me.TabWarnings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TabWarnings.ImageKey = "icon_warning.bmp"
        Me.TabWarnings.Location = New System.Drawing.Point(4, 32)
        Me.TabWarnings.Margin = New System.Windows.Forms.Padding(0)
        Me.TabWarnings.Name = "TabWarnings"
        Me.TabWarnings.Size = New System.Drawing.Size(704, 204)
        Me.TabWarnings.TabIndex = 2
        Me.TabWarnings.Text = "Warnings"
        Me.TabWarnings.UseVisualStyleBackColor = True
        '
        'mWarnings
        '
        Me.mWarnings.BackColor = System.Drawing.Color.Olive
        Me.mWarnings.Font = New System.Drawing.Font("Letter Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mWarnings.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mWarnings.Location = New System.Drawing.Point(0, 0)
        Me.mWarnings.Name = "mWarnings"
        Me.mWarnings.Size = New System.Drawing.Size(698, 202)
        Me.mWarnings.TabIndex = 62
        Me.mWarnings.TabStop = False
        Me.mWarnings.Text = ""
        '
        'TabDebug
        '
        Me.TabDebug.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.TabDebug.BackgroundImage = My.Resources.Resources.BG25pxg
        Me.TabDebug.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TabDebug.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TabDebug.CausesValidation = False
        Me.TabDebug.Controls.Add(Me.mDebug)
        Me.TabDebug.ForeColor = System.Drawing.Color.White
        Me.TabDebug.ImageKey = "icon_debug.bmp"
        Me.TabDebug.Location = New System.Drawing.Point(4, 32)
        Me.TabDebug.Margin = New System.Windows.Forms.Padding(0)
        Me.TabDebug.Name = "TabDebug"
        Me.TabDebug.Size = New System.Drawing.Size(704, 204)
        Me.TabDebug.TabIndex = 0
        Me.TabDebug.Text = "Debug"
        Me.TabDebug.UseVisualStyleBackColor = True
        '
        'mDebug
        '
        Me.mDebug.BackColor = System.Drawing.Color.Gray
        Me.mDebug.Font = New System.Drawing.Font("Letter Gothic", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mDebug.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.mDebug.Location = New System.Drawing.Point(0, 0)
        Me.mDebug.Name = "mDebug"
        Me.mDebug.Size = New System.Drawing.Size(703, 204)
        Me.mDebug.TabIndex = 65
        Me.mDebug.TabStop = False
        Me.mDebug.Text = ""
        '
        'MsgTabsIcons
        '
        Me.MsgTabsIcons.ImageStream = CType(resources.GetObject("MsgTabsIcons.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.MsgTabsIcons.TransparentColor = System.Drawing.Color.FromArgb(CType(CType(214, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(206, Byte), Integer))
        Me.MsgTabsIcons.Images.SetKeyName(0, "icon_info.bmp")
        Me.MsgTabsIcons.Images.SetKeyName(1, "icon_warning.bmp")
        Me.MsgTabsIcons.Images.SetKeyName(2, "icon_error.bmp")
        Me.MsgTabsIcons.Images.SetKeyName(3, "icon_debug.bmp")
        '
        'preview
        '
        Me.preview.BackColor = System.Drawing.Color.Black
        Me.preview.InitialImage = My.Resources.Resources.blank
        Me.preview.Location = New System.Drawing.Point(1, 0)
        Me.preview.Name = "preview"
        Me.preview.Size = New System.Drawing.Size(266, 214)
        Me.preview.TabIndex = 83
        Me.preview.TabStop = False
        Me.preview.WaitOnLoad = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.AutoSize = False
        Me.MenuStrip1.BackColor = System.Drawing.Color.Transparent
        Me.MenuStrip1.BackgroundImage = My.Resources.Resources.PanelBgRev
        Me.MenuStrip1.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.MenuStrip1.Dock = System.Windows.Forms.DockStyle.Right
        Me.MenuStrip1.Font = New System.Drawing.Font("Arial Black", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuStrip1.GripMargin = New System.Windows.Forms.Padding(0)
        Me.HelpProvider1.SetHelpNavigator(Me.MenuStrip1, System.Windows.Forms.HelpNavigator.TableOfContents)
        Me.MenuStrip1.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileMenuItem, Me.EditToolStripMenuItem, Me.CreateToolStripMenuItem, Me.ViewToolStripMenuItem, Me.OptionsToolStripMenuItem, Me.mGalleryToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.MenuStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.VerticalStackWithOverflow
        Me.MenuStrip1.Location = New System.Drawing.Point(3715, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(10, 45, 10, 5)
        Me.MenuStrip1.RenderMode = System.Windows.Forms.ToolStripRenderMode.System
        Me.HelpProvider1.SetShowHelp(Me.MenuStrip1, True)
        Me.MenuStrip1.Size = New System.Drawing.Size(96, 1092)
        Me.MenuStrip1.TabIndex = 85
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileMenuItem
        '
        Me.FileMenuItem.AccessibleRole = System.Windows.Forms.AccessibleRole.MenuBar
        Me.FileMenuItem.AutoSize = False
        Me.FileMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.FileMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.NewToolStripMenuItem, Me.LoadToolStripMenuItem, Me.mSave, Me.SaveAllToolStripMenuItem, Me.SaveAsToolStripMenuItem, Me.mExportVobjTo3DBall, Me.mRecent, Me.ToolStripSeparator4, Me.mBatchProcess, Me.ToolStripSeparator5, Me.ExitToolStripMenuItem})
        Me.FileMenuItem.Image = My.Resources.Resources.Mnu_1_File
        Me.FileMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.FileMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.FileMenuItem.Name = "FileMenuItem"
        Me.FileMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.FileMenuItem.Size = New System.Drawing.Size(66, 66)
        Me.FileMenuItem.Text = "&File"
        Me.FileMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        Me.FileMenuItem.ToolTipText = "File Menu"
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        Me.NewToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.N), System.Windows.Forms.Keys)
        Me.NewToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.NewToolStripMenuItem.Text = "&New"
        '
        'LoadToolStripMenuItem
        '
        Me.LoadToolStripMenuItem.Name = "LoadToolStripMenuItem"
        Me.LoadToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.L), System.Windows.Forms.Keys)
        Me.LoadToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.LoadToolStripMenuItem.Text = "&Load"
        '
        'mSave
        '
        Me.mSave.Name = "mSave"
        Me.mSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mSave.Size = New System.Drawing.Size(202, 22)
        Me.mSave.Text = "&Save"
        '
        'SaveAllToolStripMenuItem
        '
        Me.SaveAllToolStripMenuItem.Enabled = False
        Me.SaveAllToolStripMenuItem.Name = "SaveAllToolStripMenuItem"
        Me.SaveAllToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.E), System.Windows.Forms.Keys)
        Me.SaveAllToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.SaveAllToolStripMenuItem.Text = "Sav&e All"
        '
        'SaveAsToolStripMenuItem
        '
        Me.SaveAsToolStripMenuItem.Enabled = False
        Me.SaveAsToolStripMenuItem.Name = "SaveAsToolStripMenuItem"
        Me.SaveAsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.SaveAsToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.SaveAsToolStripMenuItem.Text = "Save &As"
        '
        'mExportVobjTo3DBall
        '
        Me.mExportVobjTo3DBall.Name = "mExportVobjTo3DBall"
        Me.mExportVobjTo3DBall.Size = New System.Drawing.Size(202, 22)
        Me.mExportVobjTo3DBall.Text = "Convert to 3DBall"
        Me.mExportVobjTo3DBall.Visible = False
        '
        'mRecent
        '
        Me.mRecent.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator9})
        Me.mRecent.Name = "mRecent"
        Me.mRecent.Size = New System.Drawing.Size(202, 22)
        Me.mRecent.Text = "Recent"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(57, 6)
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(199, 6)
        '
        'mBatchProcess
        '
        Me.mBatchProcess.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mBatchVOBJ2OBJ, Me.mBatchVOBJ2RWX, Me.mBatchVOBJ2WRL, Me.mBatchVOBJ2VRML2, Me.mBatchVOBJ2OFF, Me.mBatchVOBJ2PLYA, Me.mBatchVOBJ2PLYB, Me.mBatchALL2VOBJ, Me.mVOBJBatch})
        Me.mBatchProcess.Name = "mBatchProcess"
        Me.mBatchProcess.Size = New System.Drawing.Size(202, 22)
        Me.mBatchProcess.Text = "Batch Process"
        '
        'mBatchVOBJ2OBJ
        '
        Me.mBatchVOBJ2OBJ.Name = "mBatchVOBJ2OBJ"
        Me.mBatchVOBJ2OBJ.Size = New System.Drawing.Size(340, 22)
        Me.mBatchVOBJ2OBJ.Tag = "OBJ"
        Me.mBatchVOBJ2OBJ.Text = "VOBJ -> Wavefront"
        '
        'mBatchVOBJ2RWX
        '
        Me.mBatchVOBJ2RWX.Name = "mBatchVOBJ2RWX"
        Me.mBatchVOBJ2RWX.Size = New System.Drawing.Size(340, 22)
        Me.mBatchVOBJ2RWX.Tag = "RWX"
        Me.mBatchVOBJ2RWX.Text = "VOBJ -> Renderware"
        '
        'mBatchVOBJ2WRL
        '
        Me.mBatchVOBJ2WRL.Name = "mBatchVOBJ2WRL"
        Me.mBatchVOBJ2WRL.Size = New System.Drawing.Size(340, 22)
        Me.mBatchVOBJ2WRL.Tag = "WRL"
        Me.mBatchVOBJ2WRL.Text = "VOBJ -> VRML 1.0"
        '
        'mBatchVOBJ2VRML2
        '
        Me.mBatchVOBJ2VRML2.Name = "mBatchVOBJ2VRML2"
        Me.mBatchVOBJ2VRML2.Size = New System.Drawing.Size(340, 22)
        Me.mBatchVOBJ2VRML2.Tag = "WRL2"
        Me.mBatchVOBJ2VRML2.Text = "VOBJ -> VRML 2.0"
        '
        'mBatchVOBJ2OFF
        '
        Me.mBatchVOBJ2OFF.Name = "mBatchVOBJ2OFF"
        Me.mBatchVOBJ2OFF.Size = New System.Drawing.Size(340, 22)
        Me.mBatchVOBJ2OFF.Tag = "OFF"
        Me.mBatchVOBJ2OFF.Text = "VOBJ -> Geomview"
        '
        'mBatchVOBJ2PLYA
        '
        Me.mBatchVOBJ2PLYA.Name = "mBatchVOBJ2PLYA"
        Me.mBatchVOBJ2PLYA.Size = New System.Drawing.Size(340, 22)
        Me.mBatchVOBJ2PLYA.Tag = "PLY"
        Me.mBatchVOBJ2PLYA.Text = "VOBJ -> Polygon File Format (ASCII)"
        '
        'mBatchVOBJ2PLYB
        '
        Me.mBatchVOBJ2PLYB.Name = "mBatchVOBJ2PLYB"
        Me.mBatchVOBJ2PLYB.Size = New System.Drawing.Size(340, 22)
        Me.mBatchVOBJ2PLYB.Tag = "PLYB"
        Me.mBatchVOBJ2PLYB.Text = "VOBJ -> Polygon File Format (Binary)"
        '
        'mBatchALL2VOBJ
        '
        Me.mBatchALL2VOBJ.Name = "mBatchALL2VOBJ"
        Me.mBatchALL2VOBJ.Size = New System.Drawing.Size(340, 22)
        Me.mBatchALL2VOBJ.Tag = "VOBJ"
        Me.mBatchALL2VOBJ.Text = "Supported Meshes -> VOBJ"
        '
        'mVOBJBatch
        '
        Me.mVOBJBatch.Name = "mVOBJBatch"
        Me.mVOBJBatch.Size = New System.Drawing.Size(340, 22)
        Me.mVOBJBatch.Tag = "VOBJ"
        Me.mVOBJBatch.Text = "VOBJ -> VOBJ"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(199, 6)
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.X), System.Windows.Forms.Keys)
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(202, 22)
        Me.ExitToolStripMenuItem.Text = "E&xit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.AutoSize = False
        Me.EditToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.CenterObjectToolStripMenuItem, Me.FlipToolStripMenuItem, Me.mScale, Me.ShiftToolStripMenuItem, Me.RotateToolStripMenuItem, Me.CloneToolStripMenuItem, Me.RoudingToolStripMenuItem, Me.mRound, Me.ToolStripSeparator6, Me.mOpenManPanel, Me.ToolStripSeparator2, Me.mRemoveUnused, Me.ToolStripSeparator3, Me.ManualEditObjectToolStripMenuItem, Me.DeleteObjectToolStripMenuItem, Me.RenameObjectToolStripMenuItem})
        Me.EditToolStripMenuItem.Image = My.Resources.Resources.mnu_2_edit
        Me.EditToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.EditToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(66, 66)
        Me.EditToolStripMenuItem.Text = "&Edit"
        Me.EditToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.EditToolStripMenuItem.ToolTipText = "Edit Menu"
        '
        'CenterObjectToolStripMenuItem
        '
        Me.CenterObjectToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.CenterObjectToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mCenterX, Me.mCenterY, Me.mCenterZ, Me.mCenterAll})
        Me.CenterObjectToolStripMenuItem.Name = "CenterObjectToolStripMenuItem"
        Me.CenterObjectToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.CenterObjectToolStripMenuItem.Text = "Center"
        Me.CenterObjectToolStripMenuItem.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CenterObjectToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.Overlay
        '
        'mCenterX
        '
        Me.mCenterX.Name = "mCenterX"
        Me.mCenterX.Size = New System.Drawing.Size(147, 22)
        Me.mCenterX.Text = "Center X"
        '
        'mCenterY
        '
        Me.mCenterY.Name = "mCenterY"
        Me.mCenterY.Size = New System.Drawing.Size(147, 22)
        Me.mCenterY.Text = "Center Y"
        '
        'mCenterZ
        '
        Me.mCenterZ.Name = "mCenterZ"
        Me.mCenterZ.Size = New System.Drawing.Size(147, 22)
        Me.mCenterZ.Text = "Center Z"
        '
        'mCenterAll
        '
        Me.mCenterAll.Name = "mCenterAll"
        Me.mCenterAll.Size = New System.Drawing.Size(147, 22)
        Me.mCenterAll.Text = "Center All"
        '
        'FlipToolStripMenuItem
        '
        Me.FlipToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mFlipX, Me.mFlipY, Me.mFlipZ})
        Me.FlipToolStripMenuItem.Name = "FlipToolStripMenuItem"
        Me.FlipToolStripMenuItem.Overflow = System.Windows.Forms.ToolStripItemOverflow.Always
        Me.FlipToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.FlipToolStripMenuItem.Text = "Flip"
        '
        'mFlipX
        '
        Me.mFlipX.Name = "mFlipX"
        Me.mFlipX.Size = New System.Drawing.Size(116, 22)
        Me.mFlipX.Text = "Flip X"
        '
        'mFlipY
        '
        Me.mFlipY.Name = "mFlipY"
        Me.mFlipY.Size = New System.Drawing.Size(116, 22)
        Me.mFlipY.Text = "Flip Y"
        '
        'mFlipZ
        '
        Me.mFlipZ.Name = "mFlipZ"
        Me.mFlipZ.Size = New System.Drawing.Size(116, 22)
        Me.mFlipZ.Text = "Flip Z"
        '
        'mScale
        '
        Me.mScale.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mAutoScale, Me.mScaleX, Me.mScaleY, Me.mScaleZ})
        Me.mScale.Name = "mScale"
        Me.mScale.Size = New System.Drawing.Size(310, 22)
        Me.mScale.Text = "Scale"
        '
        'mAutoScale
        '
        Me.mAutoScale.Name = "mAutoScale"
        Me.mAutoScale.Size = New System.Drawing.Size(160, 22)
        Me.mAutoScale.Text = "Auto Scale"
        '
        'mScaleX
        '
        Me.mScaleX.AutoSize = False
        Me.mScaleX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mScaleX.Name = "mScaleX"
        Me.mScaleX.Size = New System.Drawing.Size(100, 21)
        Me.mScaleX.Text = "1.0"
        Me.mScaleX.ToolTipText = "Scale-X"
        '
        'mScaleY
        '
        Me.mScaleY.AutoSize = False
        Me.mScaleY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mScaleY.Name = "mScaleY"
        Me.mScaleY.Size = New System.Drawing.Size(100, 21)
        Me.mScaleY.Text = "1.0"
        Me.mScaleY.ToolTipText = "Scale-Y"
        '
        'mScaleZ
        '
        Me.mScaleZ.AutoSize = False
        Me.mScaleZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mScaleZ.Name = "mScaleZ"
        Me.mScaleZ.Size = New System.Drawing.Size(100, 21)
        Me.mScaleZ.Text = "1.0"
        Me.mScaleZ.ToolTipText = "Scale-Z"
        '
        'ShiftToolStripMenuItem
        '
        Me.ShiftToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mShiftX, Me.mShiftY, Me.mShiftZ})
        Me.ShiftToolStripMenuItem.Name = "ShiftToolStripMenuItem"
        Me.ShiftToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.ShiftToolStripMenuItem.Text = "Shift"
        '
        'mShiftX
        '
        Me.mShiftX.AutoSize = False
        Me.mShiftX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mShiftX.Name = "mShiftX"
        Me.mShiftX.Size = New System.Drawing.Size(100, 21)
        Me.mShiftX.Text = "0.00"
        Me.mShiftX.ToolTipText = "Shift X-Axis"
        '
        'mShiftY
        '
        Me.mShiftY.AutoSize = False
        Me.mShiftY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mShiftY.Name = "mShiftY"
        Me.mShiftY.Size = New System.Drawing.Size(100, 21)
        Me.mShiftY.Text = "0.00"
        Me.mShiftY.ToolTipText = "Shift Y-Axis"
        '
        'mShiftZ
        '
        Me.mShiftZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mShiftZ.Name = "mShiftZ"
        Me.mShiftZ.Size = New System.Drawing.Size(100, 21)
        Me.mShiftZ.Text = "0.00"
        Me.mShiftZ.ToolTipText = "Shift Z-Axis"
        '
        'RotateToolStripMenuItem
        '
        Me.RotateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mRotateX, Me.mRotateY, Me.mRotateZ})
        Me.RotateToolStripMenuItem.Name = "RotateToolStripMenuItem"
        Me.RotateToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.RotateToolStripMenuItem.Text = "Rotate"
        '
        'mRotateX
        '
        Me.mRotateX.AutoSize = False
        Me.mRotateX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mRotateX.Name = "mRotateX"
        Me.mRotateX.Size = New System.Drawing.Size(100, 21)
        Me.mRotateX.Text = "0"
        Me.mRotateX.ToolTipText = "Rotate-X"
        '
        'mRotateY
        '
        Me.mRotateY.AutoSize = False
        Me.mRotateY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mRotateY.Name = "mRotateY"
        Me.mRotateY.Size = New System.Drawing.Size(100, 21)
        Me.mRotateY.Text = "0"
        Me.mRotateY.ToolTipText = "Rotate-Y"
        '
        'mRotateZ
        '
        Me.mRotateZ.AutoSize = False
        Me.mRotateZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mRotateZ.Name = "mRotateZ"
        Me.mRotateZ.Size = New System.Drawing.Size(100, 21)
        Me.mRotateZ.Text = "0"
        Me.mRotateZ.ToolTipText = "Rotate-Z"
        '
        'CloneToolStripMenuItem
        '
        Me.CloneToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mCloneShiftX, Me.mCloneShiftY, Me.mCloneShiftZ, Me.ToolStripSeparator1, Me.mCloneScaleX, Me.mCloneScaleY, Me.mCloneScaleZ})
        Me.CloneToolStripMenuItem.Name = "CloneToolStripMenuItem"
        Me.CloneToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.CloneToolStripMenuItem.Text = "Clone"
        '
        'mCloneShiftX
        '
        Me.mCloneShiftX.AutoSize = False
        Me.mCloneShiftX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mCloneShiftX.Name = "mCloneShiftX"
        Me.mCloneShiftX.Size = New System.Drawing.Size(100, 21)
        Me.mCloneShiftX.Text = "0.00"
        Me.mCloneShiftX.ToolTipText = "Clone Shift-X"
        '
        'mCloneShiftY
        '
        Me.mCloneShiftY.AutoSize = False
        Me.mCloneShiftY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mCloneShiftY.Name = "mCloneShiftY"
        Me.mCloneShiftY.Size = New System.Drawing.Size(100, 21)
        Me.mCloneShiftY.Text = "0.00"
        Me.mCloneShiftY.ToolTipText = "Clone Shift-Y"
        '
        'mCloneShiftZ
        '
        Me.mCloneShiftZ.AutoSize = False
        Me.mCloneShiftZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mCloneShiftZ.Name = "mCloneShiftZ"
        Me.mCloneShiftZ.Size = New System.Drawing.Size(100, 21)
        Me.mCloneShiftZ.Text = "0.00"
        Me.mCloneShiftZ.ToolTipText = "Clone Shift-Z"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(157, 6)
        '
        'mCloneScaleX
        '
        Me.mCloneScaleX.AutoSize = False
        Me.mCloneScaleX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mCloneScaleX.Name = "mCloneScaleX"
        Me.mCloneScaleX.Size = New System.Drawing.Size(100, 21)
        Me.mCloneScaleX.Text = "1.00"
        Me.mCloneScaleX.ToolTipText = "Clone Scale-X"
        '
        'mCloneScaleY
        '
        Me.mCloneScaleY.AutoSize = False
        Me.mCloneScaleY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mCloneScaleY.Name = "mCloneScaleY"
        Me.mCloneScaleY.Size = New System.Drawing.Size(100, 21)
        Me.mCloneScaleY.Text = "1.00"
        Me.mCloneScaleY.ToolTipText = "Clone Scale-Y"
        '
        'mCloneScaleZ
        '
        Me.mCloneScaleZ.AutoSize = False
        Me.mCloneScaleZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.mCloneScaleZ.Name = "mCloneScaleZ"
        Me.mCloneScaleZ.Size = New System.Drawing.Size(100, 21)
        Me.mCloneScaleZ.Text = "1.00"
        Me.mCloneScaleZ.ToolTipText = "Clone Scale-Z"
        '
        'RoudingToolStripMenuItem
        '
        Me.RoudingToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mRoundingNone, Me.mRounding0, Me.mRounding1, Me.mRounding2, Me.mRounding3, Me.mRounding4, Me.mRounding5, Me.mRounding6, Me.mRounding7, Me.mRounding8})
        Me.RoudingToolStripMenuItem.Name = "RoudingToolStripMenuItem"
        Me.RoudingToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.RoudingToolStripMenuItem.Text = "Rouding"
        '
        'mRoundingNone
        '
        Me.mRoundingNone.Checked = True
        Me.mRoundingNone.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mRoundingNone.Name = "mRoundingNone"
        Me.mRoundingNone.Size = New System.Drawing.Size(130, 22)
        Me.mRoundingNone.Tag = "-1"
        Me.mRoundingNone.Text = "None"
        '
        'mRounding0
        '
        Me.mRounding0.Name = "mRounding0"
        Me.mRounding0.Size = New System.Drawing.Size(130, 22)
        Me.mRounding0.Tag = "0"
        Me.mRounding0.Text = "0 Digits"
        '
        'mRounding1
        '
        Me.mRounding1.Name = "mRounding1"
        Me.mRounding1.Size = New System.Drawing.Size(130, 22)
        Me.mRounding1.Tag = "1"
        Me.mRounding1.Text = "1 Digits"
        '
        'mRounding2
        '
        Me.mRounding2.Name = "mRounding2"
        Me.mRounding2.Size = New System.Drawing.Size(130, 22)
        Me.mRounding2.Tag = "2"
        Me.mRounding2.Text = "2 Digits"
        '
        'mRounding3
        '
        Me.mRounding3.Name = "mRounding3"
        Me.mRounding3.Size = New System.Drawing.Size(130, 22)
        Me.mRounding3.Tag = "3"
        Me.mRounding3.Text = "3 Digits"
        '
        'mRounding4
        '
        Me.mRounding4.Name = "mRounding4"
        Me.mRounding4.Size = New System.Drawing.Size(130, 22)
        Me.mRounding4.Tag = "4"
        Me.mRounding4.Text = "4 Digits"
        '
        'mRounding5
        '
        Me.mRounding5.Name = "mRounding5"
        Me.mRounding5.Size = New System.Drawing.Size(130, 22)
        Me.mRounding5.Tag = "5"
        Me.mRounding5.Text = "5 Digits"
        '
        'mRounding6
        '
        Me.mRounding6.Name = "mRounding6"
        Me.mRounding6.Size = New System.Drawing.Size(130, 22)
        Me.mRounding6.Tag = "6"
        Me.mRounding6.Text = "6 Digits"
        '
        'mRounding7
        '
        Me.mRounding7.Name = "mRounding7"
        Me.mRounding7.Size = New System.Drawing.Size(130, 22)
        Me.mRounding7.Tag = "7"
        Me.mRounding7.Text = "7 Digits"
        '
        'mRounding8
        '
        Me.mRounding8.Name = "mRounding8"
        Me.mRounding8.Size = New System.Drawing.Size(130, 22)
        Me.mRounding8.Tag = "8"
        Me.mRounding8.Text = "8 Digits"
        '
        'mRound
        '
        Me.mRound.Name = "mRound"
        Me.mRound.Size = New System.Drawing.Size(310, 22)
        Me.mRound.Text = "Round Points"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(307, 6)
        '
        'mOpenManPanel
        '
        Me.mOpenManPanel.Name = "mOpenManPanel"
        Me.mOpenManPanel.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.M), System.Windows.Forms.Keys)
        Me.mOpenManPanel.Size = New System.Drawing.Size(310, 22)
        Me.mOpenManPanel.Text = "Open Manipulation Panel"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(307, 6)
        '
        'mRemoveUnused
        '
        Me.mRemoveUnused.Name = "mRemoveUnused"
        Me.mRemoveUnused.Size = New System.Drawing.Size(310, 22)
        Me.mRemoveUnused.Text = "Remove Unused Elements"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(307, 6)
        '
        'ManualEditObjectToolStripMenuItem
        '
        Me.ManualEditObjectToolStripMenuItem.Enabled = False
        Me.ManualEditObjectToolStripMenuItem.Name = "ManualEditObjectToolStripMenuItem"
        Me.ManualEditObjectToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.W), System.Windows.Forms.Keys)
        Me.ManualEditObjectToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.ManualEditObjectToolStripMenuItem.Text = "Manual Edit Object"
        '
        'DeleteObjectToolStripMenuItem
        '
        Me.DeleteObjectToolStripMenuItem.Enabled = False
        Me.DeleteObjectToolStripMenuItem.Name = "DeleteObjectToolStripMenuItem"
        Me.DeleteObjectToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D), System.Windows.Forms.Keys)
        Me.DeleteObjectToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.DeleteObjectToolStripMenuItem.Text = "Delete Object"
        '
        'RenameObjectToolStripMenuItem
        '
        Me.RenameObjectToolStripMenuItem.Enabled = False
        Me.RenameObjectToolStripMenuItem.Name = "RenameObjectToolStripMenuItem"
        Me.RenameObjectToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.RenameObjectToolStripMenuItem.Size = New System.Drawing.Size(310, 22)
        Me.RenameObjectToolStripMenuItem.Text = "Rename Object"
        '
        'CreateToolStripMenuItem
        '
        Me.CreateToolStripMenuItem.AutoSize = False
        Me.CreateToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.CreateToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mbox, Me.mCheckerCube, Me.mcog, Me.mcone, Me.mcube, Me.mcylinder, Me.mparallel4, Me.mgem, Me.mgrid, Me.mhemisphere, Me.mparallel1, Me.mLumpedTorus, Me.mpyramid, Me.mparallel3, Me.msphere, Me.mSpiralTorus, Me.mstar, Me.mtetrahedron, Me.mtorus1, Me.mtorus2, Me.mparallel2, Me.mTwistedTorus, Me.ToolStripSeparator7, Me.mOpenGenPanel})
        Me.CreateToolStripMenuItem.Image = My.Resources.Resources.mnu_3_Create
        Me.CreateToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.CreateToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.CreateToolStripMenuItem.Name = "CreateToolStripMenuItem"
        Me.CreateToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.CreateToolStripMenuItem.Size = New System.Drawing.Size(66, 66)
        Me.CreateToolStripMenuItem.Text = "&Create"
        Me.CreateToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.CreateToolStripMenuItem.ToolTipText = "Create Objects Menu"
        '
        'mbox
        '
        Me.mbox.Name = "mbox"
        Me.mbox.Size = New System.Drawing.Size(340, 22)
        Me.mbox.Tag = "Box"
        Me.mbox.Text = "Box"
        '
        'mCheckerCube
        '
        Me.mCheckerCube.Name = "mCheckerCube"
        Me.mCheckerCube.Size = New System.Drawing.Size(340, 22)
        Me.mCheckerCube.Tag = "CheckerCube"
        Me.mCheckerCube.Text = "Checker Cube"
        '
        'mcog
        '
        Me.mcog.Name = "mcog"
        Me.mcog.Size = New System.Drawing.Size(340, 22)
        Me.mcog.Tag = "Cog (Made Out of Boxes)"
        Me.mcog.Text = "Cog (Made Out of Boxes)"
        '
        'mcone
        '
        Me.mcone.Name = "mcone"
        Me.mcone.Size = New System.Drawing.Size(340, 22)
        Me.mcone.Tag = "Cone"
        Me.mcone.Text = "Cone"
        '
        'mcube
        '
        Me.mcube.Name = "mcube"
        Me.mcube.Size = New System.Drawing.Size(340, 22)
        Me.mcube.Tag = "Cube"
        Me.mcube.Text = "Cube"
        '
        'mcylinder
        '
        Me.mcylinder.Name = "mcylinder"
        Me.mcylinder.Size = New System.Drawing.Size(340, 22)
        Me.mcylinder.Tag = "Cylinder"
        Me.mcylinder.Text = "Cylinder"
        '
        'mparallel4
        '
        Me.mparallel4.Name = "mparallel4"
        Me.mparallel4.Size = New System.Drawing.Size(340, 22)
        Me.mparallel4.Tag = "ElongatedRhombicDodecaHedron"
        Me.mparallel4.Text = "Elongated Rhombic DodecaHedron"
        '
        'mgem
        '
        Me.mgem.Name = "mgem"
        Me.mgem.Size = New System.Drawing.Size(340, 22)
        Me.mgem.Tag = "Gem (Octahedron)"
        Me.mgem.Text = "Gem (Octahedron)"
        '
        'mgrid
        '
        Me.mgrid.Name = "mgrid"
        Me.mgrid.Size = New System.Drawing.Size(340, 22)
        Me.mgrid.Tag = "Grid"
        Me.mgrid.Text = "Grid"
        '
        'mhemisphere
        '
        Me.mhemisphere.Name = "mhemisphere"
        Me.mhemisphere.Size = New System.Drawing.Size(340, 22)
        Me.mhemisphere.Tag = "Hemisphere"
        Me.mhemisphere.Text = "Hemisphere"
        '
        'mparallel1
        '
        Me.mparallel1.Name = "mparallel1"
        Me.mparallel1.Size = New System.Drawing.Size(340, 22)
        Me.mparallel1.Tag = "HexagonalPrism"
        Me.mparallel1.Text = "Hexagonal Prism"
        '
        'mLumpedTorus
        '
        Me.mLumpedTorus.Name = "mLumpedTorus"
        Me.mLumpedTorus.Size = New System.Drawing.Size(340, 22)
        Me.mLumpedTorus.Tag = "LumpedTorus"
        Me.mLumpedTorus.Text = "Lumped Torus"
        '
        'mpyramid
        '
        Me.mpyramid.Name = "mpyramid"
        Me.mpyramid.Size = New System.Drawing.Size(340, 22)
        Me.mpyramid.Tag = "Pyramid"
        Me.mpyramid.Text = "Pyramid"
        '
        'mparallel3
        '
        Me.mparallel3.Name = "mparallel3"
        Me.mparallel3.Size = New System.Drawing.Size(340, 22)
        Me.mparallel3.Tag = "RhombicDodecaHedron"
        Me.mparallel3.Text = "Rhombic Dodeca Hedron"
        '
        'msphere
        '
        Me.msphere.Name = "msphere"
        Me.msphere.Size = New System.Drawing.Size(340, 22)
        Me.msphere.Tag = "Sphere"
        Me.msphere.Text = "Sphere"
        '
        'mSpiralTorus
        '
        Me.mSpiralTorus.Name = "mSpiralTorus"
        Me.mSpiralTorus.Size = New System.Drawing.Size(340, 22)
        Me.mSpiralTorus.Tag = "SpiralTorus"
        Me.mSpiralTorus.Text = "Spiral Torus"
        '
        'mstar
        '
        Me.mstar.Name = "mstar"
        Me.mstar.Size = New System.Drawing.Size(340, 22)
        Me.mstar.Tag = "Star"
        Me.mstar.Text = "Star"
        '
        'mtetrahedron
        '
        Me.mtetrahedron.Name = "mtetrahedron"
        Me.mtetrahedron.Size = New System.Drawing.Size(340, 22)
        Me.mtetrahedron.Tag = "Tetrahedron"
        Me.mtetrahedron.Text = "Tetrahedron"
        '
        'mtorus1
        '
        Me.mtorus1.Name = "mtorus1"
        Me.mtorus1.Size = New System.Drawing.Size(340, 22)
        Me.mtorus1.Tag = "Torus 1"
        Me.mtorus1.Text = "Torus 1"
        '
        'mtorus2
        '
        Me.mtorus2.Name = "mtorus2"
        Me.mtorus2.Size = New System.Drawing.Size(340, 22)
        Me.mtorus2.Tag = "Torus2"
        Me.mtorus2.Text = "Torus 2"
        '
        'mparallel2
        '
        Me.mparallel2.Name = "mparallel2"
        Me.mparallel2.Size = New System.Drawing.Size(340, 22)
        Me.mparallel2.Tag = "TruncatedOctahedron"
        Me.mparallel2.Text = "Truncated Octahedron"
        '
        'mTwistedTorus
        '
        Me.mTwistedTorus.Name = "mTwistedTorus"
        Me.mTwistedTorus.Size = New System.Drawing.Size(340, 22)
        Me.mTwistedTorus.Tag = "TwistedTorus"
        Me.mTwistedTorus.Text = "Twisted Torus"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(337, 6)
        '
        'mOpenGenPanel
        '
        Me.mOpenGenPanel.Name = "mOpenGenPanel"
        Me.mOpenGenPanel.ShortcutKeyDisplayString = ""
        Me.mOpenGenPanel.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mOpenGenPanel.Size = New System.Drawing.Size(340, 22)
        Me.mOpenGenPanel.Text = "Open Object Generator Panel"
        '
        'ViewToolStripMenuItem
        '
        Me.ViewToolStripMenuItem.AutoSize = False
        Me.ViewToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.ViewToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AutoRotateONOFFToolStripMenuItem, Me.RenderSpecialToolStripMenuItem, Me.RenderSolidToolStripMenuItem, Me.RenderGridToolStripMenuItem, Me.RenderPointsToolStripMenuItem, Me.ToolStripSeparator11, Me.ViewObjectToolStripMenuItem, Me.HideObjectToolStripMenuItem})
        Me.ViewToolStripMenuItem.Image = My.Resources.Resources.mnu_4_View
        Me.ViewToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.ViewToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.ViewToolStripMenuItem.Name = "ViewToolStripMenuItem"
        Me.ViewToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.ViewToolStripMenuItem.Size = New System.Drawing.Size(66, 66)
        Me.ViewToolStripMenuItem.Text = "&View"
        Me.ViewToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.ViewToolStripMenuItem.ToolTipText = "View Settings Menu"
        '
        'AutoRotateONOFFToolStripMenuItem
        '
        Me.AutoRotateONOFFToolStripMenuItem.Checked = True
        Me.AutoRotateONOFFToolStripMenuItem.CheckOnClick = True
        Me.AutoRotateONOFFToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.AutoRotateONOFFToolStripMenuItem.Name = "AutoRotateONOFFToolStripMenuItem"
        Me.AutoRotateONOFFToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.AutoRotateONOFFToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.AutoRotateONOFFToolStripMenuItem.Text = "Auto Rotate ON/OFF"
        '
        'RenderSpecialToolStripMenuItem
        '
        Me.RenderSpecialToolStripMenuItem.CheckOnClick = True
        Me.RenderSpecialToolStripMenuItem.Name = "RenderSpecialToolStripMenuItem"
        Me.RenderSpecialToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D0), System.Windows.Forms.Keys)
        Me.RenderSpecialToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.RenderSpecialToolStripMenuItem.Text = "Render Outlined"
        '
        'RenderSolidToolStripMenuItem
        '
        Me.RenderSolidToolStripMenuItem.Checked = True
        Me.RenderSolidToolStripMenuItem.CheckOnClick = True
        Me.RenderSolidToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.RenderSolidToolStripMenuItem.Name = "RenderSolidToolStripMenuItem"
        Me.RenderSolidToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D1), System.Windows.Forms.Keys)
        Me.RenderSolidToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.RenderSolidToolStripMenuItem.Text = "Render Solid"
        '
        'RenderGridToolStripMenuItem
        '
        Me.RenderGridToolStripMenuItem.CheckOnClick = True
        Me.RenderGridToolStripMenuItem.Name = "RenderGridToolStripMenuItem"
        Me.RenderGridToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D2), System.Windows.Forms.Keys)
        Me.RenderGridToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.RenderGridToolStripMenuItem.Text = "Render Grid"
        '
        'RenderPointsToolStripMenuItem
        '
        Me.RenderPointsToolStripMenuItem.CheckOnClick = True
        Me.RenderPointsToolStripMenuItem.Name = "RenderPointsToolStripMenuItem"
        Me.RenderPointsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.D3), System.Windows.Forms.Keys)
        Me.RenderPointsToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.RenderPointsToolStripMenuItem.Text = "Render Points"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(272, 6)
        '
        'ViewObjectToolStripMenuItem
        '
        Me.ViewObjectToolStripMenuItem.Enabled = False
        Me.ViewObjectToolStripMenuItem.Name = "ViewObjectToolStripMenuItem"
        Me.ViewObjectToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.V), System.Windows.Forms.Keys)
        Me.ViewObjectToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.ViewObjectToolStripMenuItem.Text = "View Object"
        '
        'HideObjectToolStripMenuItem
        '
        Me.HideObjectToolStripMenuItem.Enabled = False
        Me.HideObjectToolStripMenuItem.Name = "HideObjectToolStripMenuItem"
        Me.HideObjectToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.H), System.Windows.Forms.Keys)
        Me.HideObjectToolStripMenuItem.Size = New System.Drawing.Size(275, 22)
        Me.HideObjectToolStripMenuItem.Text = "Hide Object"
        '
        'OptionsToolStripMenuItem
        '
        Me.OptionsToolStripMenuItem.AutoSize = False
        Me.OptionsToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.OptionsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ObjectAutoManipulationSettingsToolStripMenuItem, Me.ImportDefaultSettingsToolStripMenuItem, Me.OverwriteSettingsToolStripMenuItem, Me.ToolStripSeparator8, Me.mSkipDupeObjsToolStripMenuItem, Me.ToolStripSeparator10, Me.mDebugMode, Me.mShowWarnings, Me.ToolStripSeparator12, Me.mDirectXRender})
        Me.OptionsToolStripMenuItem.Image = My.Resources.Resources.mnu_5_options
        Me.OptionsToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.OptionsToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.OptionsToolStripMenuItem.Name = "OptionsToolStripMenuItem"
        Me.OptionsToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.OptionsToolStripMenuItem.Size = New System.Drawing.Size(66, 66)
        Me.OptionsToolStripMenuItem.Text = "&Options"
        Me.OptionsToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.OptionsToolStripMenuItem.ToolTipText = "Options Menu"
        '
        'ObjectAutoManipulationSettingsToolStripMenuItem
        '
        Me.ObjectAutoManipulationSettingsToolStripMenuItem.Name = "ObjectAutoManipulationSettingsToolStripMenuItem"
        Me.ObjectAutoManipulationSettingsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.ObjectAutoManipulationSettingsToolStripMenuItem.Size = New System.Drawing.Size(387, 22)
        Me.ObjectAutoManipulationSettingsToolStripMenuItem.Text = "Object Auto Manipulation Settings"
        '
        'ImportDefaultSettingsToolStripMenuItem
        '
        Me.ImportDefaultSettingsToolStripMenuItem.Name = "ImportDefaultSettingsToolStripMenuItem"
        Me.ImportDefaultSettingsToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.I), System.Windows.Forms.Keys)
        Me.ImportDefaultSettingsToolStripMenuItem.Size = New System.Drawing.Size(387, 22)
        Me.ImportDefaultSettingsToolStripMenuItem.Text = "Import Default Settings"
        '
        'OverwriteSettingsToolStripMenuItem
        '
        Me.OverwriteSettingsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mOverwOver, Me.mOverwSkip, Me.mOverwAsk, Me.mOverwRenNew, Me.mOverwRenExist})
        Me.OverwriteSettingsToolStripMenuItem.Name = "OverwriteSettingsToolStripMenuItem"
        Me.OverwriteSettingsToolStripMenuItem.Size = New System.Drawing.Size(387, 22)
        Me.OverwriteSettingsToolStripMenuItem.Text = "Overwrite Settings"
        '
        'mOverwOver
        '
        Me.mOverwOver.Checked = True
        Me.mOverwOver.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mOverwOver.Name = "mOverwOver"
        Me.mOverwOver.Size = New System.Drawing.Size(235, 22)
        Me.mOverwOver.Tag = "0"
    End Sub
#End Region

End Class
