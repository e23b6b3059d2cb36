<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorSchema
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.prpSchema = New System.Windows.Forms.Panel()
        Me.Schema4 = New System.Windows.Forms.RadioButton()
        Me.Schema3 = New System.Windows.Forms.RadioButton()
        Me.Schema2 = New System.Windows.Forms.RadioButton()
        Me.Schema1 = New System.Windows.Forms.RadioButton()
        Me.prpSchema.SuspendLayout()
        Me.SuspendLayout()
        '
        'prpSchema
        '
        Me.prpSchema.BackColor = System.Drawing.Color.Transparent
        Me.prpSchema.Controls.Add(Me.Schema4)
        Me.prpSchema.Controls.Add(Me.Schema3)
        Me.prpSchema.Controls.Add(Me.Schema2)
        Me.prpSchema.Controls.Add(Me.Schema1)
        Me.prpSchema.Location = New System.Drawing.Point(3, 3)
        Me.prpSchema.Name = "prpSchema"
        Me.prpSchema.Size = New System.Drawing.Size(179, 32)
        Me.prpSchema.TabIndex = 162
        Me.prpSchema.Tag = "1"
        '
        'Schema4
        '
        Me.Schema4.Appearance = System.Windows.Forms.Appearance.Button
        Me.Schema4.BackColor = System.Drawing.Color.Transparent
        Me.Schema4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Schema4.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Schema4.FlatAppearance.BorderSize = 2
        Me.Schema4.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Schema4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.Schema4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Schema4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Schema4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Schema4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Schema4.Location = New System.Drawing.Point(135, 0)
        Me.Schema4.Margin = New System.Windows.Forms.Padding(0)
        Me.Schema4.Name = "Schema4"
        Me.Schema4.Size = New System.Drawing.Size(42, 31)
        Me.Schema4.TabIndex = 39
        Me.Schema4.Tag = "4"
        Me.Schema4.Text = "4"
        Me.Schema4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Schema4.UseVisualStyleBackColor = False
        '
        'Schema3
        '
        Me.Schema3.Appearance = System.Windows.Forms.Appearance.Button
        Me.Schema3.BackColor = System.Drawing.Color.Transparent
        Me.Schema3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Schema3.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Schema3.FlatAppearance.BorderSize = 2
        Me.Schema3.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Schema3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.Schema3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Schema3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Schema3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Schema3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Schema3.Location = New System.Drawing.Point(90, 0)
        Me.Schema3.Margin = New System.Windows.Forms.Padding(0)
        Me.Schema3.Name = "Schema3"
        Me.Schema3.Size = New System.Drawing.Size(42, 31)
        Me.Schema3.TabIndex = 37
        Me.Schema3.Tag = "3"
        Me.Schema3.Text = "3"
        Me.Schema3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Schema3.UseVisualStyleBackColor = False
        '
        'Schema2
        '
        Me.Schema2.Appearance = System.Windows.Forms.Appearance.Button
        Me.Schema2.BackColor = System.Drawing.Color.Transparent
        Me.Schema2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Schema2.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Schema2.FlatAppearance.BorderSize = 2
        Me.Schema2.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Schema2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.Schema2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Schema2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Schema2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Schema2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Schema2.Location = New System.Drawing.Point(45, 0)
        Me.Schema2.Margin = New System.Windows.Forms.Padding(0)
        Me.Schema2.Name = "Schema2"
        Me.Schema2.Size = New System.Drawing.Size(42, 31)
        Me.Schema2.TabIndex = 35
        Me.Schema2.Tag = "2"
        Me.Schema2.Text = "2"
        Me.Schema2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Schema2.UseVisualStyleBackColor = False
        '
        'Schema1
        '
        Me.Schema1.Appearance = System.Windows.Forms.Appearance.Button
        Me.Schema1.BackColor = System.Drawing.Color.Transparent
        Me.Schema1.Checked = True
        Me.Schema1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.Schema1.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Schema1.FlatAppearance.BorderSize = 2
        Me.Schema1.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.Schema1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.Schema1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.Schema1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Schema1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Schema1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Schema1.Location = New System.Drawing.Point(0, 0)
        Me.Schema1.Margin = New System.Windows.Forms.Padding(0)
        Me.Schema1.Name = "Schema1"
        Me.Schema1.Size = New System.Drawing.Size(42, 31)
        Me.Schema1.TabIndex = 33
        Me.Schema1.TabStop = True
        Me.Schema1.Tag = "1"
        Me.Schema1.Text = "1"
        Me.Schema1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Schema1.UseVisualStyleBackColor = False
        '
        'ColorSchema
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.prpSchema)
        Me.Name = "ColorSchema"
        Me.Size = New System.Drawing.Size(182, 36)
        Me.prpSchema.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents prpSchema As System.Windows.Forms.Panel
    Protected WithEvents Schema4 As System.Windows.Forms.RadioButton
    Protected WithEvents Schema3 As System.Windows.Forms.RadioButton
    Protected WithEvents Schema2 As System.Windows.Forms.RadioButton
    Protected WithEvents Schema1 As System.Windows.Forms.RadioButton
End Class
