Imports VOBJClasses.Objects
Imports VOBJClasses.Lists

''' <summary>
''' The library's load and save as the program calls them: VOBJ.AutoLoad picks the importer,
''' VOBJ.Output writes an export.
''' </summary>
Public Class LibraryTests
    Friend Shared Function Data(ByVal name As String) As String
        Return Path.Combine(Path.GetDirectoryName(GetType(LibraryTests).Assembly.Location), "data", name)
    End Function

    Friend Shared Function Load(ByVal file As String) As VOBJList
        Dim l As New VOBJList
        Dim defs As New VOBJClasses.Import.Definitions.ImportDefaults
        defs.ImportFileName = file
        Call New VOBJ().AutoLoad(defs, l, 0)
        Return l
    End Function

    <Fact>
    Public Sub AutoLoadReadsNativeVobj()
        Dim l = Load(Data("pyramid.vobj"))
        Assert.Equal(1, l.Count)
        Assert.Equal(5, l(0).DataCount)
        Assert.Equal(5, l(0).PolyCount)
        Assert.Equal(2, l(0).ColorCount)
        Assert.Equal(50, l(0).Surfaces(4).Shadow)
    End Sub

    <Fact>
    Public Sub AutoLoadReadsWavefrontObjWithMaterials()
        Dim l = Load(Data("cube.obj"))
        Assert.Equal(1, l.Count)
        Assert.Equal(8, l(0).DataCount)
        Assert.Equal(6, l(0).PolyCount)
        ' usemtl red / blue take their Kd colours from cube.mtl
        Assert.Equal(Color.FromArgb(255, 0, 0), Color.FromArgb(l(0).Surfaces(0).Color.R, l(0).Surfaces(0).Color.G, l(0).Surfaces(0).Color.B))
        Assert.Equal(Color.FromArgb(0, 0, 255), Color.FromArgb(l(0).Surfaces(5).Color.R, l(0).Surfaces(5).Color.G, l(0).Surfaces(5).Color.B))
    End Sub

    <Fact>
    Public Sub ObjOutputLoadsBackWithSameCounts()
        Dim src = Load(Data("pyramid.vobj"))(0)
        Dim dir = Path.Combine(Path.GetTempPath(), "vobjtest_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        src.Output(Path.Combine(dir, "pyr.obj"), "obj")
        Dim back = Load(Path.Combine(dir, "pyr.obj"))
        Assert.Equal(1, back.Count)
        Assert.Equal(src.DataCount, back(0).DataCount)
        Assert.Equal(src.PolyCount, back(0).PolyCount)
    End Sub

    <Fact>
    Public Sub SingleSortOrdersKeysAndPointersTogether()
        Dim keys() As Single = {2.5F, 1.5F}
        Dim pointers() As Integer = {0, 1}
        Call New VOBJClasses.Support.math3d().SingleSort(keys, pointers, 0, 1)
        Assert.Equal(New Single() {1.5F, 2.5F}, keys)
        Assert.Equal(New Integer() {1, 0}, pointers)
    End Sub

    ''' <summary>
    ''' PointSwap exchanges two corners of a quad, or of a triangle whose repeated P4 follows P1.
    ''' </summary>
    <Theory>
    <InlineData("edit_flat.vobj", 2, 2, 3, "1 5 4 2")>
    <InlineData("edit_flat.vobj", 2, 1, 2, "4 1 5 2")>
    <InlineData("edit_tris.vobj", 0, 2, 1, "2 1 0 2")>
    Public Sub PointSwapExchangesTwoCorners(ByVal file As String, ByVal surface As Integer, ByVal a As Integer, ByVal b As Integer, ByVal expected As String)
        Dim p = Load(Data(file))(0).Surfaces(surface)
        p.PointSwap(a, b)
        Assert.Equal(expected, p.P1 & " " & p.P2 & " " & p.P3 & " " & p.P4)
    End Sub

    ''' <summary>
    ''' With the intersection check on, the two crossing orders of a square are untangled in the
    ''' corners themselves, and a quad that is only slightly warped keeps its order.
    ''' </summary>
    <Fact>
    Public Sub IntersectionCheckUntanglesTheCornersOfACrossingQuad()
        VOBJClasses.Main.SelfIntersectPolyCheck = True
        Try
            Dim o = Load(Data("bowties.vobj"))(0)
            Assert.Equal(New Double() {4, 4, 4}, Enumerable.Range(0, 3).Select(Function(i) Math.Abs(o.Surfaces(i).isPolyClockwise)).ToArray())
            Assert.Equal("8 9 10 11", o.Surfaces(2).P1 & " " & o.Surfaces(2).P2 & " " & o.Surfaces(2).P3 & " " & o.Surfaces(2).P4)
        Finally
            VOBJClasses.Main.SelfIntersectPolyCheck = False
        End Try
    End Sub
    ''' <summary>
    ''' An importer used for text it does not take, then for a file, then for that text again
    ''' gives Nothing, and then twice for the file gives that file's objects alone, as a new
    ''' importer does.
    ''' </summary>
    <Theory>
    <InlineData("obj_tetra.obj")>
    <InlineData("c4d_tetra.c4d")>
    <InlineData("x3d_triangles.x3d")>
    <InlineData("asc_tetra.ase")>
    <InlineData("dae_tetra.xml")>
    <InlineData("dat_tetra.dat")>
    <InlineData("mesh_tetra.mesh")>
    <InlineData("plg_two_objects.plg")>
    <InlineData("rib_tetra.rib")>
    <InlineData("stla_tetra.stl")>
    <InlineData("stlbin_tetra.stl")>
    <InlineData("plybin_cube.ply")>
    <InlineData("ug_two_objects.ug")>
    <InlineData("wrl_tetra_v1.wrl")>
    <InlineData("x_tetra_ascii.x")>
    <InlineData("smf_tetra.smf")>
    <InlineData("lwo_cube.lwo")>
    <InlineData("b3d_tetra.b3d")>
    <InlineData("gvo_tetra.gvo")>
    <InlineData("xbin_cube.x")>
    <InlineData("xyz_grid.xyz")>
    <InlineData("3d_pyramid.3d")>
    <InlineData("3dball_balls.obj")>
    <InlineData("3ds_tetra.3ds")>
    <InlineData("dxf_faces.dxf")>
    <InlineData("iv_cube.iv")>
    <InlineData("pov_tetra.pov")>
    <InlineData("poly_tetra.poly")>
    <InlineData("r3d_tetra.r3d")>
    <InlineData("vobj_tetra.vobj")>
    Public Sub ImporterUsedAgainGivesTheFileAlone(ByVal file As String)
        Dim defs As New VOBJClasses.Import.Definitions.ImportDefaults With {.ImportFileName = Data(file)}
        Dim l As New VOBJList
        Dim first = New VOBJ().AutoLoad(defs, l, 0)
        Dim points = Function(v As VOBJList) Enumerable.Range(0, v.Count).Sum(Function(i) v(i).DataCount)
        Dim imp = CType(Activator.CreateInstance(first.GetType()), VOBJClasses.Import.Imports.ImportBase)
        Dim foreign As New VOBJClasses.Import.Definitions.ImportDefaults With {.ImportData = "no format"}
        imp.Import(foreign)
        imp.Import(defs)
        Assert.Null(imp.Import(foreign))
        imp.Import(defs)
        Assert.Equal(points(first.VOBJList), points(imp.Import(defs)))
    End Sub

    ''' <summary>
    ''' A point taken out of the middle of a PointList, by value or by position: the points behind
    ''' it move down with their IDs and source numbers, so the point added next has an ID of its own.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub PointRemovedFromTheMiddleRenumbersThoseBehind(ByVal byPosition As Boolean)
        Dim l As New PointList
        Dim pts = Enumerable.Range(1, 4).Select(Function(x) New VVertex(0, x, 0, 0)).ToArray()
        For i = 0 To 2 : l.AddByRef(pts(i)) : Next
        If byPosition Then l.RemoveAt(1) Else l.Remove(pts(1))
        l.AddByRef(pts(3))
        Assert.Equal({0, 1, 2}, l.Items.Select(Function(v) v.ID))
        Assert.Same(pts(2), l(2, True))
        Assert.Same(pts(3), l(3, True))
    End Sub

    ''' <summary>
    ''' A cleared PointList numbers the points added afterwards from 0 again.
    ''' </summary>
    <Fact>
    Public Sub PointListClearedStartsItsSourceNumbersAfresh()
        Dim l As New PointList
        For Each x In {1, 1, 2} : l.AddByRef(New VVertex(0, x, 0, 0)) : Next
        l.Clear()
        Dim a As New VVertex(0, 5, 0, 0), b As New VVertex(0, 6, 0, 0)
        l.AddByRef(a) : l.AddByRef(b)
        Assert.Same(b, l(1, True))
    End Sub

    ''' <summary>
    ''' A colour removed from the middle of a ColorList renumbers those behind it, so a colour
    ''' added later gets an ID of its own and source numbers still find their colours.
    ''' </summary>
    <Fact>
    Public Sub ColourRemovedFromTheMiddleRenumbersThoseBehind()
        Dim l As New ColorList
        Dim cs = Enumerable.Range(1, 4).Select(Function(i) New VColor(i, 10 * i, 0, 0)).ToArray()
        For i = 0 To 2 : l.AddByRef(cs(i)) : Next
        l.Remove(cs(1))
        l.AddByRef(cs(3))
        Assert.Equal({1, 2, 3}, l.Items.Select(Function(c) c.ID))
        Assert.Same(cs(2), l(3, True))
        Assert.Same(cs(3), l(4, True))
    End Sub

    ''' <summary>
    ''' A copy of a VOBJList is made even when a handler of its count event cannot be serialized,
    ''' and the copy takes no handler with it.
    ''' </summary>
    <Fact>
    Public Sub VOBJListWithAHandlerIsCopiedWithoutIt()
        Dim l = Load(Data("pyramid.vobj"))
        Dim calls As Integer = 0
        AddHandler l.ItemCountChanged, Sub(s, n) calls += 1
        Dim copy = CType(l.Clone(), VOBJList)
        copy.Add(New VOBJ())
        Assert.Equal({2, 0}, {copy.Count, calls})
    End Sub

#Region "Polygon"
    ''' <summary>
    ''' The face normal of a tilted quad counts the edge from its last corner back to its first.
    ''' </summary>
    <Fact>
    Public Sub FaceNormalOfATiltedQuadCountsItsClosingEdge()
        Dim v = {New VVertex(0, 0, 0, 0), New VVertex(1, 1, 0, 0), New VVertex(2, 1, 1, 1), New VVertex(3, 0, 1, 1)}
        Dim n = New Polygon(0, v(0), v(1), v(2), v(3), New VColor()).FaceNormal
        Assert.Equal({0, -0.7071, 0.7071}, {Math.Round(n.X, 4), Math.Round(n.Y, 4), Math.Round(n.Z, 4)})
    End Sub

    ''' <summary>
    ''' A polygon built on points without a colour counts one usage on each, and Destroy gives it
    ''' back.
    ''' </summary>
    <Fact>
    Public Sub PolygonOnPointsGivesBackTheirUsageOnDestroy()
        Dim v = Enumerable.Range(0, 4).Select(Function(i) New VVertex(i, i, 0, 0)).ToArray()
        Dim p As New Polygon(0, v(0), v(1), v(2), v(3))
        Assert.Equal(1, v(0).PolyUsage)
        p.Destroy()
        Assert.Equal(0, v(0).PolyUsage)
    End Sub

    ''' <summary>
    ''' WindowsColor takes a named colour as its ARGB value.
    ''' </summary>
    <Fact>
    Public Sub WindowsColorTakesANamedColour()
        Dim p = Load(Data("pyramid.vobj"))(0).Surfaces(0)
        p.WindowsColor = Color.Blue
        Assert.Equal(Color.FromArgb(255, 0, 0, 255), p.WindowsColor)
    End Sub
#End Region

    ''' <summary>
    ''' VOBJList.Sort moves each object's code with it, so a code still finds its own object.
    ''' </summary>
    <Fact>
    Public Sub SortedVOBJListKeepsEachCodeWithItsObject()
        Dim l As New VOBJList
        For Each n In {"c", "a", "b"} : l.Add(New VOBJ() With {.Name = n}) : Next
        Dim codes = Enumerable.Range(0, 3).ToDictionary(Function(i) l(i).Name, Function(i) l.GetItemCode(i))
        l.Sort(Comparer(Of VOBJ).Create(Function(x, y) String.CompareOrdinal(x.Name, y.Name)))
        Assert.Equal("a", l(0).Name)
        For Each kv In codes
            Assert.Equal(kv.Key, l.ItemByCode(kv.Value).Name)
        Next
    End Sub

    ''' <summary>
    ''' A copy made with New VOBJ(source) has lists of its own: scaling it leaves the source alone,
    ''' and its polygons move with its points.
    ''' </summary>
    <Theory>
    <InlineData("pyramid.vobj")>
    <InlineData("cube.obj")>
    <InlineData("anim_pyramid.vobj")>
    Public Sub CopiedObjectChangesAlone(ByVal file As String)
        Dim src = Load(Data(file))(0)
        Dim cornerMaxX = Function(v As VOBJ) v.Surfaces.Items.Max(Function(q) {q.P1V.X, q.P2V.X, q.P3V.X, q.P4V.X}.Max())
        Dim maxX = src.MaxX
        Dim copy As New VOBJ(src)
        copy.Scale(2, 2, 2)
        Assert.Equal({maxX, maxX}, {src.MaxX, cornerMaxX(src)})
        Assert.Equal({2 * maxX, 2 * maxX}, {copy.MaxX, cornerMaxX(copy)})
    End Sub
End Class
