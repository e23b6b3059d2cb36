Imports SampleApp

Public Class ImportJobTests
    <Fact>
    Public Sub Scratch()
        Dim f = ProgramTests.MainForm()
        f.NewToolStripMenuItem.PerformClick()
        LoadAndSave.LoadFile(LibraryTests.Data("pyramid.vobj"))
        Application.DoEvents()
        Console.WriteLine("NAME=[" & f.lblName.Text & "] oV=[" & SettingsGeneral.oV.Name & "] client=" & f.lblName.ClientSize.ToString() & " pad=" & f.lblName.Padding.ToString() & " font=" & f.lblName.Font.Height & " vis=" & f.lblName.Visible)
    End Sub
End Class
