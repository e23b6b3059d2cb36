<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PrecisionInput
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
        Me.AutoSize = True
        Me.prpPrecision = New System.Windows.Forms.Panel
        Me.pre8 = New System.Windows.Forms.RadioButton
        Me.pre7 = New System.Windows.Forms.RadioButton
        Me.pre6 = New System.Windows.Forms.RadioButton
        Me.pre5 = New System.Windows.Forms.RadioButton
        Me.pre4 = New System.Windows.Forms.RadioButton
        Me.pre3 = New System.Windows.Forms.RadioButton
        Me.pre2 = New System.Windows.Forms.RadioButton
        Me.pre1 = New System.Windows.Forms.RadioButton
        Me.pre0 = New System.Windows.Forms.RadioButton
        Me.preoff = New System.Windows.Forms.RadioButton
        Me.prpPrecision.SuspendLayout()
        Me.SuspendLayout()
        '
        'prpPrecision
        '
        Me.prpPrecision.BackColor = System.Drawing.Color.Transparent
        Me.prpPrecision.Controls.Add(Me.pre8)
        Me.prpPrecision.Controls.Add(Me.pre7)
        Me.prpPrecision.Controls.Add(Me.pre6)
        Me.prpPrecision.Controls.Add(Me.pre5)
        Me.prpPrecision.Controls.Add(Me.pre4)
        Me.prpPrecision.Controls.Add(Me.pre3)
        Me.prpPrecision.Controls.Add(Me.pre2)
        Me.prpPrecision.Controls.Add(Me.pre1)
        Me.prpPrecision.Controls.Add(Me.pre0)
        Me.prpPrecision.Controls.Add(Me.preoff)
        Me.prpPrecision.Location = New System.Drawing.Point(0, 0)
        Me.prpPrecision.Name = "prpPrecision"
        Me.prpPrecision.Size = New System.Drawing.Size(450, 32)
        Me.prpPrecision.TabIndex = 161
        Me.prpPrecision.Tag = "-1"
        '
        'pre8
        '
        Me.pre8.Appearance = System.Windows.Forms.Appearance.Button
        Me.pre8.BackColor = System.Drawing.Color.Transparent
        Me.pre8.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pre8.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.pre8.FlatAppearance.BorderSize = 2
        Me.pre8.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pre8.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.pre8.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pre8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pre8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.pre8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pre8.Location = New System.Drawing.Point(407, 0)
        Me.pre8.Margin = New System.Windows.Forms.Padding(0)
        Me.pre8.Name = "pre8"
        Me.pre8.Size = New System.Drawing.Size(42, 31)
        Me.pre8.TabIndex = 47
        Me.pre8.TabStop = True
        Me.pre8.Tag = "8"
        Me.pre8.Text = "8"
        Me.pre8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pre8.UseVisualStyleBackColor = False
        '
        'pre7
        '
        Me.pre7.Appearance = System.Windows.Forms.Appearance.Button
        Me.pre7.BackColor = System.Drawing.Color.Transparent
        Me.pre7.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pre7.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.pre7.FlatAppearance.BorderSize = 2
        Me.pre7.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pre7.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.pre7.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pre7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pre7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.pre7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pre7.Location = New System.Drawing.Point(362, 0)
        Me.pre7.Margin = New System.Windows.Forms.Padding(0)
        Me.pre7.Name = "pre7"
        Me.pre7.Size = New System.Drawing.Size(42, 31)
        Me.pre7.TabIndex = 45
        Me.pre7.TabStop = True
        Me.pre7.Tag = "7"
        Me.pre7.Text = "7"
        Me.pre7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pre7.UseVisualStyleBackColor = False
        '
        'pre6
        '
        Me.pre6.Appearance = System.Windows.Forms.Appearance.Button
        Me.pre6.BackColor = System.Drawing.Color.Transparent
        Me.pre6.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pre6.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.pre6.FlatAppearance.BorderSize = 2
        Me.pre6.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pre6.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.pre6.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pre6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pre6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.pre6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pre6.Location = New System.Drawing.Point(317, 0)
        Me.pre6.Margin = New System.Windows.Forms.Padding(0)
        Me.pre6.Name = "pre6"
        Me.pre6.Size = New System.Drawing.Size(42, 31)
        Me.pre6.TabIndex = 43
        Me.pre6.TabStop = True
        Me.pre6.Tag = "6"
        Me.pre6.Text = "6"
        Me.pre6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pre6.UseVisualStyleBackColor = False
        '
        'pre5
        '
        Me.pre5.Appearance = System.Windows.Forms.Appearance.Button
        Me.pre5.BackColor = System.Drawing.Color.Transparent
        Me.pre5.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pre5.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.pre5.FlatAppearance.BorderSize = 2
        Me.pre5.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pre5.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.pre5.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pre5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pre5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.pre5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pre5.Location = New System.Drawing.Point(272, 0)
        Me.pre5.Margin = New System.Windows.Forms.Padding(0)
        Me.pre5.Name = "pre5"
        Me.pre5.Size = New System.Drawing.Size(42, 31)
        Me.pre5.TabIndex = 41
        Me.pre5.TabStop = True
        Me.pre5.Tag = "5"
        Me.pre5.Text = "5"
        Me.pre5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pre5.UseVisualStyleBackColor = False
        '
        'pre4
        '
        Me.pre4.Appearance = System.Windows.Forms.Appearance.Button
        Me.pre4.BackColor = System.Drawing.Color.Transparent
        Me.pre4.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pre4.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.pre4.FlatAppearance.BorderSize = 2
        Me.pre4.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pre4.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.pre4.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pre4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pre4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.pre4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pre4.Location = New System.Drawing.Point(227, 0)
        Me.pre4.Margin = New System.Windows.Forms.Padding(0)
        Me.pre4.Name = "pre4"
        Me.pre4.Size = New System.Drawing.Size(42, 31)
        Me.pre4.TabIndex = 39
        Me.pre4.TabStop = True
        Me.pre4.Tag = "4"
        Me.pre4.Text = "4"
        Me.pre4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pre4.UseVisualStyleBackColor = False
        '
        'pre3
        '
        Me.pre3.Appearance = System.Windows.Forms.Appearance.Button
        Me.pre3.BackColor = System.Drawing.Color.Transparent
        Me.pre3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pre3.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.pre3.FlatAppearance.BorderSize = 2
        Me.pre3.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pre3.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.pre3.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pre3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pre3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.pre3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pre3.Location = New System.Drawing.Point(182, 0)
        Me.pre3.Margin = New System.Windows.Forms.Padding(0)
        Me.pre3.Name = "pre3"
        Me.pre3.Size = New System.Drawing.Size(42, 31)
        Me.pre3.TabIndex = 37
        Me.pre3.TabStop = True
        Me.pre3.Tag = "3"
        Me.pre3.Text = "3"
        Me.pre3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pre3.UseVisualStyleBackColor = False
        '
        'pre2
        '
        Me.pre2.Appearance = System.Windows.Forms.Appearance.Button
        Me.pre2.BackColor = System.Drawing.Color.Transparent
        Me.pre2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pre2.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.pre2.FlatAppearance.BorderSize = 2
        Me.pre2.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pre2.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.pre2.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pre2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pre2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.pre2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pre2.Location = New System.Drawing.Point(137, 0)
        Me.pre2.Margin = New System.Windows.Forms.Padding(0)
        Me.pre2.Name = "pre2"
        Me.pre2.Size = New System.Drawing.Size(42, 31)
        Me.pre2.TabIndex = 35
        Me.pre2.TabStop = True
        Me.pre2.Tag = "2"
        Me.pre2.Text = "2"
        Me.pre2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pre2.UseVisualStyleBackColor = False
        '
        'pre1
        '
        Me.pre1.Appearance = System.Windows.Forms.Appearance.Button
        Me.pre1.BackColor = System.Drawing.Color.Transparent
        Me.pre1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pre1.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.pre1.FlatAppearance.BorderSize = 2
        Me.pre1.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pre1.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.pre1.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pre1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pre1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.pre1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pre1.Location = New System.Drawing.Point(92, 0)
        Me.pre1.Margin = New System.Windows.Forms.Padding(0)
        Me.pre1.Name = "pre1"
        Me.pre1.Size = New System.Drawing.Size(42, 31)
        Me.pre1.TabIndex = 33
        Me.pre1.TabStop = True
        Me.pre1.Tag = "1"
        Me.pre1.Text = "1"
        Me.pre1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pre1.UseVisualStyleBackColor = False
        '
        'pre0
        '
        Me.pre0.Appearance = System.Windows.Forms.Appearance.Button
        Me.pre0.BackColor = System.Drawing.Color.Transparent
        Me.pre0.Cursor = System.Windows.Forms.Cursors.Hand
        Me.pre0.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.pre0.FlatAppearance.BorderSize = 2
        Me.pre0.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.pre0.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.pre0.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pre0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.pre0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.pre0.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.pre0.Location = New System.Drawing.Point(47, 0)
        Me.pre0.Margin = New System.Windows.Forms.Padding(0)
        Me.pre0.Name = "pre0"
        Me.pre0.Size = New System.Drawing.Size(42, 31)
        Me.pre0.TabIndex = 31
        Me.pre0.TabStop = True
        Me.pre0.Tag = "0"
        Me.pre0.Text = "0"
        Me.pre0.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.pre0.UseVisualStyleBackColor = False
        '
        'preoff
        '
        Me.preoff.Appearance = System.Windows.Forms.Appearance.Button
        Me.preoff.BackColor = System.Drawing.Color.Transparent
        Me.preoff.Checked = True
        Me.preoff.Cursor = System.Windows.Forms.Cursors.Hand
        Me.preoff.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.preoff.FlatAppearance.BorderSize = 2
        Me.preoff.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.preoff.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Lime
        Me.preoff.FlatAppearance.MouseOverBackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.preoff.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.preoff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.preoff.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.preoff.Location = New System.Drawing.Point(2, 0)
        Me.preoff.Margin = New System.Windows.Forms.Padding(0)
        Me.preoff.Name = "preoff"
        Me.preoff.Size = New System.Drawing.Size(42, 31)
        Me.preoff.TabIndex = 30
        Me.preoff.TabStop = True
        Me.preoff.Tag = "-1"
        Me.preoff.Text = "Off"
        Me.preoff.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.preoff.UseVisualStyleBackColor = False
        '
        'PrecisionInput
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.Controls.Add(Me.prpPrecision)
        Me.Name = "PrecisionInput"
        Me.Size = New System.Drawing.Size(450, 32)
        Me.prpPrecision.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Protected WithEvents prpPrecision As System.Windows.Forms.Panel
    Protected WithEvents pre8 As System.Windows.Forms.RadioButton
    Protected WithEvents pre7 As System.Windows.Forms.RadioButton
    Protected WithEvents pre6 As System.Windows.Forms.RadioButton
    Protected WithEvents pre5 As System.Windows.Forms.RadioButton
    Protected WithEvents pre4 As System.Windows.Forms.RadioButton
    Protected WithEvents pre3 As System.Windows.Forms.RadioButton
    Protected WithEvents pre2 As System.Windows.Forms.RadioButton
    Protected WithEvents pre1 As System.Windows.Forms.RadioButton
    Protected WithEvents pre0 As System.Windows.Forms.RadioButton
    Protected WithEvents preoff As System.Windows.Forms.RadioButton
End Class
