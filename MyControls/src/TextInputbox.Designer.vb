<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TextInputbox

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If (Not (components) Is Nothing) Then
                    components.Dispose()
                End If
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
        Me.ErrorBackColor = Drawing.Color.IndianRed
        Me.ValueExtendedCheck = Globals.ExtendedCheck.None
        Me.ErrorForeColor = Drawing.Color.White
        Me.NormalBackColor = Me.BackColor
        Me.NormalForeColor = Me.ForeColor
        Me.DefaultValue = 0.0
        Me.RegExCheck = ""
        Me.isError = False
        Me.Autovalidate = False
        Me.AutoSize = False
        Me.Text = Me.DefaultValue
    End Sub

End Class
