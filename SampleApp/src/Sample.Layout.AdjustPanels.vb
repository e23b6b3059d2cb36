Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Math

Imports VOBJClasses
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX.DirectInput


Partial Public Class Sample
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Sample))
        '
        'rdRenderGrid
        '
        Me.rdRenderGrid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rdRenderGrid.FlatAppearance.BorderSize = 0
        Me.rdRenderGrid.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rdRenderGrid.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rdRenderGrid.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Navy
        Me.rdRenderGrid.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdRenderGrid.ForeColor = System.Drawing.Color.White
        Me.rdRenderGrid.Location = New System.Drawing.Point(3, 60)
        Me.rdRenderGrid.Name = "rdRenderGrid"
        Me.rdRenderGrid.Size = New System.Drawing.Size(113, 24)
        Me.rdRenderGrid.TabIndex = 91
        Me.rdRenderGrid.Text = "Render Grid"
        Me.rdRenderGrid.UseVisualStyleBackColor = False
        '
        'rdRenderSolid
        '
        Me.rdRenderSolid.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdRenderSolid.BackColor = System.Drawing.Color.Transparent
        Me.rdRenderSolid.Checked = True
        Me.rdRenderSolid.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rdRenderSolid.FlatAppearance.BorderSize = 0
        Me.rdRenderSolid.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rdRenderSolid.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rdRenderSolid.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Navy
        Me.rdRenderSolid.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.rdRenderSolid.ForeColor = System.Drawing.Color.White
        Me.rdRenderSolid.Location = New System.Drawing.Point(3, 36)
        Me.rdRenderSolid.Name = "rdRenderSolid"
        Me.rdRenderSolid.Size = New System.Drawing.Size(113, 24)
        Me.rdRenderSolid.TabIndex = 90
        Me.rdRenderSolid.TabStop = True
        Me.rdRenderSolid.Text = "Render Solid"
        Me.rdRenderSolid.UseVisualStyleBackColor = False
        '
        'pVOBJAdjSettings
        '
        Me.pVOBJAdjSettings.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pVOBJAdjSettings.BackgroundImage = My.Resources.Resources.pAutoAdjBack
        Me.pVOBJAdjSettings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pVOBJAdjSettings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pVOBJAdjSettings.Controls.Add(Me.btnAutoAdjHelp)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblSavedFader)
        Me.pVOBJAdjSettings.Controls.Add(Me.Label4)
        Me.pVOBJAdjSettings.Controls.Add(Me.bInputFolderIsOutput)
        Me.pVOBJAdjSettings.Controls.Add(Me.btnStartProcessing)
        Me.pVOBJAdjSettings.Controls.Add(Me.bCenterAll)
        Me.pVOBJAdjSettings.Controls.Add(Me.CenterZ)
        Me.pVOBJAdjSettings.Controls.Add(Me.CenterY)
        Me.pVOBJAdjSettings.Controls.Add(Me.CenterX)
        Me.pVOBJAdjSettings.Controls.Add(Me.Position)
        Me.pVOBJAdjSettings.Controls.Add(Me.ObjSize)
        Me.pVOBJAdjSettings.Controls.Add(Me.CloneSize)
        Me.pVOBJAdjSettings.Controls.Add(Me.iPrecision)
        Me.pVOBJAdjSettings.Controls.Add(Me.iRotate)
        Me.pVOBJAdjSettings.Controls.Add(Me.Distance)
        Me.pVOBJAdjSettings.Controls.Add(Me.FlipZ)
        Me.pVOBJAdjSettings.Controls.Add(Me.FlipY)
        Me.pVOBJAdjSettings.Controls.Add(Me.FlipX)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblClone)
        Me.pVOBJAdjSettings.Controls.Add(Me.SettingsList)
        Me.pVOBJAdjSettings.Controls.Add(Me.btnAdjSettingsSaveNew)
        Me.pVOBJAdjSettings.Controls.Add(Me.bIsDefault)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblDefault)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblSettName)
        Me.pVOBJAdjSettings.Controls.Add(Me.SetName)
        Me.pVOBJAdjSettings.Controls.Add(Me.btnAdjSettingsSave)
        Me.pVOBJAdjSettings.Controls.Add(Me.btnAdjSettingsClose)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblAutoApply)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblRemUnused)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblPrecision)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblCenterAll)
        Me.pVOBJAdjSettings.Controls.Add(Me.CloneOff)
        Me.pVOBJAdjSettings.Controls.Add(Me.CloneOn)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblCloneSize)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblCloneDistance)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblflip)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblCenter)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblSize)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblRotate)
        Me.pVOBJAdjSettings.Controls.Add(Me.lblPosition)
        Me.pVOBJAdjSettings.Controls.Add(Me.Label19)
        Me.pVOBJAdjSettings.Controls.Add(Me.Label29)
        Me.pVOBJAdjSettings.Controls.Add(Me.Label34)
        Me.pVOBJAdjSettings.Controls.Add(Me.Label35)
        Me.pVOBJAdjSettings.Controls.Add(Me.RemUnused)
        Me.pVOBJAdjSettings.Controls.Add(Me.AutoApply)
        Me.pVOBJAdjSettings.ForeColor = System.Drawing.Color.Yellow
        Me.pVOBJAdjSettings.Location = New System.Drawing.Point(8, 589)
        Me.pVOBJAdjSettings.Name = "pVOBJAdjSettings"
        Me.pVOBJAdjSettings.Size = New System.Drawing.Size(1088, 300)
        Me.pVOBJAdjSettings.TabIndex = 93
        Me.pVOBJAdjSettings.Visible = False
        '
        'lblSavedFader
        '
        Me.lblSavedFader.ffAutoFade = True
        Me.lblSavedFader.ffBringCtrlToFront = True
        Me.lblSavedFader.ffDisplayPause = 1000
        Me.lblSavedFader.ffHideCtrlWhenDone = True
        Me.lblSavedFader.ffText = "Settings Saved"
        Me.lblSavedFader.ffTransitionStep = 4
        Me.lblSavedFader.ffTransitionTime = 1
        Me.lblSavedFader.ffUnderObject = Nothing
        Me.lblSavedFader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSavedFader.Location = New System.Drawing.Point(255, 231)
        Me.lblSavedFader.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lblSavedFader.Name = "lblSavedFader"
        Me.lblSavedFader.Size = New System.Drawing.Size(153, 50)
        Me.lblSavedFader.TabIndex = 10006
        Me.lblSavedFader.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Olive
        Me.Label4.Location = New System.Drawing.Point(49, 231)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(375, 29)
        Me.Label4.TabIndex = 10005
        Me.Label4.Text = "Auto-Mesh Adjustment Settings"
        '
        'bInputFolderIsOutput
        '
        Me.bInputFolderIsOutput.AutoSize = True
        Me.bInputFolderIsOutput.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bInputFolderIsOutput.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bInputFolderIsOutput.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.bInputFolderIsOutput.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bInputFolderIsOutput.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bInputFolderIsOutput.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bInputFolderIsOutput.Image = CType(resources.GetObject("bInputFolderIsOutput.Image"), System.Drawing.Image)
        Me.bInputFolderIsOutput.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bInputFolderIsOutput.Location = New System.Drawing.Point(917, 218)
        Me.bInputFolderIsOutput.Name = "bInputFolderIsOutput"
        Me.bInputFolderIsOutput.Size = New System.Drawing.Size(32, 32)
        Me.bInputFolderIsOutput.TabIndex = 222
        Me.bInputFolderIsOutput.Tag = "1"
        Me.bInputFolderIsOutput.UseVisualStyleBackColor = True
        Me.bInputFolderIsOutput.Visible = False
        '
        'btnStartProcessing
        '
        Me.btnStartProcessing.BackgroundImage = My.Resources.Resources.PanelBg
        Me.btnStartProcessing.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnStartProcessing.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStartProcessing.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnStartProcessing.ForeColor = System.Drawing.Color.White
        Me.btnStartProcessing.Location = New System.Drawing.Point(707, 213)
        Me.btnStartProcessing.Name = "btnStartProcessing"
        Me.btnStartProcessing.Size = New System.Drawing.Size(204, 44)
        Me.btnStartProcessing.TabIndex = 221
        Me.btnStartProcessing.Tag = "VOBJ"
        Me.btnStartProcessing.Text = "Start Batch Processing"
        Me.btnStartProcessing.UseVisualStyleBackColor = True
        Me.btnStartProcessing.Visible = False
        '
        'CenterZ
        '
        Me.CenterZ.AutoSize = True
        Me.CenterZ.BackColor = System.Drawing.Color.Transparent
        Me.CenterZ.Checked = False
        Me.CenterZ.EnableTabstops = False
        Me.CenterZ.Label = "Z:"
        Me.CenterZ.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenterZ.LabelForeColor = System.Drawing.Color.Yellow
        Me.CenterZ.Location = New System.Drawing.Point(322, 2)
        Me.CenterZ.Name = "CenterZ"
        Me.CenterZ.Size = New System.Drawing.Size(123, 35)
        Me.CenterZ.TabIndex = 207
        Me.CenterZ.TabStop = False
        '
        'CenterY
        '
        Me.CenterY.AutoSize = True
        Me.CenterY.BackColor = System.Drawing.Color.Transparent
        Me.CenterY.Checked = False
        Me.CenterY.EnableTabstops = False
        Me.CenterY.Label = "Y:"
        Me.CenterY.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenterY.LabelForeColor = System.Drawing.Color.Yellow
        Me.CenterY.Location = New System.Drawing.Point(193, 2)
        Me.CenterY.Name = "CenterY"
        Me.CenterY.Size = New System.Drawing.Size(123, 35)
        Me.CenterY.TabIndex = 206
        Me.CenterY.TabStop = False
        '
        'CenterX
        '
        Me.CenterX.AutoSize = True
        Me.CenterX.BackColor = System.Drawing.Color.Transparent
        Me.CenterX.Checked = False
        Me.CenterX.EnableTabstops = False
        Me.CenterX.Label = "X:"
        Me.CenterX.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CenterX.LabelForeColor = System.Drawing.Color.Yellow
        Me.CenterX.Location = New System.Drawing.Point(74, 2)
        Me.CenterX.Name = "CenterX"
        Me.CenterX.Size = New System.Drawing.Size(123, 35)
        Me.CenterX.TabIndex = 205
        Me.CenterX.TabStop = False
        '
        'Position
        '
        Me.Position.Auto = False
        Me.Position.AutoSize = True
        Me.Position.AutovalidateValues = True
        Me.Position.BackColor = System.Drawing.Color.Transparent
        Me.Position.DataType = MyControls.Globals.DataTypes.IntegerValue
        Me.Position.DefaultValue = 0
        Me.Position.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.Position.ErrorForeColor = System.Drawing.Color.White
        Me.Position.ExtendedCheck = MyControls.Globals.ExtendedCheck.NoSpecialChecks
        Me.Position.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.Position.LabelFontColor = System.Drawing.Color.Yellow
        Me.Position.LabelValue1 = "X:"
        Me.Position.LabelValue2 = "Y:"
        Me.Position.LabelValue3 = "Z:"
        Me.Position.Location = New System.Drawing.Point(84, 72)
        Me.Position.Name = "Position"
        Me.Position.PanelBackColor = System.Drawing.Color.Transparent
        Me.Position.PanelForeColor = System.Drawing.Color.Empty
        Me.Position.Prop = False
        Me.Position.Scale = 0.0R
        Me.Position.ShowAuto = False
        Me.Position.ShowProp = False
        Me.Position.Size = New System.Drawing.Size(378, 29)
        Me.Position.TabIndex = 211
        Me.Position.TextBackColor = System.Drawing.Color.Black
        Me.Position.TextForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Position.X = 0.0R
        Me.Position.Y = 0.0R
        Me.Position.Z = 0.0R
        '
        'ObjSize
        '
        Me.ObjSize.Auto = False
        Me.ObjSize.AutoSize = True
        Me.ObjSize.AutovalidateValues = True
        Me.ObjSize.BackColor = System.Drawing.Color.Transparent
        Me.ObjSize.DataType = MyControls.Globals.DataTypes.FloatValue
        Me.ObjSize.DefaultValue = 1
        Me.ObjSize.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.ObjSize.ErrorForeColor = System.Drawing.Color.White
        Me.ObjSize.ExtendedCheck = MyControls.Globals.ExtendedCheck.MustBeLargerThanZero
        Me.ObjSize.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ObjSize.LabelFontColor = System.Drawing.Color.Yellow
        Me.ObjSize.LabelValue1 = "X:"
        Me.ObjSize.LabelValue2 = "Y:"
        Me.ObjSize.LabelValue3 = "Z:"
        Me.ObjSize.Location = New System.Drawing.Point(84, 121)
        Me.ObjSize.Name = "ObjSize"
        Me.ObjSize.PanelBackColor = System.Drawing.Color.Transparent
        Me.ObjSize.PanelForeColor = System.Drawing.Color.Empty
        Me.ObjSize.Prop = False
        Me.ObjSize.Scale = 1.0R
        Me.ObjSize.ShowAuto = True
        Me.ObjSize.ShowProp = True
        Me.ObjSize.Size = New System.Drawing.Size(423, 29)
        Me.ObjSize.TabIndex = 213
        Me.ObjSize.TextBackColor = System.Drawing.Color.Black
        Me.ObjSize.TextForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ObjSize.X = 1.0R
        Me.ObjSize.Y = 1.0R
        Me.ObjSize.Z = 1.0R
        '
        'CloneSize
        '
        Me.CloneSize.Auto = False
        Me.CloneSize.AutoSize = True
        Me.CloneSize.AutovalidateValues = True
        Me.CloneSize.BackColor = System.Drawing.Color.Transparent
        Me.CloneSize.DataType = MyControls.Globals.DataTypes.FloatValue
        Me.CloneSize.DefaultValue = 1
        Me.CloneSize.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.CloneSize.ErrorForeColor = System.Drawing.Color.White
        Me.CloneSize.ExtendedCheck = MyControls.Globals.ExtendedCheck.MustBeLargerThanZero
        Me.CloneSize.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.CloneSize.LabelFontColor = System.Drawing.Color.Yellow
        Me.CloneSize.LabelValue1 = "X:"
        Me.CloneSize.LabelValue2 = "Y:"
        Me.CloneSize.LabelValue3 = "Z:"
        Me.CloneSize.Location = New System.Drawing.Point(84, 207)
        Me.CloneSize.Name = "CloneSize"
        Me.CloneSize.PanelBackColor = System.Drawing.Color.Transparent
        Me.CloneSize.PanelForeColor = System.Drawing.Color.Empty
        Me.CloneSize.Prop = False
        Me.CloneSize.Scale = 1.0R
        Me.CloneSize.ShowAuto = False
        Me.CloneSize.ShowProp = True
        Me.CloneSize.Size = New System.Drawing.Size(378, 29)
        Me.CloneSize.TabIndex = 220
        Me.CloneSize.TextBackColor = System.Drawing.Color.Black
        Me.CloneSize.TextForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CloneSize.X = 1.0R
        Me.CloneSize.Y = 1.0R
        Me.CloneSize.Z = 1.0R
        '
        'iPrecision
        '
        Me.iPrecision.AutoSize = True
        Me.iPrecision.BackColor = System.Drawing.Color.Transparent
        Me.iPrecision.Location = New System.Drawing.Point(526, 42)
        Me.iPrecision.Name = "iPrecision"
        Me.iPrecision.Precision = CType(-1, Short)
        Me.iPrecision.Size = New System.Drawing.Size(453, 35)
        Me.iPrecision.TabIndex = 216
        '
        'iRotate
        '
        Me.iRotate.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.iRotate.AutoSize = True
        Me.iRotate.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.iRotate.DrawingColor = System.Drawing.Color.White
        Me.iRotate.ForeColor = System.Drawing.Color.White
        Me.iRotate.InputBackColor = System.Drawing.Color.Black
        Me.iRotate.InputFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.iRotate.InputForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.iRotate.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.iRotate.LabelForeColor = System.Drawing.Color.Yellow
        Me.iRotate.Location = New System.Drawing.Point(84, 97)
        Me.iRotate.Name = "iRotate"
        Me.iRotate.ShowAxisLabels = True
        Me.iRotate.Size = New System.Drawing.Size(378, 29)
        Me.iRotate.TabIndex = 215
        Me.iRotate.XAngle = 0
        Me.iRotate.YAngle = 0
        Me.iRotate.ZAngle = 0
        '
        'Distance
        '
        Me.Distance.Auto = False
        Me.Distance.AutoSize = True
        Me.Distance.AutovalidateValues = True
        Me.Distance.BackColor = System.Drawing.Color.Transparent
        Me.Distance.DataType = MyControls.Globals.DataTypes.IntegerValue
        Me.Distance.DefaultValue = 0
        Me.Distance.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.Distance.ErrorForeColor = System.Drawing.Color.White
        Me.Distance.ExtendedCheck = MyControls.Globals.ExtendedCheck.NoSpecialChecks
        Me.Distance.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.Distance.LabelFontColor = System.Drawing.Color.Yellow
        Me.Distance.LabelValue1 = "X:"
        Me.Distance.LabelValue2 = "Y:"
        Me.Distance.LabelValue3 = "Z:"
        Me.Distance.Location = New System.Drawing.Point(84, 176)
        Me.Distance.Name = "Distance"
        Me.Distance.PanelBackColor = System.Drawing.Color.Transparent
        Me.Distance.PanelForeColor = System.Drawing.Color.Empty
        Me.Distance.Prop = False
        Me.Distance.Scale = 0.0R
        Me.Distance.ShowAuto = False
        Me.Distance.ShowProp = False
        Me.Distance.Size = New System.Drawing.Size(378, 29)
        Me.Distance.TabIndex = 212
        Me.Distance.TextBackColor = System.Drawing.Color.Black
        Me.Distance.TextForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Distance.X = 0.0R
        Me.Distance.Y = 0.0R
        Me.Distance.Z = 0.0R
        '
        'FlipZ
        '
        Me.FlipZ.AutoSize = True
        Me.FlipZ.BackColor = System.Drawing.Color.Transparent
        Me.FlipZ.Checked = False
        Me.FlipZ.EnableTabstops = False
        Me.FlipZ.Label = "Z:"
        Me.FlipZ.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FlipZ.LabelForeColor = System.Drawing.Color.Yellow
        Me.FlipZ.Location = New System.Drawing.Point(322, 37)
        Me.FlipZ.Name = "FlipZ"
        Me.FlipZ.Size = New System.Drawing.Size(123, 35)
        Me.FlipZ.TabIndex = 210
        Me.FlipZ.TabStop = False
        '
        'FlipY
        '
        Me.FlipY.AutoSize = True
        Me.FlipY.BackColor = System.Drawing.Color.Transparent
        Me.FlipY.Checked = False
        Me.FlipY.EnableTabstops = False
        Me.FlipY.Label = "Y:"
        Me.FlipY.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FlipY.LabelForeColor = System.Drawing.Color.Yellow
        Me.FlipY.Location = New System.Drawing.Point(193, 37)
        Me.FlipY.Name = "FlipY"
        Me.FlipY.Size = New System.Drawing.Size(123, 35)
        Me.FlipY.TabIndex = 209
        Me.FlipY.TabStop = False
        '
        'FlipX
        '
        Me.FlipX.AutoSize = True
        Me.FlipX.BackColor = System.Drawing.Color.Transparent
        Me.FlipX.Checked = False
        Me.FlipX.EnableTabstops = False
        Me.FlipX.Label = "X:"
        Me.FlipX.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FlipX.LabelForeColor = System.Drawing.Color.Yellow
        Me.FlipX.Location = New System.Drawing.Point(74, 37)
        Me.FlipX.Name = "FlipX"
        Me.FlipX.Size = New System.Drawing.Size(123, 35)
        Me.FlipX.TabIndex = 208
        Me.FlipX.TabStop = False
        '
        'lblClone
        '
        Me.lblClone.AutoSize = True
        Me.lblClone.BackColor = System.Drawing.Color.Gray
        Me.lblClone.Font = New System.Drawing.Font("Arial", 13.25!)
        Me.lblClone.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblClone.Location = New System.Drawing.Point(15, 150)
        Me.lblClone.Name = "lblClone"
        Me.lblClone.Size = New System.Drawing.Size(54, 25)
        Me.lblClone.TabIndex = 134
        Me.lblClone.Text = "Clone"
        Me.lblClone.UseCompatibleTextRendering = True
        '
        'SettingsList
        '
        Me.SettingsList.FormattingEnabled = True
        Me.SettingsList.Location = New System.Drawing.Point(522, 158)
        Me.SettingsList.Name = "SettingsList"
        Me.SettingsList.Size = New System.Drawing.Size(174, 95)
        Me.SettingsList.TabIndex = 70
        '
        'btnAdjSettingsSaveNew
        '
        Me.btnAdjSettingsSaveNew.BackgroundImage = My.Resources.Resources.PanelBgRev
        Me.btnAdjSettingsSaveNew.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnAdjSettingsSaveNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAdjSettingsSaveNew.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdjSettingsSaveNew.Location = New System.Drawing.Point(707, 160)
        Me.btnAdjSettingsSaveNew.Name = "btnAdjSettingsSaveNew"
        Me.btnAdjSettingsSaveNew.Size = New System.Drawing.Size(138, 44)
        Me.btnAdjSettingsSaveNew.TabIndex = 75
        Me.btnAdjSettingsSaveNew.Text = "Save New Settings"
        Me.btnAdjSettingsSaveNew.UseVisualStyleBackColor = True
        '
        'bIsDefault
        '
        Me.bIsDefault.AutoSize = True
        Me.bIsDefault.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bIsDefault.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bIsDefault.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.bIsDefault.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bIsDefault.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bIsDefault.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bIsDefault.Image = CType(resources.GetObject("bIsDefault.Image"), System.Drawing.Image)
        Me.bIsDefault.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bIsDefault.Location = New System.Drawing.Point(903, 122)
        Me.bIsDefault.Name = "bIsDefault"
        Me.bIsDefault.Size = New System.Drawing.Size(32, 32)
        Me.bIsDefault.TabIndex = 67
        Me.bIsDefault.Tag = "1"
        Me.bIsDefault.UseVisualStyleBackColor = True
        '
        'lblDefault
        '
        Me.lblDefault.AutoSize = True
        Me.lblDefault.BackColor = System.Drawing.Color.Transparent
        Me.lblDefault.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefault.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblDefault.Location = New System.Drawing.Point(828, 124)
        Me.lblDefault.Name = "lblDefault"
        Me.lblDefault.Size = New System.Drawing.Size(68, 15)
        Me.lblDefault.TabIndex = 169
        Me.lblDefault.Text = "Is Default"
        '
        'lblSettName
        '
        Me.lblSettName.AutoSize = True
        Me.lblSettName.BackColor = System.Drawing.Color.Transparent
        Me.lblSettName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSettName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblSettName.Location = New System.Drawing.Point(800, 92)
        Me.lblSettName.Name = "lblSettName"
        Me.lblSettName.Size = New System.Drawing.Size(45, 15)
        Me.lblSettName.TabIndex = 168
        Me.lblSettName.Text = "Name"
        '
        'SetName
        '
        Me.SetName.BackColor = System.Drawing.Color.White
        Me.SetName.Location = New System.Drawing.Point(851, 91)
        Me.SetName.Name = "SetName"
        Me.SetName.Size = New System.Drawing.Size(115, 20)
        Me.SetName.TabIndex = 61
        Me.SetName.Tag = ""
        Me.SetName.Text = "Default"
        '
        'btnAdjSettingsSave
        '
        Me.btnAdjSettingsSave.BackgroundImage = My.Resources.Resources.PanelBgRev
        Me.btnAdjSettingsSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnAdjSettingsSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAdjSettingsSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdjSettingsSave.Location = New System.Drawing.Point(851, 160)
        Me.btnAdjSettingsSave.Name = "btnAdjSettingsSave"
        Me.btnAdjSettingsSave.Size = New System.Drawing.Size(115, 44)
        Me.btnAdjSettingsSave.TabIndex = 80
        Me.btnAdjSettingsSave.Text = "Save Settings"
        Me.btnAdjSettingsSave.UseVisualStyleBackColor = True
        '
        'lblAutoApply
        '
        Me.lblAutoApply.BackColor = System.Drawing.Color.Transparent
        Me.lblAutoApply.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutoApply.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblAutoApply.Location = New System.Drawing.Point(550, 126)
        Me.lblAutoApply.Name = "lblAutoApply"
        Me.lblAutoApply.Size = New System.Drawing.Size(135, 25)
        Me.lblAutoApply.TabIndex = 163
        Me.lblAutoApply.Text = "Auto Apply Setting"
        Me.lblAutoApply.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblRemUnused
        '
        Me.lblRemUnused.BackColor = System.Drawing.Color.Transparent
        Me.lblRemUnused.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRemUnused.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblRemUnused.Location = New System.Drawing.Point(516, 92)
        Me.lblRemUnused.Name = "lblRemUnused"
        Me.lblRemUnused.Size = New System.Drawing.Size(168, 25)
        Me.lblRemUnused.TabIndex = 161
        Me.lblRemUnused.Text = "Remove Unused Objects"
        Me.lblRemUnused.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblPrecision
        '
        Me.lblPrecision.BackColor = System.Drawing.Color.Transparent
        Me.lblPrecision.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPrecision.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblPrecision.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblPrecision.Location = New System.Drawing.Point(510, 9)
        Me.lblPrecision.Name = "lblPrecision"
        Me.lblPrecision.Size = New System.Drawing.Size(183, 30)
        Me.lblPrecision.TabIndex = 159
        Me.lblPrecision.Text = "Precision (Rounding)"
        Me.lblPrecision.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCenterAll
        '
        Me.lblCenterAll.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCenterAll.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblCenterAll.Location = New System.Drawing.Point(252, 56)
        Me.lblCenterAll.Name = "lblCenterAll"
        Me.lblCenterAll.Size = New System.Drawing.Size(181, 20)
        Me.lblCenterAll.TabIndex = 158
        Me.lblCenterAll.Text = "Center ALL Axis"
        Me.lblCenterAll.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCenterAll.Visible = False
        '
        'CloneOff
        '
        Me.CloneOff.BackColor = System.Drawing.Color.Gray
        Me.CloneOff.Image = CType(resources.GetObject("CloneOff.Image"), System.Drawing.Image)
        Me.CloneOff.Location = New System.Drawing.Point(80, 149)
        Me.CloneOff.Name = "CloneOff"
        Me.CloneOff.Size = New System.Drawing.Size(31, 27)
        Me.CloneOff.TabIndex = 151
        Me.CloneOff.TabStop = False
        '
        'CloneOn
        '
        Me.CloneOn.BackColor = System.Drawing.Color.Gray
        Me.CloneOn.Image = My.Resources.Resources.cloneon1
        Me.CloneOn.Location = New System.Drawing.Point(80, 149)
        Me.CloneOn.Name = "CloneOn"
        Me.CloneOn.Size = New System.Drawing.Size(31, 27)
        Me.CloneOn.TabIndex = 150
        Me.CloneOn.TabStop = False
        Me.CloneOn.Visible = False
        '
        'lblCloneSize
        '
        Me.lblCloneSize.AutoSize = True
        Me.lblCloneSize.BackColor = System.Drawing.Color.Transparent
        Me.lblCloneSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloneSize.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblCloneSize.Location = New System.Drawing.Point(19, 205)
        Me.lblCloneSize.Name = "lblCloneSize"
        Me.lblCloneSize.Size = New System.Drawing.Size(35, 15)
        Me.lblCloneSize.TabIndex = 142
        Me.lblCloneSize.Text = "Size"
        '
        'lblCloneDistance
        '
        Me.lblCloneDistance.AutoSize = True
        Me.lblCloneDistance.BackColor = System.Drawing.Color.Transparent
        Me.lblCloneDistance.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCloneDistance.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblCloneDistance.Location = New System.Drawing.Point(19, 181)
        Me.lblCloneDistance.Name = "lblCloneDistance"
        Me.lblCloneDistance.Size = New System.Drawing.Size(63, 15)
        Me.lblCloneDistance.TabIndex = 135
        Me.lblCloneDistance.Text = "Distance"
        '
        'lblflip
        '
        Me.lblflip.AutoSize = True
        Me.lblflip.BackColor = System.Drawing.Color.Transparent
        Me.lblflip.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblflip.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblflip.Location = New System.Drawing.Point(19, 46)
        Me.lblflip.Name = "lblflip"
        Me.lblflip.Size = New System.Drawing.Size(31, 15)
        Me.lblflip.TabIndex = 133
        Me.lblflip.Text = "Flip"
        '
        'lblCenter
        '
        Me.lblCenter.AutoSize = True
        Me.lblCenter.BackColor = System.Drawing.Color.Transparent
        Me.lblCenter.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCenter.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblCenter.Location = New System.Drawing.Point(19, 13)
        Me.lblCenter.Name = "lblCenter"
        Me.lblCenter.Size = New System.Drawing.Size(49, 15)
        Me.lblCenter.TabIndex = 132
        Me.lblCenter.Text = "Center"
        '
        'lblSize
        '
        Me.lblSize.AutoSize = True
        Me.lblSize.BackColor = System.Drawing.Color.Transparent
        Me.lblSize.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSize.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblSize.Location = New System.Drawing.Point(19, 126)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(35, 15)
        Me.lblSize.TabIndex = 123
        Me.lblSize.Text = "Size"
        '
        'lblRotate
        '
        Me.lblRotate.AutoSize = True
        Me.lblRotate.BackColor = System.Drawing.Color.Transparent
        Me.lblRotate.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRotate.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblRotate.Location = New System.Drawing.Point(19, 100)
        Me.lblRotate.Name = "lblRotate"
        Me.lblRotate.Size = New System.Drawing.Size(49, 15)
        Me.lblRotate.TabIndex = 116
        Me.lblRotate.Text = "Rotate"
        '
        'lblPosition
        '
        Me.lblPosition.AutoSize = True
        Me.lblPosition.BackColor = System.Drawing.Color.Transparent
        Me.lblPosition.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPosition.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblPosition.Location = New System.Drawing.Point(19, 75)
        Me.lblPosition.Name = "lblPosition"
        Me.lblPosition.Size = New System.Drawing.Size(59, 15)
        Me.lblPosition.TabIndex = 109
        Me.lblPosition.Text = "Position"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Location = New System.Drawing.Point(3, 121)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(510, 28)
        Me.Label19.TabIndex = 201
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Location = New System.Drawing.Point(0, 72)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(433, 28)
        Me.Label29.TabIndex = 202
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.FromArgb(CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer), CType(CType(74, Byte), Integer))
        Me.Label34.Location = New System.Drawing.Point(0, 176)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(510, 28)
        Me.Label34.TabIndex = 203
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Gray
        Me.Label35.Location = New System.Drawing.Point(3, 149)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(510, 28)
        Me.Label35.TabIndex = 204
        '
        'RemUnused
        '
        Me.RemUnused.AutoSize = True
        Me.RemUnused.BackColor = System.Drawing.Color.Transparent
        Me.RemUnused.Checked = False
        Me.RemUnused.EnableTabstops = False
        Me.RemUnused.Label = ""
        Me.RemUnused.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.RemUnused.LabelForeColor = System.Drawing.Color.Yellow
        Me.RemUnused.Location = New System.Drawing.Point(691, 84)
        Me.RemUnused.Name = "RemUnused"
        Me.RemUnused.Size = New System.Drawing.Size(91, 35)
        Me.RemUnused.TabIndex = 217
        Me.RemUnused.TabStop = False
        '
        'AutoApply
        '
        Me.AutoApply.AutoSize = True
        Me.AutoApply.BackColor = System.Drawing.Color.Transparent
        Me.AutoApply.Checked = False
        Me.AutoApply.EnableTabstops = False
        Me.AutoApply.Label = ""
        Me.AutoApply.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.AutoApply.LabelForeColor = System.Drawing.Color.Yellow
        Me.AutoApply.Location = New System.Drawing.Point(691, 120)
        Me.AutoApply.Name = "AutoApply"
        Me.AutoApply.Size = New System.Drawing.Size(85, 35)
        Me.AutoApply.TabIndex = 218
        Me.AutoApply.TabStop = False
        '
        'picInVisible
        '
        Me.picInVisible.Image = My.Resources.Resources.inVisible1
        Me.picInVisible.Location = New System.Drawing.Point(305, 129)
        Me.picInVisible.Name = "picInVisible"
        Me.picInVisible.Size = New System.Drawing.Size(37, 30)
        Me.picInVisible.TabIndex = 96
        Me.picInVisible.TabStop = False
        Me.picInVisible.Visible = False
        '
        'picVisible
        '
        Me.picVisible.Image = My.Resources.Resources.Visible
        Me.picVisible.Location = New System.Drawing.Point(312, 165)
        Me.picVisible.Name = "picVisible"
        Me.picVisible.Size = New System.Drawing.Size(30, 29)
        Me.picVisible.TabIndex = 95
        Me.picVisible.TabStop = False
        Me.picVisible.Visible = False
        '
        'pObjAdj
        '
        Me.pObjAdj.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pObjAdj.BackgroundImage = My.Resources.Resources.pManipulationBack
        Me.pObjAdj.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pObjAdj.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pObjAdj.Controls.Add(Me.btnAdjObjHelp)
        Me.pObjAdj.Controls.Add(Me.pAdjEffectRipple)
        Me.pObjAdj.Controls.Add(Me.lblAdjEffectBorderRight)
        Me.pObjAdj.Controls.Add(Me.lblAdjEffectBorderLeft)
        Me.pObjAdj.Controls.Add(Me.lblAdjEffectBorderBottom)
        Me.pObjAdj.Controls.Add(Me.lblAdjEffectBorderTop)
        Me.pObjAdj.Controls.Add(Me.imgAdjEffectTabRipple)
        Me.pObjAdj.Controls.Add(Me.imgAdjEffectTabClone)
        Me.pObjAdj.Controls.Add(Me.pAdjEffectClone)
        Me.pObjAdj.Controls.Add(Me.Label1)
        Me.pObjAdj.Controls.Add(Me.btnRound)
        Me.pObjAdj.Controls.Add(Me.aprecision)
        Me.pObjAdj.Controls.Add(Me.btnShift)
        Me.pObjAdj.Controls.Add(Me.btnRotate)
        Me.pObjAdj.Controls.Add(Me.btnAutoScale)
        Me.pObjAdj.Controls.Add(Me.btnScale)
        Me.pObjAdj.Controls.Add(Me.rotate)
        Me.pObjAdj.Controls.Add(Me.scaleo)
        Me.pObjAdj.Controls.Add(Me.shift)
        Me.pObjAdj.Controls.Add(Me.btnCenterAll)
        Me.pObjAdj.Controls.Add(Me.btnCenterZ)
        Me.pObjAdj.Controls.Add(Me.btnCenterY)
        Me.pObjAdj.Controls.Add(Me.btnCenterX)
        Me.pObjAdj.Controls.Add(Me.btnFlipZ)
        Me.pObjAdj.Controls.Add(Me.btnFlipY)
        Me.pObjAdj.Controls.Add(Me.btnRemoveUnused)
        Me.pObjAdj.Controls.Add(Me.btnFlipX)
        Me.pObjAdj.Controls.Add(Me.btnCloseObjAdj)
        Me.pObjAdj.ForeColor = System.Drawing.Color.Yellow
        Me.pObjAdj.Location = New System.Drawing.Point(503, 271)
        Me.pObjAdj.Name = "pObjAdj"
        Me.pObjAdj.Size = New System.Drawing.Size(1088, 300)
        Me.pObjAdj.TabIndex = 241
        Me.pObjAdj.Visible = False
        '
        'pAdjEffectRipple
        '
        Me.pAdjEffectRipple.BackColor = System.Drawing.Color.Transparent
        Me.pAdjEffectRipple.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pAdjEffectRipple.Controls.Add(Me.lstAdjRippleAxis)
        Me.pAdjEffectRipple.Controls.Add(Me.lblAdjRippleAxis)
        Me.pAdjEffectRipple.Controls.Add(Me.lblAdjRippleShift)
        Me.pAdjEffectRipple.Controls.Add(Me.txtAdjRippleShift)
        Me.pAdjEffectRipple.Controls.Add(Me.txtAdjRippleAmplitude)
        Me.pAdjEffectRipple.Controls.Add(Me.txtAdjRippleWaveLength)
        Me.pAdjEffectRipple.Controls.Add(Me.btnAdjRipple)
        Me.pAdjEffectRipple.Controls.Add(Me.lblAdjRippleAmplitude)
        Me.pAdjEffectRipple.Controls.Add(Me.lblAdjRippleWaveLength)
        Me.pAdjEffectRipple.Location = New System.Drawing.Point(535, 77)
        Me.pAdjEffectRipple.Name = "pAdjEffectRipple"
        Me.pAdjEffectRipple.Size = New System.Drawing.Size(538, 157)
        Me.pAdjEffectRipple.TabIndex = 10011
        '
        'lstAdjRippleAxis
        '
        Me.lstAdjRippleAxis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.lstAdjRippleAxis.FormattingEnabled = True
        Me.lstAdjRippleAxis.Items.AddRange(New Object() {"X-Axis", "Y-Axis", "Z-Axis"})
        Me.lstAdjRippleAxis.Location = New System.Drawing.Point(310, 23)
        Me.lstAdjRippleAxis.Name = "lstAdjRippleAxis"
        Me.lstAdjRippleAxis.Size = New System.Drawing.Size(83, 21)
        Me.lstAdjRippleAxis.TabIndex = 255
        '
        'lblAdjRippleAxis
        '
        Me.lblAdjRippleAxis.AutoSize = True
        Me.lblAdjRippleAxis.BackColor = System.Drawing.Color.Transparent
        Me.lblAdjRippleAxis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdjRippleAxis.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblAdjRippleAxis.Location = New System.Drawing.Point(270, 24)
        Me.lblAdjRippleAxis.Name = "lblAdjRippleAxis"
        Me.lblAdjRippleAxis.Size = New System.Drawing.Size(33, 15)
        Me.lblAdjRippleAxis.TabIndex = 254
        Me.lblAdjRippleAxis.Text = "Axis"
        '
        'txtAdjRippleShift
        '
        Me.txtAdjRippleShift.Autovalidate = True
        Me.txtAdjRippleShift.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdjRippleShift.BaseType = System.TypeCode.[Double]
        Me.txtAdjRippleShift.datatype = MyControls.Globals.DataTypes.IntegerValue
        Me.txtAdjRippleShift.DefaultValue = 0
        Me.txtAdjRippleShift.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.txtAdjRippleShift.ErrorForeColor = System.Drawing.Color.White
        Me.txtAdjRippleShift.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdjRippleShift.isError = False
        Me.txtAdjRippleShift.Location = New System.Drawing.Point(128, 91)
        Me.txtAdjRippleShift.Name = "txtAdjRippleShift"
        Me.txtAdjRippleShift.NormalBackColor = System.Drawing.SystemColors.Window
        Me.txtAdjRippleShift.NormalForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdjRippleShift.RegExCheck = ""
        Me.txtAdjRippleShift.Size = New System.Drawing.Size(100, 20)
        Me.txtAdjRippleShift.TabIndex = 252
        Me.txtAdjRippleShift.Text = "0.00"
        Me.txtAdjRippleShift.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.NoSpecialChecks
        '
        'txtAdjRippleAmplitude
        '
        Me.txtAdjRippleAmplitude.Autovalidate = True
        Me.txtAdjRippleAmplitude.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdjRippleAmplitude.BaseType = System.TypeCode.[Double]
        Me.txtAdjRippleAmplitude.datatype = MyControls.Globals.DataTypes.IntegerValue
        Me.txtAdjRippleAmplitude.DefaultValue = 0
        Me.txtAdjRippleAmplitude.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.txtAdjRippleAmplitude.ErrorForeColor = System.Drawing.Color.White
        Me.txtAdjRippleAmplitude.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdjRippleAmplitude.isError = False
        Me.txtAdjRippleAmplitude.Location = New System.Drawing.Point(128, 55)
        Me.txtAdjRippleAmplitude.Name = "txtAdjRippleAmplitude"
        Me.txtAdjRippleAmplitude.NormalBackColor = System.Drawing.SystemColors.Window
        Me.txtAdjRippleAmplitude.NormalForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdjRippleAmplitude.RegExCheck = ""
        Me.txtAdjRippleAmplitude.Size = New System.Drawing.Size(100, 20)
        Me.txtAdjRippleAmplitude.TabIndex = 251
        Me.txtAdjRippleAmplitude.Text = "100.00"
        Me.txtAdjRippleAmplitude.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.MustBeLargerThanZero
        '
        'txtAdjRippleWaveLength
        '
        Me.txtAdjRippleWaveLength.Autovalidate = True
        Me.txtAdjRippleWaveLength.BackColor = System.Drawing.SystemColors.Window
        Me.txtAdjRippleWaveLength.BaseType = System.TypeCode.[Double]
        Me.txtAdjRippleWaveLength.datatype = MyControls.Globals.DataTypes.IntegerValue
        Me.txtAdjRippleWaveLength.DefaultValue = 0
        Me.txtAdjRippleWaveLength.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.txtAdjRippleWaveLength.ErrorForeColor = System.Drawing.Color.White
        Me.txtAdjRippleWaveLength.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdjRippleWaveLength.isError = False
        Me.txtAdjRippleWaveLength.Location = New System.Drawing.Point(128, 22)
        Me.txtAdjRippleWaveLength.Name = "txtAdjRippleWaveLength"
        Me.txtAdjRippleWaveLength.NormalBackColor = System.Drawing.SystemColors.Window
        Me.txtAdjRippleWaveLength.NormalForeColor = System.Drawing.SystemColors.WindowText
        Me.txtAdjRippleWaveLength.RegExCheck = ""
        Me.txtAdjRippleWaveLength.Size = New System.Drawing.Size(100, 20)
        Me.txtAdjRippleWaveLength.TabIndex = 250
        Me.txtAdjRippleWaveLength.Text = "200.00"
        Me.txtAdjRippleWaveLength.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.MustBeLargerThanZero
        '
        'lblAdjEffectBorderRight
        '
        Me.lblAdjEffectBorderRight.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblAdjEffectBorderRight.Location = New System.Drawing.Point(1043, 244)
        Me.lblAdjEffectBorderRight.Name = "lblAdjEffectBorderRight"
        Me.lblAdjEffectBorderRight.Size = New System.Drawing.Size(11, 42)
        Me.lblAdjEffectBorderRight.TabIndex = 10010
        '
        'lblAdjEffectBorderLeft
        '
        Me.lblAdjEffectBorderLeft.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblAdjEffectBorderLeft.Location = New System.Drawing.Point(1025, 244)
        Me.lblAdjEffectBorderLeft.Name = "lblAdjEffectBorderLeft"
        Me.lblAdjEffectBorderLeft.Size = New System.Drawing.Size(11, 42)
        Me.lblAdjEffectBorderLeft.TabIndex = 10009
        '
        'lblAdjEffectBorderBottom
        '
        Me.lblAdjEffectBorderBottom.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblAdjEffectBorderBottom.Location = New System.Drawing.Point(520, 258)
        Me.lblAdjEffectBorderBottom.Name = "lblAdjEffectBorderBottom"
        Me.lblAdjEffectBorderBottom.Size = New System.Drawing.Size(478, 10)
        Me.lblAdjEffectBorderBottom.TabIndex = 10008
        '
        'lblAdjEffectBorderTop
        '
        Me.lblAdjEffectBorderTop.BackColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblAdjEffectBorderTop.Location = New System.Drawing.Point(520, 244)
        Me.lblAdjEffectBorderTop.Name = "lblAdjEffectBorderTop"
        Me.lblAdjEffectBorderTop.Size = New System.Drawing.Size(478, 10)
        Me.lblAdjEffectBorderTop.TabIndex = 10007
        '
        'imgAdjEffectTabRipple
        '
        Me.imgAdjEffectTabRipple.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgAdjEffectTabRipple.Image = My.Resources.Resources.TAB_Ripple_off
        Me.imgAdjEffectTabRipple.Location = New System.Drawing.Point(595, 55)
        Me.imgAdjEffectTabRipple.Name = "imgAdjEffectTabRipple"
        Me.imgAdjEffectTabRipple.Size = New System.Drawing.Size(53, 25)
        Me.imgAdjEffectTabRipple.TabIndex = 10006
        Me.imgAdjEffectTabRipple.TabStop = False
        Me.imgAdjEffectTabRipple.Tag = "1"
        '
        'imgAdjEffectTabClone
        '
        Me.imgAdjEffectTabClone.Cursor = System.Windows.Forms.Cursors.Hand
        Me.imgAdjEffectTabClone.Image = My.Resources.Resources.TAB_Clone_On
    End Sub

End Class
