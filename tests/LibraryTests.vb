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
End Class
