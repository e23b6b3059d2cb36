Imports VOBJClasses.Objects
Imports VOBJClasses.Lists

''' <summary>
''' The binary importers through VOBJ.AutoLoad, as File > Load calls it: each small file in
''' tests/data gives known object, point and polygon counts, read by the importer named.
''' Families: IFF chunks (LWO, IOB, C4D, R3D), little-endian chunks (3DS, B3D), binary bodies
''' behind a header that shares its extension with a text format (PLY, STL, X), and GVO. An STL
''' triangle keeps its own three points. In 3ds_light a light object (position, then a colour
''' sub-chunk) comes before the tetrahedron.
''' </summary>
Public Class ImportBinaryTests
    Private Shared Function Load(ByVal file As String, ByRef importer As String) As VOBJList
        Dim l As New VOBJList
        Dim defs As New VOBJClasses.Import.Definitions.ImportDefaults
        defs.ImportFileName = file
        Dim imp = New VOBJ().AutoLoad(defs, l, 0)
        importer = If(imp Is Nothing, "", imp.FormatName)
        Return l
    End Function

    <Theory>
    <InlineData("lwo_cube.lwo", "Lightwave V4-5.6 Binary", 8, 6)>
    <InlineData("iob_tetra.iob", "Imagine 3.0", 4, 4)>
    <InlineData("c4d_tetra.c4d", "Cinema 4D", 4, 4)>
    <InlineData("r3d_tetra.r3d", "Real 3D 4.0", 4, 4)>
    <InlineData("3ds_tetra.3ds", "3D Studio", 4, 4)>
    <InlineData("3ds_light.3ds", "3D Studio", 4, 4)>
    <InlineData("b3d_tetra.b3d", "Blitz Basic Binary", 4, 4)>
    <InlineData("plybin_cube.ply", "Polygon File Format (Binary)", 8, 6)>
    <InlineData("stlbin_tetra.stl", "Stereolithography Binary", 12, 4)>
    <InlineData("stlbin_solid_tetra.stl", "Stereolithography Binary", 12, 4)>
    <InlineData("xbin_cube.x", "DirectX Mesh (Binary)", 8, 6)>
    <InlineData("gvo_tetra.gvo", "Inertia 3DFx", 4, 4)>
    Public Sub BinaryFileLoadsWithItsCounts(ByVal file As String, ByVal format As String, ByVal points As Integer, ByVal polys As Integer)
        Dim importer As String = ""
        Dim l = Load(LibraryTests.Data(file), importer)
        Assert.Equal(format, importer)
        Assert.Equal(1, l.Count)
        Assert.Equal(points, l(0).DataCount)
        Assert.Equal(polys, l(0).PolyCount)
    End Sub

    ''' <summary>
    ''' A big-endian PLY (double, float and short coordinates, ushort list counts) gives the
    ''' values it holds.
    ''' </summary>
    <Fact>
    Public Sub PlyBigEndianReadsItsValues()
        Dim l As New VOBJList
        Dim defs As New VOBJClasses.Import.Definitions.ImportDefaults
        defs.ImportFileName = LibraryTests.Data("plybin_tetra_be.ply")
        defs.Autoscale = False
        Call New VOBJ().AutoLoad(defs, l, 0)
        Assert.Equal(4, l(0).DataCount)
        Assert.Equal(4, l(0).PolyCount)
        Assert.Equal({2.5, 1.5, -3.0}, {l(0).MaxX, l(0).MaxY, l(0).MinZ})
    End Sub

    ''' <summary>
    ''' Face colours the file gives: B3D vertex colours (after the normals), the colour of an
    ''' LWO surface with a short name.
    ''' </summary>
    <Theory>
    <InlineData("b3d_tetra.b3d", 255, 0, 0)>
    <InlineData("lwo_cube.lwo", 200, 0, 0)>
    Public Sub FaceColourComesFromTheFile(ByVal file As String, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        Dim c = Load(LibraryTests.Data(file), "")(0).Surfaces(0).Color
        Assert.Equal({r, g, b}, {CInt(c.R), CInt(c.G), CInt(c.B)})
    End Sub

    ''' <summary>
    ''' The import scale factor keeps fractions in GVO points: x 100 times 0.013 gives 1.3.
    ''' </summary>
    <Fact>
    Public Sub GvoScaleFactorKeepsFractions()
        Dim l As New VOBJList
        Dim defs As New VOBJClasses.Import.Definitions.ImportDefaults
        defs.ImportFileName = LibraryTests.Data("gvo_tetra.gvo")
        defs.Autoscale = False
        defs.SF = 0.013
        Call New VOBJ().AutoLoad(defs, l, 0)
        Assert.Equal(1.3, l(0).MaxX, 6)
    End Sub

    ''' <summary>
    ''' File > Save All writes a multi-object file; loading it gives back the same objects.
    ''' </summary>
    <Theory>
    <InlineData("mvobj", "OSDM Multi VOBJ File", "Vector")>
    <InlineData("mobj", "OSDM Multi 3D Ball Object File", "3DBall")>
    Public Sub SaveAllLoadsBackTheSameObjects(ByVal ext As String, ByVal format As String, ByVal fx As String)
        Dim src As New VOBJList
        For Each n As String In {"One", "Two"}
            Dim lines As New List(Of String)(File.ReadAllLines(LibraryTests.Data("pyramid.vobj")))
            lines(0) = "FX=" & fx
            lines(1) = "Name=" & n
            ' 3D Ball objects are points only.
            If fx = "3DBall" Then lines.RemoveAll(Function(x) x.StartsWith("Poly") OrElse x.StartsWith("Color"))
            If n = "Two" Then lines.Add("Data 0,2,0")
            src.Add(New VOBJ(lines.ToArray()))
        Next
        Dim mfile = Path.Combine(Path.GetTempPath(), "vobjtest_" & Guid.NewGuid().ToString("N") & "." & ext)
        src.SaveAsMultiObject(mfile, , True)
        Dim importer As String = ""
        Dim back = Load(mfile, importer)
        Assert.Equal(format, importer)
        Assert.Equal(2, back.Count)
        For i As Integer = 0 To 1
            Assert.Equal(src(i).DataCount, back(i).DataCount)
            Assert.Equal(src(i).PolyCount, back(i).PolyCount)
            Assert.Equal(src(i).Output(), back(i).Output())
        Next
    End Sub

    ''' <summary>
    ''' A multi-object file that may only be read (here: held open by a reader that shares it
    ''' for reading only) still loads.
    ''' </summary>
    <Fact>
    Public Sub MultiObjectFileLoadsWhenOnlyReadable()
        Dim src As New VOBJList
        src.Add(New VOBJ(File.ReadAllLines(LibraryTests.Data("pyramid.vobj"))))
        src.Add(New VOBJ(File.ReadAllLines(LibraryTests.Data("pyramid.vobj"))))
        Dim mfile = Path.Combine(Path.GetTempPath(), "vobjtest_" & Guid.NewGuid().ToString("N") & ".mvobj")
        src.SaveAsMultiObject(mfile, , True)
        Dim back As VOBJList
        Using reader As New FileStream(mfile, FileMode.Open, FileAccess.Read, FileShare.Read)
            back = Load(mfile, "")
        End Using
        Assert.Equal(2, back.Count)
    End Sub
End Class
