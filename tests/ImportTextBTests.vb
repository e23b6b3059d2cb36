Imports VOBJClasses.Objects
Imports VOBJClasses.Lists

''' <summary>
''' Text importers PLG to XYZ through VOBJ.AutoLoad, as File > Load calls it: each small file in
''' tests/data is read by the importer named and gives known object, point and polygon counts
''' (the default import merges a file's objects into one).
''' </summary>
Public Class ImportTextBTests
    Private Shared Function Load(ByVal file As String, ByRef importer As String) As VOBJList
        Dim l As New VOBJList
        Dim defs As New VOBJClasses.Import.Definitions.ImportDefaults
        defs.ImportFileName = file
        Dim imp = New VOBJ().AutoLoad(defs, l, 0)
        importer = If(imp Is Nothing, "", imp.FormatName)
        Return l
    End Function

    <Theory>
    <InlineData("plg_two_objects.plg", "Render386", 1, 7, 5)>
    <InlineData("raw_tetra.raw", "Aldus Super 3D (Mac)", 1, 4, 4)>
    <InlineData("smf_tetra.smf", "Simple Mesh Format", 1, 4, 4)>
    <InlineData("smf_two_objects.smf", "Simple Mesh Format", 1, 8, 8)>
    <InlineData("smf_vertex_colours.smf", "Simple Mesh Format", 1, 4, 1)>
    <InlineData("ug_two_objects.ug", "Unigrafix", 1, 7, 3)>
    <InlineData("vobj_tetra.vobj", "OSDM Vector Object", 1, 4, 4)>
    <InlineData("ply_cube_ascii.ply", "Standford Polygon File Format (ASCII)", 1, 8, 6)>
    <InlineData("stla_tetra.stl", "Stereolithography ASCII", 1, 12, 4)>
    <InlineData("x_tetra_ascii.x", "DirectX Mesh (ASCII)", 1, 4, 4)>
    <InlineData("wrl_tetra_v1.wrl", "VRML 1.0 WRL", 1, 4, 4)>
    <InlineData("wrl_two_shapes_v2.wrl", "VRML 2.0 WRL", 1, 7, 5)>
    <InlineData("x3d_two_shapes.x3d", "Extensible 3D (X3D) XML", 1, 7, 5)>
    <InlineData("x3d_cube.xml", "Extensible 3D (X3D) XML", 1, 8, 6)>
    <InlineData("x3d_triangles.x3d", "Extensible 3D (X3D) XML", 1, 4, 2)>
    <InlineData("poly_tetra.poly", "Polygon Def", 1, 4, 4)>
    <InlineData("pov_tetra.pov", "Persistance of Vision", 1, 4, 4)>
    <InlineData("pov_polygon.pov", "Persistance of Vision", 1, 4, 1)>
    <InlineData("rib_tetra.rib", "RenderMan", 1, 4, 4)>
    <InlineData("xyz_grid.xyz", "Graph Coordinates", 1, 4, 1)>
    Public Sub TextFileLoadsWithItsCounts(ByVal file As String, ByVal format As String, ByVal objects As Integer, ByVal points As Integer, ByVal polys As Integer)
        ' POLY, POV and RIB hold a tetrahedron; pov_polygon and XYZ one quad.
        Dim importer As String = ""
        Dim l = Load(LibraryTests.Data(file), importer)
        Assert.Equal(format, importer)
        Assert.Equal(objects, l.Count)
        If objects = 0 Then Return
        Assert.Equal(points, l(0).DataCount)
        Assert.Equal(polys, l(0).PolyCount)
    End Sub

    ''' <summary>
    ''' A PLG file without header holds two mesh blocks; the first object is kept when the second
    ''' block starts.
    ''' </summary>
    <Fact>
    Public Sub PlgWithoutHeaderKeepsEachBlock()
        Dim defs As New VOBJClasses.Import.Definitions.ImportDefaults
        defs.ImportFileName = LibraryTests.Data("plg_two_blocks_no_header.plg")
        defs.MergeObjects = False
        Dim l As New VOBJList
        Call New VOBJ().AutoLoad(defs, l, 0)
        Assert.Equal({1, 4}, l.Select(Function(o) o.AnyPolygonCount).ToArray())
    End Sub

    ''' <summary>
    ''' X3D colours per face (colorPerVertex="false"): face n takes the colour its colorIndex
    ''' entry names, here blue then red.
    ''' </summary>
    <Fact>
    Public Sub X3DFaceColoursFollowColorIndex()
        Dim l = Load(LibraryTests.Data("x3d_face_colours.x3d"), "")
        Dim c0 = l(0).Surfaces(0).Color
        Dim c1 = l(0).Surfaces(1).Color
        Assert.Equal({0, 0, 255}, {CInt(c0.R), CInt(c0.G), CInt(c0.B)})
        Assert.Equal({255, 0, 0}, {CInt(c1.R), CInt(c1.G), CInt(c1.B)})
    End Sub

    ''' <summary>
    ''' A DirectX text file with two frames keeps each object's own name; the face colours come
    ''' from the materials by index, and a repeated material colour does not colour the next
    ''' object.
    ''' </summary>
    <Fact>
    Public Sub XFramesKeepTheirNamesAndMaterialColours()
        Dim defs As New VOBJClasses.Import.Definitions.ImportDefaults
        defs.ImportFileName = LibraryTests.Data("x_two_frames.x")
        defs.MergeObjects = False
        Dim l As New VOBJList
        Call New VOBJ().AutoLoad(defs, l, 0)
        Assert.Equal({"First", "Second"}, {l(0).Name, l(1).Name})
        Assert.Equal({"255,0,0", "0,0,255", "255,0,0", "0,0,255"}, Enumerable.Range(0, 4).Select(Function(i) l(0).Surfaces(i).Color.R & "," & l(0).Surfaces(i).Color.G & "," & l(0).Surfaces(i).Color.B).ToArray())
        Assert.Equal("255,255,255", l(1).Surfaces(0).Color.R & "," & l(1).Surfaces(0).Color.G & "," & l(1).Surfaces(0).Color.B)
    End Sub

    ''' <summary>
    ''' An Aldus RAW importer used twice gives the same object the second time, without the
    ''' surfaces of the first run.
    ''' </summary>
    <Fact>
    Public Sub RawImporterUsedTwiceGivesTheSameObject()
        Dim defs As New VOBJClasses.Import.Definitions.ImportDefaults
        defs.ImportFileName = LibraryTests.Data("raw_tetra.raw")
        defs.ImportData = Join(File.ReadAllLines(defs.ImportFileName), vbCrLf)
        Dim imp As New VOBJClasses.Import.Imports.Import_RAW
        imp.Import(defs)
        Dim l = imp.Import(defs)
        Assert.Equal(1, l.Count)
        Assert.Equal(4, l(0).DataCount)
        Assert.Equal(4, l(0).PolyCount)
    End Sub

    <Fact>
    Public Sub VobjColourWithIdAndFractionsKeepsItsId()
        ' Colour 2 is given as fractions; the last polygon uses it.
        Dim src = Path.Combine(Path.GetTempPath(), "vobjtest_" & Guid.NewGuid().ToString("N") & ".vobj")
        File.WriteAllText(src, File.ReadAllText(LibraryTests.Data("vobj_tetra.vobj")).Replace("Colors=1", "Colors=2").Replace("Color 1,0,0,255", "Color 1,0,0,255" & vbCrLf & "Color 2,0.5,0.25,1.0").Replace("Poly 1,2,3,1,1,", "Poly 1,2,3,1,2,"))
        Dim importer As String = ""
        Dim c = Load(src, importer)(0).Surfaces(3).Color
        Assert.Equal({128, 64, 255}, {c.R, c.G, c.B})
    End Sub
End Class
