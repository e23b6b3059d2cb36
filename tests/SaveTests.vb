Imports SampleApp
Imports VOBJClasses.Enums
Imports VOBJClasses.Objects

''' <summary>
''' File > Save, Save As, Save All, Convert to 3DBall, the Batch menu, the overwrite policy and the
''' external converter, each on the program's main form (ProgramTests.MainForm). Where a handler
''' shows a file or folder dialog, the routine it calls with the chosen name is called instead.
''' </summary>
Public Class SaveTests

    ''' <summary>
    ''' The main form emptied by File > New, with Overwrite as the policy. Objects New would ask
    ''' about (imported from other formats) are marked as saved first, so no question is shown.
    ''' </summary>
    Private Shared Function CleanForm() As Sample
        Dim f = ProgramTests.MainForm()
        For Each o As VOBJ In SettingsGeneral.VOBJList.Items
            o.Modified = False
            o.VOBJOrigin = VOBJOrigin.From_VOBJ_File
        Next
        f.NewToolStripMenuItem.PerformClick()
        f.mOverwOver.PerformClick()
        Application.DoEvents()
        Return f
    End Function

    Private Shared Function TempDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "vobjsave_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

    ''' <summary>A copy of the named test files in a new folder.</summary>
    Private Shared Function FolderOf(ParamArray names() As String) As String
        Dim d = TempDir()
        For Each n In names
            File.Copy(LibraryTests.Data(n), Path.Combine(d, n))
        Next
        Return d
    End Function

    Private Shared Function P(ByVal v As VVertex) As String
        Return String.Format(Globalization.CultureInfo.InvariantCulture, "{0:0.###},{1:0.###},{2:0.###}", v.X, v.Y, v.Z)
    End Function

    ''' <summary>The distinct points of the objects, sorted.</summary>
    Private Shared Function PointSet(ByVal objs As IEnumerable(Of VOBJ)) As List(Of String)
        Return objs.SelectMany(Function(o) o.Points.Items).Select(Function(v) P(v)).Distinct().OrderBy(Function(s) s).ToList()
    End Function

    ''' <summary>Each polygon as its sorted distinct corners, the list sorted.</summary>
    Private Shared Function PolySet(ByVal objs As IEnumerable(Of VOBJ)) As List(Of String)
        Return objs.SelectMany(Function(o) o.Surfaces.Items).
            Select(Function(q) String.Join(";", {q.P1V, q.P2V, q.P3V, q.P4V}.Select(Function(v) P(v)).Distinct().OrderBy(Function(s) s))).
            OrderBy(Function(s) s).ToList()
    End Function

#Region "Save As"
    ''' <summary>
    ''' Save As in each format of its dialog (the format code its FilterIndex gives): the file
    ''' starts as the format says, the object it came from keeps its polygons, and where an importer
    ''' exists File > Load gives back the same points and polygons, in one object per material
    ''' group the format writes (the pyramid has two colours).
    ''' </summary>
    <Theory>
    <InlineData("vobj", "vobj", "FX=Vector", 1)>
    <InlineData("obj", "obj", "mtllib pyr.mtl", 2)>
    <InlineData("rwx", "rwx", "ModelBegin", 0)>
    <InlineData("wrl", "wrl", "#VRML V1.0 ascii", 2)>
    <InlineData("wrl2", "wrl", "#VRML V2.0 utf8", 2)>
    <InlineData("off", "off", "OFF", 1)>
    <InlineData("ply", "ply", "format ascii 1.0", 1)>
    <InlineData("plyb", "ply", "format binary_little_endian 1.0", 1)>
    Public Sub SaveAsWritesEachFormat(ByVal code As String, ByVal ext As String, ByVal headLine As String, ByVal objects As Integer)
        CleanForm()
        LoadAndSave.LoadFile(LibraryTests.Data("pyramid.vobj"))
        Dim src = SettingsGeneral.oV
        Dim points = PointSet({src})
        Dim polys = PolySet({src})
        Dim file = Path.Combine(TempDir(), "pyr." & ext)

        src.Output(file, code, SettingsGeneral.m_OverW)

        Assert.Equal(polys, PolySet({src}))
        Dim head = IO.File.ReadLines(file, Text.Encoding.GetEncoding(28591)).Take(6).ToList()
        Assert.Contains(headLine, head)
        If code = "obj" Then Assert.True(IO.File.Exists(Path.ChangeExtension(file, "mtl")))
        If objects > 0 Then
            CleanForm()
            LoadAndSave.LoadFile(file)
            Assert.Equal(objects, SettingsGeneral.VOBJList.Count)
            Assert.Equal(points, PointSet(SettingsGeneral.VOBJList.Items))
            Assert.Equal(polys, PolySet(SettingsGeneral.VOBJList.Items))
        Else
            Dim lines = IO.File.ReadAllLines(file)
            Assert.Equal(5, lines.Count(Function(l) l.Trim().StartsWith("Vertex ")))
            Assert.Equal(5, lines.Count(Function(l) l.Trim().StartsWith("Triangle ") Or l.Trim().StartsWith("Quad ")))
        End If
        CleanForm()
    End Sub
#End Region

#Region "Save"
    ''' <summary>
    ''' File > Save is enabled once an object is selected and writes it back to its source file; a
    ''' multi-object source gets the whole list back through SaveAsMultiObject.
    ''' </summary>
    <Theory>
    <InlineData("vobj")>
    <InlineData("mvobj")>
    Public Sub SaveWritesBackToTheSourceFile(ByVal ext As String)
        Dim f = CleanForm()
        Dim file = Path.Combine(TempDir(), "src." & ext)
        If ext = "mvobj" Then
            LoadAndSave.LoadFile(LibraryTests.Data("pyramid.vobj"))
            LoadAndSave.LoadFile(LibraryTests.Data("vobj_tetra.vobj"))
            SettingsGeneral.VOBJList.SaveAsMultiObject(file, SettingsGeneral.m_OverW, False)
            f = CleanForm()
        Else
            IO.File.Copy(LibraryTests.Data("pyramid.vobj"), file)
        End If
        Assert.False(f.mSave.Enabled)

        LoadAndSave.LoadFile(file)
        Assert.True(f.mSave.Enabled)
        SettingsGeneral.oV.Name = "SavedBack"
        f.mSave.PerformClick()

        CleanForm()
        LoadAndSave.LoadFile(file)
        Assert.Equal(If(ext = "mvobj", 2, 1), SettingsGeneral.VOBJList.Count)
        Assert.Contains("SavedBack", SettingsGeneral.VOBJList.Items.Select(Function(o) o.Name))
        CleanForm()
    End Sub

    ''' <summary>
    ''' A mesh imported from another format keeps File > Save disabled, so its file is not
    ''' overwritten with VOBJ text; Save As is its way out.
    ''' </summary>
    <Theory>
    <InlineData("obj_tetra.obj")>
    Public Sub SaveLeavesAMeshOfAnotherFormatAlone(ByVal name As String)
        Dim f = CleanForm()
        Dim file = Path.Combine(TempDir(), name)
        IO.File.Copy(LibraryTests.Data(name), file)
        LoadAndSave.LoadFile(file)
        Assert.False(f.mSave.Enabled)
        f.mSave.PerformClick()
        Assert.Equal(IO.File.ReadAllText(LibraryTests.Data(name)), IO.File.ReadAllText(file))
        CleanForm()
    End Sub
#End Region

#Region "Save All"
    ''' <summary>
    ''' Save All writes every object into one multi-object file (mVOBJ, or mOBJ for 3D Ball
    ''' objects) and File > Load reads the same objects back.
    ''' </summary>
    <Theory>
    <InlineData("pyramid.vobj", "vobj_tetra.vobj", "mvobj")>
    <InlineData("3dball_balls.obj", "3dball_pair.obj", "mobj")>
    Public Sub SaveAllLoadsBackTheSameObjects(ByVal first As String, ByVal second As String, ByVal ext As String)
        CleanForm()
        LoadAndSave.LoadFile(LibraryTests.Data(first))
        LoadAndSave.LoadFile(LibraryTests.Data(second))
        Dim before = SettingsGeneral.VOBJList.Items.Select(Function(o) String.Join("|", o.FX, o.Name, o.ColorCount, o.DataCount, o.PolyCount, String.Join(" ", PointSet({o})))).ToList()
        Assert.Equal(2, before.Count)
        Dim file = Path.Combine(TempDir(), "all." & ext)

        SettingsGeneral.VOBJList.SaveAsMultiObject(file, SettingsGeneral.m_OverW, False)

        CleanForm()
        LoadAndSave.LoadFile(file)
        Dim after = SettingsGeneral.VOBJList.Items.Select(Function(o) String.Join("|", o.FX, o.Name, o.ColorCount, o.DataCount, o.PolyCount, String.Join(" ", PointSet({o})))).ToList()
        Assert.Equal(before, after)
        CleanForm()
    End Sub
#End Region

#Region "Convert to 3DBall"
    ''' <summary>
    ''' Convert to 3DBall writes the selected vector object as a 3D Ball object with the same points
    ''' and leaves the object in the list a vector object.
    ''' </summary>
    <Fact>
    Public Sub ConvertTo3DBallWritesABallObject()
        CleanForm()
        LoadAndSave.LoadFile(LibraryTests.Data("pyramid.vobj"))
        Dim src = SettingsGeneral.oV
        Dim points = PointSet({src})
        Dim file = Path.Combine(TempDir(), "pyr_ball.obj")

        LoadAndSave.ExportVobjTo3DBall(src, file)

        Assert.Equal("Vector", src.FX)
        Assert.Equal(5, src.PolyCount)
        Assert.Equal("FX=3DBall", IO.File.ReadLines(file).First())
        CleanForm()
        LoadAndSave.LoadFile(file)
        Assert.Equal(1, SettingsGeneral.VOBJList.Count)
        Assert.Equal("3DBall", SettingsGeneral.oV.FX)
        Assert.True(SettingsGeneral.m_PointMode)
        Assert.Equal(points, PointSet({SettingsGeneral.oV}))
        Assert.Equal(0, SettingsGeneral.oV.PolyCount)
        CleanForm()
    End Sub
#End Region

#Region "Batch"
    ''' <summary>
    ''' The VOBJ batch items (one handler, the format from the Tag) write each .vobj of the folder
    ''' in the Tag's format, with the extension that format uses.
    ''' </summary>
    <Theory>
    <InlineData("OBJ", "obj", "mtllib pyramid.mtl")>
    <InlineData("WRL2", "wrl", "#VRML V2.0 utf8")>
    <InlineData("PLYB", "ply", "format binary_little_endian 1.0")>
    Public Sub BatchConvertsEachVobjOfTheFolder(ByVal tag As String, ByVal ext As String, ByVal headLine As String)
        CleanForm()
        Dim inDir = FolderOf("pyramid.vobj", "vobj_tetra.vobj")
        Dim outDir = TempDir()

        LoadAndSave.BatchVOBJ2Format(inDir, outDir, LCase(tag))

        Assert.Equal({"pyramid." & ext, "vobj_tetra." & ext}, Directory.GetFiles(outDir, "*." & ext).Select(Function(x) Path.GetFileName(x)).OrderBy(Function(x) x).ToArray())
        Assert.Contains(headLine, IO.File.ReadLines(Path.Combine(outDir, "pyramid." & ext), Text.Encoding.GetEncoding(28591)).Take(6))
        Assert.False(SettingsGeneral.m_BatchIsRunning)
    End Sub

    ''' <summary>
    ''' Supported Meshes -> VOBJ with "output folder = input folder": each mesh of the folder saved
    ''' as .vobj beside it; the objects the batch cleared from the list leave the grid too.
    ''' </summary>
    <Fact>
    Public Sub BatchSavesSupportedMeshesAsVobj()
        Dim f = CleanForm()
        LoadAndSave.LoadFile(LibraryTests.Data("pyramid.vobj"))
        Dim dir = FolderOf("cube.obj", "cube.mtl", "off_cube.off")
        ' What mMesh2VOBJBatch_Click does once its folder dialog has given dir.
        SettingsGeneral.sBatchProcFolder = dir
        Menu.ShowImpDefSettings()
        f.btnMesh2VOBJBatch.Visible = True
        f.bInputFolderIsOutputM2VBatch.Visible = True
        Assert.Equal(1, CInt(f.bInputFolderIsOutputM2VBatch.Tag))

        f.btnMesh2VOBJBatch.PerformClick()

        Assert.Equal(0, SettingsGeneral.VOBJList.Count)
        Assert.Equal(0, SettingsGeneral.VOBJListGrid.Rows.Count)
        For Each n In {"cube.vobj", "off_cube.vobj"}
            Dim v As New VOBJ(Path.Combine(dir, n))
            Assert.Equal(8, v.DataCount)
            Assert.Equal(6, v.PolyCount)
        Next
        CleanForm()
    End Sub

    ''' <summary>
    ''' VOBJ -> VOBJ applies the current auto-manipulation preset to each .vobj of the folder; the
    ''' "output folder = input folder" switch toggles and, when on, the files are rewritten in place.
    ''' </summary>
    <Fact>
    Public Sub BatchAppliesThePresetToEachVobj()
        Dim f = CleanForm()
        Dim dir = FolderOf("pyramid.vobj", "vobj_tetra.vobj")
        Dim saved = SettingsGeneral.oCurrSet
        ' What mVOBJBatch_Click does once its folder dialog has given dir.
        SettingsGeneral.sBatchProcFolder = dir
        Menu.ShowAutoAdjSettings()
        f.btnStartProcessing.Visible = True
        f.bInputFolderIsOutput.Visible = True
        f.bInputFolderIsOutput.PerformClick()
        Assert.Equal(0, CInt(f.bInputFolderIsOutput.Tag))
        f.bInputFolderIsOutput.PerformClick()
        Assert.Equal(1, CInt(f.bInputFolderIsOutput.Tag))
        Try
            SettingsGeneral.oCurrSet = New VOBJClasses.Structures.VOBJAdjustmentSettings With {.FlipX = True}
            f.btnStartProcessing.PerformClick()
        Finally
            SettingsGeneral.oCurrSet = saved
        End Try

        For Each n In {"pyramid.vobj", "vobj_tetra.vobj"}
            Dim before = New VOBJ(LibraryTests.Data(n)).Points.Items.Select(Function(v) P(v)).ToList()
            Dim after = New VOBJ(Path.Combine(dir, n)).Points.Items.Select(Function(v) P(v)).ToList()
            Assert.Equal(before.Count, after.Count)
            Assert.NotEqual(before, after)
        Next
        ' Pyramid's second point, -1,0,-1, flipped on X.
        Assert.Equal("1,0,-1", P(New VOBJ(Path.Combine(dir, "pyramid.vobj")).Points.Items(1)))
        CleanForm()
    End Sub

    ''' <summary>
    ''' Cancel in the BatchProcessing window comes as a window message while the preset batch runs;
    ''' the batch stops before the next file.
    ''' </summary>
    <Fact>
    Public Sub PresetBatchStopsBeforeTheNextFileOnCancel()
        Dim f = CleanForm()
        Dim dir = FolderOf("pyramid.vobj", "vobj_tetra.vobj")
        Dim saved = SettingsGeneral.oCurrSet
        SettingsGeneral.sBatchProcFolder = dir
        Menu.ShowAutoAdjSettings()
        f.btnStartProcessing.Visible = True
        Dim h As New VOBJClasses.Support.Messages.InfoMessage(
            Sub(m) If m.Contains("Files processed") Then f.BeginInvoke(Sub() SettingsGeneral.m_CancelBatchProcessing = True))
        AddHandler VOBJClasses.Main.sysMessages.InfoMessageAdded, h
        Try
            SettingsGeneral.oCurrSet = New VOBJClasses.Structures.VOBJAdjustmentSettings With {.FlipX = True}
            f.btnStartProcessing.PerformClick()
        Finally
            RemoveHandler VOBJClasses.Main.sysMessages.InfoMessageAdded, h
            SettingsGeneral.oCurrSet = saved
            For Each w In Application.OpenForms.OfType(Of BatchProcessing)().ToList()
                w.Close()
            Next
        End Try
        Assert.Single({"pyramid.vobj", "vobj_tetra.vobj"}.Where(Function(n) File.ReadAllText(Path.Combine(dir, n)) <> File.ReadAllText(LibraryTests.Data(n))))
    End Sub

    ''' <summary>Cancel in the BatchProcessing window stops the batch before the next file.</summary>
    <Fact>
    Public Sub BatchStopsBeforeTheNextFileOnCancel()
        CleanForm()
        Dim inDir = FolderOf("pyramid.vobj", "vobj_tetra.vobj")
        Dim outDir = TempDir()
        ' Cancel is pressed while the first file is written (the window sets this flag).
        Dim h As New VOBJClasses.Support.Messages.InfoMessage(
            Sub(m) If m.Contains("written") Then SettingsGeneral.m_CancelBatchProcessing = True)
        AddHandler VOBJClasses.Main.sysMessages.InfoMessageAdded, h
        Try
            LoadAndSave.BatchVOBJ2Format(inDir, outDir, "off")
        Finally
            RemoveHandler VOBJClasses.Main.sysMessages.InfoMessageAdded, h
            For Each w In Application.OpenForms.OfType(Of BatchProcessing)().ToList()
                w.Close()
            Next
        End Try
        Assert.Single(Directory.GetFiles(outDir, "*.off"))
        CleanForm()
    End Sub
#End Region

#Region "overwrite policy"
    ''' <summary>
    ''' Each Options > Overwrite item sets the policy the writers follow when the output exists:
    ''' Save As (VOBJ.Output), Save All (SaveAsMultiObject) and the batch (its own Skip check, then
    ''' the same writer).
    ''' </summary>
    <Theory>
    <InlineData(OverwriteOptions.Overwrite, False, "off")>
    <InlineData(OverwriteOptions.Skip, False, "off")>
    <InlineData(OverwriteOptions.Skip, False, "vobj")>
    <InlineData(OverwriteOptions.AutoRenameNew, False, "off")>
    <InlineData(OverwriteOptions.AutoRenameExisting, False, "off")>
    <InlineData(OverwriteOptions.Skip, False, "mvobj")>
    <InlineData(OverwriteOptions.AutoRenameExisting, False, "mvobj")>
    <InlineData(OverwriteOptions.Skip, True, "off")>
    <InlineData(OverwriteOptions.AutoRenameNew, True, "off")>
    Public Sub WritersFollowTheOverwritePolicy(ByVal policy As OverwriteOptions, ByVal viaBatch As Boolean, ByVal ext As String)
        Dim f = CleanForm()
        Dim inDir = FolderOf("pyramid.vobj")
        Dim outDir = TempDir()
        Dim target = Path.Combine(outDir, "pyramid." & ext)
        Dim renamed = Path.Combine(outDir, "pyramid_1." & ext)
        IO.File.WriteAllText(target, "OLD")
        Try
            Dim items = {f.mOverwOver, f.mOverwSkip, f.mOverwAsk, f.mOverwRenNew, f.mOverwRenExist}
            items(policy).PerformClick()
            Assert.Equal(policy, SettingsGeneral.m_OverW)
            If viaBatch Then
                LoadAndSave.BatchVOBJ2Format(inDir, outDir, ext)
            Else
                LoadAndSave.LoadFile(Path.Combine(inDir, "pyramid.vobj"))
                If ext = "mvobj" Then SettingsGeneral.VOBJList.SaveAsMultiObject(target, SettingsGeneral.m_OverW, False) Else SettingsGeneral.oV.Output(target, ext, SettingsGeneral.m_OverW)
            End If
        Finally
            f.mOverwOver.PerformClick()
        End Try

        Dim targetOld = IO.File.ReadAllText(target) = "OLD"
        Select Case policy
            Case OverwriteOptions.Overwrite
                Assert.False(targetOld)
                Assert.False(IO.File.Exists(renamed))
            Case OverwriteOptions.Skip
                Assert.True(targetOld)
                Assert.False(IO.File.Exists(renamed))
            Case OverwriteOptions.AutoRenameNew
                Assert.True(targetOld)
                Assert.StartsWith("OFF", IO.File.ReadAllText(renamed))
            Case OverwriteOptions.AutoRenameExisting
                Assert.False(targetOld)
                Assert.Equal("OLD", IO.File.ReadAllText(renamed))
        End Select
        CleanForm()
    End Sub
#End Region

#Region "external converter"
    ''' <summary>
    ''' The converter path of the Load dialog (its second filter) imports through the converter
    ''' server, and a converter format of Save As exports through it.
    ''' </summary>
    <Fact>
    Public Sub ConverterImportsAndExports()
        CleanForm()
        Assert.True(OkinoSupport.hasOkino)
        Assert.StartsWith("|Okino PolyTrans Supported Formats|", OkinoSupport.OkinoImporters.Extensions(True))

        OkinoSupport.OkinoImport(LibraryTests.Data("cube.obj"))

        Assert.Equal(1, SettingsGeneral.VOBJList.Count)
        Assert.Equal(8, SettingsGeneral.oV.DataCount)
        Assert.Equal(6, SettingsGeneral.oV.PolyCount)
        Dim file = Path.Combine(TempDir(), "conv.obj")
        OkinoSupport.OkinoExport("OBJ", file)
        CleanForm()
        LoadAndSave.LoadFile(file)
        Assert.Equal(8, SettingsGeneral.oV.DataCount)
        Assert.Equal(6, SettingsGeneral.oV.PolyCount)
        CleanForm()
    End Sub

    ''' <summary>
    ''' The converter entry of File > Load's dialog (closed at once) lists the lower-case patterns
    ''' too, as file dialogs on Linux match case.
    ''' </summary>
    <Fact>
    Public Sub LoadDialogsConverterEntryListsLowerCaseFiles()
        Dim f = CleanForm()
        Using tm As New Timer With {.Interval = 50}
            AddHandler tm.Tick, Sub() Application.OpenForms.OfType(Of Form)().FirstOrDefault(Function(d) d.Modal)?.Close()
            tm.Start()
            f.LoadToolStripMenuItem.PerformClick()
        End Using
        Dim entry = f.OpenFileDialog1.Filter.Split("|"c)
        Assert.Equal("Okino PolyTrans Supported Formats", entry(2))
        Assert.Contains("*.obj", entry(3).Split(";"c))
    End Sub
#End Region

End Class
