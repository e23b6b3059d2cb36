<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class VOBJRawEdit
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        ' The grids are built on the first visibility change and laid out on every resize; both
        ' handlers are Private and have no Handles clause, so they are joined here.
        AddHandler Me.VisibleChanged, AddressOf frmInfo_VisibleChanged
        AddHandler Me.Resize, AddressOf frmInfo_Resize
        ' Save, right of the name box (placed from it, as the form is already scaled to its font),
        ' stays disabled until an edit (ObjectChanged).
        Me.btnSave.BeginColor = System.Drawing.SystemColors.Control
        Me.btnSave.EndColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.btnSave.EndColorDisabled = System.Drawing.Color.FromArgb(CType(CType(204, Byte), Integer), CType(CType(170, Byte), Integer), CType(CType(170, Byte), Integer))
        Me.btnSave.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ForeColor = System.Drawing.Color.Yellow
        Me.btnSave.ForeColorDisabled = System.Drawing.Color.DarkGray
        Me.btnSave.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSave.Location = New System.Drawing.Point(Me.objName.Right + 6, Me.objName.Top - 2)
        Me.btnSave.Size = New System.Drawing.Size(55, Me.objName.Height + 4)
        Me.btnSave.Text = "Save"
        Me.btnSave.Enabled = False
        Me.Controls.Add(Me.btnSave)
    End Sub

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

End Class
