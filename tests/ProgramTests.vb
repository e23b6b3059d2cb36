Imports SampleApp

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' The program as My.MyApplication starts it: its main form is the default instance that the
''' modules (LoadAndSave, Menu, RenderControls ...) reach as Sample.
''' </summary>
Public Class ProgramTests
    ''' <summary>
    ''' The default instance of the main window, shown (so Sample_Load has run) the first time.
    ''' </summary>
    Friend Shared Function MainForm() As Sample
        Dim f As Sample = SampleApp.My.MyProject.Forms.Sample
        If Not f.Visible Then
            f.Show()
            Application.DoEvents()
        End If
        Return f
    End Function

    <Fact>
    Public Sub StartsAndJoinsFileNew()
        Dim f = MainForm()
        Assert.True(Formloaded)
        LoadAndSave.LoadFile(LibraryTests.Data("pyramid.vobj"))
        Assert.True(SettingsGeneral.VOBJList.Count > 0)
        f.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Assert.Equal(0, SettingsGeneral.VOBJList.Count)
    End Sub
End Class
