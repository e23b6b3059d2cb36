<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RGBColorSlider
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
        Me.components = New System.ComponentModel.Container()
        Me.HscrollR = New System.Windows.Forms.HScrollBar()
        Me.HScrollG = New System.Windows.Forms.HScrollBar()
        Me.HScrollB = New System.Windows.Forms.HScrollBar()
        Me.pLetters = New System.Windows.Forms.Panel()
        Me.gValue = New System.Windows.Forms.Label()
        Me.aValue = New System.Windows.Forms.Label()
        Me.bValue = New System.Windows.Forms.Label()
        Me.rValue = New System.Windows.Forms.Label()
        Me.pAlpha = New System.Windows.Forms.Panel()
        Me.colRGB = New System.Windows.Forms.Label()
        Me.lblGreen = New System.Windows.Forms.Label()
        Me.lblAlpha = New System.Windows.Forms.Label()
        Me.lblBlue = New System.Windows.Forms.Label()
        Me.lblRed = New System.Windows.Forms.Label()
        Me.HScrollAlpha = New System.Windows.Forms.HScrollBar()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.pLetters.SuspendLayout()
        Me.SuspendLayout()
        '
        'HscrollR
        '
        Me.HscrollR.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HscrollR.LargeChange = 1
        Me.HscrollR.Location = New System.Drawing.Point(0, 0)
        Me.HscrollR.Maximum = 255
        Me.HscrollR.Name = "HscrollR"
        Me.HscrollR.Size = New System.Drawing.Size(255, 10)
        Me.HscrollR.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.HscrollR, "Red: 0")
        '
        'HScrollG
        '
        Me.HScrollG.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HScrollG.LargeChange = 1
        Me.HScrollG.Location = New System.Drawing.Point(0, 11)
        Me.HScrollG.Maximum = 255
        Me.HScrollG.Name = "HScrollG"
        Me.HScrollG.Size = New System.Drawing.Size(255, 10)
        Me.HScrollG.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.HScrollG, "Green: 0")
        '
        'HScrollB
        '
        Me.HScrollB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HScrollB.LargeChange = 1
        Me.HScrollB.Location = New System.Drawing.Point(0, 22)
        Me.HScrollB.Maximum = 255
        Me.HScrollB.Name = "HScrollB"
        Me.HScrollB.Size = New System.Drawing.Size(255, 10)
        Me.HScrollB.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.HScrollB, "Blue: 0")
        '
        'pLetters
        '
        Me.pLetters.Controls.Add(Me.gValue)
        Me.pLetters.Controls.Add(Me.aValue)
        Me.pLetters.Controls.Add(Me.bValue)
        Me.pLetters.Controls.Add(Me.rValue)
        Me.pLetters.Controls.Add(Me.pAlpha)
        Me.pLetters.Controls.Add(Me.colRGB)
        Me.pLetters.Controls.Add(Me.lblGreen)
        Me.pLetters.Controls.Add(Me.lblAlpha)
        Me.pLetters.Controls.Add(Me.lblBlue)
        Me.pLetters.Controls.Add(Me.lblRed)
        Me.pLetters.Location = New System.Drawing.Point(255, 0)
        Me.pLetters.Name = "pLetters"
        Me.pLetters.Size = New System.Drawing.Size(85, 43)
        Me.pLetters.TabIndex = 4
        '
        'gValue
        '
        Me.gValue.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gValue.Location = New System.Drawing.Point(49, 11)
        Me.gValue.Name = "gValue"
        Me.gValue.Size = New System.Drawing.Size(28, 11)
        Me.gValue.TabIndex = 10
        Me.gValue.Text = "0"
        Me.gValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'aValue
        '
        Me.aValue.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.aValue.Location = New System.Drawing.Point(49, 32)
        Me.aValue.Name = "aValue"
        Me.aValue.Size = New System.Drawing.Size(28, 11)
        Me.aValue.TabIndex = 12
        Me.aValue.Text = "255"
        Me.aValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'bValue
        '
        Me.bValue.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.bValue.Location = New System.Drawing.Point(49, 21)
        Me.bValue.Name = "bValue"
        Me.bValue.Size = New System.Drawing.Size(28, 11)
        Me.bValue.TabIndex = 11
        Me.bValue.Text = "0"
        Me.bValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rValue
        '
        Me.rValue.Font = New System.Drawing.Font("Arial", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rValue.Location = New System.Drawing.Point(49, 0)
        Me.rValue.Name = "rValue"
        Me.rValue.Size = New System.Drawing.Size(28, 11)
        Me.rValue.TabIndex = 9
        Me.rValue.Text = "0"
        Me.rValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pAlpha
        '
        Me.pAlpha.BackColor = System.Drawing.Color.Gray
        Me.pAlpha.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pAlpha.Location = New System.Drawing.Point(17, 31)
        Me.pAlpha.Name = "pAlpha"
        Me.pAlpha.Size = New System.Drawing.Size(32, 12)
        Me.pAlpha.TabIndex = 14
        '
        'colRGB
        '
        Me.colRGB.BackColor = System.Drawing.Color.Black
        Me.colRGB.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.colRGB.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.colRGB.Location = New System.Drawing.Point(17, 0)
        Me.colRGB.Name = "colRGB"
        Me.colRGB.Size = New System.Drawing.Size(32, 32)
        Me.colRGB.TabIndex = 13
        '
        'lblGreen
        '
        Me.lblGreen.BackColor = System.Drawing.Color.Green
        Me.lblGreen.Font = New System.Drawing.Font("LVDC Game Over 2", 6.25!, System.Drawing.FontStyle.Bold)
        Me.lblGreen.ForeColor = System.Drawing.Color.White
        Me.lblGreen.Location = New System.Drawing.Point(0, 11)
        Me.lblGreen.Name = "lblGreen"
        Me.lblGreen.Size = New System.Drawing.Size(20, 11)
        Me.lblGreen.TabIndex = 6
        Me.lblGreen.Text = "G"
        Me.lblGreen.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblAlpha
        '
        Me.lblAlpha.BackColor = System.Drawing.Color.Gray
        Me.lblAlpha.Font = New System.Drawing.Font("LVDC Game Over 2", 6.25!, System.Drawing.FontStyle.Bold)
        Me.lblAlpha.ForeColor = System.Drawing.Color.White
        Me.lblAlpha.Location = New System.Drawing.Point(0, 31)
        Me.lblAlpha.Name = "lblAlpha"
        Me.lblAlpha.Size = New System.Drawing.Size(20, 12)
        Me.lblAlpha.TabIndex = 8
        Me.lblAlpha.Text = "A"
        Me.lblAlpha.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblBlue
        '
        Me.lblBlue.BackColor = System.Drawing.Color.Blue
        Me.lblBlue.Font = New System.Drawing.Font("LVDC Game Over 2", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBlue.ForeColor = System.Drawing.Color.White
        Me.lblBlue.Location = New System.Drawing.Point(0, 21)
        Me.lblBlue.Name = "lblBlue"
        Me.lblBlue.Size = New System.Drawing.Size(20, 11)
        Me.lblBlue.TabIndex = 7
        Me.lblBlue.Text = "B"
        Me.lblBlue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRed
        '
        Me.lblRed.BackColor = System.Drawing.Color.Red
        Me.lblRed.Font = New System.Drawing.Font("LVDC Game Over 2", 6.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRed.ForeColor = System.Drawing.Color.White
        Me.lblRed.Location = New System.Drawing.Point(0, 0)
        Me.lblRed.Name = "lblRed"
        Me.lblRed.Size = New System.Drawing.Size(20, 11)
        Me.lblRed.TabIndex = 5
        Me.lblRed.Text = "R"
        Me.lblRed.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'HScrollAlpha
        '
        Me.HScrollAlpha.Cursor = System.Windows.Forms.Cursors.Hand
        Me.HScrollAlpha.LargeChange = 1
        Me.HScrollAlpha.Location = New System.Drawing.Point(0, 33)
        Me.HScrollAlpha.Maximum = 255
        Me.HScrollAlpha.Name = "HScrollAlpha"
        Me.HScrollAlpha.Size = New System.Drawing.Size(255, 10)
        Me.HScrollAlpha.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.HScrollAlpha, "Alpha Channel: 255")
        Me.HScrollAlpha.Value = 255
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 5000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 0
        Me.ToolTip1.UseAnimation = False
        Me.ToolTip1.UseFading = False
        '
        'RGBColorSlider
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.HScrollAlpha)
        Me.Controls.Add(Me.pLetters)
        Me.Controls.Add(Me.HScrollB)
        Me.Controls.Add(Me.HScrollG)
        Me.Controls.Add(Me.HscrollR)
        Me.Name = "RGBColorSlider"
        Me.Size = New System.Drawing.Size(335, 44)
        Me.pLetters.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents HscrollR As System.Windows.Forms.HScrollBar
    Protected WithEvents HScrollG As System.Windows.Forms.HScrollBar
    Protected WithEvents HScrollB As System.Windows.Forms.HScrollBar
    Protected WithEvents pLetters As System.Windows.Forms.Panel
    Protected WithEvents lblBlue As System.Windows.Forms.Label
    Protected WithEvents lblGreen As System.Windows.Forms.Label
    Protected WithEvents lblRed As System.Windows.Forms.Label
    Protected WithEvents HScrollAlpha As System.Windows.Forms.HScrollBar
    Protected WithEvents lblAlpha As System.Windows.Forms.Label
    Protected WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Protected WithEvents gValue As System.Windows.Forms.Label
    Protected WithEvents aValue As System.Windows.Forms.Label
    Protected WithEvents bValue As System.Windows.Forms.Label
    Protected WithEvents rValue As System.Windows.Forms.Label
    Protected WithEvents pAlpha As System.Windows.Forms.Panel
    Protected WithEvents colRGB As System.Windows.Forms.Label

End Class
