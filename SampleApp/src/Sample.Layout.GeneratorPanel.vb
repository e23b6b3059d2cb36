Partial Class Sample
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart7()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        '
        'impDefColor
        '
        Me.impDefColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.impDefColor.G = CType(0, Byte)
        Me.impDefColor.Location = New System.Drawing.Point(114, 104)
        Me.impDefColor.Name = "impDefColor"
        Me.impDefColor.R = CType(0, Byte)
        Me.impDefColor.ShowAlpha = True
        Me.impDefColor.ShowValues = True
        Me.impDefColor.Size = New System.Drawing.Size(335, 44)
        Me.impDefColor.TabIndex = 244
        Me.impDefColor.ValuesBackColor = System.Drawing.Color.Empty
        Me.impDefColor.ValuesFont = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.impDefColor.ValuesTextColor = System.Drawing.Color.Empty
        '
        'impDefPrecision
        '
        Me.impDefPrecision.AutoSize = True
        Me.impDefPrecision.BackColor = System.Drawing.Color.Transparent
        Me.impDefPrecision.Location = New System.Drawing.Point(20, 213)
        Me.impDefPrecision.Name = "impDefPrecision"
        Me.impDefPrecision.Precision = -1
        Me.impDefPrecision.Size = New System.Drawing.Size(453, 35)
        Me.impDefPrecision.TabIndex = 243
        '
        'impDefShadow
        '
        Me.impDefShadow.BackColor = System.Drawing.Color.Black
        Me.impDefShadow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.impDefShadow.Cursor = System.Windows.Forms.Cursors.Hand
        Me.impDefShadow.datatype = MyControls.Globals.intDataTypes.d_sbyte_integer
        Me.impDefShadow.DefaultValue = 0
        Me.impDefShadow.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.impDefShadow.ErrorForeColor = System.Drawing.Color.White
        Me.impDefShadow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.impDefShadow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.impDefShadow.IntAutovalidate = True
        Me.impDefShadow.isError = False
        Me.impDefShadow.Location = New System.Drawing.Point(123, 160)
        Me.impDefShadow.Name = "impDefShadow"
        Me.impDefShadow.NormalBackColor = System.Drawing.Color.Black
        Me.impDefShadow.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.impDefShadow.RegExCheck = "^((100)|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$"
        Me.impDefShadow.Size = New System.Drawing.Size(53, 20)
        Me.impDefShadow.TabIndex = 215
        Me.impDefShadow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.impDefShadow.Value = New Decimal(New Integer() {10, 0, 0, 0})
        Me.impDefShadow.ValueExtendedCheck = MyControls.Globals.intExtendedCheck.Standard
        '
        'lblimpDefShadow
        '
        Me.lblimpDefShadow.AutoSize = True
        Me.lblimpDefShadow.BackColor = System.Drawing.Color.Transparent
        Me.lblimpDefShadow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblimpDefShadow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblimpDefShadow.Location = New System.Drawing.Point(9, 160)
        Me.lblimpDefShadow.Name = "lblimpDefShadow"
        Me.lblimpDefShadow.Size = New System.Drawing.Size(108, 15)
        Me.lblimpDefShadow.TabIndex = 212
        Me.lblimpDefShadow.Text = "Default Shadow"
        '
        'lblimpDefColor
        '
        Me.lblimpDefColor.AutoSize = True
        Me.lblimpDefColor.BackColor = System.Drawing.Color.Transparent
        Me.lblimpDefColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblimpDefColor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblimpDefColor.Location = New System.Drawing.Point(17, 104)
        Me.lblimpDefColor.Name = "lblimpDefColor"
        Me.lblimpDefColor.Size = New System.Drawing.Size(91, 15)
        Me.lblimpDefColor.TabIndex = 207
        Me.lblimpDefColor.Text = "Default Color"
        '
        'lblimpDefOffset
        '
        Me.lblimpDefOffset.AutoSize = True
        Me.lblimpDefOffset.BackColor = System.Drawing.Color.Transparent
        Me.lblimpDefOffset.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblimpDefOffset.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblimpDefOffset.Location = New System.Drawing.Point(17, 69)
        Me.lblimpDefOffset.Name = "lblimpDefOffset"
        Me.lblimpDefOffset.Size = New System.Drawing.Size(44, 15)
        Me.lblimpDefOffset.TabIndex = 205
        Me.lblimpDefOffset.Text = "Offset"
        '
        'impDefOffset
        '
        Me.impDefOffset.Auto = False
        Me.impDefOffset.AutoSize = True
        Me.impDefOffset.AutovalidateValues = True
        Me.impDefOffset.BackColor = System.Drawing.Color.Transparent
        Me.impDefOffset.DataType = MyControls.Globals.DataTypes.d_single
        Me.impDefOffset.DefaultValue = 0
        Me.impDefOffset.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.impDefOffset.ErrorForeColor = System.Drawing.Color.White
        Me.impDefOffset.ExtendedCheck = MyControls.Globals.ExtendedCheck.numeric
        Me.impDefOffset.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.impDefOffset.LabelFontColor = System.Drawing.Color.Yellow
        Me.impDefOffset.LabelValue1 = "X:"
        Me.impDefOffset.LabelValue2 = "Y:"
        Me.impDefOffset.LabelValue3 = "Z:"
        Me.impDefOffset.Location = New System.Drawing.Point(85, 66)
        Me.impDefOffset.Name = "impDefOffset"
        Me.impDefOffset.PanelBackColor = System.Drawing.Color.Transparent
        Me.impDefOffset.PanelForeColor = System.Drawing.Color.Empty
        Me.impDefOffset.Prop = False
        Me.impDefOffset.Scale = 0
        Me.impDefOffset.ShowAuto = False
        Me.impDefOffset.ShowProp = False
        Me.impDefOffset.Size = New System.Drawing.Size(378, 29)
        Me.impDefOffset.TabIndex = 204
        Me.impDefOffset.TextBackColor = System.Drawing.Color.Black
        Me.impDefOffset.TextForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.impDefOffset.X = 0
        Me.impDefOffset.Y = 0
        Me.impDefOffset.Z = 0
        '
        'pObjGenSettings
        '
        Me.pObjGenSettings.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pObjGenSettings.BackgroundImage = Global.SampleApp.My.Resources.Resources.pObjGenBack
        Me.pObjGenSettings.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pObjGenSettings.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pObjGenSettings.Controls.Add(Me.btnObjGenHelp)
        Me.pObjGenSettings.Controls.Add(Me.Label3)
        Me.pObjGenSettings.Controls.Add(Me.lblNoPrimitives)
        Me.pObjGenSettings.Controls.Add(Me.picObjectGen)
        Me.pObjGenSettings.Controls.Add(Me.btnGeneratePrimitive)
        Me.pObjGenSettings.Controls.Add(Me.lstPrimitives)
        Me.pObjGenSettings.Controls.Add(Me.lblNewSeg4)
        Me.pObjGenSettings.Controls.Add(Me.lblNewSeg3)
        Me.pObjGenSettings.Controls.Add(Me.lblNewSeg2)
        Me.pObjGenSettings.Controls.Add(Me.lblNewSeg1)
        Me.pObjGenSettings.Controls.Add(Me.NewSeg4)
        Me.pObjGenSettings.Controls.Add(Me.NewSeg3)
        Me.pObjGenSettings.Controls.Add(Me.NewSeg2)
        Me.pObjGenSettings.Controls.Add(Me.NewSeg1)
        Me.pObjGenSettings.Controls.Add(Me.lblNewDepth)
        Me.pObjGenSettings.Controls.Add(Me.NewDepth)
        Me.pObjGenSettings.Controls.Add(Me.lblNewHeight)
        Me.pObjGenSettings.Controls.Add(Me.NewHeight)
        Me.pObjGenSettings.Controls.Add(Me.lblNewWidth)
        Me.pObjGenSettings.Controls.Add(Me.NewWidth)
        Me.pObjGenSettings.Controls.Add(Me.lblNewLoop)
        Me.pObjGenSettings.Controls.Add(Me.NewLoop)
        Me.pObjGenSettings.Controls.Add(Me.lblNewAmp)
        Me.pObjGenSettings.Controls.Add(Me.NewAmp)
        Me.pObjGenSettings.Controls.Add(Me.lblNewRad2)
        Me.pObjGenSettings.Controls.Add(Me.NewRad2)
        Me.pObjGenSettings.Controls.Add(Me.lblNewRad1)
        Me.pObjGenSettings.Controls.Add(Me.NewRad1)
        Me.pObjGenSettings.Controls.Add(Me.NewAlpha)
        Me.pObjGenSettings.Controls.Add(Me.NewShadow)
        Me.pObjGenSettings.Controls.Add(Me.lblNewObjectName)
        Me.pObjGenSettings.Controls.Add(Me.lblNewAlpha)
        Me.pObjGenSettings.Controls.Add(Me.lblNewShadow)
        Me.pObjGenSettings.Controls.Add(Me.NewObjectName)
        Me.pObjGenSettings.Controls.Add(Me.lblNewColorSchema)
        Me.pObjGenSettings.Controls.Add(Me.lblColorMax)
        Me.pObjGenSettings.Controls.Add(Me.lblNewColorMin)
        Me.pObjGenSettings.Controls.Add(Me.lblNewOffset)
        Me.pObjGenSettings.Controls.Add(Me.NewOffset)
        Me.pObjGenSettings.Controls.Add(Me.NewColorMax)
        Me.pObjGenSettings.Controls.Add(Me.NewColorMin)
        Me.pObjGenSettings.Controls.Add(Me.NewColorSchema)
        Me.pObjGenSettings.Controls.Add(Me.btnObjGenSettClose)
        Me.pObjGenSettings.ForeColor = System.Drawing.Color.Yellow
        Me.pObjGenSettings.Location = New System.Drawing.Point(1101, 632)
        Me.pObjGenSettings.Name = "pObjGenSettings"
        Me.pObjGenSettings.SettKey = ""
        Me.pObjGenSettings.Size = New System.Drawing.Size(1088, 300)
        Me.pObjGenSettings.TabIndex = 97
        Me.pObjGenSettings.Tag = Nothing
        Me.pObjGenSettings.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Olive
        Me.Label3.Location = New System.Drawing.Point(596, 2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(313, 31)
        Me.Label3.TabIndex = 10004
        Me.Label3.Text = "Primitives Creator Tool"
        '
        'lblNoPrimitives
        '
        Me.lblNoPrimitives.BackColor = System.Drawing.Color.Transparent
        Me.lblNoPrimitives.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNoPrimitives.ForeColor = System.Drawing.Color.Red
        Me.lblNoPrimitives.Location = New System.Drawing.Point(714, 215)
        Me.lblNoPrimitives.Name = "lblNoPrimitives"
        Me.lblNoPrimitives.Size = New System.Drawing.Size(200, 50)
        Me.lblNoPrimitives.TabIndex = 246
        Me.lblNoPrimitives.Text = "Primitives cannot be created while working with 3D Ball Objects"
        Me.lblNoPrimitives.Visible = False
        '
        'picObjectGen
        '
        Me.picObjectGen.BackColor = System.Drawing.Color.Transparent
        Me.picObjectGen.Location = New System.Drawing.Point(795, 51)
        Me.picObjectGen.Name = "picObjectGen"
        Me.picObjectGen.Size = New System.Drawing.Size(175, 175)
        Me.picObjectGen.TabIndex = 241
        Me.picObjectGen.TabStop = False
        '
        'btnGeneratePrimitive
        '
        Me.btnGeneratePrimitive.BackgroundImage = Global.SampleApp.My.Resources.Resources.PanelBg
        Me.btnGeneratePrimitive.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnGeneratePrimitive.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGeneratePrimitive.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGeneratePrimitive.ForeColor = System.Drawing.Color.White
        Me.btnGeneratePrimitive.Location = New System.Drawing.Point(479, 213)
        Me.btnGeneratePrimitive.Name = "btnGeneratePrimitive"
        Me.btnGeneratePrimitive.Size = New System.Drawing.Size(204, 44)
        Me.btnGeneratePrimitive.TabIndex = 240
        Me.btnGeneratePrimitive.Tag = "VOBJ"
        Me.btnGeneratePrimitive.Text = "Generate Primitive"
        Me.btnGeneratePrimitive.UseVisualStyleBackColor = True
        '
        'lstPrimitives
        '
        Me.lstPrimitives.AllowUserToAddRows = False
        Me.lstPrimitives.AllowUserToDeleteRows = False
        Me.lstPrimitives.AllowUserToResizeColumns = False
        Me.lstPrimitives.AllowUserToResizeRows = False
        DataGridViewCellStyle36.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lstPrimitives.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle36
        Me.lstPrimitives.BackgroundColor = System.Drawing.Color.White
        Me.lstPrimitives.CausesValidation = False
        Me.lstPrimitives.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.lstPrimitives.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        Me.lstPrimitives.ColumnHeadersHeight = 30
        Me.lstPrimitives.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.lstPrimitives.ColumnHeadersVisible = False
        Me.lstPrimitives.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ObjID, Me.ObjName})
        Me.lstPrimitives.Cursor = System.Windows.Forms.Cursors.Hand
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle37.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle37.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle37.ForeColor = System.Drawing.Color.Yellow
        DataGridViewCellStyle37.NullValue = Nothing
        DataGridViewCellStyle37.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle37.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle37.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.lstPrimitives.DefaultCellStyle = DataGridViewCellStyle37
        Me.lstPrimitives.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.lstPrimitives.Location = New System.Drawing.Point(479, 40)
        Me.lstPrimitives.MultiSelect = False
        Me.lstPrimitives.Name = "lstPrimitives"
        Me.lstPrimitives.ReadOnly = True
        Me.lstPrimitives.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle38.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle38.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle38.Padding = New System.Windows.Forms.Padding(3)
        DataGridViewCellStyle38.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle38.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle38.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.lstPrimitives.RowHeadersDefaultCellStyle = DataGridViewCellStyle38
        Me.lstPrimitives.RowHeadersVisible = False
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle39.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle39.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle39.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.lstPrimitives.RowsDefaultCellStyle = DataGridViewCellStyle39
        Me.lstPrimitives.RowTemplate.DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        Me.lstPrimitives.RowTemplate.DefaultCellStyle.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstPrimitives.RowTemplate.DefaultCellStyle.ForeColor = System.Drawing.Color.Black
        Me.lstPrimitives.RowTemplate.DefaultCellStyle.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lstPrimitives.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.lstPrimitives.RowTemplate.DividerHeight = 1
        Me.lstPrimitives.RowTemplate.Height = 50
        Me.lstPrimitives.RowTemplate.ReadOnly = True
        Me.lstPrimitives.RowTemplate.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.lstPrimitives.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.lstPrimitives.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.lstPrimitives.ShowCellErrors = False
        Me.lstPrimitives.ShowCellToolTips = False
        Me.lstPrimitives.ShowEditingIcon = False
        Me.lstPrimitives.ShowRowErrors = False
        Me.lstPrimitives.Size = New System.Drawing.Size(306, 168)
        Me.lstPrimitives.TabIndex = 239
        '
        'ObjID
        '
        Me.ObjID.HeaderText = "ObjID"
        Me.ObjID.Name = "ObjID"
        Me.ObjID.ReadOnly = True
        Me.ObjID.Visible = False
        Me.ObjID.Width = 5
        '
        'ObjName
        '
        Me.ObjName.HeaderText = "ObjName"
        Me.ObjName.MinimumWidth = 250
        Me.ObjName.Name = "ObjName"
        Me.ObjName.ReadOnly = True
        Me.ObjName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ObjName.Width = 300
        '
        'lblNewSeg4
        '
        Me.lblNewSeg4.AutoSize = True
        Me.lblNewSeg4.BackColor = System.Drawing.Color.Transparent
        Me.lblNewSeg4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewSeg4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewSeg4.Location = New System.Drawing.Point(345, 161)
        Me.lblNewSeg4.Name = "lblNewSeg4"
        Me.lblNewSeg4.Size = New System.Drawing.Size(40, 15)
        Me.lblNewSeg4.TabIndex = 238
        Me.lblNewSeg4.Text = "Seg4"
        '
        'lblNewSeg3
        '
        Me.lblNewSeg3.AutoSize = True
        Me.lblNewSeg3.BackColor = System.Drawing.Color.Transparent
        Me.lblNewSeg3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewSeg3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewSeg3.Location = New System.Drawing.Point(237, 161)
        Me.lblNewSeg3.Name = "lblNewSeg3"
        Me.lblNewSeg3.Size = New System.Drawing.Size(40, 15)
        Me.lblNewSeg3.TabIndex = 237
        Me.lblNewSeg3.Text = "Seg3"
        '
        'lblNewSeg2
        '
        Me.lblNewSeg2.AutoSize = True
        Me.lblNewSeg2.BackColor = System.Drawing.Color.Transparent
        Me.lblNewSeg2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewSeg2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewSeg2.Location = New System.Drawing.Point(127, 161)
        Me.lblNewSeg2.Name = "lblNewSeg2"
        Me.lblNewSeg2.Size = New System.Drawing.Size(40, 15)
        Me.lblNewSeg2.TabIndex = 236
        Me.lblNewSeg2.Text = "Seg2"
        '
        'lblNewSeg1
        '
        Me.lblNewSeg1.AutoSize = True
        Me.lblNewSeg1.BackColor = System.Drawing.Color.Transparent
        Me.lblNewSeg1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewSeg1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewSeg1.Location = New System.Drawing.Point(17, 161)
        Me.lblNewSeg1.Name = "lblNewSeg1"
        Me.lblNewSeg1.Size = New System.Drawing.Size(40, 15)
        Me.lblNewSeg1.TabIndex = 235
        Me.lblNewSeg1.Text = "Seg1"
        '
        'NewSeg4
        '
        Me.NewSeg4.BackColor = System.Drawing.Color.Black
        Me.NewSeg4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewSeg4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NewSeg4.datatype = MyControls.Globals.intDataTypes.d_byte_integer
        Me.NewSeg4.DefaultValue = 0
        Me.NewSeg4.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewSeg4.ErrorForeColor = System.Drawing.Color.White
        Me.NewSeg4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewSeg4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewSeg4.IntAutovalidate = True
        Me.NewSeg4.isError = False
        Me.NewSeg4.Location = New System.Drawing.Point(398, 161)
        Me.NewSeg4.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NewSeg4.Name = "NewSeg4"
        Me.NewSeg4.NormalBackColor = System.Drawing.Color.Black
        Me.NewSeg4.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewSeg4.RegExCheck = "^((2[5][0-5])|(2[0-4][0-9])|(1[0-9][0-9])|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$"
        Me.NewSeg4.Size = New System.Drawing.Size(53, 20)
        Me.NewSeg4.TabIndex = 234
        Me.NewSeg4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NewSeg4.Value = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NewSeg4.ValueExtendedCheck = MyControls.Globals.intExtendedCheck.Standard
        '
        'NewSeg3
        '
        Me.NewSeg3.BackColor = System.Drawing.Color.Black
        Me.NewSeg3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewSeg3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NewSeg3.datatype = MyControls.Globals.intDataTypes.d_byte_integer
        Me.NewSeg3.DefaultValue = 0
        Me.NewSeg3.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewSeg3.ErrorForeColor = System.Drawing.Color.White
        Me.NewSeg3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewSeg3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewSeg3.IntAutovalidate = True
        Me.NewSeg3.isError = False
        Me.NewSeg3.Location = New System.Drawing.Point(286, 161)
        Me.NewSeg3.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NewSeg3.Name = "NewSeg3"
        Me.NewSeg3.NormalBackColor = System.Drawing.Color.Black
        Me.NewSeg3.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewSeg3.RegExCheck = "^((2[5][0-5])|(2[0-4][0-9])|(1[0-9][0-9])|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$"
        Me.NewSeg3.Size = New System.Drawing.Size(53, 20)
        Me.NewSeg3.TabIndex = 233
        Me.NewSeg3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NewSeg3.Value = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NewSeg3.ValueExtendedCheck = MyControls.Globals.intExtendedCheck.Standard
        '
        'NewSeg2
        '
        Me.NewSeg2.BackColor = System.Drawing.Color.Black
        Me.NewSeg2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewSeg2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NewSeg2.datatype = MyControls.Globals.intDataTypes.d_byte_integer
        Me.NewSeg2.DefaultValue = 0
        Me.NewSeg2.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewSeg2.ErrorForeColor = System.Drawing.Color.White
        Me.NewSeg2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewSeg2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewSeg2.IntAutovalidate = True
        Me.NewSeg2.isError = False
        Me.NewSeg2.Location = New System.Drawing.Point(176, 161)
        Me.NewSeg2.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NewSeg2.Name = "NewSeg2"
        Me.NewSeg2.NormalBackColor = System.Drawing.Color.Black
        Me.NewSeg2.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewSeg2.RegExCheck = "^((2[5][0-5])|(2[0-4][0-9])|(1[0-9][0-9])|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$"
        Me.NewSeg2.Size = New System.Drawing.Size(53, 20)
        Me.NewSeg2.TabIndex = 232
        Me.NewSeg2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NewSeg2.Value = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NewSeg2.ValueExtendedCheck = MyControls.Globals.intExtendedCheck.Standard
        '
        'NewSeg1
        '
        Me.NewSeg1.BackColor = System.Drawing.Color.Black
        Me.NewSeg1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewSeg1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NewSeg1.datatype = MyControls.Globals.intDataTypes.d_byte_integer
        Me.NewSeg1.DefaultValue = 0
        Me.NewSeg1.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewSeg1.ErrorForeColor = System.Drawing.Color.White
        Me.NewSeg1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewSeg1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewSeg1.IntAutovalidate = True
        Me.NewSeg1.isError = False
        Me.NewSeg1.Location = New System.Drawing.Point(66, 161)
        Me.NewSeg1.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NewSeg1.Name = "NewSeg1"
        Me.NewSeg1.NormalBackColor = System.Drawing.Color.Black
        Me.NewSeg1.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewSeg1.RegExCheck = "^((2[5][0-5])|(2[0-4][0-9])|(1[0-9][0-9])|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$"
        Me.NewSeg1.Size = New System.Drawing.Size(53, 20)
        Me.NewSeg1.TabIndex = 231
        Me.NewSeg1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NewSeg1.Value = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NewSeg1.ValueExtendedCheck = MyControls.Globals.intExtendedCheck.Standard
        '
        'lblNewDepth
        '
        Me.lblNewDepth.AutoSize = True
        Me.lblNewDepth.BackColor = System.Drawing.Color.Transparent
        Me.lblNewDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewDepth.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewDepth.Location = New System.Drawing.Point(319, 187)
        Me.lblNewDepth.Name = "lblNewDepth"
        Me.lblNewDepth.Size = New System.Drawing.Size(45, 15)
        Me.lblNewDepth.TabIndex = 230
        Me.lblNewDepth.Text = "Depth"
        '
        'NewDepth
        '
        Me.NewDepth.Autovalidate = True
        Me.NewDepth.BackColor = System.Drawing.Color.Black
        Me.NewDepth.BaseType = System.TypeCode.[Double]
        Me.NewDepth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewDepth.datatype = MyControls.Globals.DataTypes.d_double
        Me.NewDepth.DefaultValue = 0
        Me.NewDepth.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewDepth.ErrorForeColor = System.Drawing.Color.White
        Me.NewDepth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewDepth.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewDepth.isError = False
        Me.NewDepth.Location = New System.Drawing.Point(370, 187)
        Me.NewDepth.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.NewDepth.Name = "NewDepth"
        Me.NewDepth.NormalBackColor = System.Drawing.Color.Black
        Me.NewDepth.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewDepth.RegExCheck = "^((\d+(\.\d*)?)|((\d*\.)?\d+))$"
        Me.NewDepth.Size = New System.Drawing.Size(56, 21)
        Me.NewDepth.TabIndex = 229
        Me.NewDepth.Text = "1.0"
        Me.NewDepth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NewDepth.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.boundary
        '
        'lblNewHeight
        '
        Me.lblNewHeight.AutoSize = True
        Me.lblNewHeight.BackColor = System.Drawing.Color.Transparent
        Me.lblNewHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewHeight.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewHeight.Location = New System.Drawing.Point(166, 187)
        Me.lblNewHeight.Name = "lblNewHeight"
        Me.lblNewHeight.Size = New System.Drawing.Size(49, 15)
        Me.lblNewHeight.TabIndex = 228
        Me.lblNewHeight.Text = "Height"
        '
        'NewHeight
        '
        Me.NewHeight.Autovalidate = True
        Me.NewHeight.BackColor = System.Drawing.Color.Black
        Me.NewHeight.BaseType = System.TypeCode.[Double]
        Me.NewHeight.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewHeight.datatype = MyControls.Globals.DataTypes.d_double
        Me.NewHeight.DefaultValue = 0
        Me.NewHeight.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewHeight.ErrorForeColor = System.Drawing.Color.White
        Me.NewHeight.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewHeight.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewHeight.isError = False
        Me.NewHeight.Location = New System.Drawing.Point(221, 186)
        Me.NewHeight.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.NewHeight.Name = "NewHeight"
        Me.NewHeight.NormalBackColor = System.Drawing.Color.Black
        Me.NewHeight.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewHeight.RegExCheck = "^((\d+(\.\d*)?)|((\d*\.)?\d+))$"
        Me.NewHeight.Size = New System.Drawing.Size(56, 21)
        Me.NewHeight.TabIndex = 227
        Me.NewHeight.Text = "1.0"
        Me.NewHeight.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NewHeight.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.boundary
        '
        'lblNewWidth
        '
        Me.lblNewWidth.AutoSize = True
        Me.lblNewWidth.BackColor = System.Drawing.Color.Transparent
        Me.lblNewWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewWidth.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewWidth.Location = New System.Drawing.Point(36, 187)
        Me.lblNewWidth.Name = "lblNewWidth"
        Me.lblNewWidth.Size = New System.Drawing.Size(43, 15)
        Me.lblNewWidth.TabIndex = 226
        Me.lblNewWidth.Text = "Width"
        '
        'NewWidth
        '
        Me.NewWidth.Autovalidate = True
        Me.NewWidth.BackColor = System.Drawing.Color.Black
        Me.NewWidth.BaseType = System.TypeCode.[Double]
        Me.NewWidth.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewWidth.datatype = MyControls.Globals.DataTypes.d_double
        Me.NewWidth.DefaultValue = 0
        Me.NewWidth.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewWidth.ErrorForeColor = System.Drawing.Color.White
        Me.NewWidth.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewWidth.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewWidth.isError = False
        Me.NewWidth.Location = New System.Drawing.Point(85, 187)
        Me.NewWidth.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.NewWidth.Name = "NewWidth"
        Me.NewWidth.NormalBackColor = System.Drawing.Color.Black
        Me.NewWidth.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewWidth.RegExCheck = "^((\d+(\.\d*)?)|((\d*\.)?\d+))$"
        Me.NewWidth.Size = New System.Drawing.Size(56, 21)
        Me.NewWidth.TabIndex = 225
        Me.NewWidth.Text = "1.0"
        Me.NewWidth.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NewWidth.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.boundary
        '
        'lblNewLoop
        '
        Me.lblNewLoop.AutoSize = True
        Me.lblNewLoop.BackColor = System.Drawing.Color.Transparent
        Me.lblNewLoop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewLoop.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewLoop.Location = New System.Drawing.Point(345, 135)
        Me.lblNewLoop.Name = "lblNewLoop"
        Me.lblNewLoop.Size = New System.Drawing.Size(39, 15)
        Me.lblNewLoop.TabIndex = 224
        Me.lblNewLoop.Text = "Loop"
        Me.lblNewLoop.Visible = False
        '
        'NewLoop
        '
        Me.NewLoop.Autovalidate = True
        Me.NewLoop.BackColor = System.Drawing.Color.Black
        Me.NewLoop.BaseType = System.TypeCode.[Double]
        Me.NewLoop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewLoop.datatype = MyControls.Globals.DataTypes.d_double
        Me.NewLoop.DefaultValue = 0
        Me.NewLoop.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewLoop.ErrorForeColor = System.Drawing.Color.White
        Me.NewLoop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewLoop.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewLoop.isError = False
        Me.NewLoop.Location = New System.Drawing.Point(395, 135)
        Me.NewLoop.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.NewLoop.Name = "NewLoop"
        Me.NewLoop.NormalBackColor = System.Drawing.Color.Black
        Me.NewLoop.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewLoop.RegExCheck = "^((\d+(\.\d*)?)|((\d*\.)?\d+))$"
        Me.NewLoop.Size = New System.Drawing.Size(56, 21)
        Me.NewLoop.TabIndex = 223
        Me.NewLoop.Text = "1.0"
        Me.NewLoop.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NewLoop.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.boundary
        '
        'lblNewAmp
        '
        Me.lblNewAmp.AutoSize = True
        Me.lblNewAmp.BackColor = System.Drawing.Color.Transparent
        Me.lblNewAmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewAmp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewAmp.Location = New System.Drawing.Point(237, 135)
        Me.lblNewAmp.Name = "lblNewAmp"
        Me.lblNewAmp.Size = New System.Drawing.Size(35, 15)
        Me.lblNewAmp.TabIndex = 222
        Me.lblNewAmp.Text = "Amp"
        '
        'NewAmp
        '
        Me.NewAmp.Autovalidate = True
        Me.NewAmp.BackColor = System.Drawing.Color.Black
        Me.NewAmp.BaseType = System.TypeCode.[Double]
        Me.NewAmp.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewAmp.datatype = MyControls.Globals.DataTypes.d_double
        Me.NewAmp.DefaultValue = 0
        Me.NewAmp.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewAmp.ErrorForeColor = System.Drawing.Color.White
        Me.NewAmp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewAmp.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewAmp.isError = False
        Me.NewAmp.Location = New System.Drawing.Point(283, 135)
        Me.NewAmp.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.NewAmp.Name = "NewAmp"
        Me.NewAmp.NormalBackColor = System.Drawing.Color.Black
        Me.NewAmp.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewAmp.RegExCheck = "^((\d+(\.\d*)?)|((\d*\.)?\d+))$"
        Me.NewAmp.Size = New System.Drawing.Size(56, 21)
        Me.NewAmp.TabIndex = 221
        Me.NewAmp.Text = "1.0"
        Me.NewAmp.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NewAmp.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.boundary
        '
        'lblNewRad2
        '
        Me.lblNewRad2.AutoSize = True
        Me.lblNewRad2.BackColor = System.Drawing.Color.Transparent
        Me.lblNewRad2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewRad2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewRad2.Location = New System.Drawing.Point(127, 135)
        Me.lblNewRad2.Name = "lblNewRad2"
        Me.lblNewRad2.Size = New System.Drawing.Size(41, 15)
        Me.lblNewRad2.TabIndex = 220
        Me.lblNewRad2.Text = "Rad2"
        '
        'NewRad2
        '
        Me.NewRad2.Autovalidate = True
        Me.NewRad2.BackColor = System.Drawing.Color.Black
        Me.NewRad2.BaseType = System.TypeCode.[Double]
        Me.NewRad2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewRad2.datatype = MyControls.Globals.DataTypes.d_double
        Me.NewRad2.DefaultValue = 0
        Me.NewRad2.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewRad2.ErrorForeColor = System.Drawing.Color.White
        Me.NewRad2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewRad2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRad2.isError = False
        Me.NewRad2.Location = New System.Drawing.Point(173, 135)
        Me.NewRad2.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.NewRad2.Name = "NewRad2"
        Me.NewRad2.NormalBackColor = System.Drawing.Color.Black
        Me.NewRad2.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRad2.RegExCheck = "^((\d+(\.\d*)?)|((\d*\.)?\d+))$"
        Me.NewRad2.Size = New System.Drawing.Size(56, 21)
        Me.NewRad2.TabIndex = 219
        Me.NewRad2.Text = "1.0"
        Me.NewRad2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NewRad2.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.boundary
        '
        'lblNewRad1
        '
        Me.lblNewRad1.AutoSize = True
        Me.lblNewRad1.BackColor = System.Drawing.Color.Transparent
        Me.lblNewRad1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewRad1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewRad1.Location = New System.Drawing.Point(17, 135)
        Me.lblNewRad1.Name = "lblNewRad1"
        Me.lblNewRad1.Size = New System.Drawing.Size(41, 15)
        Me.lblNewRad1.TabIndex = 218
        Me.lblNewRad1.Text = "Rad1"
        '
        'NewRad1
        '
        Me.NewRad1.Autovalidate = True
        Me.NewRad1.BackColor = System.Drawing.Color.Black
        Me.NewRad1.BaseType = System.TypeCode.[Double]
        Me.NewRad1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewRad1.datatype = MyControls.Globals.DataTypes.d_double
        Me.NewRad1.DefaultValue = 0
        Me.NewRad1.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewRad1.ErrorForeColor = System.Drawing.Color.White
        Me.NewRad1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewRad1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRad1.isError = False
        Me.NewRad1.Location = New System.Drawing.Point(63, 135)
        Me.NewRad1.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.NewRad1.Name = "NewRad1"
        Me.NewRad1.NormalBackColor = System.Drawing.Color.Black
        Me.NewRad1.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewRad1.RegExCheck = "^((\d+(\.\d*)?)|((\d*\.)?\d+))$"
        Me.NewRad1.Size = New System.Drawing.Size(56, 21)
        Me.NewRad1.TabIndex = 217
        Me.NewRad1.Text = "1.0"
        Me.NewRad1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.NewRad1.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.boundary
        '
        'NewAlpha
        '
        Me.NewAlpha.BackColor = System.Drawing.Color.Black
        Me.NewAlpha.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewAlpha.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NewAlpha.datatype = MyControls.Globals.intDataTypes.d_byte_integer
        Me.NewAlpha.DefaultValue = 0
        Me.NewAlpha.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewAlpha.ErrorForeColor = System.Drawing.Color.White
        Me.NewAlpha.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewAlpha.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewAlpha.IntAutovalidate = True
        Me.NewAlpha.isError = False
        Me.NewAlpha.Location = New System.Drawing.Point(279, 15)
        Me.NewAlpha.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NewAlpha.Name = "NewAlpha"
        Me.NewAlpha.NormalBackColor = System.Drawing.Color.Black
        Me.NewAlpha.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewAlpha.RegExCheck = "^((2[5][0-5])|(2[0-4][0-9])|(1[0-9][0-9])|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$"
        Me.NewAlpha.Size = New System.Drawing.Size(53, 20)
        Me.NewAlpha.TabIndex = 216
        Me.NewAlpha.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NewAlpha.Value = New Decimal(New Integer() {255, 0, 0, 0})
        Me.NewAlpha.ValueExtendedCheck = MyControls.Globals.intExtendedCheck.Standard
        '
        'NewShadow
        '
        Me.NewShadow.BackColor = System.Drawing.Color.Black
        Me.NewShadow.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewShadow.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NewShadow.datatype = MyControls.Globals.intDataTypes.d_sbyte_integer
        Me.NewShadow.DefaultValue = 0
        Me.NewShadow.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewShadow.ErrorForeColor = System.Drawing.Color.White
        Me.NewShadow.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewShadow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewShadow.IntAutovalidate = True
        Me.NewShadow.isError = False
        Me.NewShadow.Location = New System.Drawing.Point(395, 15)
        Me.NewShadow.Name = "NewShadow"
        Me.NewShadow.NormalBackColor = System.Drawing.Color.Black
        Me.NewShadow.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NewShadow.RegExCheck = "^((100)|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$"
        Me.NewShadow.Size = New System.Drawing.Size(53, 20)
        Me.NewShadow.TabIndex = 215
        Me.NewShadow.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.NewShadow.Value = New Decimal(New Integer() {10, 0, 0, 0})
        Me.NewShadow.ValueExtendedCheck = MyControls.Globals.intExtendedCheck.Standard
        '
        'lblNewObjectName
        '
        Me.lblNewObjectName.AutoSize = True
        Me.lblNewObjectName.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewObjectName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewObjectName.Location = New System.Drawing.Point(18, 15)
        Me.lblNewObjectName.Name = "lblNewObjectName"
        Me.lblNewObjectName.Size = New System.Drawing.Size(90, 15)
        Me.lblNewObjectName.TabIndex = 214
        Me.lblNewObjectName.Text = "Object Name"
        '
        'lblNewAlpha
        '
        Me.lblNewAlpha.AutoSize = True
        Me.lblNewAlpha.BackColor = System.Drawing.Color.Transparent
        Me.lblNewAlpha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewAlpha.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewAlpha.Location = New System.Drawing.Point(233, 15)
        Me.lblNewAlpha.Name = "lblNewAlpha"
        Me.lblNewAlpha.Size = New System.Drawing.Size(43, 15)
        Me.lblNewAlpha.TabIndex = 213
        Me.lblNewAlpha.Text = "Alpha"
        '
        'lblNewShadow
        '
        Me.lblNewShadow.AutoSize = True
        Me.lblNewShadow.BackColor = System.Drawing.Color.Transparent
        Me.lblNewShadow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblNewShadow.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblNewShadow.Location = New System.Drawing.Point(335, 15)
        Me.lblNewShadow.Name = "lblNewShadow"
        Me.lblNewShadow.Size = New System.Drawing.Size(58, 15)
        Me.lblNewShadow.TabIndex = 212
        Me.lblNewShadow.Text = "Shadow"
        '
        'NewObjectName
        '
        Me.NewObjectName.Autovalidate = True
        Me.NewObjectName.BackColor = System.Drawing.Color.Black
        Me.NewObjectName.BaseType = System.TypeCode.[String]
        Me.NewObjectName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NewObjectName.datatype = MyControls.Globals.DataTypes.d_string
        Me.NewObjectName.DefaultValue = 0
        Me.NewObjectName.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.NewObjectName.ErrorForeColor = System.Drawing.Color.White
        Me.NewObjectName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewObjectName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
    End Sub
End Class
