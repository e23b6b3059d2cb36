<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BatchProcessing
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
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btnMiniM = New System.Windows.Forms.Button
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnCancelBatchFrm = New MyControls.GButton
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox1.Image = My.Resources.Resources.arrowse0
        Me.PictureBox1.Location = New System.Drawing.Point(37, 136)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(600, 30)
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'Timer1
        '
        Me.Timer1.Interval = 50
        '
        'btnMiniM
        '
        Me.btnMiniM.BackColor = System.Drawing.Color.Gainsboro
        Me.btnMiniM.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMiniM.Font = New System.Drawing.Font("Microsoft Sans Serif", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMiniM.ForeColor = System.Drawing.Color.Black
        Me.btnMiniM.Location = New System.Drawing.Point(610, 45)
        Me.btnMiniM.Name = "btnMiniM"
        Me.btnMiniM.Size = New System.Drawing.Size(30, 10)
        Me.btnMiniM.TabIndex = 3
        Me.btnMiniM.Text = "="
        Me.btnMiniM.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.ToolTip1.SetToolTip(Me.btnMiniM, "Minimize Window")
        Me.btnMiniM.UseVisualStyleBackColor = False
        '
        'btnCancelBatchFrm
        '
        Me.btnCancelBatchFrm.BeginColor = System.Drawing.SystemColors.Control
        Me.btnCancelBatchFrm.BeginColorDisabled = System.Drawing.Color.Black
        Me.btnCancelBatchFrm.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCancelBatchFrm.EndColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnCancelBatchFrm.EndColorDisabled = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.btnCancelBatchFrm.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancelBatchFrm.ForeColor = System.Drawing.Color.Yellow
        Me.btnCancelBatchFrm.ForeColorDisabled = System.Drawing.Color.DarkGray
        Me.btnCancelBatchFrm.Location = New System.Drawing.Point(230, 180)
        Me.btnCancelBatchFrm.Name = "btnCancelBatchFrm"
        Me.btnCancelBatchFrm.Size = New System.Drawing.Size(180, 50)
        Me.btnCancelBatchFrm.TabIndex = 2
        Me.btnCancelBatchFrm.Text = "Cancel Batch"
        Me.ToolTip1.SetToolTip(Me.btnCancelBatchFrm, "Cancel Batch Processes")
        Me.btnCancelBatchFrm.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(606, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 4)
        Me.Label2.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Location = New System.Drawing.Point(602, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(4, 22)
        Me.Label1.TabIndex = 6
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Silver
        Me.Label3.Location = New System.Drawing.Point(644, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(4, 22)
        Me.Label3.TabIndex = 7
        '
        'BatchProcessing
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.AutoValidate = System.Windows.Forms.AutoValidate.Disable
        Me.BackColor = System.Drawing.Color.Gray
        Me.BackgroundImage = My.Resources.Resources.BatchProcessing1
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.ClientSize = New System.Drawing.Size(670, 250)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnMiniM)
        Me.Controls.Add(Me.btnCancelBatchFrm)
        Me.Controls.Add(Me.PictureBox1)
        Me.DoubleBuffered = True
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BatchProcessing"
        Me.Opacity = 0.94
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "BatchProcessing"
        Me.TopMost = True
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents btnCancelBatchFrm As MyControls.GButton
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents btnMiniM As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
