#Region "Imports"

Imports System
Imports System.Drawing
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Math

#End Region

Partial Public Class Sample
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponentPart6()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Sample))
        '
        'lblEditKeyboardInfo
        '
        Me.lblEditKeyboardInfo.Location = New System.Drawing.Point(16, 163)
        Me.lblEditKeyboardInfo.Name = "lblEditKeyboardInfo"
        Me.lblEditKeyboardInfo.Size = New System.Drawing.Size(455, 18)
        Me.lblEditKeyboardInfo.TabIndex = 63
        Me.lblEditKeyboardInfo.Text = "Use ""M"" Key to Merge Selected Triangles + ""U"" to Deselect All"
        Me.lblEditKeyboardInfo.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'lCurrentColor
        '
        Me.lCurrentColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lCurrentColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lCurrentColor.Location = New System.Drawing.Point(394, 189)
        Me.lCurrentColor.Name = "lCurrentColor"
        Me.lCurrentColor.Size = New System.Drawing.Size(42, 17)
        Me.lCurrentColor.TabIndex = 62
        Me.lCurrentColor.Visible = False
        '
        'btnCurrCol
        '
        Me.btnCurrCol.BackColor = System.Drawing.Color.Silver
        Me.btnCurrCol.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCurrCol.Location = New System.Drawing.Point(391, 186)
        Me.btnCurrCol.Name = "btnCurrCol"
        Me.btnCurrCol.Size = New System.Drawing.Size(50, 25)
        Me.btnCurrCol.TabIndex = 61
        Me.btnCurrCol.UseVisualStyleBackColor = False
        Me.btnCurrCol.Visible = False
        '
        'lblCurrentColor
        '
        Me.lblCurrentColor.AutoSize = True
        Me.lblCurrentColor.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentColor.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentColor.ForeColor = System.Drawing.Color.White
        Me.lblCurrentColor.Location = New System.Drawing.Point(287, 190)
        Me.lblCurrentColor.Name = "lblCurrentColor"
        Me.lblCurrentColor.Size = New System.Drawing.Size(101, 15)
        Me.lblCurrentColor.TabIndex = 12
        Me.lblCurrentColor.Text = "Selected Color"
        Me.lblCurrentColor.Visible = False
        '
        'lblEditShadow
        '
        Me.lblEditShadow.AutoSize = True
        Me.lblEditShadow.BackColor = System.Drawing.Color.Transparent
        Me.lblEditShadow.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditShadow.ForeColor = System.Drawing.Color.White
        Me.lblEditShadow.Location = New System.Drawing.Point(26, 190)
        Me.lblEditShadow.Name = "lblEditShadow"
        Me.lblEditShadow.Size = New System.Drawing.Size(58, 15)
        Me.lblEditShadow.TabIndex = 11
        Me.lblEditShadow.Text = "Shadow"
        Me.lblEditShadow.Visible = False
        '
        'txtEditShadow
        '
        Me.txtEditShadow.BackColor = System.Drawing.SystemColors.Window
        Me.txtEditShadow.datatype = MyControls.Globals.intDataTypes.Int
        Me.txtEditShadow.DefaultValue = 0
        Me.txtEditShadow.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.txtEditShadow.ErrorForeColor = System.Drawing.Color.White
        Me.txtEditShadow.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEditShadow.IntAutovalidate = False
        Me.txtEditShadow.isError = False
        Me.txtEditShadow.Location = New System.Drawing.Point(88, 188)
        Me.txtEditShadow.Name = "txtEditShadow"
        Me.txtEditShadow.NormalBackColor = System.Drawing.SystemColors.Window
        Me.txtEditShadow.NormalForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEditShadow.RegExCheck = "^((100)|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$"
        Me.txtEditShadow.Size = New System.Drawing.Size(54, 20)
        Me.txtEditShadow.TabIndex = 10
        Me.txtEditShadow.Value = New Decimal(New Integer() {10, 0, 0, 0})
        Me.txtEditShadow.ValueExtendedCheck = MyControls.Globals.intExtendedCheck.None
        Me.txtEditShadow.Visible = False
        '
        'lblEditALpha
        '
        Me.lblEditALpha.AutoSize = True
        Me.lblEditALpha.BackColor = System.Drawing.Color.Transparent
        Me.lblEditALpha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditALpha.ForeColor = System.Drawing.Color.White
        Me.lblEditALpha.Location = New System.Drawing.Point(166, 190)
        Me.lblEditALpha.Name = "lblEditALpha"
        Me.lblEditALpha.Size = New System.Drawing.Size(43, 15)
        Me.lblEditALpha.TabIndex = 9
        Me.lblEditALpha.Text = "Alpha"
        Me.lblEditALpha.Visible = False
        '
        'txtEditAlpha
        '
        Me.txtEditAlpha.BackColor = System.Drawing.SystemColors.Window
        Me.txtEditAlpha.datatype = MyControls.Globals.intDataTypes.Int_255
        Me.txtEditAlpha.DefaultValue = 0
        Me.txtEditAlpha.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.txtEditAlpha.ErrorForeColor = System.Drawing.Color.White
        Me.txtEditAlpha.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEditAlpha.IntAutovalidate = False
        Me.txtEditAlpha.isError = False
        Me.txtEditAlpha.Location = New System.Drawing.Point(213, 188)
        Me.txtEditAlpha.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.txtEditAlpha.Name = "txtEditAlpha"
        Me.txtEditAlpha.NormalBackColor = System.Drawing.SystemColors.Window
        Me.txtEditAlpha.NormalForeColor = System.Drawing.SystemColors.WindowText
        Me.txtEditAlpha.RegExCheck = "^((2[5][0-5])|(2[0-4][0-9])|(1[0-9][0-9])|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$"
        Me.txtEditAlpha.Size = New System.Drawing.Size(49, 20)
        Me.txtEditAlpha.TabIndex = 8
        Me.txtEditAlpha.Value = New Decimal(New Integer() {255, 0, 0, 0})
        Me.txtEditAlpha.ValueExtendedCheck = MyControls.Globals.intExtendedCheck.None
        Me.txtEditAlpha.Visible = False
        '
        'rdEditAlpha
        '
        Me.rdEditAlpha.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdEditAlpha.BackColor = System.Drawing.Color.Yellow
        Me.rdEditAlpha.BackgroundImage = My.Resources.Resources.BG25pxg
        Me.rdEditAlpha.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rdEditAlpha.Location = New System.Drawing.Point(250, 80)
        Me.rdEditAlpha.Name = "rdEditAlpha"
        Me.rdEditAlpha.Size = New System.Drawing.Size(80, 24)
        Me.rdEditAlpha.TabIndex = 7
        Me.rdEditAlpha.Tag = "7"
        Me.rdEditAlpha.Text = "Edit Alpha"
        Me.rdEditAlpha.UseVisualStyleBackColor = False
        '
        'rdDragVertices
        '
        Me.rdDragVertices.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdDragVertices.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.rdDragVertices.BackgroundImage = My.Resources.Resources.BG25pxg
        Me.rdDragVertices.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.rdDragVertices.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rdDragVertices.Enabled = False
        Me.rdDragVertices.ForeColor = System.Drawing.Color.Gray
        Me.rdDragVertices.Location = New System.Drawing.Point(151, 80)
        Me.rdDragVertices.Name = "rdDragVertices"
        Me.rdDragVertices.Size = New System.Drawing.Size(80, 24)
        Me.rdDragVertices.TabIndex = 6
        Me.rdDragVertices.Tag = "6"
        Me.rdDragVertices.Text = "Drag Vertices"
        Me.rdDragVertices.UseVisualStyleBackColor = False
        '
        'rdColorize
        '
        Me.rdColorize.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdColorize.BackColor = System.Drawing.Color.Yellow
        Me.rdColorize.BackgroundImage = My.Resources.Resources.BG25pxg
        Me.rdColorize.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rdColorize.Location = New System.Drawing.Point(28, 110)
        Me.rdColorize.Name = "rdColorize"
        Me.rdColorize.Size = New System.Drawing.Size(104, 24)
        Me.rdColorize.TabIndex = 5
        Me.rdColorize.Tag = "2"
        Me.rdColorize.Text = "Colorize Polygons"
        Me.rdColorize.UseVisualStyleBackColor = False
        '
        'rdMakePolygon
        '
        Me.rdMakePolygon.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdMakePolygon.BackColor = System.Drawing.Color.Yellow
        Me.rdMakePolygon.BackgroundImage = My.Resources.Resources.BG25pxg
        Me.rdMakePolygon.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rdMakePolygon.Location = New System.Drawing.Point(28, 80)
        Me.rdMakePolygon.Name = "rdMakePolygon"
        Me.rdMakePolygon.Size = New System.Drawing.Size(104, 24)
        Me.rdMakePolygon.TabIndex = 4
        Me.rdMakePolygon.Tag = "3"
        Me.rdMakePolygon.Text = "Make Polygon"
        Me.rdMakePolygon.UseVisualStyleBackColor = False
        '
        'rdDeletePoints
        '
        Me.rdDeletePoints.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdDeletePoints.BackColor = System.Drawing.Color.Yellow
        Me.rdDeletePoints.BackgroundImage = My.Resources.Resources.BG25pxg
        Me.rdDeletePoints.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rdDeletePoints.Location = New System.Drawing.Point(250, 50)
        Me.rdDeletePoints.Name = "rdDeletePoints"
        Me.rdDeletePoints.Size = New System.Drawing.Size(80, 24)
        Me.rdDeletePoints.TabIndex = 3
        Me.rdDeletePoints.Tag = "5"
        Me.rdDeletePoints.Text = "Delete Points"
        Me.rdDeletePoints.UseVisualStyleBackColor = False
        '
        'rdDeleteEdges
        '
        Me.rdDeleteEdges.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdDeleteEdges.BackColor = System.Drawing.Color.Yellow
        Me.rdDeleteEdges.BackgroundImage = My.Resources.Resources.BG25pxg
        Me.rdDeleteEdges.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rdDeleteEdges.Location = New System.Drawing.Point(150, 50)
        Me.rdDeleteEdges.Name = "rdDeleteEdges"
        Me.rdDeleteEdges.Size = New System.Drawing.Size(80, 24)
        Me.rdDeleteEdges.TabIndex = 2
        Me.rdDeleteEdges.Tag = "4"
        Me.rdDeleteEdges.Text = "Delete Edges"
        Me.rdDeleteEdges.UseVisualStyleBackColor = False
        '
        'rdDeletePolyons
        '
        Me.rdDeletePolyons.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdDeletePolyons.BackColor = System.Drawing.Color.Yellow
        Me.rdDeletePolyons.BackgroundImage = My.Resources.Resources.BG25pxg
        Me.rdDeletePolyons.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rdDeletePolyons.Location = New System.Drawing.Point(28, 50)
        Me.rdDeletePolyons.Name = "rdDeletePolyons"
        Me.rdDeletePolyons.Size = New System.Drawing.Size(104, 24)
        Me.rdDeletePolyons.TabIndex = 1
        Me.rdDeletePolyons.Tag = "0"
        Me.rdDeletePolyons.Text = "Delete Polygons"
        Me.rdDeletePolyons.UseVisualStyleBackColor = False
        '
        'rdMergeTriangles
        '
        Me.rdMergeTriangles.Appearance = System.Windows.Forms.Appearance.Button
        Me.rdMergeTriangles.BackColor = System.Drawing.Color.Yellow
        Me.rdMergeTriangles.BackgroundImage = My.Resources.Resources.BG25pxg
        Me.rdMergeTriangles.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.rdMergeTriangles.Checked = True
        Me.rdMergeTriangles.Cursor = System.Windows.Forms.Cursors.Hand
        Me.rdMergeTriangles.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rdMergeTriangles.Location = New System.Drawing.Point(28, 20)
        Me.rdMergeTriangles.Name = "rdMergeTriangles"
        Me.rdMergeTriangles.Size = New System.Drawing.Size(104, 24)
        Me.rdMergeTriangles.TabIndex = 0
        Me.rdMergeTriangles.TabStop = True
        Me.rdMergeTriangles.Tag = "1"
        Me.rdMergeTriangles.Text = "Merge Triangles"
        Me.rdMergeTriangles.UseVisualStyleBackColor = False
        '
        'TabEditBox
        '
        Me.TabEditBox.BackColor = System.Drawing.Color.Black
        Me.TabEditBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.TabEditBox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TabEditBox.Location = New System.Drawing.Point(2646, 695)
        Me.TabEditBox.Name = "TabEditBox"
        Me.TabEditBox.Size = New System.Drawing.Size(25, 53)
        Me.TabEditBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.TabEditBox.TabIndex = 10019
        Me.TabEditBox.TabStop = False
        Me.TabEditBox.Tag = "pEditMesh"
        Me.TabEditBox.Visible = False
        '
        'cursorYellowCross
        '
        Me.cursorYellowCross.BackColor = System.Drawing.Color.Transparent
        Me.cursorYellowCross.Image = My.Resources.Resources.yellowcross
        Me.cursorYellowCross.Location = New System.Drawing.Point(100, 1000)
        Me.cursorYellowCross.Name = "cursorYellowCross"
        Me.cursorYellowCross.Size = New System.Drawing.Size(24, 24)
        Me.cursorYellowCross.TabIndex = 10021
        Me.cursorYellowCross.TabStop = False
        '
        'cursorWhiteCross
        '
        Me.cursorWhiteCross.BackColor = System.Drawing.Color.Transparent
        Me.cursorWhiteCross.Image = My.Resources.Resources.whitecross
        Me.cursorWhiteCross.Location = New System.Drawing.Point(50, 1000)
        Me.cursorWhiteCross.Name = "cursorWhiteCross"
        Me.cursorWhiteCross.Size = New System.Drawing.Size(24, 24)
        Me.cursorWhiteCross.TabIndex = 10022
        Me.cursorWhiteCross.TabStop = False
        '
        'picVOBJGridBack
        '
        Me.picVOBJGridBack.AllowDrop = True
        Me.picVOBJGridBack.BackColor = System.Drawing.Color.Transparent
        Me.picVOBJGridBack.Cursor = System.Windows.Forms.Cursors.Hand
        Me.picVOBJGridBack.Image = My.Resources.Resources.VOBJGridBack
        Me.picVOBJGridBack.Location = New System.Drawing.Point(1865, 982)
        Me.picVOBJGridBack.Name = "picVOBJGridBack"
        Me.picVOBJGridBack.Size = New System.Drawing.Size(316, 67)
        Me.picVOBJGridBack.TabIndex = 10024
        Me.picVOBJGridBack.Visible = False
        '
        'btnViewMode
        '
        Me.btnViewMode.BeginColor = System.Drawing.SystemColors.Control
        Me.btnViewMode.BeginColorDisabled = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnViewMode.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnViewMode.EndColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnViewMode.EndColorDisabled = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.btnViewMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewMode.ForeColor = System.Drawing.Color.Yellow
        Me.btnViewMode.ForeColorDisabled = System.Drawing.Color.DarkGray
        Me.btnViewMode.Location = New System.Drawing.Point(1417, 31)
        Me.btnViewMode.Name = "btnViewMode"
        Me.btnViewMode.Padding = New System.Windows.Forms.Padding(0, 0, 0, 3)
        Me.btnViewMode.Size = New System.Drawing.Size(148, 20)
        Me.btnViewMode.TabIndex = 10017
        Me.btnViewMode.Text = "Switch to View Mode"
        Me.btnViewMode.UseVisualStyleBackColor = True
        '
        'btnEditMode
        '
        Me.btnEditMode.BeginColor = System.Drawing.SystemColors.Control
        Me.btnEditMode.BeginColorDisabled = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnEditMode.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnEditMode.EndColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnEditMode.EndColorDisabled = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.btnEditMode.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEditMode.ForeColor = System.Drawing.Color.Yellow
        Me.btnEditMode.ForeColorDisabled = System.Drawing.Color.DarkGray
        Me.btnEditMode.Location = New System.Drawing.Point(1417, 4)
        Me.btnEditMode.Name = "btnEditMode"
        Me.btnEditMode.Size = New System.Drawing.Size(148, 20)
        Me.btnEditMode.TabIndex = 10016
        Me.btnEditMode.Text = "Switch to Edit Mode"
        Me.btnEditMode.UseVisualStyleBackColor = True
        '
        'ppreview
        '
        Me.ppreview.BackColor = System.Drawing.Color.Black
        Me.ppreview.Location = New System.Drawing.Point(216, 949)
        Me.ppreview.Name = "ppreview"
        Me.ppreview.SettKey = ""
        Me.ppreview.Size = New System.Drawing.Size(200, 100)
        Me.ppreview.TabIndex = 10011
        Me.ppreview.Tag = Nothing
        '
        'pSecret
        '
        Me.pSecret.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pSecret.BackgroundImage = My.Resources.Resources.pSecret
        Me.pSecret.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pSecret.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pSecret.Controls.Add(Me.inps3)
        Me.pSecret.Controls.Add(Me.inps2)
        Me.pSecret.Controls.Add(Me.inps1)
        Me.pSecret.Controls.Add(Me.ninps1)
        Me.pSecret.Controls.Add(Me.colinps2)
        Me.pSecret.Controls.Add(Me.colinps1)
        Me.pSecret.Controls.Add(Me.btns8)
        Me.pSecret.Controls.Add(Me.btns7)
        Me.pSecret.Controls.Add(Me.btns6)
        Me.pSecret.Controls.Add(Me.btns5)
        Me.pSecret.Controls.Add(Me.btns4)
        Me.pSecret.Controls.Add(Me.lbls3)
        Me.pSecret.Controls.Add(Me.lbls2)
        Me.pSecret.Controls.Add(Me.lbls1)
        Me.pSecret.Controls.Add(Me.lbltxts1)
        Me.pSecret.Controls.Add(Me.lbltxts2)
        Me.pSecret.Controls.Add(Me.btns3)
        Me.pSecret.Controls.Add(Me.btns2)
        Me.pSecret.Controls.Add(Me.btnS1)
        Me.pSecret.Controls.Add(Me.txts2)
        Me.pSecret.Controls.Add(Me.txts1)
        Me.pSecret.Controls.Add(Me.lblPanelSecret)
        Me.pSecret.Controls.Add(Me.btnSecretPanelClose)
        Me.pSecret.ForeColor = System.Drawing.Color.Yellow
        Me.pSecret.Location = New System.Drawing.Point(1631, 2)
        Me.pSecret.Name = "pSecret"
        Me.pSecret.SettKey = ""
        Me.pSecret.Size = New System.Drawing.Size(1088, 300)
        Me.pSecret.TabIndex = 10009
        Me.pSecret.Tag = Nothing
        Me.pSecret.Visible = False
        '
        'inps3
        '
        Me.inps3.Autovalidate = False
        Me.inps3.BackColor = System.Drawing.SystemColors.Window
        Me.inps3.BaseType = System.TypeCode.Double
        Me.inps3.datatype = MyControls.Globals.DataTypes.Int
        Me.inps3.DefaultValue = 0
        Me.inps3.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.inps3.ErrorForeColor = System.Drawing.Color.White
        Me.inps3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.inps3.isError = False
        Me.inps3.Location = New System.Drawing.Point(212, 245)
        Me.inps3.Name = "inps3"
        Me.inps3.NormalBackColor = System.Drawing.SystemColors.Window
        Me.inps3.NormalForeColor = System.Drawing.SystemColors.WindowText
        Me.inps3.RegExCheck = ""
        Me.inps3.Size = New System.Drawing.Size(100, 20)
        Me.inps3.TabIndex = 10023
        Me.inps3.Text = "0"
        Me.inps3.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.None
        '
        'inps2
        '
        Me.inps2.Autovalidate = False
        Me.inps2.BackColor = System.Drawing.SystemColors.Window
        Me.inps2.BaseType = System.TypeCode.Double
        Me.inps2.datatype = MyControls.Globals.DataTypes.Int
        Me.inps2.DefaultValue = 0
        Me.inps2.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.inps2.ErrorForeColor = System.Drawing.Color.White
        Me.inps2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.inps2.isError = False
        Me.inps2.Location = New System.Drawing.Point(212, 219)
        Me.inps2.Name = "inps2"
        Me.inps2.NormalBackColor = System.Drawing.SystemColors.Window
        Me.inps2.NormalForeColor = System.Drawing.SystemColors.WindowText
        Me.inps2.RegExCheck = ""
        Me.inps2.Size = New System.Drawing.Size(100, 20)
        Me.inps2.TabIndex = 10022
        Me.inps2.Text = "0"
        Me.inps2.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.None
        '
        'inps1
        '
        Me.inps1.Autovalidate = False
        Me.inps1.BackColor = System.Drawing.SystemColors.Window
        Me.inps1.BaseType = System.TypeCode.Double
        Me.inps1.datatype = MyControls.Globals.DataTypes.Int
        Me.inps1.DefaultValue = 0
        Me.inps1.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.inps1.ErrorForeColor = System.Drawing.Color.White
        Me.inps1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.inps1.isError = False
        Me.inps1.Location = New System.Drawing.Point(212, 193)
        Me.inps1.Name = "inps1"
        Me.inps1.NormalBackColor = System.Drawing.SystemColors.Window
        Me.inps1.NormalForeColor = System.Drawing.SystemColors.WindowText
        Me.inps1.RegExCheck = ""
        Me.inps1.Size = New System.Drawing.Size(100, 20)
        Me.inps1.TabIndex = 10021
        Me.inps1.Text = "0"
        Me.inps1.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.None
        '
        'ninps1
        '
        Me.ninps1.BackColor = System.Drawing.SystemColors.Window
        Me.ninps1.datatype = MyControls.Globals.intDataTypes.Any
        Me.ninps1.DefaultValue = 0
        Me.ninps1.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.ninps1.ErrorForeColor = System.Drawing.Color.White
        Me.ninps1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.ninps1.IntAutovalidate = False
        Me.ninps1.isError = False
        Me.ninps1.Location = New System.Drawing.Point(587, 259)
        Me.ninps1.Name = "ninps1"
        Me.ninps1.NormalBackColor = System.Drawing.SystemColors.Window
        Me.ninps1.NormalForeColor = System.Drawing.SystemColors.WindowText
        Me.ninps1.RegExCheck = ""
        Me.ninps1.Size = New System.Drawing.Size(120, 20)
        Me.ninps1.TabIndex = 10020
        Me.ninps1.ValueExtendedCheck = MyControls.Globals.intExtendedCheck.None
        '
        'colinps2
        '
        Me.colinps2.B = CType(255, Byte)
        Me.colinps2.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.colinps2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.colinps2.G = CType(255, Byte)
        Me.colinps2.LabelFont = New System.Drawing.Font("Arial Black", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.colinps2.LabelFontColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.colinps2.Location = New System.Drawing.Point(339, 226)
        Me.colinps2.Name = "colinps2"
        Me.colinps2.R = CType(255, Byte)
        Me.colinps2.RGBValueBackColor = System.Drawing.Color.Black
        Me.colinps2.RGBValueFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.colinps2.RGBValueFontColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.colinps2.Size = New System.Drawing.Size(378, 29)
        Me.colinps2.TabIndex = 10019
        '
        'colinps1
        '
        Me.colinps1.B = CType(255, Byte)
        Me.colinps1.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.colinps1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.colinps1.G = CType(255, Byte)
        Me.colinps1.LabelFont = New System.Drawing.Font("Arial Black", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.colinps1.LabelFontColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.colinps1.Location = New System.Drawing.Point(339, 198)
        Me.colinps1.Name = "colinps1"
        Me.colinps1.R = CType(255, Byte)
        Me.colinps1.RGBValueBackColor = System.Drawing.Color.Black
        Me.colinps1.RGBValueFont = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.colinps1.RGBValueFontColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.colinps1.Size = New System.Drawing.Size(378, 29)
        Me.colinps1.TabIndex = 10018
        '
        'btns8
        '
        Me.btns8.Location = New System.Drawing.Point(923, 94)
        Me.btns8.Name = "btns8"
        Me.btns8.Size = New System.Drawing.Size(75, 23)
        Me.btns8.TabIndex = 10017
        Me.btns8.Text = "Btn S8"
        Me.btns8.UseVisualStyleBackColor = True
        '
        'btns7
        '
        Me.btns7.Location = New System.Drawing.Point(924, 64)
        Me.btns7.Name = "btns7"
        Me.btns7.Size = New System.Drawing.Size(75, 23)
        Me.btns7.TabIndex = 10016
        Me.btns7.Text = "Btn S7"
        Me.btns7.UseVisualStyleBackColor = True
        '
        'btns6
        '
        Me.btns6.Location = New System.Drawing.Point(840, 123)
        Me.btns6.Name = "btns6"
        Me.btns6.Size = New System.Drawing.Size(75, 23)
        Me.btns6.TabIndex = 10015
        Me.btns6.Text = "Btn S6"
        Me.btns6.UseVisualStyleBackColor = True
        '
        'btns5
        '
        Me.btns5.Location = New System.Drawing.Point(842, 94)
        Me.btns5.Name = "btns5"
        Me.btns5.Size = New System.Drawing.Size(75, 23)
        Me.btns5.TabIndex = 10014
        Me.btns5.Text = "Btn S5"
        Me.btns5.UseVisualStyleBackColor = True
        '
        'btns4
        '
        Me.btns4.Location = New System.Drawing.Point(842, 64)
        Me.btns4.Name = "btns4"
        Me.btns4.Size = New System.Drawing.Size(75, 23)
        Me.btns4.TabIndex = 10013
        Me.btns4.Text = "Btn S4"
        Me.btns4.UseVisualStyleBackColor = True
        '
        'lbls3
        '
        Me.lbls3.BackColor = System.Drawing.Color.Gray
        Me.lbls3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbls3.Location = New System.Drawing.Point(763, 232)
        Me.lbls3.Name = "lbls3"
        Me.lbls3.Size = New System.Drawing.Size(163, 23)
        Me.lbls3.TabIndex = 10012
        Me.lbls3.Text = "lbls3"
        Me.lbls3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbls2
        '
        Me.lbls2.BackColor = System.Drawing.Color.Gray
        Me.lbls2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbls2.Location = New System.Drawing.Point(763, 204)
        Me.lbls2.Name = "lbls2"
        Me.lbls2.Size = New System.Drawing.Size(163, 23)
        Me.lbls2.TabIndex = 10011
        Me.lbls2.Text = "lbls2"
        Me.lbls2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbls1
        '
        Me.lbls1.BackColor = System.Drawing.Color.Gray
        Me.lbls1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lbls1.Location = New System.Drawing.Point(761, 174)
        Me.lbls1.Name = "lbls1"
        Me.lbls1.Size = New System.Drawing.Size(163, 23)
        Me.lbls1.TabIndex = 10010
        Me.lbls1.Text = "lbls1"
        Me.lbls1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lbltxts1
        '
        Me.lbltxts1.AutoSize = True
        Me.lbltxts1.Location = New System.Drawing.Point(121, 10)
        Me.lbltxts1.Name = "lbltxts1"
        Me.lbltxts1.Size = New System.Drawing.Size(29, 13)
        Me.lbltxts1.TabIndex = 10009
        Me.lbltxts1.Text = "txts1"
        '
        'lbltxts2
        '
        Me.lbltxts2.AutoSize = True
        Me.lbltxts2.Location = New System.Drawing.Point(520, 10)
        Me.lbltxts2.Name = "lbltxts2"
        Me.lbltxts2.Size = New System.Drawing.Size(29, 13)
        Me.lbltxts2.TabIndex = 10008
        Me.lbltxts2.Text = "txts2"
        '
        'btns3
        '
        Me.btns3.Location = New System.Drawing.Point(761, 126)
        Me.btns3.Name = "btns3"
        Me.btns3.Size = New System.Drawing.Size(75, 23)
        Me.btns3.TabIndex = 10007
        Me.btns3.Text = "Btn S3"
        Me.btns3.UseVisualStyleBackColor = True
        '
        'btns2
        '
        Me.btns2.Location = New System.Drawing.Point(761, 94)
        Me.btns2.Name = "btns2"
        Me.btns2.Size = New System.Drawing.Size(75, 23)
        Me.btns2.TabIndex = 10006
        Me.btns2.Text = "Btn S2"
        Me.btns2.UseVisualStyleBackColor = True
        '
        'btnS1
        '
        Me.btnS1.Location = New System.Drawing.Point(761, 63)
        Me.btnS1.Name = "btnS1"
        Me.btnS1.Size = New System.Drawing.Size(75, 23)
        Me.btnS1.TabIndex = 10005
        Me.btnS1.Text = "Btn S1"
        Me.btnS1.UseVisualStyleBackColor = True
        '
        'txts2
        '
        Me.txts2.Location = New System.Drawing.Point(374, 28)
        Me.txts2.Multiline = True
        Me.txts2.Name = "txts2"
        Me.txts2.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txts2.Size = New System.Drawing.Size(333, 154)
        Me.txts2.TabIndex = 10004
        '
        'txts1
        '
        Me.txts1.Location = New System.Drawing.Point(25, 31)
        Me.txts1.Multiline = True
        Me.txts1.Name = "txts1"
        Me.txts1.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.txts1.Size = New System.Drawing.Size(333, 152)
        Me.txts1.TabIndex = 10003
        '
        'lblPanelSecret
        '
        Me.lblPanelSecret.AutoSize = True
        Me.lblPanelSecret.BackColor = System.Drawing.Color.Transparent
        Me.lblPanelSecret.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPanelSecret.ForeColor = System.Drawing.Color.Olive
        Me.lblPanelSecret.Location = New System.Drawing.Point(818, 16)
        Me.lblPanelSecret.Name = "lblPanelSecret"
        Me.lblPanelSecret.Size = New System.Drawing.Size(181, 31)
        Me.lblPanelSecret.TabIndex = 10002
        Me.lblPanelSecret.Text = "Secret Panel"
        '
        'pImpDef
        '
        Me.pImpDef.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pImpDef.BackgroundImage = My.Resources.Resources.pImpDefBack
        Me.pImpDef.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.pImpDef.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pImpDef.Controls.Add(Me.btnImpDefHelp)
        Me.pImpDef.Controls.Add(Me.lblImpDefOrAutoScale)
        Me.pImpDef.Controls.Add(Me.lblImpDefRemUnusedDataPoints)
        Me.pImpDef.Controls.Add(Me.lblImpDefRemUnusedColors)
        Me.pImpDef.Controls.Add(Me.ImpDefRemUnusedDataPoints)
        Me.pImpDef.Controls.Add(Me.lblImpDefRemUnusedObj)
        Me.pImpDef.Controls.Add(Me.ImpDefRemUnusedColors)
        Me.pImpDef.Controls.Add(Me.lblImportDefaultsHdr)
        Me.pImpDef.Controls.Add(Me.bInputFolderIsOutputM2VBatch)
        Me.pImpDef.Controls.Add(Me.btnMesh2VOBJBatch)
        Me.pImpDef.Controls.Add(Me.lblImpDefAlpha)
        Me.pImpDef.Controls.Add(Me.lblimpDefMerge)
        Me.pImpDef.Controls.Add(Me.impDefMerge)
        Me.pImpDef.Controls.Add(Me.lblimpDefSF)
        Me.pImpDef.Controls.Add(Me.impDefSF)
        Me.pImpDef.Controls.Add(Me.lblimpDefAutoScale)
        Me.pImpDef.Controls.Add(Me.impDefAutoScale)
        Me.pImpDef.Controls.Add(Me.lblimpDefCenterObject)
        Me.pImpDef.Controls.Add(Me.impDefCenterObject)
        Me.pImpDef.Controls.Add(Me.lblimpDefPrecision)
        Me.pImpDef.Controls.Add(Me.impDefColor)
        Me.pImpDef.Controls.Add(Me.impDefPrecision)
        Me.pImpDef.Controls.Add(Me.impDefShadow)
        Me.pImpDef.Controls.Add(Me.lblimpDefShadow)
        Me.pImpDef.Controls.Add(Me.lblimpDefColor)
        Me.pImpDef.Controls.Add(Me.lblimpDefOffset)
        Me.pImpDef.Controls.Add(Me.impDefOffset)
        Me.pImpDef.Controls.Add(Me.btnimpDefClose)
        Me.pImpDef.ForeColor = System.Drawing.Color.Yellow
        Me.pImpDef.Location = New System.Drawing.Point(1606, 288)
        Me.pImpDef.Name = "pImpDef"
        Me.pImpDef.SettKey = ""
        Me.pImpDef.Size = New System.Drawing.Size(1088, 300)
        Me.pImpDef.TabIndex = 10000
        Me.pImpDef.Tag = Nothing
        Me.pImpDef.Visible = False
        '
        'lblImpDefOrAutoScale
        '
        Me.lblImpDefOrAutoScale.AutoSize = True
        Me.lblImpDefOrAutoScale.BackColor = System.Drawing.Color.Transparent
        Me.lblImpDefOrAutoScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImpDefOrAutoScale.ForeColor = System.Drawing.Color.Yellow
        Me.lblImpDefOrAutoScale.Location = New System.Drawing.Point(465, 161)
        Me.lblImpDefOrAutoScale.Name = "lblImpDefOrAutoScale"
        Me.lblImpDefOrAutoScale.Size = New System.Drawing.Size(45, 15)
        Me.lblImpDefOrAutoScale.TabIndex = 10008
        Me.lblImpDefOrAutoScale.Text = "- OR -"
        '
        'lblImpDefRemUnusedDataPoints
        '
        Me.lblImpDefRemUnusedDataPoints.AutoSize = True
        Me.lblImpDefRemUnusedDataPoints.BackColor = System.Drawing.Color.Transparent
        Me.lblImpDefRemUnusedDataPoints.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImpDefRemUnusedDataPoints.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblImpDefRemUnusedDataPoints.Location = New System.Drawing.Point(778, 139)
        Me.lblImpDefRemUnusedDataPoints.Name = "lblImpDefRemUnusedDataPoints"
        Me.lblImpDefRemUnusedDataPoints.Size = New System.Drawing.Size(81, 15)
        Me.lblImpDefRemUnusedDataPoints.TabIndex = 10007
        Me.lblImpDefRemUnusedDataPoints.Text = "Data Points"
        '
        'lblImpDefRemUnusedColors
        '
        Me.lblImpDefRemUnusedColors.AutoSize = True
        Me.lblImpDefRemUnusedColors.BackColor = System.Drawing.Color.Transparent
        Me.lblImpDefRemUnusedColors.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImpDefRemUnusedColors.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblImpDefRemUnusedColors.Location = New System.Drawing.Point(811, 94)
        Me.lblImpDefRemUnusedColors.Name = "lblImpDefRemUnusedColors"
        Me.lblImpDefRemUnusedColors.Size = New System.Drawing.Size(48, 15)
        Me.lblImpDefRemUnusedColors.TabIndex = 10006
        Me.lblImpDefRemUnusedColors.Text = "Colors"
        '
        'ImpDefRemUnusedDataPoints
        '
        Me.ImpDefRemUnusedDataPoints.AutoSize = True
        Me.ImpDefRemUnusedDataPoints.BackColor = System.Drawing.Color.Transparent
        Me.ImpDefRemUnusedDataPoints.Checked = False
        Me.ImpDefRemUnusedDataPoints.EnableTabstops = False
        Me.ImpDefRemUnusedDataPoints.Label = ""
        Me.ImpDefRemUnusedDataPoints.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImpDefRemUnusedDataPoints.LabelForeColor = System.Drawing.Color.Yellow
        Me.ImpDefRemUnusedDataPoints.Location = New System.Drawing.Point(865, 128)
        Me.ImpDefRemUnusedDataPoints.Name = "ImpDefRemUnusedDataPoints"
        Me.ImpDefRemUnusedDataPoints.Size = New System.Drawing.Size(93, 35)
        Me.ImpDefRemUnusedDataPoints.TabIndex = 10005
        Me.ImpDefRemUnusedDataPoints.TabStop = False
        '
        'lblImpDefRemUnusedObj
        '
        Me.lblImpDefRemUnusedObj.AutoSize = True
        Me.lblImpDefRemUnusedObj.BackColor = System.Drawing.Color.Transparent
        Me.lblImpDefRemUnusedObj.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImpDefRemUnusedObj.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblImpDefRemUnusedObj.Location = New System.Drawing.Point(778, 58)
        Me.lblImpDefRemUnusedObj.Name = "lblImpDefRemUnusedObj"
        Me.lblImpDefRemUnusedObj.Size = New System.Drawing.Size(164, 15)
        Me.lblImpDefRemUnusedObj.TabIndex = 10004
        Me.lblImpDefRemUnusedObj.Text = "Remove Unused Objects"
        '
        'ImpDefRemUnusedColors
        '
        Me.ImpDefRemUnusedColors.AutoSize = True
        Me.ImpDefRemUnusedColors.BackColor = System.Drawing.Color.Transparent
        Me.ImpDefRemUnusedColors.Checked = False
        Me.ImpDefRemUnusedColors.EnableTabstops = False
        Me.ImpDefRemUnusedColors.Label = ""
        Me.ImpDefRemUnusedColors.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ImpDefRemUnusedColors.LabelForeColor = System.Drawing.Color.Yellow
        Me.ImpDefRemUnusedColors.Location = New System.Drawing.Point(865, 84)
        Me.ImpDefRemUnusedColors.Name = "ImpDefRemUnusedColors"
        Me.ImpDefRemUnusedColors.Size = New System.Drawing.Size(93, 35)
        Me.ImpDefRemUnusedColors.TabIndex = 10003
        Me.ImpDefRemUnusedColors.TabStop = False
        '
        'lblImportDefaultsHdr
        '
        Me.lblImportDefaultsHdr.AutoSize = True
        Me.lblImportDefaultsHdr.BackColor = System.Drawing.Color.Transparent
        Me.lblImportDefaultsHdr.Font = New System.Drawing.Font("Microsoft Sans Serif", 20.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImportDefaultsHdr.ForeColor = System.Drawing.Color.Olive
        Me.lblImportDefaultsHdr.Location = New System.Drawing.Point(262, 10)
        Me.lblImportDefaultsHdr.Name = "lblImportDefaultsHdr"
        Me.lblImportDefaultsHdr.Size = New System.Drawing.Size(566, 31)
        Me.lblImportDefaultsHdr.TabIndex = 10002
        Me.lblImportDefaultsHdr.Text = "Mesh Import Defaults and Control Settings"
        '
        'bInputFolderIsOutputM2VBatch
        '
        Me.bInputFolderIsOutputM2VBatch.AutoSize = True
        Me.bInputFolderIsOutputM2VBatch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.bInputFolderIsOutputM2VBatch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bInputFolderIsOutputM2VBatch.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.bInputFolderIsOutputM2VBatch.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bInputFolderIsOutputM2VBatch.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.bInputFolderIsOutputM2VBatch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.bInputFolderIsOutputM2VBatch.Image = CType(resources.GetObject("bInputFolderIsOutputM2VBatch.Image"), System.Drawing.Image)
        Me.bInputFolderIsOutputM2VBatch.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.bInputFolderIsOutputM2VBatch.Location = New System.Drawing.Point(926, 187)
        Me.bInputFolderIsOutputM2VBatch.Name = "bInputFolderIsOutputM2VBatch"
        Me.bInputFolderIsOutputM2VBatch.Size = New System.Drawing.Size(32, 32)
        Me.bInputFolderIsOutputM2VBatch.TabIndex = 256
        Me.bInputFolderIsOutputM2VBatch.Tag = "1"
        Me.bInputFolderIsOutputM2VBatch.UseVisualStyleBackColor = True
        Me.bInputFolderIsOutputM2VBatch.Visible = False
        '
        'btnMesh2VOBJBatch
        '
        Me.btnMesh2VOBJBatch.BackgroundImage = My.Resources.Resources.PanelBg
        Me.btnMesh2VOBJBatch.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnMesh2VOBJBatch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMesh2VOBJBatch.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMesh2VOBJBatch.ForeColor = System.Drawing.Color.White
        Me.btnMesh2VOBJBatch.Location = New System.Drawing.Point(716, 184)
        Me.btnMesh2VOBJBatch.Name = "btnMesh2VOBJBatch"
        Me.btnMesh2VOBJBatch.Size = New System.Drawing.Size(204, 44)
        Me.btnMesh2VOBJBatch.TabIndex = 255
        Me.btnMesh2VOBJBatch.Tag = "VOBJ"
        Me.btnMesh2VOBJBatch.Text = "Start Batch Processing"
        Me.btnMesh2VOBJBatch.UseVisualStyleBackColor = True
        Me.btnMesh2VOBJBatch.Visible = False
        '
        'lblImpDefAlpha
        '
        Me.lblImpDefAlpha.AutoSize = True
        Me.lblImpDefAlpha.BackColor = System.Drawing.Color.Transparent
        Me.lblImpDefAlpha.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblImpDefAlpha.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblImpDefAlpha.Location = New System.Drawing.Point(17, 120)
        Me.lblImpDefAlpha.Name = "lblImpDefAlpha"
        Me.lblImpDefAlpha.Size = New System.Drawing.Size(71, 15)
        Me.lblImpDefAlpha.TabIndex = 254
        Me.lblImpDefAlpha.Text = "and Alpha"
        '
        'lblimpDefMerge
        '
        Me.lblimpDefMerge.AutoSize = True
        Me.lblimpDefMerge.BackColor = System.Drawing.Color.Transparent
        Me.lblimpDefMerge.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblimpDefMerge.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblimpDefMerge.Location = New System.Drawing.Point(487, 205)
        Me.lblimpDefMerge.Name = "lblimpDefMerge"
        Me.lblimpDefMerge.Size = New System.Drawing.Size(104, 15)
        Me.lblimpDefMerge.TabIndex = 253
        Me.lblimpDefMerge.Text = "Merge Multiple"
        '
        'impDefMerge
        '
        Me.impDefMerge.AutoSize = True
        Me.impDefMerge.BackColor = System.Drawing.Color.Transparent
        Me.impDefMerge.Checked = False
        Me.impDefMerge.EnableTabstops = False
        Me.impDefMerge.Label = ""
        Me.impDefMerge.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.impDefMerge.LabelForeColor = System.Drawing.Color.Yellow
        Me.impDefMerge.Location = New System.Drawing.Point(597, 195)
        Me.impDefMerge.Name = "impDefMerge"
        Me.impDefMerge.Size = New System.Drawing.Size(93, 35)
        Me.impDefMerge.TabIndex = 252
        Me.impDefMerge.TabStop = False
        '
        'lblimpDefSF
        '
        Me.lblimpDefSF.AutoSize = True
        Me.lblimpDefSF.BackColor = System.Drawing.Color.Transparent
        Me.lblimpDefSF.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblimpDefSF.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblimpDefSF.Location = New System.Drawing.Point(312, 163)
        Me.lblimpDefSF.Name = "lblimpDefSF"
        Me.lblimpDefSF.Size = New System.Drawing.Size(87, 15)
        Me.lblimpDefSF.TabIndex = 251
        Me.lblimpDefSF.Text = "Scale Factor"
        '
        'impDefSF
        '
        Me.impDefSF.Autovalidate = True
        Me.impDefSF.BackColor = System.Drawing.Color.Black
        Me.impDefSF.BaseType = System.TypeCode.Double
        Me.impDefSF.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.impDefSF.datatype = MyControls.Globals.DataTypes.NonNegativeDouble
        Me.impDefSF.DefaultValue = 0
        Me.impDefSF.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.impDefSF.ErrorForeColor = System.Drawing.Color.White
        Me.impDefSF.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.impDefSF.ForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.impDefSF.isError = False
        Me.impDefSF.Location = New System.Drawing.Point(402, 161)
        Me.impDefSF.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.impDefSF.Name = "impDefSF"
        Me.impDefSF.NormalBackColor = System.Drawing.Color.Black
        Me.impDefSF.NormalForeColor = System.Drawing.Color.FromArgb(CType(CType(220, Byte), Integer), CType(CType(220, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.impDefSF.RegExCheck = "^((\d+(\.\d*)?)|((\d*\.)?\d+))$"
        Me.impDefSF.Size = New System.Drawing.Size(56, 21)
        Me.impDefSF.TabIndex = 250
        Me.impDefSF.Text = "1.0"
        Me.impDefSF.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.impDefSF.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.OnlyIfEnabled
        '
        'lblimpDefAutoScale
        '
        Me.lblimpDefAutoScale.AutoSize = True
        Me.lblimpDefAutoScale.BackColor = System.Drawing.Color.Transparent
        Me.lblimpDefAutoScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblimpDefAutoScale.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblimpDefAutoScale.Location = New System.Drawing.Point(516, 161)
        Me.lblimpDefAutoScale.Name = "lblimpDefAutoScale"
        Me.lblimpDefAutoScale.Size = New System.Drawing.Size(75, 15)
        Me.lblimpDefAutoScale.TabIndex = 249
        Me.lblimpDefAutoScale.Text = "Auto Scale"
        '
        'impDefAutoScale
        '
        Me.impDefAutoScale.AutoSize = True
        Me.impDefAutoScale.BackColor = System.Drawing.Color.Transparent
        Me.impDefAutoScale.Checked = False
        Me.impDefAutoScale.EnableTabstops = False
        Me.impDefAutoScale.Label = ""
        Me.impDefAutoScale.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.impDefAutoScale.LabelForeColor = System.Drawing.Color.Yellow
        Me.impDefAutoScale.Location = New System.Drawing.Point(597, 150)
        Me.impDefAutoScale.Name = "impDefAutoScale"
        Me.impDefAutoScale.Size = New System.Drawing.Size(93, 35)
        Me.impDefAutoScale.TabIndex = 248
        Me.impDefAutoScale.TabStop = False
        '
        'lblimpDefCenterObject
        '
        Me.lblimpDefCenterObject.AutoSize = True
        Me.lblimpDefCenterObject.BackColor = System.Drawing.Color.Transparent
        Me.lblimpDefCenterObject.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblimpDefCenterObject.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblimpDefCenterObject.Location = New System.Drawing.Point(497, 114)
        Me.lblimpDefCenterObject.Name = "lblimpDefCenterObject"
        Me.lblimpDefCenterObject.Size = New System.Drawing.Size(94, 15)
        Me.lblimpDefCenterObject.TabIndex = 247
        Me.lblimpDefCenterObject.Text = "Center Object"
        '
        'impDefCenterObject
        '
        Me.impDefCenterObject.AutoSize = True
        Me.impDefCenterObject.BackColor = System.Drawing.Color.Transparent
        Me.impDefCenterObject.Checked = False
        Me.impDefCenterObject.EnableTabstops = False
        Me.impDefCenterObject.Label = ""
        Me.impDefCenterObject.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.impDefCenterObject.LabelForeColor = System.Drawing.Color.Yellow
        Me.impDefCenterObject.Location = New System.Drawing.Point(597, 104)
        Me.impDefCenterObject.Name = "impDefCenterObject"
        Me.impDefCenterObject.Size = New System.Drawing.Size(93, 35)
        Me.impDefCenterObject.TabIndex = 246
        Me.impDefCenterObject.TabStop = False
        '
        'lblimpDefPrecision
        '
        Me.lblimpDefPrecision.AutoSize = True
        Me.lblimpDefPrecision.BackColor = System.Drawing.Color.Transparent
        Me.lblimpDefPrecision.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblimpDefPrecision.ForeColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.lblimpDefPrecision.Location = New System.Drawing.Point(17, 190)
        Me.lblimpDefPrecision.Name = "lblimpDefPrecision"
        Me.lblimpDefPrecision.Size = New System.Drawing.Size(69, 15)
        Me.lblimpDefPrecision.TabIndex = 245
        Me.lblimpDefPrecision.Text = "Rounding"
        '
        'impDefColor
        '
        Me.impDefColor.Alpha = CType(255, Byte)
        Me.impDefColor.B = CType(255, Byte)
        Me.impDefColor.BackColor = System.Drawing.Color.Transparent
    End Sub

#End Region

End Class
