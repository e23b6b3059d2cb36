<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Gallery
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Gallery))
        Me.TreeView1 = New System.Windows.Forms.TreeView
        Me.IconList = New System.Windows.Forms.ImageList(Me.components)
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.GalleryContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.LoadIntoMainToolToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem
        Me.nfoMinMax = New System.Windows.Forms.Panel
        Me.valSizeY = New System.Windows.Forms.Label
        Me.valMaxY = New System.Windows.Forms.Label
        Me.valMinY = New System.Windows.Forms.Label
        Me.valSizeZ = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.valSizeX = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.valMaxZ = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.valMaxX = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.valMinZ = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.valMinX = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.cntAnimZ = New System.Windows.Forms.Label
        Me.cntAnimY = New System.Windows.Forms.Label
        Me.cntAnimX = New System.Windows.Forms.Label
        Me.cntPoly = New System.Windows.Forms.Label
        Me.cntData = New System.Windows.Forms.Label
        Me.cntColors = New System.Windows.Forms.Label
        Me.GalleryToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GalleryFader = New System.Windows.Forms.Timer(Me.components)
        Me.FadingLabel1 = New MyControls.FadingLabel
        Me.lblGalleryPath = New MyControls.PartialPathDisplayLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnChangeGalleryPath = New MyControls.GButton
        Me.lblLoadQueueCount = New System.Windows.Forms.Label
        Me.txtLoadQueue = New System.Windows.Forms.Label
        Me.btnClose = New MyControls.GButton
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GalleryContextMenuStrip1.SuspendLayout()
        Me.nfoMinMax.SuspendLayout()
        Me.SuspendLayout()
        '
        'TreeView1
        '
        Me.TreeView1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TreeView1.ImageIndex = 0
        Me.TreeView1.ImageList = Me.IconList
        Me.TreeView1.Location = New System.Drawing.Point(12, 29)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.SelectedImageIndex = 0
        Me.TreeView1.Size = New System.Drawing.Size(260, 483)
        Me.TreeView1.TabIndex = 0
        '
        'IconList
        '
        Me.IconList.ImageStream = CType(resources.GetObject("IconList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.IconList.TransparentColor = System.Drawing.Color.Transparent
        Me.IconList.Images.SetKeyName(0, "FolderClosed.png")
        Me.IconList.Images.SetKeyName(1, "FolderOpen.png")
        Me.IconList.Images.SetKeyName(2, "VOBJFile.png")
        Me.IconList.Images.SetKeyName(3, "VOBJFileSelected.png")
        Me.IconList.Images.SetKeyName(4, "blank.gif")
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Black
        Me.PictureBox1.InitialImage = My.Resources.Resources.blank
        Me.PictureBox1.Location = New System.Drawing.Point(280, 29)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(500, 483)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'GalleryContextMenuStrip1
        '
        Me.GalleryContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.LoadIntoMainToolToolStripMenuItem})
        Me.GalleryContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.GalleryContextMenuStrip1.Size = New System.Drawing.Size(167, 26)
        '
        'LoadIntoMainToolToolStripMenuItem
        '
        Me.LoadIntoMainToolToolStripMenuItem.Name = "LoadIntoMainToolToolStripMenuItem"
        Me.LoadIntoMainToolToolStripMenuItem.Size = New System.Drawing.Size(166, 22)
        Me.LoadIntoMainToolToolStripMenuItem.Text = "Load into Main Tool"
        '
        'nfoMinMax
        '
        Me.nfoMinMax.BackColor = System.Drawing.Color.Transparent
        Me.nfoMinMax.Controls.Add(Me.valSizeY)
        Me.nfoMinMax.Controls.Add(Me.valMaxY)
        Me.nfoMinMax.Controls.Add(Me.valMinY)
        Me.nfoMinMax.Controls.Add(Me.valSizeZ)
        Me.nfoMinMax.Controls.Add(Me.Label25)
        Me.nfoMinMax.Controls.Add(Me.Label27)
        Me.nfoMinMax.Controls.Add(Me.valSizeX)
        Me.nfoMinMax.Controls.Add(Me.Label29)
        Me.nfoMinMax.Controls.Add(Me.Label31)
        Me.nfoMinMax.Controls.Add(Me.valMaxZ)
        Me.nfoMinMax.Controls.Add(Me.Label17)
        Me.nfoMinMax.Controls.Add(Me.Label19)
        Me.nfoMinMax.Controls.Add(Me.valMaxX)
        Me.nfoMinMax.Controls.Add(Me.Label21)
        Me.nfoMinMax.Controls.Add(Me.Label23)
        Me.nfoMinMax.Controls.Add(Me.valMinZ)
        Me.nfoMinMax.Controls.Add(Me.Label11)
        Me.nfoMinMax.Controls.Add(Me.Label12)
        Me.nfoMinMax.Controls.Add(Me.valMinX)
        Me.nfoMinMax.Controls.Add(Me.Label13)
        Me.nfoMinMax.Controls.Add(Me.Label15)
        Me.nfoMinMax.Location = New System.Drawing.Point(546, 527)
        Me.nfoMinMax.Name = "nfoMinMax"
        Me.nfoMinMax.Size = New System.Drawing.Size(224, 65)
        Me.nfoMinMax.TabIndex = 64
        '
        'valSizeY
        '
        Me.valSizeY.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.valSizeY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.valSizeY.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.valSizeY.Location = New System.Drawing.Point(104, 42)
        Me.valSizeY.Name = "valSizeY"
        Me.valSizeY.Size = New System.Drawing.Size(50, 16)
        Me.valSizeY.TabIndex = 81
        Me.valSizeY.Text = "-"
        '
        'valMaxY
        '
        Me.valMaxY.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.valMaxY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.valMaxY.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.valMaxY.Location = New System.Drawing.Point(104, 24)
        Me.valMaxY.Name = "valMaxY"
        Me.valMaxY.Size = New System.Drawing.Size(50, 16)
        Me.valMaxY.TabIndex = 74
        Me.valMaxY.Text = "-"
        '
        'valMinY
        '
        Me.valMinY.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.valMinY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.valMinY.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.valMinY.Location = New System.Drawing.Point(104, 6)
        Me.valMinY.Name = "valMinY"
        Me.valMinY.Size = New System.Drawing.Size(50, 16)
        Me.valMinY.TabIndex = 67
        Me.valMinY.Text = "-"
        '
        'valSizeZ
        '
        Me.valSizeZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.valSizeZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.valSizeZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.valSizeZ.Location = New System.Drawing.Point(165, 42)
        Me.valSizeZ.Name = "valSizeZ"
        Me.valSizeZ.Size = New System.Drawing.Size(50, 16)
        Me.valSizeZ.TabIndex = 83
        Me.valSizeZ.Text = "-"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(154, 42)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(14, 12)
        Me.Label25.TabIndex = 82
        Me.Label25.Text = "Z:"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(93, 41)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(13, 12)
        Me.Label27.TabIndex = 80
        Me.Label27.Text = "Y:"
        '
        'valSizeX
        '
        Me.valSizeX.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.valSizeX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.valSizeX.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.valSizeX.Location = New System.Drawing.Point(41, 42)
        Me.valSizeX.Name = "valSizeX"
        Me.valSizeX.Size = New System.Drawing.Size(50, 16)
        Me.valSizeX.TabIndex = 79
        Me.valSizeX.Text = "-"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(30, 41)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(14, 12)
        Me.Label29.TabIndex = 78
        Me.Label29.Text = "X:"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(6, 42)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(26, 12)
        Me.Label31.TabIndex = 77
        Me.Label31.Text = "Size:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'valMaxZ
        '
        Me.valMaxZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.valMaxZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.valMaxZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.valMaxZ.Location = New System.Drawing.Point(165, 24)
        Me.valMaxZ.Name = "valMaxZ"
        Me.valMaxZ.Size = New System.Drawing.Size(50, 16)
        Me.valMaxZ.TabIndex = 76
        Me.valMaxZ.Text = "-"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(154, 24)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(14, 12)
        Me.Label17.TabIndex = 75
        Me.Label17.Text = "Z:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(93, 23)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(13, 12)
        Me.Label19.TabIndex = 73
        Me.Label19.Text = "Y:"
        '
        'valMaxX
        '
        Me.valMaxX.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.valMaxX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.valMaxX.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.valMaxX.Location = New System.Drawing.Point(41, 24)
        Me.valMaxX.Name = "valMaxX"
        Me.valMaxX.Size = New System.Drawing.Size(50, 16)
        Me.valMaxX.TabIndex = 72
        Me.valMaxX.Text = "-"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(30, 23)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(14, 12)
        Me.Label21.TabIndex = 71
        Me.Label21.Text = "X:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(8, 24)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(27, 12)
        Me.Label23.TabIndex = 70
        Me.Label23.Text = "Max:"
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'valMinZ
        '
        Me.valMinZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.valMinZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.valMinZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.valMinZ.Location = New System.Drawing.Point(165, 6)
        Me.valMinZ.Name = "valMinZ"
        Me.valMinZ.Size = New System.Drawing.Size(50, 16)
        Me.valMinZ.TabIndex = 69
        Me.valMinZ.Text = "-"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(154, 6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(14, 12)
        Me.Label11.TabIndex = 68
        Me.Label11.Text = "Z:"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(93, 5)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(13, 12)
        Me.Label12.TabIndex = 66
        Me.Label12.Text = "Y:"
        '
        'valMinX
        '
        Me.valMinX.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.valMinX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.valMinX.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.valMinX.Location = New System.Drawing.Point(41, 6)
        Me.valMinX.Name = "valMinX"
        Me.valMinX.Size = New System.Drawing.Size(50, 16)
        Me.valMinX.TabIndex = 65
        Me.valMinX.Text = "-"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(30, 5)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(14, 12)
        Me.Label13.TabIndex = 64
        Me.Label13.Text = "X:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(8, 6)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(24, 12)
        Me.Label15.TabIndex = 63
        Me.Label15.Text = "Min:"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cntAnimZ
        '
        Me.cntAnimZ.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cntAnimZ.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cntAnimZ.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cntAnimZ.Location = New System.Drawing.Point(474, 562)
        Me.cntAnimZ.Name = "cntAnimZ"
        Me.cntAnimZ.Size = New System.Drawing.Size(50, 25)
        Me.cntAnimZ.TabIndex = 70
        Me.cntAnimZ.Text = "0"
        Me.cntAnimZ.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GalleryToolTip1.SetToolTip(Me.cntAnimZ, "AnimZ Count")
        '
        'cntAnimY
        '
        Me.cntAnimY.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cntAnimY.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cntAnimY.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cntAnimY.Location = New System.Drawing.Point(418, 562)
        Me.cntAnimY.Name = "cntAnimY"
        Me.cntAnimY.Size = New System.Drawing.Size(50, 25)
        Me.cntAnimY.TabIndex = 69
        Me.cntAnimY.Text = "0"
        Me.cntAnimY.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GalleryToolTip1.SetToolTip(Me.cntAnimY, "AnimY Count")
        '
        'cntAnimX
        '
        Me.cntAnimX.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cntAnimX.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cntAnimX.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cntAnimX.Location = New System.Drawing.Point(362, 562)
        Me.cntAnimX.Name = "cntAnimX"
        Me.cntAnimX.Size = New System.Drawing.Size(50, 25)
        Me.cntAnimX.TabIndex = 68
        Me.cntAnimX.Text = "0"
        Me.cntAnimX.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GalleryToolTip1.SetToolTip(Me.cntAnimX, "AnimX Count")
        '
        'cntPoly
        '
        Me.cntPoly.BackColor = System.Drawing.Color.Yellow
        Me.cntPoly.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cntPoly.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cntPoly.ImageAlign = System.Drawing.ContentAlignment.TopLeft
        Me.cntPoly.Location = New System.Drawing.Point(469, 531)
        Me.cntPoly.Name = "cntPoly"
        Me.cntPoly.Size = New System.Drawing.Size(60, 25)
        Me.cntPoly.TabIndex = 67
        Me.cntPoly.Text = "0"
        Me.cntPoly.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GalleryToolTip1.SetToolTip(Me.cntPoly, "Polygon Count")
        '
        'cntData
        '
        Me.cntData.BackColor = System.Drawing.Color.Yellow
        Me.cntData.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cntData.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cntData.Location = New System.Drawing.Point(403, 532)
        Me.cntData.Name = "cntData"
        Me.cntData.Size = New System.Drawing.Size(60, 25)
        Me.cntData.TabIndex = 66
        Me.cntData.Text = "0"
        Me.cntData.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GalleryToolTip1.SetToolTip(Me.cntData, "Data Point Count")
        '
        'cntColors
        '
        Me.cntColors.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.cntColors.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.cntColors.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cntColors.Location = New System.Drawing.Point(362, 532)
        Me.cntColors.Name = "cntColors"
        Me.cntColors.Size = New System.Drawing.Size(35, 25)
        Me.cntColors.TabIndex = 65
        Me.cntColors.Text = "0"
        Me.cntColors.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.GalleryToolTip1.SetToolTip(Me.cntColors, "Color Count")
        '
        'GalleryFader
        '
        '
        'FadingLabel1
        '
        Me.FadingLabel1.BackColor = System.Drawing.Color.Transparent
        Me.FadingLabel1.ffAutoFade = True
        Me.FadingLabel1.ffBringCtrlToFront = True
        Me.FadingLabel1.ffDisplayPause = 1000
        Me.FadingLabel1.ffHideCtrlWhenDone = True
        Me.FadingLabel1.ffText = Nothing
        Me.FadingLabel1.ffTransitionStep = 4
        Me.FadingLabel1.ffTransitionTime = 1
        Me.FadingLabel1.ffUnderObject = Nothing
        Me.FadingLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FadingLabel1.ForeColor = System.Drawing.Color.Yellow
        Me.FadingLabel1.Location = New System.Drawing.Point(150, 520)
        Me.FadingLabel1.Margin = New System.Windows.Forms.Padding(5)
        Me.FadingLabel1.Name = "FadingLabel1"
        Me.FadingLabel1.Size = New System.Drawing.Size(200, 80)
        Me.FadingLabel1.TabIndex = 72
        Me.FadingLabel1.Visible = False
        '
        'lblGalleryPath
        '
        Me.lblGalleryPath.BackColor = System.Drawing.Color.Transparent
        Me.lblGalleryPath.FullText = Nothing
        Me.lblGalleryPath.FullTextLineAlignment = MyControls.PartialPathDisplayLabel.VAlign.Center
        Me.lblGalleryPath.FullTextStringAlignment = MyControls.PartialPathDisplayLabel.Align.Near
        Me.lblGalleryPath.Location = New System.Drawing.Point(120, 7)
        Me.lblGalleryPath.Name = "lblGalleryPath"
        Me.lblGalleryPath.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblGalleryPath.Size = New System.Drawing.Size(300, 14)
        Me.lblGalleryPath.TabIndex = 73
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(10, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.TabIndex = 74
        Me.Label1.Text = "Gallery Path:"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'btnChangeGalleryPath
        '
        Me.btnChangeGalleryPath.BackColor = System.Drawing.Color.Transparent
        Me.btnChangeGalleryPath.BeginColor = System.Drawing.Color.Yellow
        Me.btnChangeGalleryPath.BeginColorDisabled = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.btnChangeGalleryPath.EndColor = System.Drawing.Color.White
        Me.btnChangeGalleryPath.EndColorDisabled = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.btnChangeGalleryPath.ForeColorDisabled = System.Drawing.Color.Red
        Me.btnChangeGalleryPath.Location = New System.Drawing.Point(438, 4)
        Me.btnChangeGalleryPath.Name = "btnChangeGalleryPath"
        Me.btnChangeGalleryPath.Size = New System.Drawing.Size(59, 20)
        Me.btnChangeGalleryPath.TabIndex = 75
        Me.btnChangeGalleryPath.Text = "change"
        Me.btnChangeGalleryPath.UseVisualStyleBackColor = False
        '
        'lblLoadQueueCount
        '
        Me.lblLoadQueueCount.AutoSize = True
        Me.lblLoadQueueCount.BackColor = System.Drawing.Color.Transparent
        Me.lblLoadQueueCount.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoadQueueCount.Location = New System.Drawing.Point(522, 6)
        Me.lblLoadQueueCount.Name = "lblLoadQueueCount"
        Me.lblLoadQueueCount.Size = New System.Drawing.Size(203, 15)
        Me.lblLoadQueueCount.TabIndex = 76
        Me.lblLoadQueueCount.Text = "Number Items in Load Queue: "
        '
        'txtLoadQueue
        '
        Me.txtLoadQueue.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(245, Byte), Integer), CType(CType(230, Byte), Integer))
        Me.txtLoadQueue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.txtLoadQueue.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtLoadQueue.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoadQueue.Location = New System.Drawing.Point(733, 3)
        Me.txtLoadQueue.Name = "txtLoadQueue"
        Me.txtLoadQueue.Size = New System.Drawing.Size(40, 23)
        Me.txtLoadQueue.TabIndex = 77
        Me.txtLoadQueue.Text = "0"
        '
        'btnClose
        '
        Me.btnClose.BackColor = System.Drawing.Color.Black
        Me.btnClose.BeginColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClose.BeginColorDisabled = System.Drawing.Color.Black
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClose.EndColor = System.Drawing.Color.Yellow
        Me.btnClose.EndColorDisabled = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.Black
        Me.btnClose.ForeColorDisabled = System.Drawing.Color.DarkGray
        Me.btnClose.Location = New System.Drawing.Point(23, 527)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(120, 60)
        Me.btnClose.TabIndex = 2
        Me.btnClose.Text = "&Close"
        Me.btnClose.UseVisualStyleBackColor = False
        '
        'Gallery
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackgroundImage = My.Resources.Resources.FormBg3d
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(792, 606)
        Me.Controls.Add(Me.txtLoadQueue)
        Me.Controls.Add(Me.lblLoadQueueCount)
        Me.Controls.Add(Me.btnChangeGalleryPath)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblGalleryPath)
        Me.Controls.Add(Me.FadingLabel1)
        Me.Controls.Add(Me.cntAnimZ)
        Me.Controls.Add(Me.cntAnimY)
        Me.Controls.Add(Me.cntAnimX)
        Me.Controls.Add(Me.cntPoly)
        Me.Controls.Add(Me.cntData)
        Me.Controls.Add(Me.cntColors)
        Me.Controls.Add(Me.nfoMinMax)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.TreeView1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Gallery"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Gallery"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GalleryContextMenuStrip1.ResumeLayout(False)
        Me.nfoMinMax.ResumeLayout(False)
        Me.nfoMinMax.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnClose As MyControls.GButton
    Friend WithEvents IconList As System.Windows.Forms.ImageList
    Friend WithEvents GalleryContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents LoadIntoMainToolToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents nfoMinMax As System.Windows.Forms.Panel
    Friend WithEvents valSizeY As System.Windows.Forms.Label
    Friend WithEvents valMaxY As System.Windows.Forms.Label
    Friend WithEvents valMinY As System.Windows.Forms.Label
    Friend WithEvents valSizeZ As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents valSizeX As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents valMaxZ As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents valMaxX As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents valMinZ As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents valMinX As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents cntAnimZ As System.Windows.Forms.Label
    Friend WithEvents cntAnimY As System.Windows.Forms.Label
    Friend WithEvents cntAnimX As System.Windows.Forms.Label
    Friend WithEvents cntPoly As System.Windows.Forms.Label
    Friend WithEvents cntData As System.Windows.Forms.Label
    Friend WithEvents cntColors As System.Windows.Forms.Label
    Friend WithEvents GalleryToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GalleryFader As System.Windows.Forms.Timer
    Friend WithEvents FadingLabel1 As MyControls.FadingLabel
    Friend WithEvents lblGalleryPath As MyControls.PartialPathDisplayLabel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnChangeGalleryPath As MyControls.GButton
    Friend WithEvents lblLoadQueueCount As System.Windows.Forms.Label
    Friend WithEvents txtLoadQueue As System.Windows.Forms.Label
End Class
