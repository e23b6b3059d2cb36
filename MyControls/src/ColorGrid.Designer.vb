<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorGrid
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    ' NOTE: The following procedure is required by the Component Designer
    ' It can be modified using the Component Designer.  Do not modify it
    ' using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.pColors = New System.Windows.Forms.Panel()
        Me.btnCurrCol = New System.Windows.Forms.Button()
        Me.txtB = New System.Windows.Forms.Label()
        Me.txtG = New System.Windows.Forms.Label()
        Me.txtR = New System.Windows.Forms.Label()
        Me.txtID = New System.Windows.Forms.Label()
        Me.lblB = New System.Windows.Forms.Label()
        Me.lblG = New System.Windows.Forms.Label()
        Me.lblR = New System.Windows.Forms.Label()
        Me.lblID = New System.Windows.Forms.Label()
        Me.lblCurrentColor = New System.Windows.Forms.Label()
        Me.txtCount = New System.Windows.Forms.Label()
        Me.lblGradient = New System.Windows.Forms.Label()
        Me.btnGradientFrom = New System.Windows.Forms.Button()
        Me.btnGradientTo = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnFlip = New System.Windows.Forms.Button()
        Me.btnApplyGradient = New System.Windows.Forms.Button()
        Me.lGradientto = New System.Windows.Forms.Label()
        Me.lGradientFrom = New System.Windows.Forms.Label()
        Me.lCurrentColor = New System.Windows.Forms.Label()
        Me.listDirection = New System.Windows.Forms.ComboBox()
        Me.lBlendColor = New System.Windows.Forms.Label()
        Me.btnBlend = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnApplyBlend = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.txtBlendRate = New TextInputbox()
        Me.txtBlendAlpha = New NumberInputbox()
        Me.btnDelete = New GButton()
        Me.btnChange = New GButton()
        Me.btnAdd = New GButton()
        CType(Me.txtBlendAlpha, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pColors
        '
        Me.pColors.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pColors.Location = New System.Drawing.Point(3, 3)
        Me.pColors.Name = "pColors"
        Me.pColors.Size = New System.Drawing.Size(390, 150)
        Me.pColors.TabIndex = 0
        '
        'btnCurrCol
        '
        Me.btnCurrCol.BackColor = System.Drawing.Color.Silver
        Me.btnCurrCol.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCurrCol.Location = New System.Drawing.Point(431, 111)
        Me.btnCurrCol.Name = "btnCurrCol"
        Me.btnCurrCol.Size = New System.Drawing.Size(50, 25)
        Me.btnCurrCol.TabIndex = 4
        Me.btnCurrCol.UseVisualStyleBackColor = False
        '
        'txtB
        '
        Me.txtB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtB.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtB.ForeColor = System.Drawing.Color.Yellow
        Me.txtB.Location = New System.Drawing.Point(439, 197)
        Me.txtB.Name = "txtB"
        Me.txtB.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.txtB.Size = New System.Drawing.Size(42, 18)
        Me.txtB.TabIndex = 49
        Me.txtB.Text = "0"
        Me.txtB.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtG
        '
        Me.txtG.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtG.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtG.ForeColor = System.Drawing.Color.Yellow
        Me.txtG.Location = New System.Drawing.Point(439, 178)
        Me.txtG.Name = "txtG"
        Me.txtG.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.txtG.Size = New System.Drawing.Size(42, 18)
        Me.txtG.TabIndex = 48
        Me.txtG.Text = "0"
        Me.txtG.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtR
        '
        Me.txtR.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtR.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtR.ForeColor = System.Drawing.Color.Yellow
        Me.txtR.Location = New System.Drawing.Point(439, 158)
        Me.txtR.Name = "txtR"
        Me.txtR.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.txtR.Size = New System.Drawing.Size(42, 18)
        Me.txtR.TabIndex = 47
        Me.txtR.Text = "0"
        Me.txtR.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtID
        '
        Me.txtID.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtID.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtID.ForeColor = System.Drawing.Color.Yellow
        Me.txtID.Location = New System.Drawing.Point(439, 138)
        Me.txtID.Name = "txtID"
        Me.txtID.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.txtID.Size = New System.Drawing.Size(42, 18)
        Me.txtID.TabIndex = 46
        Me.txtID.Text = "0"
        Me.txtID.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblB
        '
        Me.lblB.BackColor = System.Drawing.Color.Transparent
        Me.lblB.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblB.ForeColor = System.Drawing.Color.White
        Me.lblB.Location = New System.Drawing.Point(406, 197)
        Me.lblB.Name = "lblB"
        Me.lblB.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblB.Size = New System.Drawing.Size(32, 18)
        Me.lblB.TabIndex = 45
        Me.lblB.Text = "B:"
        Me.lblB.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblG
        '
        Me.lblG.BackColor = System.Drawing.Color.Transparent
        Me.lblG.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblG.ForeColor = System.Drawing.Color.White
        Me.lblG.Location = New System.Drawing.Point(406, 178)
        Me.lblG.Name = "lblG"
        Me.lblG.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblG.Size = New System.Drawing.Size(32, 18)
        Me.lblG.TabIndex = 44
        Me.lblG.Text = "G:"
        Me.lblG.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblR
        '
        Me.lblR.BackColor = System.Drawing.Color.Transparent
        Me.lblR.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblR.ForeColor = System.Drawing.Color.White
        Me.lblR.Location = New System.Drawing.Point(406, 159)
        Me.lblR.Name = "lblR"
        Me.lblR.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblR.Size = New System.Drawing.Size(33, 18)
        Me.lblR.TabIndex = 43
        Me.lblR.Text = "R:"
        Me.lblR.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblID
        '
        Me.lblID.BackColor = System.Drawing.Color.Transparent
        Me.lblID.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblID.ForeColor = System.Drawing.Color.White
        Me.lblID.Location = New System.Drawing.Point(406, 139)
        Me.lblID.Name = "lblID"
        Me.lblID.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblID.Size = New System.Drawing.Size(35, 18)
        Me.lblID.TabIndex = 42
        Me.lblID.Text = "ID:"
        Me.lblID.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblCurrentColor
        '
        Me.lblCurrentColor.BackColor = System.Drawing.Color.Transparent
        Me.lblCurrentColor.Font = New System.Drawing.Font("Lucida Console", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrentColor.ForeColor = System.Drawing.Color.Yellow
        Me.lblCurrentColor.Location = New System.Drawing.Point(420, 92)
        Me.lblCurrentColor.Name = "lblCurrentColor"
        Me.lblCurrentColor.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblCurrentColor.Size = New System.Drawing.Size(68, 22)
        Me.lblCurrentColor.TabIndex = 50
        Me.lblCurrentColor.Text = "Current"
        Me.lblCurrentColor.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtCount
        '
        Me.txtCount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCount.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCount.ForeColor = System.Drawing.Color.Yellow
        Me.txtCount.Location = New System.Drawing.Point(439, 72)
        Me.txtCount.Name = "txtCount"
        Me.txtCount.Padding = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.txtCount.Size = New System.Drawing.Size(42, 18)
        Me.txtCount.TabIndex = 51
        Me.txtCount.Text = "0"
        Me.txtCount.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblGradient
        '
        Me.lblGradient.BackColor = System.Drawing.Color.Transparent
        Me.lblGradient.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblGradient.ForeColor = System.Drawing.Color.White
        Me.lblGradient.Location = New System.Drawing.Point(1, 158)
        Me.lblGradient.Name = "lblGradient"
        Me.lblGradient.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.lblGradient.Size = New System.Drawing.Size(79, 18)
        Me.lblGradient.TabIndex = 52
        Me.lblGradient.Text = "Gradient:"
        Me.lblGradient.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnGradientFrom
        '
        Me.btnGradientFrom.BackColor = System.Drawing.Color.Silver
        Me.btnGradientFrom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGradientFrom.Location = New System.Drawing.Point(73, 155)
        Me.btnGradientFrom.Name = "btnGradientFrom"
        Me.btnGradientFrom.Size = New System.Drawing.Size(50, 25)
        Me.btnGradientFrom.TabIndex = 53
        Me.btnGradientFrom.UseVisualStyleBackColor = False
        '
        'btnGradientTo
        '
        Me.btnGradientTo.BackColor = System.Drawing.Color.Silver
        Me.btnGradientTo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnGradientTo.Location = New System.Drawing.Point(158, 155)
        Me.btnGradientTo.Name = "btnGradientTo"
        Me.btnGradientTo.Size = New System.Drawing.Size(50, 25)
        Me.btnGradientTo.TabIndex = 54
        Me.btnGradientTo.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(125, 159)
        Me.Label1.Name = "Label1"
        Me.Label1.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.Label1.Size = New System.Drawing.Size(35, 18)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "To:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnFlip
        '
        Me.btnFlip.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnFlip.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFlip.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnFlip.ForeColor = System.Drawing.Color.Black
        Me.btnFlip.Location = New System.Drawing.Point(290, 157)
        Me.btnFlip.Name = "btnFlip"
        Me.btnFlip.Size = New System.Drawing.Size(35, 22)
        Me.btnFlip.TabIndex = 56
        Me.btnFlip.Text = "Flip"
        Me.btnFlip.UseVisualStyleBackColor = False
        '
        'btnApplyGradient
        '
        Me.btnApplyGradient.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnApplyGradient.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnApplyGradient.ForeColor = System.Drawing.Color.White
        Me.btnApplyGradient.Location = New System.Drawing.Point(331, 157)
        Me.btnApplyGradient.Name = "btnApplyGradient"
        Me.btnApplyGradient.Size = New System.Drawing.Size(45, 22)
        Me.btnApplyGradient.TabIndex = 57
        Me.btnApplyGradient.Text = "Apply"
        Me.btnApplyGradient.UseVisualStyleBackColor = False
        '
        'lGradientto
        '
        Me.lGradientto.BackColor = System.Drawing.Color.Blue
        Me.lGradientto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lGradientto.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lGradientto.Location = New System.Drawing.Point(161, 158)
        Me.lGradientto.Name = "lGradientto"
        Me.lGradientto.Size = New System.Drawing.Size(42, 17)
        Me.lGradientto.TabIndex = 58
        '
        'lGradientFrom
        '
        Me.lGradientFrom.BackColor = System.Drawing.Color.Red
        Me.lGradientFrom.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lGradientFrom.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lGradientFrom.Location = New System.Drawing.Point(76, 158)
        Me.lGradientFrom.Name = "lGradientFrom"
        Me.lGradientFrom.Size = New System.Drawing.Size(42, 17)
        Me.lGradientFrom.TabIndex = 59
        '
        'lCurrentColor
        '
        Me.lCurrentColor.BackColor = System.Drawing.Color.Silver
        Me.lCurrentColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lCurrentColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lCurrentColor.Location = New System.Drawing.Point(434, 114)
        Me.lCurrentColor.Name = "lCurrentColor"
        Me.lCurrentColor.Size = New System.Drawing.Size(42, 17)
        Me.lCurrentColor.TabIndex = 60
        '
        'listDirection
        '
        Me.listDirection.Cursor = System.Windows.Forms.Cursors.Hand
        Me.listDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.listDirection.FormattingEnabled = True
        Me.listDirection.Items.AddRange(New Object() {"X-Axis", "Y-Axis", "Z-Axis"})
        Me.listDirection.Location = New System.Drawing.Point(214, 158)
        Me.listDirection.Name = "listDirection"
        Me.listDirection.Size = New System.Drawing.Size(70, 21)
        Me.listDirection.TabIndex = 61
        '
        'lBlendColor
        '
        Me.lBlendColor.BackColor = System.Drawing.Color.White
        Me.lBlendColor.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lBlendColor.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lBlendColor.Location = New System.Drawing.Point(77, 192)
        Me.lBlendColor.Name = "lBlendColor"
        Me.lBlendColor.Size = New System.Drawing.Size(42, 17)
        Me.lBlendColor.TabIndex = 64
        '
        'btnBlend
        '
        Me.btnBlend.BackColor = System.Drawing.Color.Silver
        Me.btnBlend.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBlend.Location = New System.Drawing.Point(74, 189)
        Me.btnBlend.Name = "btnBlend"
        Me.btnBlend.Size = New System.Drawing.Size(50, 25)
        Me.btnBlend.TabIndex = 63
        Me.btnBlend.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(2, 192)
        Me.Label3.Name = "Label3"
        Me.Label3.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.Label3.Size = New System.Drawing.Size(79, 18)
        Me.Label3.TabIndex = 62
        Me.Label3.Text = "Blend:"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(130, 192)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.Label2.Size = New System.Drawing.Size(52, 18)
        Me.Label2.TabIndex = 65
        Me.Label2.Text = "Alpha:"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Lucida Console", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.White
        Me.Label4.Location = New System.Drawing.Point(222, 192)
        Me.Label4.Name = "Label4"
        Me.Label4.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.Label4.Size = New System.Drawing.Size(52, 18)
        Me.Label4.TabIndex = 66
        Me.Label4.Text = "Rate:"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnApplyBlend
        '
        Me.btnApplyBlend.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnApplyBlend.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnApplyBlend.ForeColor = System.Drawing.Color.White
        Me.btnApplyBlend.Location = New System.Drawing.Point(331, 188)
        Me.btnApplyBlend.Name = "btnApplyBlend"
        Me.btnApplyBlend.Size = New System.Drawing.Size(45, 22)
        Me.btnApplyBlend.TabIndex = 67
        Me.btnApplyBlend.Text = "Apply"
        Me.btnApplyBlend.UseVisualStyleBackColor = False
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.BackColor = System.Drawing.Color.Black
        Me.ToolTip1.ForeColor = System.Drawing.Color.Yellow
        Me.ToolTip1.InitialDelay = 100
        Me.ToolTip1.IsBalloon = True
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.ShowAlways = True
        '
        'txtBlendRate
        '
        Me.txtBlendRate.Autovalidate = False
        Me.txtBlendRate.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlendRate.BaseType = System.TypeCode.Double
        Me.txtBlendRate.datatype = Globals.DataTypes.SignedLong
        Me.txtBlendRate.DefaultValue = CType(0, Object)
        Me.txtBlendRate.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.txtBlendRate.ErrorForeColor = System.Drawing.Color.White
        Me.txtBlendRate.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlendRate.isError = False
        Me.txtBlendRate.Location = New System.Drawing.Point(269, 191)
        Me.txtBlendRate.Name = "txtBlendRate"
        Me.txtBlendRate.NormalBackColor = System.Drawing.SystemColors.Window
        Me.txtBlendRate.NormalForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlendRate.RegExCheck = ""
        Me.txtBlendRate.Size = New System.Drawing.Size(55, 20)
        Me.txtBlendRate.TabIndex = 69
        Me.txtBlendRate.Text = "0.5"
        Me.txtBlendRate.ValueExtendedCheck = Globals.ExtendedCheck.None
        '
        'txtBlendAlpha
        '
        Me.txtBlendAlpha.BackColor = System.Drawing.SystemColors.Window
        Me.txtBlendAlpha.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtBlendAlpha.datatype = Globals.intDataTypes.Alpha
        Me.txtBlendAlpha.DefaultValue = CType(0, Object)
        Me.txtBlendAlpha.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.txtBlendAlpha.ErrorForeColor = System.Drawing.Color.White
        Me.txtBlendAlpha.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlendAlpha.IntAutovalidate = True
        Me.txtBlendAlpha.isError = False
        Me.txtBlendAlpha.Location = New System.Drawing.Point(174, 191)
        Me.txtBlendAlpha.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.txtBlendAlpha.Name = "txtBlendAlpha"
        Me.txtBlendAlpha.NormalBackColor = System.Drawing.SystemColors.Window
        Me.txtBlendAlpha.NormalForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBlendAlpha.RegExCheck = "^((2[5][0-5])|(2[0-4][0-9])|(1[0-9][0-9])|(1[0-9][0-9])|([0-9][0-9])|([0-9]))$"
        Me.txtBlendAlpha.Size = New System.Drawing.Size(52, 20)
        Me.txtBlendAlpha.TabIndex = 68
        Me.txtBlendAlpha.Value = New Decimal(New Integer() {255, 0, 0, 0})
        Me.txtBlendAlpha.ValueExtendedCheck = Globals.intExtendedCheck.NoZero
        '
        'btnDelete
        '
        Me.btnDelete.BeginColor = System.Drawing.SystemColors.Control
        Me.btnDelete.BeginColorDisabled = System.Drawing.Color.Black
        Me.btnDelete.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDelete.EndColor = System.Drawing.Color.Red
        Me.btnDelete.EndColorDisabled = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.btnDelete.ForeColorDisabled = System.Drawing.Color.DarkGray
        Me.btnDelete.Location = New System.Drawing.Point(408, 44)
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(75, 23)
        Me.btnDelete.TabIndex = 3
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.UseVisualStyleBackColor = True
        '
        'btnChange
        '
        Me.btnChange.BeginColor = System.Drawing.SystemColors.Control
        Me.btnChange.BeginColorDisabled = System.Drawing.Color.Black
        Me.btnChange.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnChange.EndColor = System.Drawing.Color.Yellow
        Me.btnChange.EndColorDisabled = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.btnChange.ForeColorDisabled = System.Drawing.Color.DarkGray
        Me.btnChange.Location = New System.Drawing.Point(408, 23)
        Me.btnChange.Name = "btnChange"
        Me.btnChange.Size = New System.Drawing.Size(75, 23)
        Me.btnChange.TabIndex = 2
        Me.btnChange.Text = "Change"
        Me.btnChange.UseVisualStyleBackColor = True
        '
        'btnAdd
        '
        Me.btnAdd.BeginColor = System.Drawing.SystemColors.Control
        Me.btnAdd.BeginColorDisabled = System.Drawing.Color.Black
        Me.btnAdd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAdd.EndColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnAdd.EndColorDisabled = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.btnAdd.ForeColor = System.Drawing.Color.Black
        Me.btnAdd.ForeColorDisabled = System.Drawing.Color.DarkGray
        Me.btnAdd.Location = New System.Drawing.Point(408, 3)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(75, 22)
        Me.btnAdd.TabIndex = 1
        Me.btnAdd.Text = "Add"
        Me.btnAdd.UseVisualStyleBackColor = True
        '
        'ColorGrid
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.BackgroundImage = My.Resources.Resources.FormBg1
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.txtBlendRate)
        Me.Controls.Add(Me.txtBlendAlpha)
        Me.Controls.Add(Me.btnApplyBlend)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lBlendColor)
        Me.Controls.Add(Me.btnBlend)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.listDirection)
        Me.Controls.Add(Me.lCurrentColor)
        Me.Controls.Add(Me.lGradientFrom)
        Me.Controls.Add(Me.lGradientto)
        Me.Controls.Add(Me.btnApplyGradient)
        Me.Controls.Add(Me.btnFlip)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.btnGradientTo)
        Me.Controls.Add(Me.btnGradientFrom)
        Me.Controls.Add(Me.lblGradient)
        Me.Controls.Add(Me.txtCount)
        Me.Controls.Add(Me.txtB)
        Me.Controls.Add(Me.txtG)
        Me.Controls.Add(Me.txtR)
        Me.Controls.Add(Me.txtID)
        Me.Controls.Add(Me.lblB)
        Me.Controls.Add(Me.lblG)
        Me.Controls.Add(Me.lblR)
        Me.Controls.Add(Me.lblID)
        Me.Controls.Add(Me.btnCurrCol)
        Me.Controls.Add(Me.btnDelete)
        Me.Controls.Add(Me.btnChange)
        Me.Controls.Add(Me.btnAdd)
        Me.Controls.Add(Me.pColors)
        Me.Controls.Add(Me.lblCurrentColor)
        Me.Name = "ColorGrid"
        Me.Size = New System.Drawing.Size(484, 218)
        CType(Me.txtBlendAlpha, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pColors As System.Windows.Forms.Panel
    Friend WithEvents btnAdd As GButton
    Friend WithEvents btnChange As GButton
    Friend WithEvents btnDelete As GButton
    Friend WithEvents btnCurrCol As System.Windows.Forms.Button
    Friend WithEvents txtB As System.Windows.Forms.Label
    Friend WithEvents txtG As System.Windows.Forms.Label
    Friend WithEvents txtR As System.Windows.Forms.Label
    Friend WithEvents txtID As System.Windows.Forms.Label
    Friend WithEvents lblB As System.Windows.Forms.Label
    Friend WithEvents lblG As System.Windows.Forms.Label
    Friend WithEvents lblR As System.Windows.Forms.Label
    Friend WithEvents lblID As System.Windows.Forms.Label
    Friend WithEvents lblCurrentColor As System.Windows.Forms.Label
    Friend WithEvents txtCount As System.Windows.Forms.Label
    Friend WithEvents lblGradient As System.Windows.Forms.Label
    Friend WithEvents btnGradientFrom As System.Windows.Forms.Button
    Friend WithEvents btnGradientTo As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnFlip As System.Windows.Forms.Button
    Friend WithEvents btnApplyGradient As System.Windows.Forms.Button
    Friend WithEvents lGradientto As System.Windows.Forms.Label
    Friend WithEvents lGradientFrom As System.Windows.Forms.Label
    Friend WithEvents lCurrentColor As System.Windows.Forms.Label
    Friend WithEvents listDirection As System.Windows.Forms.ComboBox
    Friend WithEvents lBlendColor As System.Windows.Forms.Label
    Friend WithEvents btnBlend As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents btnApplyBlend As System.Windows.Forms.Button
    Friend WithEvents txtBlendAlpha As NumberInputbox
    Friend WithEvents txtBlendRate As TextInputbox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip

End Class
