Imports SampleApp
Imports VOBJClasses.Base
Imports VOBJClasses.Enums
Imports VOBJClasses.Lists
Imports VOBJClasses.Objects
Imports VOBJClasses.Structures

''' <summary>
''' Create menu, generator panel and Generate Primitive, and the primitives' Generate.
''' </summary>
Public Class PrimitiveTests

    ''' <summary>
    ''' File > New on the main form; generated objects are marked as saved first, so New asks
    ''' nothing.
    ''' </summary>
    Private Shared Function CleanForm() As Sample
        Dim f = ProgramTests.MainForm()
        For Each o As VOBJ In SettingsGeneral.VOBJList.Items
            o.Modified = False
            o.VOBJOrigin = VOBJOrigin.From_VOBJ_File
        Next
        f.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Puts the program's primitive idx back to its defaults, in the list, the registry and the
    ''' panel.
    ''' </summary>
    Private Shared Sub ResetPrimitive(ByVal idx As Integer)
        SettingsGeneral.PrimitivesList(idx) = CType(Activator.CreateInstance(SettingsGeneral.PrimitivesList(idx).GetType), PrimitivesCreatorBase)
        SettingsGeneral.PrimitivesList.SaveSettings()
        LoadAndSave.selobject(idx)
    End Sub

    Private Shared Function IndexOf(ByVal objectName As String) As Integer
        Return SettingsGeneral.PrimitivesList.FindIndex(Function(p) p.ObjectName = objectName)
    End Function

    <Fact>
    Public Sub CreateMenuListAndGenerateAddOneObjectEach()
        Dim f = CleanForm()
        Dim grid As Integer = IndexOf("Grid")
        Try
            f.mcone.PerformClick()
            Assert.True(f.pObjGenSettings.Visible)
            Assert.Equal("Cone", f.NewObjectName.Text)
            ' A click in the list selects the primitive of that row.
            f.lstPrimitives.CurrentCell = f.lstPrimitives.Rows(grid).Cells(1)
            Assert.Equal(grid, SettingsGeneral.m_SelObject)
            Assert.Equal("Grid", f.NewObjectName.Text)
            f.NewSeg1.Text = "4"
            For n As Integer = 1 To 2
                f.btnGeneratePrimitive.PerformClick()
                Application.DoEvents()
                Assert.Equal(n, SettingsGeneral.VOBJList.Count)
                Assert.Same(SettingsGeneral.VOBJList(n - 1), SettingsGeneral.oV)
                Assert.Equal("2-55-40-0/0/0", SettingsGeneral.oV.BriefSummary)
            Next
        Finally
            ResetPrimitive(grid)
            f.btnObjGenSettClose.PerformClick()
            CleanForm()
        End Try
    End Sub

    ''' <summary>
    ''' A setting box in error (red) stops Generate Primitive with a message; nothing is made.
    ''' </summary>
    <Theory>
    <InlineData("abc")>
    Public Sub GenerateWithASettingInErrorMakesNothing(ByVal width As String)
        Dim f = CleanForm()
        Dim grid As Integer = IndexOf("Grid")
        Try
            f.mgrid.PerformClick()
            f.NewWidth.Text = width
            Assert.True(f.NewWidth.isError)
            f.btnGeneratePrimitive.PerformClick()
            Assert.Equal(0, SettingsGeneral.VOBJList.Count)
            Assert.Contains("Generate Primitive: the settings in red must be numbers.", f.mInfo.Text)
        Finally
            ResetPrimitive(grid)
            f.btnObjGenSettClose.PerformClick()
        End Try
    End Sub

    ''' <summary>
    ''' A change of primitive while a setting is in error keeps the panel's next values out of
    ''' the primitive that was left.
    ''' </summary>
    <Fact>
    Public Sub ChangeAfterASettingInErrorSavesIntoTheShownPrimitive()
        Dim f = CleanForm()
        Dim grid As Integer = IndexOf("Grid")
        Dim cone As Integer = IndexOf("Cone")
        Try
            f.mgrid.PerformClick()
            f.NewWidth.Text = "abc"
            f.mcone.PerformClick()
            f.NewObjectName.Text = "Renamed Cone"
            f.mbox.PerformClick()
            Assert.Equal("Grid", SettingsGeneral.PrimitivesList(grid).Name)
            Assert.Equal("Renamed Cone", SettingsGeneral.PrimitivesList(cone).Name)
        Finally
            ResetPrimitive(grid)
            ResetPrimitive(cone)
            f.btnObjGenSettClose.PerformClick()
        End Try
    End Sub

    ''' <summary>
    ''' The panel's values, saved as Generate and a change of primitive save them, come back in
    ''' the list the next start restores.
    ''' </summary>
    <Theory>
    <InlineData("Box")>
    <InlineData("Cylinder")>
    <InlineData("Cog (Made Out of Boxes)")>
    <InlineData("Twisted Torus")>
    Public Sub PanelSettingsComeBackAtNextStart(ByVal objectName As String)
        Dim f = ProgramTests.MainForm()
        Dim idx As Integer = IndexOf(objectName)
        Try
            AdjObject.SelectObjectByName(objectName)
            Dim x As NewObjGen = SettingsGeneral.PrimitivesList(idx).Extra
            f.NewObjectName.Text = "Kept " & idx
            f.NewAlpha.Value = 200
            f.NewShadow.Value = 30
            f.NewOffset.X = -12.5
            f.NewOffset.Y = 7
            f.NewOffset.Z = 0.25
            f.NewColorMin.R = 10 : f.NewColorMin.G = 20 : f.NewColorMin.B = 30
            f.NewColorMax.R = 200 : f.NewColorMax.G = 210 : f.NewColorMax.B = 220
            f.NewRad1.Text = "1.5" : f.NewRad2.Text = "2.5" : f.NewAmp.Text = "0.75" : f.NewLoop.Text = "3.5"
            f.NewSeg1.Text = "6" : f.NewSeg2.Text = "7" : f.NewSeg3.Text = "3" : f.NewSeg4.Text = "4"
            f.NewWidth.Text = "111" : f.NewHeight.Text = "222" : f.NewDepth.Text = "333"
            f.NewColorSchema.Schema = 3
            LoadAndSave.SavePrimitivesSettings()

            Dim restored As New PrimitivesList(True)
            restored.RestoreSettings()
            Dim r As PrimitivesCreatorBase = restored(idx)
            Assert.Equal("Kept " & idx, r.Name)
            Assert.Equal(New Object() {200, 30, -12.5, 7.0, 0.25, 10, 20, 30, 200, 210, 220}, _
                New Object() {r.Alpha, r.Shadow, r.OffX, r.OffY, r.OffZ, r.ColorMinR, r.ColorMinG, r.ColorMinB, r.ColorMaxR, r.ColorMaxG, r.ColorMaxB})
            Dim e As NewObjGen = r.Extra
            Assert.Equal(New Object() {If(x.Rad1On, 1.5, x.Rad1Def), If(x.Rad2On, 2.5, x.Rad2Def), If(x.AmpOn, 0.75, x.AmpDef), If(x.LoopOn, 3.5, x.LoopDef), _
                If(x.Seg1On, 6, x.Seg1Def), If(x.Seg2On, 7, x.Seg2Def), If(x.Seg3On, 3, x.Seg3Def), If(x.Seg4On, 4, x.Seg4Def), _
                If(x.WidthOn, 111.0, x.WidthDef), If(x.HeightOn, 222.0, x.HeightDef), If(x.DepthOn, 333.0, x.DepthDef), If(x.ColorSchemaOn, 3, 1)}, _
                New Object() {e.Rad1Def, e.Rad2Def, e.AmpDef, e.LoopDef, e.Seg1Def, e.Seg2Def, e.Seg3Def, e.Seg4Def, e.WidthDef, e.HeightDef, e.DepthDef, r.ColorSchema})
        Finally
            ResetPrimitive(idx)
        End Try
    End Sub

    ''' <summary>
    ''' A primitive with the given segments and colour schema (unused values are ignored) has the
    ''' colours, points and polygons they imply, no polygon with fewer than three corners, its
    ''' polygons take the alpha, and an offset moves every point by exactly that offset.
    ''' </summary>
    <Theory>
    <InlineData("Box", 0, 0, 0, 0, 1, 3, 8, 6)>
    <InlineData("Checker Cube", 3, 0, 0, 0, 1, 2, 56, 54)>
    <InlineData("Cog (Made Out of Boxes)", 7, 5, 0, 0, 1, 6, 56, 42)>
    <InlineData("Cone", 9, 0, 0, 0, 1, 3, 11, 18)>
    <InlineData("Cube", 0, 0, 0, 0, 1, 6, 8, 6)>
    <InlineData("Cylinder", 7, 0, 0, 0, 3, 5, 16, 21)>
    <InlineData("Elongated Rhombic DodecaHedron", 0, 0, 0, 0, 1, 4, 18, 20)>
    <InlineData("Gem (Octahedron)", 0, 0, 0, 0, 1, 2, 6, 8)>
    <InlineData("Grid", 4, 3, 0, 0, 1, 2, 20, 12)>
    <InlineData("Hemisphere", 7, 9, 0, 0, 2, 2, 42, 50)>
    <InlineData("Hexagonal Prism", 0, 0, 0, 0, 1, 3, 12, 12)>
    <InlineData("Lumped Torus", 10, 6, 3, 0, 3, 4, 60, 60)>
    <InlineData("Pyramid", 0, 0, 0, 0, 1, 5, 5, 5)>
    <InlineData("Rhombic Dodeca Hedron", 0, 0, 0, 0, 1, 4, 14, 12)>
    <InlineData("Sphere", 9, 7, 0, 0, 1, 5, 82, 80)>
    <InlineData("Spiral Torus", 10, 6, 0, 3, 2, 6, 60, 60)>
    <InlineData("Star", 0, 0, 0, 0, 1, 2, 14, 24)>
    <InlineData("Tetrahedron", 3, 4, 0, 0, 1, 4, 4, 4)>
    <InlineData("Torus 1", 4, 3, 2, 2, 3, 12, 108, 48)>
    <InlineData("Torus 2", 10, 6, 0, 0, 2, 6, 60, 60)>
    <InlineData("Truncated Octahedron", 0, 0, 0, 0, 1, 4, 24, 30)>
    <InlineData("Twisted Torus", 4, 3, 3, 2, 1, 12, 144, 72)>
    Public Sub GeneratesWhatItsSettingsImply(ByVal objectName As String, ByVal seg1 As Integer, ByVal seg2 As Integer, ByVal seg3 As Integer, ByVal seg4 As Integer, ByVal schema As Integer, ByVal colours As Integer, ByVal points As Integer, ByVal polygons As Integer)
        Dim made As New List(Of VOBJ)
        For Each off As Double In New Double() {0, 25}
            Dim p As PrimitivesCreatorBase = New PrimitivesList(True).Find(Function(g) g.ObjectName = objectName)
            Dim x As NewObjGen = p.Extra
            If x.Seg1On Then x.Seg1Def = seg1
            If x.Seg2On Then x.Seg2Def = seg2
            If x.Seg3On Then x.Seg3Def = seg3
            If x.Seg4On Then x.Seg4Def = seg4
            p.Extra = x
            p.ColorSchema = schema
            p.Alpha = 200
            p.Shadow = 30
            p.Off = New Vertex(off, -2 * off, 3 * off)
            made.Add(p.Generate())
        Next
        Dim o As VOBJ = made(1)
        Assert.Equal(colours & "-" & points & "-" & polygons & "-0/0/0", o.BriefSummary)
        For i As Integer = 0 To o.Surfaces.Count - 1
            Dim pl As Polygon = o.Surfaces(i)
            Dim corners As New HashSet(Of String)
            For Each v As VVertex In New VVertex() {pl.P1V, pl.P2V, pl.P3V, pl.P4V}
                corners.Add(Math.Round(v.X, 3) & " " & Math.Round(v.Y, 3) & " " & Math.Round(v.Z, 3))
            Next
            Assert.True(corners.Count >= 3, "polygon " & i & " has " & corners.Count & " corners")
            ' The cog's tooth flanks are drawn 30 less opaque.
            Assert.Contains(pl.Alpha, New Integer() {200, 170})
        Next
        For i As Integer = 0 To o.Points.Count - 1
            Assert.Equal(New Double() {25, -50, 75}, New Double() {Math.Round(o.Points(i).X - made(0).Points(i).X, 6), Math.Round(o.Points(i).Y - made(0).Points(i).Y, 6), Math.Round(o.Points(i).Z - made(0).Points(i).Z, 6)})
        Next
    End Sub

    ''' <summary>
    ''' All eight faces of the gem turn the same way, as seen from its centre.
    ''' </summary>
    <Fact>
    Public Sub GemFacesAllTurnTheSameWay()
        Dim o As VOBJ = New PrimitivesList(True).Find(Function(g) g.ObjectName = "Gem (Octahedron)").Generate()
        Dim signs As New HashSet(Of Integer)
        For i As Integer = 0 To o.Surfaces.Count - 1
            Dim a = o.Surfaces(i).P1V, b = o.Surfaces(i).P2V, c = o.Surfaces(i).P3V
            ' (b - a) x (c - a) against the face centre; the gem is centred on the origin.
            Dim nx = (b.Y - a.Y) * (c.Z - a.Z) - (b.Z - a.Z) * (c.Y - a.Y)
            Dim ny = (b.Z - a.Z) * (c.X - a.X) - (b.X - a.X) * (c.Z - a.Z)
            Dim nz = (b.X - a.X) * (c.Y - a.Y) - (b.Y - a.Y) * (c.X - a.X)
            signs.Add(Math.Sign(nx * (a.X + b.X + c.X) + ny * (a.Y + b.Y + c.Y) + nz * (a.Z + b.Z + c.Z)))
        Next
        Assert.Equal(1, signs.Count)
    End Sub

    ''' <summary>
    ''' A-segments 0 for a sphere is raised to 2, as odd counts are raised by one.
    ''' </summary>
    <Fact>
    Public Sub SphereWithZeroASegmentsStillGenerates()
        Dim p As PrimitivesCreatorBase = New PrimitivesList(True).Find(Function(g) g.ObjectName = "Sphere")
        Dim x As NewObjGen = p.Extra
        x.Seg1Def = 0
        p.Extra = x
        Assert.Equal(40, p.Generate().PolyCount)
    End Sub

    ''' <summary>
    ''' A cone with a colour schema alternates its two side colours around the rim; each segment
    ''' adds its side, then its base wedge.
    ''' </summary>
    <Fact>
    Public Sub ConeSidesAlternateTheirColours()
        Dim p As PrimitivesCreatorBase = New PrimitivesList(True).Find(Function(g) g.ObjectName = "Cone")
        p.ColorSchema = 1
        Dim o = p.Generate()
        Assert.Equal({1, 2, 1, 2}, Enumerable.Range(0, 4).Select(Function(i) o.Surfaces(2 * i).Color.ID).ToArray())
    End Sub

    ''' <summary>
    ''' Hemisphere.Generate2 closes each ring: with the default 12 segments, the 13th point of a
    ''' ring lies on its first.
    ''' </summary>
    <Fact>
    Public Sub HemisphereGenerate2ClosesEachRing()
        Dim o = New VOBJClasses.PrimitivesCreator.Hemisphere().Generate2()
        Dim a = o.Points(13), b = o.Points(25)
        Assert.Equal(0, Math.Sqrt((a.X - b.X) ^ 2 + (a.Y - b.Y) ^ 2 + (a.Z - b.Z) ^ 2), 1)
    End Sub
End Class
