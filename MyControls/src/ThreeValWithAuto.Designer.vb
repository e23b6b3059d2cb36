<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.Drawing.ToolboxBitmap("C:\Documents\VisualStudioProjects\MyControls\MyControls\Resources\TriInput.bmp")> _
Partial Class ThreeValWithAuto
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
        Me.pThreeValPanel = New System.Windows.Forms.Panel
        Me.TextBox3 = New MyControls.TextInputbox
        Me.TextBox2 = New MyControls.TextInputbox
        Me.TextBox1 = New MyControls.TextInputbox
        Me.btnPropScale = New System.Windows.Forms.Button
        Me.bAutoScale = New System.Windows.Forms.Button
        Me.ZLabel = New System.Windows.Forms.Label
        Me.YLabel = New System.Windows.Forms.Label
        Me.XLabel = New System.Windows.Forms.Label
        Me.lblAutoScale = New System.Windows.Forms.Label
        Me.lblpropScale = New System.Windows.Forms.Label
        Me.pThreeValPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'pThreeValPanel
        '
        Me.pThreeValPanel.BackColor = System.Drawing.Color.Transparent
        Me.pThreeValPanel.Controls.Add(Me.TextBox3)
        Me.pThreeValPanel.Controls.Add(Me.TextBox2)
        Me.pThreeValPanel.Controls.Add(Me.TextBox1)
        Me.pThreeValPanel.Controls.Add(Me.btnPropScale)
        Me.pThreeValPanel.Controls.Add(Me.bAutoScale)
        Me.pThreeValPanel.Controls.Add(Me.ZLabel)
        Me.pThreeValPanel.Controls.Add(Me.YLabel)
        Me.pThreeValPanel.Controls.Add(Me.XLabel)
        Me.pThreeValPanel.Controls.Add(Me.lblAutoScale)
        Me.pThreeValPanel.Controls.Add(Me.lblpropScale)
        Me.pThreeValPanel.Location = New System.Drawing.Point(0, 0)
        Me.pThreeValPanel.Name = "pThreeValPanel"
        Me.pThreeValPanel.Size = New System.Drawing.Size(375, 26)
        Me.pThreeValPanel.TabIndex = 1
        '
        'TextBox3
        '
        Me.TextBox3.Autovalidate = False
        Me.TextBox3.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox3.BaseType = System.TypeCode.Empty
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox3.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TextBox3.datatype = MyControls.Globals.DataTypes.SignedLong
        Me.TextBox3.DefaultValue = CType(0, Object)
        Me.TextBox3.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.TextBox3.ErrorForeColor = System.Drawing.Color.White
        Me.TextBox3.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.TextBox3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox3.isError = False
        Me.TextBox3.Location = New System.Drawing.Point(271, 3)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.NormalBackColor = Me.TextBox3.BackColor
        Me.TextBox3.NormalForeColor = Me.TextBox3.ForeColor
        Me.TextBox3.RegExCheck = ""
        Me.TextBox3.Size = New System.Drawing.Size(55, 21)
        Me.TextBox3.TabIndex = 3
        Me.TextBox3.Text = "0"
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox3.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.None
        '
        'TextBox2
        '
        Me.TextBox2.Autovalidate = False
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox2.BaseType = System.TypeCode.Empty
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox2.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TextBox2.datatype = MyControls.Globals.DataTypes.SignedLong
        Me.TextBox2.DefaultValue = CType(0, Object)
        Me.TextBox2.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.TextBox2.ErrorForeColor = System.Drawing.Color.White
        Me.TextBox2.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.TextBox2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox2.isError = False
        Me.TextBox2.Location = New System.Drawing.Point(156, 3)
        Me.TextBox2.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.NormalBackColor = Me.TextBox2.BackColor
        Me.TextBox2.NormalForeColor = Me.TextBox2.ForeColor
        Me.TextBox2.RegExCheck = ""
        Me.TextBox2.Size = New System.Drawing.Size(55, 21)
        Me.TextBox2.TabIndex = 2
        Me.TextBox2.Text = "0"
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox2.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.None
        '
        'TextBox1
        '
        Me.TextBox1.Autovalidate = False
        Me.TextBox1.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox1.BaseType = System.TypeCode.Empty
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBox1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.TextBox1.datatype = MyControls.Globals.DataTypes.SignedLong
        Me.TextBox1.DefaultValue = CType(0, Object)
        Me.TextBox1.ErrorBackColor = System.Drawing.Color.IndianRed
        Me.TextBox1.ErrorForeColor = System.Drawing.Color.White
        Me.TextBox1.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.TextBox1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TextBox1.isError = False
        Me.TextBox1.Location = New System.Drawing.Point(41, 3)
        Me.TextBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.NormalBackColor = Me.TextBox1.BackColor
        Me.TextBox1.NormalForeColor = Me.TextBox1.ForeColor
        Me.TextBox1.RegExCheck = ""
        Me.TextBox1.Size = New System.Drawing.Size(55, 21)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "0"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBox1.ValueExtendedCheck = MyControls.Globals.ExtendedCheck.None
        '
        'btnPropScale
        '
        Me.btnPropScale.BackColor = System.Drawing.Color.Red
        Me.btnPropScale.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnPropScale.FlatAppearance.BorderSize = 0
        Me.btnPropScale.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.btnPropScale.Font = New System.Drawing.Font("BigNoodleTitling", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPropScale.ForeColor = System.Drawing.Color.White
        Me.btnPropScale.Location = New System.Drawing.Point(335, 3)
        Me.btnPropScale.Name = "btnPropScale"
        Me.btnPropScale.Size = New System.Drawing.Size(35, 21)
        Me.btnPropScale.TabIndex = 4
        Me.btnPropScale.Tag = "0"
        Me.btnPropScale.Text = "prop"
        Me.btnPropScale.UseVisualStyleBackColor = False
        Me.btnPropScale.Visible = False
        '
        'bAutoScale
        '
        Me.bAutoScale.BackColor = System.Drawing.Color.Red
        Me.bAutoScale.Cursor = System.Windows.Forms.Cursors.Hand
        Me.bAutoScale.FlatAppearance.BorderSize = 0
        Me.bAutoScale.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.bAutoScale.Font = New System.Drawing.Font("BigNoodleTitling", 8.999999!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bAutoScale.ForeColor = System.Drawing.Color.White
        Me.bAutoScale.Location = New System.Drawing.Point(335, 3)
        Me.bAutoScale.Name = "bAutoScale"
        Me.bAutoScale.Size = New System.Drawing.Size(35, 21)
        Me.bAutoScale.TabIndex = 5
        Me.bAutoScale.Tag = "0"
        Me.bAutoScale.Text = "auto"
        Me.bAutoScale.UseVisualStyleBackColor = False
        Me.bAutoScale.Visible = False
        '
        'ZLabel
        '
        Me.ZLabel.BackColor = System.Drawing.Color.Transparent
        Me.ZLabel.Font = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.ZLabel.ForeColor = System.Drawing.Color.Yellow
        Me.ZLabel.Location = New System.Drawing.Point(244, 3)
        Me.ZLabel.Name = "ZLabel"
        Me.ZLabel.Size = New System.Drawing.Size(24, 24)
        Me.ZLabel.TabIndex = 6
        Me.ZLabel.Text = "Z:"
        Me.ZLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'YLabel
        '
        Me.YLabel.BackColor = System.Drawing.Color.Transparent
        Me.YLabel.Font = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.YLabel.ForeColor = System.Drawing.Color.Yellow
        Me.YLabel.Location = New System.Drawing.Point(129, 3)
        Me.YLabel.Name = "YLabel"
        Me.YLabel.Size = New System.Drawing.Size(24, 24)
        Me.YLabel.TabIndex = 7
        Me.YLabel.Text = "Y:"
        Me.YLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'XLabel
        '
        Me.XLabel.BackColor = System.Drawing.Color.Transparent
        Me.XLabel.Font = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Pixel, CType(0, Byte))
        Me.XLabel.ForeColor = System.Drawing.Color.Yellow
        Me.XLabel.Location = New System.Drawing.Point(14, 3)
        Me.XLabel.Name = "XLabel"
        Me.XLabel.Size = New System.Drawing.Size(24, 24)
        Me.XLabel.TabIndex = 8
        Me.XLabel.Text = "X:"
        Me.XLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAutoScale
        '
        Me.lblAutoScale.BackColor = System.Drawing.Color.Transparent
        Me.lblAutoScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAutoScale.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblAutoScale.Location = New System.Drawing.Point(190, 4)
        Me.lblAutoScale.Name = "lblAutoScale"
        Me.lblAutoScale.Size = New System.Drawing.Size(181, 20)
        Me.lblAutoScale.TabIndex = 9
        Me.lblAutoScale.Text = "auto-scaling"
        Me.lblAutoScale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblAutoScale.Visible = False
        '
        'lblpropScale
        '
        Me.lblpropScale.BackColor = System.Drawing.Color.Transparent
        Me.lblpropScale.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblpropScale.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblpropScale.Location = New System.Drawing.Point(4, 2)
        Me.lblpropScale.Name = "lblpropScale"
        Me.lblpropScale.Size = New System.Drawing.Size(181, 20)
        Me.lblpropScale.TabIndex = 10
        Me.lblpropScale.Text = "proportional scaling"
        Me.lblpropScale.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblpropScale.Visible = False
        '
        'ThreeValWithAuto
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pThreeValPanel)
        Me.Name = "ThreeValWithAuto"
        Me.Size = New System.Drawing.Size(375, 26)
        Me.pThreeValPanel.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents pThreeValPanel As System.Windows.Forms.Panel
    Protected WithEvents ZLabel As System.Windows.Forms.Label
    Protected WithEvents YLabel As System.Windows.Forms.Label
    Protected WithEvents XLabel As System.Windows.Forms.Label
    Protected WithEvents bAutoScale As System.Windows.Forms.Button
    Protected WithEvents btnPropScale As System.Windows.Forms.Button
    Protected WithEvents lblAutoScale As System.Windows.Forms.Label
    Protected WithEvents lblpropScale As System.Windows.Forms.Label
    Protected WithEvents TextBox3 As MyControls.TextInputbox
    Protected WithEvents TextBox2 As MyControls.TextInputbox
    Protected WithEvents TextBox1 As MyControls.TextInputbox

End Class
