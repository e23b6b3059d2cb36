Partial Public Class CustomPanel
    Inherits System.Windows.Forms.Panel

#Region " Vom Komponenten-Designer generierter Code "

    'Die Dispose-Methode überschreibt die Dispose-Methode der Basisklasse, damit hier Bereinigungscode implementiert werden kann.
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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Sie kann verändert werden, indem der Windows Form-Designer verwendet wird.  
    'Das Verändern mit dem Code-Editor ist nicht möglich.
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'CustomPanel
        '
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
