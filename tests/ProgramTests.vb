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

    ''' <summary>
    ''' The program started with a file, as the registered .vobj viewer starts it, loads it: the
    ''' file becomes the first recent file in the settings of that start's home.
    ''' </summary>
    <Fact>
    Public Sub StartLoadsTheFileOnItsCommandLine()
        Dim home As String = Path.Combine(Path.GetTempPath(), "vobjstart_" & Guid.NewGuid().ToString("N"))
        Dim settings As String = Path.Combine(home, ".mono/registry/CurrentUser/software/vb and vba program settings/vobjtoolclass/various/values.xml")
        Dim file As String = LibraryTests.Data("pyramid.vobj")
        Dim psi As New Diagnostics.ProcessStartInfo("mono", """" & GetType(Sample).Assembly.Location & """ """ & file & """") With {.UseShellExecute = False}
        psi.EnvironmentVariables("HOME") = home
        Dim loaded As Func(Of Boolean) = Function() IO.File.Exists(settings) AndAlso IO.File.ReadAllText(settings).Contains(">" & file & "</value>")
        Using p = Diagnostics.Process.Start(psi)
            ToolsTests.RunUntil(loaded, 20000)
            p.Kill()
            p.WaitForExit()
        End Using
        Assert.True(loaded())
        Directory.Delete(home, True)
    End Sub
End Class
