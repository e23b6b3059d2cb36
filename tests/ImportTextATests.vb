Imports VOBJClasses.Objects
Imports VOBJClasses.Lists

''' <summary>
''' Text importers, family A: one small hand-written file per importer (tests/data), loaded as
''' File > Load does (LibraryTests.Load: ImportDefaults with the file name, VOBJ.AutoLoad), checking
''' the importer AutoLoad chose and the objects, points and polygons the file implies. Objects of
''' one file are merged into one by the import defaults.
''' </summary>
Public Class ImportTextATests
    Private Shared Function Load(ByVal file As String, ByRef importer As String) As VOBJList
        Dim l As New VOBJList
        Dim defs As New VOBJClasses.Import.Definitions.ImportDefaults
        defs.ImportFileName = LibraryTests.Data(file)
        Dim imp = New VOBJ().AutoLoad(defs, l, 0)
        importer = If(imp Is Nothing, Nothing, imp.GetType().Name)
        Return l
    End Function

    ' Grouped by family: counted blocks (3D, MESH, NFF, OFF), prefixed lines (ASC, OBJ, 3D Ball),
    ' bracketed sections (FBX, IV, MA), XML (DAE), DAT (a Tecplot zone) and DXF (two 3DFACE
    ' triangles, three corners each). mesh_edges has an Edges block, which is not read, between
    ' its vertices and triangles.
    <Theory>
    <InlineData("3d_pyramid.3d", "Import_3D", 1, 5, 5)>
    <InlineData("mesh_tetra.mesh", "Import_MESH", 1, 4, 4)>
    <InlineData("mesh_edges.mesh", "Import_MESH", 1, 4, 4)>
    <InlineData("nff_cube.nff", "Import_NFF", 1, 8, 6)>
    <InlineData("nff_tetra.wtk", "Import_NFF", 1, 4, 4)>
    <InlineData("off_cube.off", "Import_OFF", 1, 8, 6)>
    <InlineData("off_tetra.geo", "Import_OFF", 1, 4, 4)>
    <InlineData("off_pyramid.gem", "Import_OFF", 1, 5, 5)>
    <InlineData("asc_cube.asc", "Import_ASC", 1, 8, 6)>
    <InlineData("asc_tetra.ase", "Import_ASC", 1, 8, 8)>
    <InlineData("obj_cube_mtl.obj", "Import_OBJ", 1, 8, 6)>
    <InlineData("obj_tetra.obj", "Import_OBJ", 1, 4, 4)>
    <InlineData("3dball_balls.obj", "Import_3DBall", 1, 4, 0)>
    <InlineData("fbx_cube.fbx", "Import_FBX", 1, 8, 6)>
    <InlineData("iv_cube.iv", "Import_IV", 1, 8, 6)>
    <InlineData("ma_cube.ma", "Import_MA", 1, 8, 6)>
    <InlineData("dae_cube.dae", "Import_DAE", 1, 8, 6)>
    <InlineData("dae_tetra.xml", "Import_DAE", 1, 4, 4)>
    <InlineData("dat_tetra.dat", "Import_DAT", 1, 4, 4)>
    <InlineData("dxf_faces.dxf", "Import_DXF", 1, 6, 2)>
    Public Sub AutoLoadPicksImporterAndCounts(ByVal file As String, ByVal importer As String, ByVal objects As Integer, ByVal points As Integer, ByVal polys As Integer)
        Dim chosen As String = Nothing
        Dim l = Load(file, chosen)
        Assert.Equal(importer, chosen)
        Assert.Equal(objects, l.Count)
        If objects > 0 Then
            Assert.Equal(points, l(0).DataCount)
            Assert.Equal(polys, l(0).PolyCount)
        End If
    End Sub

    ' Inventor materialIndex: face n takes the material its n-th index names (red, green, blue,
    ' red, green, blue).
    <Fact>
    Public Sub IvMaterialIndexColoursEachFace()
        Dim l = Load("iv_cube_materials.iv", Nothing)
        Dim rgb = l(0).Surfaces.Cast(Of VOBJClasses.Objects.Polygon)().Select(Function(p) CInt(p.Color.R) & "," & CInt(p.Color.G) & "," & CInt(p.Color.B))
        Assert.Equal({"255,0,0", "0,255,0", "0,0,255", "255,0,0", "0,255,0", "0,0,255"}, rgb.ToArray())
    End Sub

    ' An empty file and a text no importer takes end in the library's own message: AutoLoad
    ' returns no importer and no object, and throws nothing.
    <Theory>
    <InlineData("empty.obj")>
    <InlineData("unknown_note.off")>
    Public Sub UnknownOrEmptyFileEndsInMessage(ByVal file As String)
        Dim chosen As String = "?"
        Dim l = Load(file, chosen)
        Assert.Null(chosen)
        Assert.Equal(0, l.Count)
        Assert.Contains("Unknown or unsupported file format: " & LibraryTests.Data(file), VOBJClasses.Main.sysMessages.Errors.Cast(Of String)())
    End Sub

    ''' <summary>
    ''' A face line "count indices colour" in the simple polygon parsing the OFF definition sets
    ''' up, here with two parsers: the first gives the indices, the second adds nothing.
    ''' </summary>
    <Fact>
    Public Sub SimplePolyParsersGiveTheIndicesOnce()
        Dim pps As New VOBJClasses.Import.Parsing.PolyParsers With {.SimpleParse = True}
        pps.Add(New VOBJClasses.Import.Parsing.PolyParser With {.hasPolyPointCount = True})
        pps.Add(New VOBJClasses.Import.Parsing.PolyParser With {.hasPolyPointCount = True})
        Assert.Equal("0,1,2", pps.Parse("3 0 1 2 1 0 0", New VOBJClasses.Import.Definitions.ImportDefaults, New VColor(1, 255, 255, 255), New VColor(1, 255, 255, 255), False, "", "", Nothing, 0, 3))
    End Sub

    ' Faces of different colours stay triangles, and each keeps its own Material colour and its
    ' own number as label, in both objects (merged into one).
    <Fact>
    Public Sub AscFacesKeepTheirOwnColourAndLabel()
        Dim faces = Load("asc_tetra_colours.asc", Nothing)(0).Surfaces.Cast(Of VOBJClasses.Objects.Polygon)()
        Assert.Equal({"255,0,0 0", "0,255,0 1", "0,0,255 2", "255,0,0 3", "255,0,0 0", "0,255,0 1"}, faces.Select(Function(p) CInt(p.Color.R) & "," & CInt(p.Color.G) & "," & CInt(p.Color.B) & " " & p.Comment.Trim()).ToArray())
    End Sub

    ' An effect may hold an asset or a newparam before its profile_COMMON, a material an asset
    ' before its instance_effect, a geometry an asset before its mesh: the material's red still
    ' colours the faces.
    <Theory>
    <InlineData("<effect id=""red-fx"">", "<asset><created>2020-01-01</created></asset>")>
    <InlineData("<effect id=""red-fx"">", "<newparam sid=""s""><float>1</float></newparam>")>
    <InlineData("<material id=""red-mat"" name=""red"">", "<asset><created>2020-01-01</created></asset>")>
    <InlineData("<geometry id=""cube-mesh"" name=""Cube"">", "<asset><created>2020-01-01</created></asset>")>
    Public Sub DaeFindsEachPartAfterOtherChildren(ByVal parent As String, ByVal before As String)
        Dim src = Path.Combine(Path.GetTempPath(), "vobjtest_" & Guid.NewGuid().ToString("N") & ".dae")
        File.WriteAllText(src, File.ReadAllText(LibraryTests.Data("dae_cube.dae")).Replace(parent, parent & before))
        Dim c = Load(src, Nothing)(0).Surfaces(0).Color
        Assert.Equal({255, 0, 0}, {CInt(c.R), CInt(c.G), CInt(c.B)})
    End Sub

    ' COLLADA number lists broken over lines and padded with blanks (positions, vcount, p and
    ' the colour) read as with single spaces: 8 points and 6 red faces.
    <Fact>
    Public Sub DaeReadsNumberListsBrokenOverLines()
        Dim src = Path.Combine(Path.GetTempPath(), "vobjtest_" & Guid.NewGuid().ToString("N") & ".dae")
        Dim dae = File.ReadAllText(LibraryTests.Data("dae_cube.dae"))
        For Each list In {"-1 -1 -1 1 -1 -1 1 1 -1 -1 1 -1 -1 -1 1 1 -1 1 1 1 1 -1 1 1", "4 4 4 4 4 4", "0 3 2 1 4 5 6 7 0 1 5 4 1 2 6 5 2 3 7 6 3 0 4 7", "1 0 0 1"}
            dae = dae.Replace(list, vbLf & "  " & list.Replace(" ", vbLf & "  ") & vbLf)
        Next
        File.WriteAllText(src, dae)
        Dim o = Load(src, Nothing)(0)
        Dim c = o.Surfaces(0).Color
        Assert.Equal({8, 6, 255, 0, 0}, {o.DataCount, o.PolyCount, CInt(c.R), CInt(c.G), CInt(c.B)})
    End Sub

    ' Under a comma-decimal locale (de-DE) each text importer still reads dotted numbers as
    ' written: a coordinate changed to a decimal gives the file's z to x extent ratio (the SMF row
    ' moves its first object up by 0.5).
    <Theory>
    <InlineData("asc_cube.asc", "Z:1", "Z:0.5", 0.75)>
    <InlineData("ply_cube_ascii.ply", "0 1 1", "0 1 1.5", 1.5)>
    <InlineData("ma_cube.ma", "0.5 -0.5 -0.5;", "1 -0.5 -0.5;", 0.667)>
    <InlineData("x3d_cube.xml", "1 1 1,", "1 1 1.5,", 1.5)>
    <InlineData("mesh_tetra.mesh", "0 0 2 0", "0 0 0.5 0", 0.25)>
    <InlineData("nff_tetra.wtk", "0 0 2", "0 0 0.5", 0.25)>
    <InlineData("plg_two_objects.plg", "5 0 1", "5 0 0.5", 0.083)>
    <InlineData("ug_two_objects.ug", "q4 5 0 1", "q4 5 0 0.5", 0.083)>
    <InlineData("vobj_tetra.vobj", "Data 0,0,1", "Data 0,0,0.5", 0.5)>
    <InlineData("smf_two_objects.smf", "#$SMF 1.0", "#$SMF 1.0" & vbLf & "trans 0 0 0.5", 0.25)>
    <InlineData("dae_cube.dae", "-1 -1 1 1 -1 1 1 1 1 -1 1 1", "-1 -1 0.5 1 -1 0.5 1 1 0.5 -1 1 0.5", 0.75)>
    <InlineData("wrl_tetra_v1.wrl", "0 0 1 ]", "0 0 0.5 ]", 0.5)>
    Public Sub TextImportersReadDottedCoordinatesUnderACommaLocale(ByVal name As String, ByVal find As String, ByVal repl As String, ByVal ratio As Double)
        Dim o = LoadUnderACommaLocale(name, find, repl)
        Assert.Equal(ratio, (o.MaxV.Z - o.MinV.Z) / (o.MaxV.X - o.MinV.X), 3)
    End Sub

    ' The same for colours: a green of 0.5 gives 127 or 128 on the first face.
    <Theory>
    <InlineData("iv_cube.iv", "diffuseColor 0 0 1", "diffuseColor 0 0.5 1")>
    <InlineData("x_two_frames.x", "1.0;0.0;0.0;1.0;;", "1.0;0.5;0.0;1.0;;")>
    <InlineData("x3d_cube.xml", "diffuseColor=""0 1 0""", "diffuseColor=""0 0.5 0""")>
    <InlineData("off_cube.off", "4 0 3 2 1 1 0 0", "4 0 3 2 1 1 0.5 0")>
    <InlineData("vobj_tetra.vobj", "Color 1,0,0,255", "Color 1,1.0,0.5,0.0")>
    <InlineData("smf_two_objects.smf", "c 1 0 0", "c 1 0.5 0")>
    <InlineData("dae_cube.dae", "1 0 0 1", "1 0.5 0 1")>
    <InlineData("wrl_tetra_v1.wrl", "diffuseColor 1 0 0", "diffuseColor 1 0.5 0")>
    Public Sub TextImportersReadDottedColoursUnderACommaLocale(ByVal name As String, ByVal find As String, ByVal repl As String)
        Assert.InRange(LoadUnderACommaLocale(name, find, repl).Surfaces(0).Color.G, 127, 128)
    End Sub

    Private Shared Function LoadUnderACommaLocale(ByVal name As String, ByVal find As String, ByVal repl As String) As VOBJ
        Dim src = Path.Combine(Path.GetTempPath(), "vobjtest_" & Guid.NewGuid().ToString("N") & Path.GetExtension(name))
        File.WriteAllText(src, File.ReadAllText(LibraryTests.Data(name)).Replace(find, repl))
        Dim saved = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Return Load(src, Nothing)(0)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = saved
        End Try
    End Function
End Class
