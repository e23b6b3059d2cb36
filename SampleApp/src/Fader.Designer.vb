<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Fader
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
        Me.FadeTimer = New System.Windows.Forms.Timer(Me.components)
        Me.SuspendLayout()
        '
        'FadeTimer
        '
        Me.FadeTimer.Interval = 1
        '
        'Fader
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.ClientSize = New System.Drawing.Size(1088, 320)
        Me.ControlBox = False
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.IsMdiContainer = False
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Fader"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.Text = "Fader"
        Me.TopMost = True
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents FadeTimer As System.Windows.Forms.Timer

End Class
