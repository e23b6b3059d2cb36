<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ProgramUpdates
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ProgramUpdates))
        Me.OnOffInputControl1 = New MyControls.OnOffInputControl
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnRegVwr = New MyControls.GButton
        Me.btnCheckForUpd = New MyControls.GButton
        Me.btnClose = New MyControls.GButton
        Me.GLabel1 = New MyControls.GLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblSavedFader = New MyControls.FadingLabel
        Me.lblFullDLURL = New System.Windows.Forms.Label
        Me.lblFullDLURLlink = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'OnOffInputControl1
        '
        Me.OnOffInputControl1.BackColor = System.Drawing.Color.FromArgb(CType(CType(96, Byte), Integer), CType(CType(96, Byte), Integer), CType(CType(96, Byte), Integer))
        Me.OnOffInputControl1.Checked = False
        Me.OnOffInputControl1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.OnOffInputControl1.Label = ""
        Me.OnOffInputControl1.LabelFont = New System.Drawing.Font("Lucida Console", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OnOffInputControl1.LabelForeColor = System.Drawing.Color.Yellow
        Me.OnOffInputControl1.Location = New System.Drawing.Point(304, 36)
        Me.OnOffInputControl1.Name = "OnOffInputControl1"
        Me.OnOffInputControl1.Size = New System.Drawing.Size(82, 35)
        Me.OnOffInputControl1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Yellow
        Me.Label1.Location = New System.Drawing.Point(21, 48)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(277, 23)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Automatically Check for Updates"
        '
        'btnRegVwr
        '
        Me.btnRegVwr.BeginColor = System.Drawing.SystemColors.Control
        Me.btnRegVwr.BeginColorDisabled = System.Drawing.Color.Black
        Me.btnRegVwr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRegVwr.EndColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnRegVwr.EndColorDisabled = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.btnRegVwr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegVwr.ForeColor = System.Drawing.Color.Yellow
        Me.btnRegVwr.ForeColorDisabled = System.Drawing.Color.Yellow
        Me.btnRegVwr.Location = New System.Drawing.Point(12, 217)
        Me.btnRegVwr.Name = "btnRegVwr"
        Me.btnRegVwr.Size = New System.Drawing.Size(180, 44)
        Me.btnRegVwr.TabIndex = 2
        Me.btnRegVwr.Text = "Register VOBJ Viewer"
        Me.btnRegVwr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRegVwr.UseVisualStyleBackColor = True
        '
        'btnCheckForUpd
        '
        Me.btnCheckForUpd.BeginColor = System.Drawing.SystemColors.Control
        Me.btnCheckForUpd.BeginColorDisabled = System.Drawing.Color.Black
        Me.btnCheckForUpd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCheckForUpd.EndColor = System.Drawing.SystemColors.ActiveCaption
        Me.btnCheckForUpd.EndColorDisabled = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.btnCheckForUpd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCheckForUpd.ForeColor = System.Drawing.Color.Yellow
        Me.btnCheckForUpd.ForeColorDisabled = System.Drawing.Color.Yellow
        Me.btnCheckForUpd.Location = New System.Drawing.Point(198, 217)
        Me.btnCheckForUpd.Name = "btnCheckForUpd"
        Me.btnCheckForUpd.Size = New System.Drawing.Size(172, 44)
        Me.btnCheckForUpd.TabIndex = 3
        Me.btnCheckForUpd.Text = "Check for Updates Now"
        Me.btnCheckForUpd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCheckForUpd.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.BeginColor = System.Drawing.Color.Red
        Me.btnClose.BeginColorDisabled = System.Drawing.Color.Black
        Me.btnClose.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClose.EndColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnClose.EndColorDisabled = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.btnClose.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.ForeColor = System.Drawing.Color.Yellow
        Me.btnClose.ForeColorDisabled = System.Drawing.Color.Yellow
        Me.btnClose.Location = New System.Drawing.Point(379, 217)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(172, 44)
        Me.btnClose.TabIndex = 4
        Me.btnClose.Text = "&Close"
        Me.btnClose.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'GLabel1
        '
        Me.GLabel1.BeginColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GLabel1.EndColor = System.Drawing.Color.Blue
        Me.GLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GLabel1.ForeColor = System.Drawing.Color.Yellow
        Me.GLabel1.Location = New System.Drawing.Point(3, 86)
        Me.GLabel1.Name = "GLabel1"
        Me.GLabel1.Size = New System.Drawing.Size(556, 128)
        Me.GLabel1.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Yellow
        Me.Label2.Location = New System.Drawing.Point(8, 90)
        Me.Label2.Name = "Label2"
        Me.Label2.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.Label2.Size = New System.Drawing.Size(547, 120)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.BackColor = System.Drawing.Color.Transparent
        Me.LinkLabel1.Cursor = System.Windows.Forms.Cursors.Hand
        Me.LinkLabel1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LinkLabel1.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.LinkLabel1.LinkColor = System.Drawing.Color.Yellow
        Me.LinkLabel1.Location = New System.Drawing.Point(94, 122)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(213, 16)
        Me.LinkLabel1.TabIndex = 7
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "http://www.vobjtools.example/osdm/ "
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Courier New", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(20, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(269, 39)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Program Updates"
        '
        'lblSavedFader
        '
        Me.lblSavedFader.BackColor = System.Drawing.Color.Transparent
        Me.lblSavedFader.ffAutoFade = True
        Me.lblSavedFader.ffBringCtrlToFront = True
        Me.lblSavedFader.ffDisplayPause = 1000
        Me.lblSavedFader.ffHideCtrlWhenDone = True
        Me.lblSavedFader.ffText = "Settings Saved"
        Me.lblSavedFader.ffTransitionStep = 4
        Me.lblSavedFader.ffTransitionTime = 1
        Me.lblSavedFader.ffUnderObject = Nothing
        Me.lblSavedFader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblSavedFader.ForeColor = System.Drawing.Color.Yellow
        Me.lblSavedFader.Location = New System.Drawing.Point(379, 9)
        Me.lblSavedFader.Margin = New System.Windows.Forms.Padding(4, 3, 4, 3)
        Me.lblSavedFader.Name = "lblSavedFader"
        Me.lblSavedFader.Size = New System.Drawing.Size(180, 44)
        Me.lblSavedFader.TabIndex = 10007
        Me.lblSavedFader.Visible = False
        '
        'lblFullDLURL
        '
        Me.lblFullDLURL.BackColor = System.Drawing.Color.Transparent
        Me.lblFullDLURL.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFullDLURL.ForeColor = System.Drawing.Color.White
        Me.lblFullDLURL.Location = New System.Drawing.Point(18, 173)
        Me.lblFullDLURL.Name = "lblFullDLURL"
        Me.lblFullDLURL.Size = New System.Drawing.Size(129, 23)
        Me.lblFullDLURL.TabIndex = 10008
        Me.lblFullDLURL.Text = "Full Download URL:"
        Me.lblFullDLURL.Visible = False
        '
        'lblFullDLURLlink
        '
        Me.lblFullDLURLlink.AutoEllipsis = True
        Me.lblFullDLURLlink.BackColor = System.Drawing.Color.Transparent
        Me.lblFullDLURLlink.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblFullDLURLlink.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFullDLURLlink.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
        Me.lblFullDLURLlink.LinkColor = System.Drawing.Color.Yellow
        Me.lblFullDLURLlink.Location = New System.Drawing.Point(143, 173)
        Me.lblFullDLURLlink.Name = "lblFullDLURLlink"
        Me.lblFullDLURLlink.Size = New System.Drawing.Size(382, 16)
        Me.lblFullDLURLlink.TabIndex = 10009
        Me.lblFullDLURLlink.TabStop = True
        Me.lblFullDLURLlink.Text = "http://www.vobjtools.example/osdm/ "
        Me.lblFullDLURLlink.Visible = False
        '
        'ProgramUpdates
        '
        Me.AccessibleRole = System.Windows.Forms.AccessibleRole.None
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackgroundImage = My.Resources.Resources.FormBg1
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.CausesValidation = False
        Me.ClientSize = New System.Drawing.Size(563, 273)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblFullDLURLlink)
        Me.Controls.Add(Me.lblFullDLURL)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LinkLabel1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.GLabel1)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.btnCheckForUpd)
        Me.Controls.Add(Me.btnRegVwr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.OnOffInputControl1)
        Me.Controls.Add(Me.lblSavedFader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ProgramUpdates"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Program Updates & Extras"
        Me.TopMost = True
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents OnOffInputControl1 As MyControls.OnOffInputControl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnRegVwr As MyControls.GButton
    Friend WithEvents btnCheckForUpd As MyControls.GButton
    Friend WithEvents btnClose As MyControls.GButton
    Friend WithEvents GLabel1 As MyControls.GLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblSavedFader As MyControls.FadingLabel
    Friend WithEvents lblFullDLURL As System.Windows.Forms.Label
    Friend WithEvents lblFullDLURLlink As System.Windows.Forms.LinkLabel
End Class
