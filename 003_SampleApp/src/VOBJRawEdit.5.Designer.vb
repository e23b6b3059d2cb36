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
