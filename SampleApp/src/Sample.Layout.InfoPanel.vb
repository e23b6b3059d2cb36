Imports System.IO
Imports System.Drawing.Imaging
Imports VB = Microsoft.VisualBasic
Imports System.ComponentModel
Imports VOBJ
Partial Public Class Sample
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart3()
        '
        'mOverwOver
        '
        Me.mOverwOver.Text = "Overwrite Existing"
        '
        'mOverwSkip
        '
        Me.mOverwSkip.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.mOverwSkip.Name = "mOverwSkip"
        Me.mOverwSkip.Size = New System.Drawing.Size(235, 22)
        Me.mOverwSkip.Tag = "1"
        Me.mOverwSkip.Text = "Skip Existing"
        '
        'mOverwAsk
        '
        Me.mOverwAsk.Name = "mOverwAsk"
        Me.mOverwAsk.Size = New System.Drawing.Size(235, 22)
        Me.mOverwAsk.Tag = "2"
        Me.mOverwAsk.Text = "Ask"
        '
        'mOverwRenNew
        '
        Me.mOverwRenNew.Name = "mOverwRenNew"
        Me.mOverwRenNew.Size = New System.Drawing.Size(235, 22)
        Me.mOverwRenNew.Tag = "3"
        Me.mOverwRenNew.Text = "Auto-Rename New"
        '
        'mOverwRenExist
        '
        Me.mOverwRenExist.Name = "mOverwRenExist"
        Me.mOverwRenExist.Size = New System.Drawing.Size(235, 22)
        Me.mOverwRenExist.Tag = "4"
        Me.mOverwRenExist.Text = "Auto-Rename Existing"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(384, 6)
        '
        'mSkipDupeObjsToolStripMenuItem
        '
        Me.mSkipDupeObjsToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.mSkipDupeObjsToolStripMenuItem.Name = "mSkipDupeObjsToolStripMenuItem"
        Me.mSkipDupeObjsToolStripMenuItem.Size = New System.Drawing.Size(387, 22)
        Me.mSkipDupeObjsToolStripMenuItem.Text = "Skip Duplicate Points/Polys and Animations"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(384, 6)
        '
        'mDebugMode
        '
        Me.mDebugMode.Checked = True
        Me.mDebugMode.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mDebugMode.Name = "mDebugMode"
        Me.mDebugMode.Size = New System.Drawing.Size(387, 22)
        Me.mDebugMode.Text = "Debug Mode"
        '
        'mShowWarnings
        '
        Me.mShowWarnings.Checked = True
        Me.mShowWarnings.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mShowWarnings.Name = "mShowWarnings"
        Me.mShowWarnings.Size = New System.Drawing.Size(387, 22)
        Me.mShowWarnings.Text = "Show Warnings"
        '
        'mDirectXRender
        '
        Me.mDirectXRender.Checked = True
        Me.mDirectXRender.CheckState = System.Windows.Forms.CheckState.Checked
        Me.mDirectXRender.Name = "mDirectXRender"
        Me.mDirectXRender.ShortcutKeys = System.Windows.Forms.Keys.F10
        Me.mDirectXRender.Size = New System.Drawing.Size(387, 22)
        Me.mDirectXRender.Text = "DirectX Rendering"
        '
        'mGalleryToolStripMenuItem
        '
        Me.mGalleryToolStripMenuItem.AutoSize = False
        Me.mGalleryToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.mGalleryToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GalleryToolStripMenuItem})
        Me.mGalleryToolStripMenuItem.Image = My.Resources.Resources.mnu_6_gallery
        Me.mGalleryToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.mGalleryToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.mGalleryToolStripMenuItem.Name = "mGalleryToolStripMenuItem"
        Me.mGalleryToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.mGalleryToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.G), System.Windows.Forms.Keys)
        Me.mGalleryToolStripMenuItem.Size = New System.Drawing.Size(66, 66)
        Me.mGalleryToolStripMenuItem.Text = "&Gallery"
        Me.mGalleryToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageAboveText
        Me.mGalleryToolStripMenuItem.ToolTipText = "Gallery Menu"
        '
        'GalleryToolStripMenuItem
        '
        Me.GalleryToolStripMenuItem.Name = "GalleryToolStripMenuItem"
        Me.GalleryToolStripMenuItem.Size = New System.Drawing.Size(169, 22)
        Me.GalleryToolStripMenuItem.Text = "Open Gallery"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.AutoSize = False
        Me.HelpToolStripMenuItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.AboutToolStripMenuItem, Me.UpdatesExtrasToolStripMenuItem, Me.HelpFileToolStripMenuItem, Me.HelpFileToolStripMenuItem1})
        Me.HelpToolStripMenuItem.Image = My.Resources.Resources.mnu_7_help
        Me.HelpToolStripMenuItem.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.HelpToolStripMenuItem.ImageTransparentColor = System.Drawing.Color.Black
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Padding = New System.Windows.Forms.Padding(0)
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(66, 66)
        Me.HelpToolStripMenuItem.Text = "&Help"
        Me.HelpToolStripMenuItem.TextImageRelation = System.Windows.Forms.TextImageRelation.TextAboveImage
        Me.HelpToolStripMenuItem.ToolTipText = "Help and About Menu"
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.AboutToolStripMenuItem.Text = "&About"
        '
        'UpdatesExtrasToolStripMenuItem
        '
        Me.UpdatesExtrasToolStripMenuItem.Name = "UpdatesExtrasToolStripMenuItem"
        Me.UpdatesExtrasToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.UpdatesExtrasToolStripMenuItem.Text = "&Updates and Extras"
        '
        'HelpFileToolStripMenuItem
        '
        Me.HelpFileToolStripMenuItem.Name = "HelpFileToolStripMenuItem"
        Me.HelpFileToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Shift Or System.Windows.Forms.Keys.F1), System.Windows.Forms.Keys)
        Me.HelpFileToolStripMenuItem.Size = New System.Drawing.Size(222, 22)
        Me.HelpFileToolStripMenuItem.Text = "Help &Index"
        '
        'HelpFileToolStripMenuItem1
        '
        Me.HelpFileToolStripMenuItem1.Name = "HelpFileToolStripMenuItem1"
        Me.HelpFileToolStripMenuItem1.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.HelpFileToolStripMenuItem1.Size = New System.Drawing.Size(222, 22)
        Me.HelpFileToolStripMenuItem1.Text = "&Help File"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(61, 4)
        '
        'pInfo
        '
        Me.pInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.pInfo.BackgroundImage = My.Resources.Resources.PanelBg
        Me.pInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pInfo.Controls.Add(Me.lblOInfoFileName)
        Me.pInfo.Controls.Add(Me.lblSourceFile)
        Me.pInfo.Controls.Add(Me.txtName)
        Me.pInfo.Controls.Add(Me.lblOffZ)
        Me.pInfo.Controls.Add(Me.lblOInfoOffsetZ)
        Me.pInfo.Controls.Add(Me.lblOffY)
        Me.pInfo.Controls.Add(Me.lblOInfoOffsetY)
        Me.pInfo.Controls.Add(Me.lblOffX)
        Me.pInfo.Controls.Add(Me.lblMaxSize)
        Me.pInfo.Controls.Add(Me.lblOInfoMaxSize)
        Me.pInfo.Controls.Add(Me.lblMinSize)
        Me.pInfo.Controls.Add(Me.lblMaxZ)
        Me.pInfo.Controls.Add(Me.lblOInfoMaxZ)
        Me.pInfo.Controls.Add(Me.lblMaxY)
        Me.pInfo.Controls.Add(Me.lblOInfoMaxY)
        Me.pInfo.Controls.Add(Me.lblMaxX)
        Me.pInfo.Controls.Add(Me.lblMinZ)
        Me.pInfo.Controls.Add(Me.lblOInfoMinZ)
        Me.pInfo.Controls.Add(Me.lblMinY)
        Me.pInfo.Controls.Add(Me.lblOInfoMinY)
        Me.pInfo.Controls.Add(Me.lblMinX)
        Me.pInfo.Controls.Add(Me.lblSizeZ)
        Me.pInfo.Controls.Add(Me.lblOInfoSizeZ)
        Me.pInfo.Controls.Add(Me.lblSizeY)
        Me.pInfo.Controls.Add(Me.lblOInfoSizeY)
        Me.pInfo.Controls.Add(Me.lblSizeX)
        Me.pInfo.Controls.Add(Me.lblAnimZ)
        Me.pInfo.Controls.Add(Me.lblOInfoAnimZ)
        Me.pInfo.Controls.Add(Me.lblAnimY)
        Me.pInfo.Controls.Add(Me.lblOInfoAnimY)
        Me.pInfo.Controls.Add(Me.lblAnimX)
        Me.pInfo.Controls.Add(Me.lblOInfoMinSize)
        Me.pInfo.Controls.Add(Me.lblOInfoOffsetX)
        Me.pInfo.Controls.Add(Me.lblOInfoMaxX)
        Me.pInfo.Controls.Add(Me.lblOInfoMinX)
        Me.pInfo.Controls.Add(Me.lblOInfoSizeX)
        Me.pInfo.Controls.Add(Me.lblOInfoAnimX)
        Me.pInfo.Controls.Add(Me.lblAnims)
        Me.pInfo.Controls.Add(Me.lblEdges)
        Me.pInfo.Controls.Add(Me.lblOInfoAnims)
        Me.pInfo.Controls.Add(Me.lblOInfoEdges)
        Me.pInfo.Controls.Add(Me.lblPolys)
        Me.pInfo.Controls.Add(Me.lblPoints)
        Me.pInfo.Controls.Add(Me.lblColors)
        Me.pInfo.Controls.Add(Me.lblOInfoPoly)
        Me.pInfo.Controls.Add(Me.lblOInfoPoints)
        Me.pInfo.Controls.Add(Me.lblOInfoColors)
        Me.pInfo.Controls.Add(Me.lblFX)
        Me.pInfo.Controls.Add(Me.lblOInfoFx)
        Me.pInfo.Controls.Add(Me.lblName)
        Me.pInfo.Controls.Add(Me.lblOInfoName)
        Me.pInfo.Location = New System.Drawing.Point(2, 320)
        Me.pInfo.Name = "pInfo"
        Me.pInfo.Size = New System.Drawing.Size(486, 220)
        Me.pInfo.TabIndex = 88
        '
        'lblOInfoFileName
        '
        Me.lblOInfoFileName.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoFileName.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoFileName.ForeColor = System.Drawing.Color.White
        Me.lblOInfoFileName.Location = New System.Drawing.Point(5, 187)
        Me.lblOInfoFileName.Name = "lblOInfoFileName"
        Me.lblOInfoFileName.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoFileName.Size = New System.Drawing.Size(90, 18)
        Me.lblOInfoFileName.TabIndex = 58
        Me.lblOInfoFileName.Text = "Source File"
        Me.lblOInfoFileName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSourceFile
        '
        Me.lblSourceFile.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblSourceFile.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSourceFile.Font = New System.Drawing.Font("Lucida Console", 9.0!)
        Me.lblSourceFile.ForeColor = System.Drawing.Color.Yellow
        Me.lblSourceFile.FullText = Nothing
        Me.lblSourceFile.FullTextLineAlignment = MyControls.PartialPathDisplayLabel.VAlign.Center
        Me.lblSourceFile.FullTextStringAlignment = MyControls.PartialPathDisplayLabel.Align.Left
        Me.lblSourceFile.Location = New System.Drawing.Point(104, 187)
        Me.lblSourceFile.Name = "lblSourceFile"
        Me.lblSourceFile.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblSourceFile.Size = New System.Drawing.Size(357, 18)
        Me.lblSourceFile.TabIndex = 57
        '
        'txtName
        '
        Me.txtName.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtName.Location = New System.Drawing.Point(7, 43)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(59, 19)
        Me.txtName.TabIndex = 56
        Me.txtName.Visible = False
        '
        'lblOffZ
        '
        Me.lblOffZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOffZ.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOffZ.ForeColor = System.Drawing.Color.Yellow
        Me.lblOffZ.Location = New System.Drawing.Point(363, 146)
        Me.lblOffZ.Name = "lblOffZ"
        Me.lblOffZ.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblOffZ.Size = New System.Drawing.Size(98, 18)
        Me.lblOffZ.TabIndex = 55
        Me.lblOffZ.Text = "0"
        Me.lblOffZ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoOffsetZ
        '
        Me.lblOInfoOffsetZ.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoOffsetZ.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoOffsetZ.ForeColor = System.Drawing.Color.White
        Me.lblOInfoOffsetZ.Location = New System.Drawing.Point(340, 146)
        Me.lblOInfoOffsetZ.Name = "lblOInfoOffsetZ"
        Me.lblOInfoOffsetZ.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoOffsetZ.Size = New System.Drawing.Size(29, 18)
        Me.lblOInfoOffsetZ.TabIndex = 54
        Me.lblOInfoOffsetZ.Text = "Z"
        Me.lblOInfoOffsetZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOffY
        '
        Me.lblOffY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOffY.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOffY.ForeColor = System.Drawing.Color.Yellow
        Me.lblOffY.Location = New System.Drawing.Point(236, 146)
        Me.lblOffY.Name = "lblOffY"
        Me.lblOffY.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblOffY.Size = New System.Drawing.Size(98, 18)
        Me.lblOffY.TabIndex = 53
        Me.lblOffY.Text = "0"
        Me.lblOffY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoOffsetY
        '
        Me.lblOInfoOffsetY.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoOffsetY.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoOffsetY.ForeColor = System.Drawing.Color.White
        Me.lblOInfoOffsetY.Location = New System.Drawing.Point(209, 146)
        Me.lblOInfoOffsetY.Name = "lblOInfoOffsetY"
        Me.lblOInfoOffsetY.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoOffsetY.Size = New System.Drawing.Size(29, 18)
        Me.lblOInfoOffsetY.TabIndex = 52
        Me.lblOInfoOffsetY.Text = "Y"
        Me.lblOInfoOffsetY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOffX
        '
        Me.lblOffX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOffX.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOffX.ForeColor = System.Drawing.Color.Yellow
        Me.lblOffX.Location = New System.Drawing.Point(104, 146)
        Me.lblOffX.Name = "lblOffX"
        Me.lblOffX.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblOffX.Size = New System.Drawing.Size(98, 18)
        Me.lblOffX.TabIndex = 51
        Me.lblOffX.Text = "0"
        Me.lblOffX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMaxSize
        '
        Me.lblMaxSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMaxSize.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxSize.ForeColor = System.Drawing.Color.Yellow
        Me.lblMaxSize.Location = New System.Drawing.Point(363, 167)
        Me.lblMaxSize.Name = "lblMaxSize"
        Me.lblMaxSize.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblMaxSize.Size = New System.Drawing.Size(98, 18)
        Me.lblMaxSize.TabIndex = 50
        Me.lblMaxSize.Text = "0"
        Me.lblMaxSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoMaxSize
        '
        Me.lblOInfoMaxSize.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoMaxSize.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoMaxSize.ForeColor = System.Drawing.Color.White
        Me.lblOInfoMaxSize.Location = New System.Drawing.Point(268, 167)
        Me.lblOInfoMaxSize.Name = "lblOInfoMaxSize"
        Me.lblOInfoMaxSize.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoMaxSize.Size = New System.Drawing.Size(100, 18)
        Me.lblOInfoMaxSize.TabIndex = 49
        Me.lblOInfoMaxSize.Text = "Nax Size"
        Me.lblOInfoMaxSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMinSize
        '
        Me.lblMinSize.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMinSize.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinSize.ForeColor = System.Drawing.Color.Yellow
        Me.lblMinSize.Location = New System.Drawing.Point(104, 167)
        Me.lblMinSize.Name = "lblMinSize"
        Me.lblMinSize.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblMinSize.Size = New System.Drawing.Size(98, 18)
        Me.lblMinSize.TabIndex = 46
        Me.lblMinSize.Text = "0"
        Me.lblMinSize.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMaxZ
        '
        Me.lblMaxZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMaxZ.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxZ.ForeColor = System.Drawing.Color.Yellow
        Me.lblMaxZ.Location = New System.Drawing.Point(363, 126)
        Me.lblMaxZ.Name = "lblMaxZ"
        Me.lblMaxZ.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblMaxZ.Size = New System.Drawing.Size(98, 18)
        Me.lblMaxZ.TabIndex = 45
        Me.lblMaxZ.Text = "0"
        Me.lblMaxZ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoMaxZ
        '
        Me.lblOInfoMaxZ.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoMaxZ.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoMaxZ.ForeColor = System.Drawing.Color.White
        Me.lblOInfoMaxZ.Location = New System.Drawing.Point(340, 126)
        Me.lblOInfoMaxZ.Name = "lblOInfoMaxZ"
        Me.lblOInfoMaxZ.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoMaxZ.Size = New System.Drawing.Size(29, 18)
        Me.lblOInfoMaxZ.TabIndex = 44
        Me.lblOInfoMaxZ.Text = "Z"
        Me.lblOInfoMaxZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMaxY
        '
        Me.lblMaxY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMaxY.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxY.ForeColor = System.Drawing.Color.Yellow
        Me.lblMaxY.Location = New System.Drawing.Point(236, 126)
        Me.lblMaxY.Name = "lblMaxY"
        Me.lblMaxY.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblMaxY.Size = New System.Drawing.Size(98, 18)
        Me.lblMaxY.TabIndex = 43
        Me.lblMaxY.Text = "0"
        Me.lblMaxY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoMaxY
        '
        Me.lblOInfoMaxY.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoMaxY.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoMaxY.ForeColor = System.Drawing.Color.White
        Me.lblOInfoMaxY.Location = New System.Drawing.Point(209, 126)
        Me.lblOInfoMaxY.Name = "lblOInfoMaxY"
        Me.lblOInfoMaxY.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoMaxY.Size = New System.Drawing.Size(29, 18)
        Me.lblOInfoMaxY.TabIndex = 42
        Me.lblOInfoMaxY.Text = "Y"
        Me.lblOInfoMaxY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMaxX
        '
        Me.lblMaxX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMaxX.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxX.ForeColor = System.Drawing.Color.Yellow
        Me.lblMaxX.Location = New System.Drawing.Point(104, 126)
        Me.lblMaxX.Name = "lblMaxX"
        Me.lblMaxX.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblMaxX.Size = New System.Drawing.Size(98, 18)
        Me.lblMaxX.TabIndex = 41
        Me.lblMaxX.Text = "0"
        Me.lblMaxX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMinZ
        '
        Me.lblMinZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMinZ.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinZ.ForeColor = System.Drawing.Color.Yellow
        Me.lblMinZ.Location = New System.Drawing.Point(363, 107)
        Me.lblMinZ.Name = "lblMinZ"
        Me.lblMinZ.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblMinZ.Size = New System.Drawing.Size(98, 18)
        Me.lblMinZ.TabIndex = 40
        Me.lblMinZ.Text = "0"
        Me.lblMinZ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoMinZ
        '
        Me.lblOInfoMinZ.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoMinZ.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoMinZ.ForeColor = System.Drawing.Color.White
        Me.lblOInfoMinZ.Location = New System.Drawing.Point(340, 107)
        Me.lblOInfoMinZ.Name = "lblOInfoMinZ"
        Me.lblOInfoMinZ.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoMinZ.Size = New System.Drawing.Size(29, 18)
        Me.lblOInfoMinZ.TabIndex = 39
        Me.lblOInfoMinZ.Text = "Z"
        Me.lblOInfoMinZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMinY
        '
        Me.lblMinY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMinY.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinY.ForeColor = System.Drawing.Color.Yellow
        Me.lblMinY.Location = New System.Drawing.Point(236, 107)
        Me.lblMinY.Name = "lblMinY"
        Me.lblMinY.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblMinY.Size = New System.Drawing.Size(98, 18)
        Me.lblMinY.TabIndex = 38
        Me.lblMinY.Text = "0"
        Me.lblMinY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoMinY
        '
        Me.lblOInfoMinY.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoMinY.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoMinY.ForeColor = System.Drawing.Color.White
        Me.lblOInfoMinY.Location = New System.Drawing.Point(209, 107)
        Me.lblOInfoMinY.Name = "lblOInfoMinY"
        Me.lblOInfoMinY.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoMinY.Size = New System.Drawing.Size(29, 18)
        Me.lblOInfoMinY.TabIndex = 37
        Me.lblOInfoMinY.Text = "Y"
        Me.lblOInfoMinY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblMinX
        '
        Me.lblMinX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblMinX.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinX.ForeColor = System.Drawing.Color.Yellow
        Me.lblMinX.Location = New System.Drawing.Point(104, 107)
        Me.lblMinX.Name = "lblMinX"
        Me.lblMinX.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblMinX.Size = New System.Drawing.Size(98, 18)
        Me.lblMinX.TabIndex = 36
        Me.lblMinX.Text = "0"
        Me.lblMinX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSizeZ
        '
        Me.lblSizeZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSizeZ.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSizeZ.ForeColor = System.Drawing.Color.Yellow
        Me.lblSizeZ.Location = New System.Drawing.Point(363, 87)
        Me.lblSizeZ.Name = "lblSizeZ"
        Me.lblSizeZ.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblSizeZ.Size = New System.Drawing.Size(98, 18)
        Me.lblSizeZ.TabIndex = 35
        Me.lblSizeZ.Text = "0"
        Me.lblSizeZ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoSizeZ
        '
        Me.lblOInfoSizeZ.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoSizeZ.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoSizeZ.ForeColor = System.Drawing.Color.White
        Me.lblOInfoSizeZ.Location = New System.Drawing.Point(339, 87)
        Me.lblOInfoSizeZ.Name = "lblOInfoSizeZ"
        Me.lblOInfoSizeZ.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoSizeZ.Size = New System.Drawing.Size(29, 18)
        Me.lblOInfoSizeZ.TabIndex = 34
        Me.lblOInfoSizeZ.Text = "Z"
        Me.lblOInfoSizeZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSizeY
        '
        Me.lblSizeY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSizeY.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSizeY.ForeColor = System.Drawing.Color.Yellow
        Me.lblSizeY.Location = New System.Drawing.Point(236, 87)
        Me.lblSizeY.Name = "lblSizeY"
        Me.lblSizeY.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblSizeY.Size = New System.Drawing.Size(98, 18)
        Me.lblSizeY.TabIndex = 33
        Me.lblSizeY.Text = "0"
        Me.lblSizeY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoSizeY
        '
        Me.lblOInfoSizeY.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoSizeY.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoSizeY.ForeColor = System.Drawing.Color.White
        Me.lblOInfoSizeY.Location = New System.Drawing.Point(208, 87)
        Me.lblOInfoSizeY.Name = "lblOInfoSizeY"
        Me.lblOInfoSizeY.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoSizeY.Size = New System.Drawing.Size(29, 18)
        Me.lblOInfoSizeY.TabIndex = 32
        Me.lblOInfoSizeY.Text = "Y"
        Me.lblOInfoSizeY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSizeX
        '
        Me.lblSizeX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSizeX.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSizeX.ForeColor = System.Drawing.Color.Yellow
        Me.lblSizeX.Location = New System.Drawing.Point(104, 87)
        Me.lblSizeX.Name = "lblSizeX"
        Me.lblSizeX.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblSizeX.Size = New System.Drawing.Size(98, 18)
        Me.lblSizeX.TabIndex = 31
        Me.lblSizeX.Text = "0"
        Me.lblSizeX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAnimZ
        '
        Me.lblAnimZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAnimZ.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnimZ.ForeColor = System.Drawing.Color.Yellow
        Me.lblAnimZ.Location = New System.Drawing.Point(363, 67)
        Me.lblAnimZ.Name = "lblAnimZ"
        Me.lblAnimZ.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblAnimZ.Size = New System.Drawing.Size(98, 18)
        Me.lblAnimZ.TabIndex = 30
        Me.lblAnimZ.Text = "0"
        Me.lblAnimZ.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoAnimZ
        '
        Me.lblOInfoAnimZ.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoAnimZ.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoAnimZ.ForeColor = System.Drawing.Color.White
        Me.lblOInfoAnimZ.Location = New System.Drawing.Point(339, 67)
        Me.lblOInfoAnimZ.Name = "lblOInfoAnimZ"
        Me.lblOInfoAnimZ.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoAnimZ.Size = New System.Drawing.Size(29, 18)
        Me.lblOInfoAnimZ.TabIndex = 29
        Me.lblOInfoAnimZ.Text = "Z"
        Me.lblOInfoAnimZ.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAnimY
        '
        Me.lblAnimY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAnimY.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnimY.ForeColor = System.Drawing.Color.Yellow
        Me.lblAnimY.Location = New System.Drawing.Point(236, 67)
        Me.lblAnimY.Name = "lblAnimY"
        Me.lblAnimY.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblAnimY.Size = New System.Drawing.Size(98, 18)
        Me.lblAnimY.TabIndex = 28
        Me.lblAnimY.Text = "0"
        Me.lblAnimY.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoAnimY
        '
        Me.lblOInfoAnimY.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoAnimY.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoAnimY.ForeColor = System.Drawing.Color.White
        Me.lblOInfoAnimY.Location = New System.Drawing.Point(208, 67)
        Me.lblOInfoAnimY.Name = "lblOInfoAnimY"
        Me.lblOInfoAnimY.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoAnimY.Size = New System.Drawing.Size(29, 18)
        Me.lblOInfoAnimY.TabIndex = 27
        Me.lblOInfoAnimY.Text = "Y"
        Me.lblOInfoAnimY.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAnimX
        '
        Me.lblAnimX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAnimX.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnimX.ForeColor = System.Drawing.Color.Yellow
        Me.lblAnimX.Location = New System.Drawing.Point(104, 67)
        Me.lblAnimX.Name = "lblAnimX"
        Me.lblAnimX.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblAnimX.Size = New System.Drawing.Size(98, 18)
        Me.lblAnimX.TabIndex = 26
        Me.lblAnimX.Text = "0"
        Me.lblAnimX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoMinSize
        '
        Me.lblOInfoMinSize.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoMinSize.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoMinSize.ForeColor = System.Drawing.Color.White
        Me.lblOInfoMinSize.Location = New System.Drawing.Point(3, 167)
        Me.lblOInfoMinSize.Name = "lblOInfoMinSize"
        Me.lblOInfoMinSize.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoMinSize.Size = New System.Drawing.Size(90, 18)
        Me.lblOInfoMinSize.TabIndex = 25
        Me.lblOInfoMinSize.Text = "Min Size"
        Me.lblOInfoMinSize.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOInfoOffsetX
        '
        Me.lblOInfoOffsetX.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoOffsetX.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoOffsetX.ForeColor = System.Drawing.Color.White
        Me.lblOInfoOffsetX.Location = New System.Drawing.Point(5, 146)
        Me.lblOInfoOffsetX.Name = "lblOInfoOffsetX"
        Me.lblOInfoOffsetX.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoOffsetX.Size = New System.Drawing.Size(90, 18)
        Me.lblOInfoOffsetX.TabIndex = 24
        Me.lblOInfoOffsetX.Text = "Offset X"
        Me.lblOInfoOffsetX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOInfoMaxX
        '
        Me.lblOInfoMaxX.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoMaxX.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoMaxX.ForeColor = System.Drawing.Color.White
        Me.lblOInfoMaxX.Location = New System.Drawing.Point(5, 126)
        Me.lblOInfoMaxX.Name = "lblOInfoMaxX"
        Me.lblOInfoMaxX.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoMaxX.Size = New System.Drawing.Size(90, 18)
        Me.lblOInfoMaxX.TabIndex = 23
        Me.lblOInfoMaxX.Text = "Max X"
        Me.lblOInfoMaxX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOInfoMinX
        '
        Me.lblOInfoMinX.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoMinX.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoMinX.ForeColor = System.Drawing.Color.White
        Me.lblOInfoMinX.Location = New System.Drawing.Point(5, 107)
        Me.lblOInfoMinX.Name = "lblOInfoMinX"
        Me.lblOInfoMinX.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoMinX.Size = New System.Drawing.Size(90, 18)
        Me.lblOInfoMinX.TabIndex = 22
        Me.lblOInfoMinX.Text = "Min X"
        Me.lblOInfoMinX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOInfoSizeX
        '
        Me.lblOInfoSizeX.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoSizeX.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoSizeX.ForeColor = System.Drawing.Color.White
        Me.lblOInfoSizeX.Location = New System.Drawing.Point(6, 87)
        Me.lblOInfoSizeX.Name = "lblOInfoSizeX"
        Me.lblOInfoSizeX.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoSizeX.Size = New System.Drawing.Size(90, 18)
        Me.lblOInfoSizeX.TabIndex = 21
        Me.lblOInfoSizeX.Text = "Size X"
        Me.lblOInfoSizeX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOInfoAnimX
        '
        Me.lblOInfoAnimX.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoAnimX.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoAnimX.ForeColor = System.Drawing.Color.White
        Me.lblOInfoAnimX.Location = New System.Drawing.Point(6, 67)
        Me.lblOInfoAnimX.Name = "lblOInfoAnimX"
        Me.lblOInfoAnimX.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoAnimX.Size = New System.Drawing.Size(90, 18)
        Me.lblOInfoAnimX.TabIndex = 20
        Me.lblOInfoAnimX.Text = "Anim X"
        Me.lblOInfoAnimX.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblAnims
        '
        Me.lblAnims.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAnims.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAnims.ForeColor = System.Drawing.Color.Yellow
        Me.lblAnims.Location = New System.Drawing.Point(387, 46)
        Me.lblAnims.Name = "lblAnims"
        Me.lblAnims.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblAnims.Size = New System.Drawing.Size(74, 18)
        Me.lblAnims.TabIndex = 19
        Me.lblAnims.Text = "0"
        Me.lblAnims.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblEdges
        '
        Me.lblEdges.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblEdges.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEdges.ForeColor = System.Drawing.Color.Yellow
        Me.lblEdges.Location = New System.Drawing.Point(236, 46)
        Me.lblEdges.Name = "lblEdges"
        Me.lblEdges.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblEdges.Size = New System.Drawing.Size(74, 18)
        Me.lblEdges.TabIndex = 18
        Me.lblEdges.Text = "0"
        Me.lblEdges.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoAnims
        '
        Me.lblOInfoAnims.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoAnims.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoAnims.ForeColor = System.Drawing.Color.White
        Me.lblOInfoAnims.Location = New System.Drawing.Point(315, 46)
        Me.lblOInfoAnims.Margin = New System.Windows.Forms.Padding(3, 0, 3, 4)
        Me.lblOInfoAnims.Name = "lblOInfoAnims"
        Me.lblOInfoAnims.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoAnims.Size = New System.Drawing.Size(68, 18)
        Me.lblOInfoAnims.TabIndex = 17
        Me.lblOInfoAnims.Text = "Anims"
        Me.lblOInfoAnims.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOInfoEdges
        '
        Me.lblOInfoEdges.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoEdges.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoEdges.ForeColor = System.Drawing.Color.White
        Me.lblOInfoEdges.Location = New System.Drawing.Point(162, 46)
        Me.lblOInfoEdges.Margin = New System.Windows.Forms.Padding(3, 0, 3, 4)
        Me.lblOInfoEdges.Name = "lblOInfoEdges"
        Me.lblOInfoEdges.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoEdges.Size = New System.Drawing.Size(77, 18)
        Me.lblOInfoEdges.TabIndex = 16
        Me.lblOInfoEdges.Text = "Edges"
        Me.lblOInfoEdges.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblPolys
        '
        Me.lblPolys.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPolys.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPolys.ForeColor = System.Drawing.Color.Yellow
        Me.lblPolys.Location = New System.Drawing.Point(387, 26)
        Me.lblPolys.Name = "lblPolys"
        Me.lblPolys.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblPolys.Size = New System.Drawing.Size(74, 18)
        Me.lblPolys.TabIndex = 15
        Me.lblPolys.Text = "0"
        Me.lblPolys.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblPoints
        '
        Me.lblPoints.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPoints.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPoints.ForeColor = System.Drawing.Color.Yellow
        Me.lblPoints.Location = New System.Drawing.Point(236, 26)
        Me.lblPoints.Name = "lblPoints"
        Me.lblPoints.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblPoints.Size = New System.Drawing.Size(74, 18)
        Me.lblPoints.TabIndex = 14
        Me.lblPoints.Text = "0"
        Me.lblPoints.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblColors
        '
        Me.lblColors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblColors.Cursor = System.Windows.Forms.Cursors.Help
        Me.lblColors.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColors.ForeColor = System.Drawing.Color.Yellow
        Me.lblColors.Location = New System.Drawing.Point(104, 26)
        Me.lblColors.Margin = New System.Windows.Forms.Padding(3)
        Me.lblColors.Name = "lblColors"
        Me.lblColors.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblColors.Size = New System.Drawing.Size(38, 18)
        Me.lblColors.TabIndex = 13
        Me.lblColors.Text = "0"
        Me.lblColors.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoPoly
        '
        Me.lblOInfoPoly.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoPoly.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoPoly.ForeColor = System.Drawing.Color.White
        Me.lblOInfoPoly.Location = New System.Drawing.Point(319, 26)
        Me.lblOInfoPoly.Margin = New System.Windows.Forms.Padding(3, 0, 3, 4)
        Me.lblOInfoPoly.Name = "lblOInfoPoly"
        Me.lblOInfoPoly.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoPoly.Size = New System.Drawing.Size(64, 18)
        Me.lblOInfoPoly.TabIndex = 12
        Me.lblOInfoPoly.Text = "Polys"
        Me.lblOInfoPoly.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOInfoPoints
        '
        Me.lblOInfoPoints.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoPoints.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoPoints.ForeColor = System.Drawing.Color.White
        Me.lblOInfoPoints.Location = New System.Drawing.Point(162, 26)
        Me.lblOInfoPoints.Name = "lblOInfoPoints"
        Me.lblOInfoPoints.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoPoints.Size = New System.Drawing.Size(77, 18)
        Me.lblOInfoPoints.TabIndex = 11
        Me.lblOInfoPoints.Text = "Points"
        Me.lblOInfoPoints.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOInfoColors
        '
        Me.lblOInfoColors.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoColors.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoColors.ForeColor = System.Drawing.Color.White
        Me.lblOInfoColors.Location = New System.Drawing.Point(28, 26)
        Me.lblOInfoColors.Name = "lblOInfoColors"
        Me.lblOInfoColors.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoColors.Size = New System.Drawing.Size(77, 18)
        Me.lblOInfoColors.TabIndex = 10
        Me.lblOInfoColors.Text = "Colors"
        Me.lblOInfoColors.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblFX
        '
        Me.lblFX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblFX.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFX.ForeColor = System.Drawing.Color.Yellow
        Me.lblFX.Location = New System.Drawing.Point(387, 6)
        Me.lblFX.Name = "lblFX"
        Me.lblFX.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.lblFX.Size = New System.Drawing.Size(74, 18)
        Me.lblFX.TabIndex = 9
        Me.lblFX.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOInfoFx
        '
        Me.lblOInfoFx.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoFx.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoFx.ForeColor = System.Drawing.Color.White
        Me.lblOInfoFx.Location = New System.Drawing.Point(336, 6)
        Me.lblOInfoFx.Name = "lblOInfoFx"
        Me.lblOInfoFx.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoFx.Size = New System.Drawing.Size(40, 18)
        Me.lblOInfoFx.TabIndex = 8
        Me.lblOInfoFx.Text = "FX"
        Me.lblOInfoFx.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblOInfoName
        '
        Me.lblOInfoName.BackColor = System.Drawing.Color.Transparent
        Me.lblOInfoName.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOInfoName.ForeColor = System.Drawing.Color.White
        Me.lblOInfoName.Location = New System.Drawing.Point(28, 6)
        Me.lblOInfoName.Name = "lblOInfoName"
        Me.lblOInfoName.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblOInfoName.Size = New System.Drawing.Size(77, 16)
        Me.lblOInfoName.TabIndex = 0
        Me.lblOInfoName.Text = "Name"
        Me.lblOInfoName.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'pRenderMode
        '
        Me.pRenderMode.BackColor = System.Drawing.Color.Black
        Me.pRenderMode.Controls.Add(Me.rdRenderSpecial)
        Me.pRenderMode.Controls.Add(Me.rdRenderPoints)
        Me.pRenderMode.Controls.Add(Me.rdRenderGrid)
        Me.pRenderMode.Controls.Add(Me.rdRenderSolid)
        Me.pRenderMode.Location = New System.Drawing.Point(374, 78)
        Me.pRenderMode.Name = "pRenderMode"
        Me.pRenderMode.Size = New System.Drawing.Size(114, 114)
        Me.pRenderMode.TabIndex = 92
        '
        'rdRenderSpecial
        '
        Me.rdRenderSpecial.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdRenderSpecial.BackColor = System.Drawing.Color.Transparent
        Me.rdRenderSpecial.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rdRenderSpecial.FlatAppearance.BorderSize = 0
        Me.rdRenderSpecial.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rdRenderSpecial.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rdRenderSpecial.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Navy
        Me.rdRenderSpecial.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdRenderSpecial.ForeColor = System.Drawing.Color.White
        Me.rdRenderSpecial.Location = New System.Drawing.Point(3, 12)
        Me.rdRenderSpecial.Name = "rdRenderSpecial"
        Me.rdRenderSpecial.Size = New System.Drawing.Size(113, 24)
        Me.rdRenderSpecial.TabIndex = 93
        Me.rdRenderSpecial.Text = "Render Outlined"
        Me.rdRenderSpecial.UseVisualStyleBackColor = False
        '
        'rdRenderPoints
        '
        Me.rdRenderPoints.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdRenderPoints.BackColor = System.Drawing.Color.Transparent
        Me.rdRenderPoints.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rdRenderPoints.FlatAppearance.BorderSize = 0
        Me.rdRenderPoints.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rdRenderPoints.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rdRenderPoints.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Navy
        Me.rdRenderPoints.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdRenderPoints.ForeColor = System.Drawing.Color.White
        Me.rdRenderPoints.Location = New System.Drawing.Point(3, 84)
        Me.rdRenderPoints.Name = "rdRenderPoints"
        Me.rdRenderPoints.Size = New System.Drawing.Size(113, 24)
        Me.rdRenderPoints.TabIndex = 92
        Me.rdRenderPoints.Text = "Render Points"
        Me.rdRenderPoints.UseVisualStyleBackColor = False
        '
        'rdRenderGrid
        '
        Me.rdRenderGrid.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdRenderGrid.BackColor = System.Drawing.Color.Transparent
    End Sub

#End Region

End Class
