<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class RotationAnglesInputControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
        Me.pRotationAnglesInput = New System.Windows.Forms.Panel()
        Me.ZAnglePicture = New System.Windows.Forms.PictureBox()
        Me.YAnglePicture = New System.Windows.Forms.PictureBox()
        Me.XAnglePicture = New System.Windows.Forms.PictureBox()
        Me.ZLabel = New System.Windows.Forms.Label()
        Me.YLabel = New System.Windows.Forms.Label()
        Me.XLabel = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.pRotationAnglesInput.SuspendLayout()
        CType(Me.ZAnglePicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.YAnglePicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.XAnglePicture, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pRotationAnglesInput
        '
        Me.pRotationAnglesInput.BackColor = System.Drawing.Color.Transparent
        Me.pRotationAnglesInput.Controls.Add(Me.ZAnglePicture)
        Me.pRotationAnglesInput.Controls.Add(Me.YAnglePicture)
        Me.pRotationAnglesInput.Controls.Add(Me.XAnglePicture)
        Me.pRotationAnglesInput.Controls.Add(Me.ZLabel)
        Me.pRotationAnglesInput.Controls.Add(Me.YLabel)
        Me.pRotationAnglesInput.Controls.Add(Me.XLabel)
        Me.pRotationAnglesInput.Controls.Add(Me.NumericUpDown3)
        Me.pRotationAnglesInput.Controls.Add(Me.NumericUpDown2)
        Me.pRotationAnglesInput.Controls.Add(Me.NumericUpDown1)
        Me.pRotationAnglesInput.Location = New System.Drawing.Point(0, 0)
        Me.pRotationAnglesInput.Name = "pRotationAnglesInput"
        Me.pRotationAnglesInput.Size = New System.Drawing.Size(375, 26)
        Me.pRotationAnglesInput.TabIndex = 0
        '
        'ZAnglePicture
        '
        Me.ZAnglePicture.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.ZAnglePicture.Location = New System.Drawing.Point(327, 1)
        Me.ZAnglePicture.Name = "ZAnglePicture"
        Me.ZAnglePicture.Size = New System.Drawing.Size(24, 24)
        Me.ZAnglePicture.TabIndex = 0
        Me.ZAnglePicture.TabStop = False
        '
        'YAnglePicture
        '
        Me.YAnglePicture.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.YAnglePicture.Location = New System.Drawing.Point(212, 1)
        Me.YAnglePicture.Name = "YAnglePicture"
        Me.YAnglePicture.Size = New System.Drawing.Size(24, 24)
        Me.YAnglePicture.TabIndex = 1
        Me.YAnglePicture.TabStop = False
        '
        'XAnglePicture
        '
        Me.XAnglePicture.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.XAnglePicture.Location = New System.Drawing.Point(97, 1)
        Me.XAnglePicture.Name = "XAnglePicture"
        Me.XAnglePicture.Size = New System.Drawing.Size(24, 24)
        Me.XAnglePicture.TabIndex = 2
        Me.XAnglePicture.TabStop = False
        '
        'ZLabel
        '
        Me.ZLabel.BackColor = System.Drawing.Color.Transparent
        Me.ZLabel.Font = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ZLabel.ForeColor = System.Drawing.Color.Yellow
        Me.ZLabel.Location = New System.Drawing.Point(246, 3)
        Me.ZLabel.Name = "ZLabel"
        Me.ZLabel.Size = New System.Drawing.Size(24, 24)
        Me.ZLabel.TabIndex = 3
        Me.ZLabel.Text = "Z:"
        Me.ZLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'YLabel
        '
        Me.YLabel.BackColor = System.Drawing.Color.Transparent
        Me.YLabel.Font = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.YLabel.ForeColor = System.Drawing.Color.Yellow
        Me.YLabel.Location = New System.Drawing.Point(131, 3)
        Me.YLabel.Name = "YLabel"
        Me.YLabel.Size = New System.Drawing.Size(24, 24)
        Me.YLabel.TabIndex = 4
        Me.YLabel.Text = "Y:"
        Me.YLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'XLabel
        '
        Me.XLabel.BackColor = System.Drawing.Color.Transparent
        Me.XLabel.Font = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.XLabel.ForeColor = System.Drawing.Color.Yellow
        Me.XLabel.Location = New System.Drawing.Point(16, 3)
        Me.XLabel.Name = "XLabel"
        Me.XLabel.Size = New System.Drawing.Size(24, 24)
        Me.XLabel.TabIndex = 5
        Me.XLabel.Text = "X:"
        Me.XLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.AccessibleName = "Z"
        Me.NumericUpDown3.BackColor = System.Drawing.Color.Black
        Me.NumericUpDown3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NumericUpDown3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.NumericUpDown3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NumericUpDown3.Location = New System.Drawing.Point(271, 3)
        Me.NumericUpDown3.Margin = New System.Windows.Forms.Padding(0)
        Me.NumericUpDown3.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(55, 21)
        Me.NumericUpDown3.TabIndex = 2
        Me.NumericUpDown3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.AccessibleName = "Y"
        Me.NumericUpDown2.BackColor = System.Drawing.Color.Black
        Me.NumericUpDown2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NumericUpDown2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.NumericUpDown2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NumericUpDown2.Location = New System.Drawing.Point(156, 3)
        Me.NumericUpDown2.Margin = New System.Windows.Forms.Padding(0)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(55, 21)
        Me.NumericUpDown2.TabIndex = 1
        Me.NumericUpDown2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.AccessibleName = "X"
        Me.NumericUpDown1.BackColor = System.Drawing.Color.Black
        Me.NumericUpDown1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NumericUpDown1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.NumericUpDown1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.NumericUpDown1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.NumericUpDown1.Location = New System.Drawing.Point(41, 3)
        Me.NumericUpDown1.Margin = New System.Windows.Forms.Padding(0)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {360, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(55, 21)
        Me.NumericUpDown1.TabIndex = 0
        Me.NumericUpDown1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'RotationAnglesInputControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pRotationAnglesInput)
        Me.Name = "RotationAnglesInputControl"
        Me.Size = New System.Drawing.Size(375, 26)
        Me.pRotationAnglesInput.ResumeLayout(False)
        CType(Me.ZAnglePicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.YAnglePicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.XAnglePicture, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents pRotationAnglesInput As System.Windows.Forms.Panel
    Protected WithEvents ZAnglePicture As System.Windows.Forms.PictureBox
    Protected WithEvents YAnglePicture As System.Windows.Forms.PictureBox
    Protected WithEvents XAnglePicture As System.Windows.Forms.PictureBox
    Protected WithEvents ZLabel As System.Windows.Forms.Label
    Protected WithEvents YLabel As System.Windows.Forms.Label
    Protected WithEvents XLabel As System.Windows.Forms.Label
    Protected WithEvents NumericUpDown3 As System.Windows.Forms.NumericUpDown
    Protected WithEvents NumericUpDown2 As System.Windows.Forms.NumericUpDown
    Protected WithEvents NumericUpDown1 As System.Windows.Forms.NumericUpDown

End Class
