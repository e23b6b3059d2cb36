Imports System.Reflection
Imports SampleApp
Imports SampleApp.Rendering

''' <summary>
''' The preview and the mesh edit mode on the program's main form. Objects come from
''' tests/data through LoadAndSave.LoadFile; the edit view is entered with btnEditMode; faces, edges
''' and points are picked at the renderer's own projection through the preview panel's mouse events;
''' an edit is then made by the routine its key (D or M) calls. Every test starts and ends with an
''' empty list in the DirectX view.
''' </summary>
Public Class PreviewEditTests
    Implements IDisposable

    Private ReadOnly f As Sample

    Public Sub New()
        f = ProgramTests.MainForm()
        Reset()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Reset()
    End Sub

    Private Sub Reset()
        If Not f.mDirectXRender.Checked Then RenderControls.SwitchRenderer()
        ' File > New asks before it drops edited objects; the edits made here need no saving.
        For i As Integer = 0 To SettingsGeneral.VOBJList.Count - 1
            SettingsGeneral.VOBJList(i).Modified = False
        Next
        f.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
    End Sub

#Region "Helpers"
    Private Sub Load(ByVal ParamArray files() As String)
        For Each file As String In files
            LoadAndSave.LoadFile(LibraryTests.Data(file))
        Next
        Application.DoEvents()
    End Sub

    ''' <summary>Switch to Edit Mode, then the edit tool.</summary>
    Private Sub Edit(Optional ByVal tool As RadioButton = Nothing)
        f.btnEditMode.PerformClick()
        Application.DoEvents()
        Assert.False(f.mDirectXRender.Checked)
        If tool IsNot Nothing Then tool.Checked = True
        ' The edit view projects the mesh in its render pass, which runs when the form is idle.
        ToolsTests.RunUntil(Function() RenderingGlobals.m_meshloaded AndAlso Not RenderingGlobals.bChanged, 10000)
    End Sub

    Private Shared Sub Raise(ByVal c As Control, ByVal onEvent As String, ByVal e As EventArgs)
        GetType(Control).GetMethod(onEvent, BindingFlags.NonPublic Or BindingFlags.Instance, Nothing, New Type() {e.GetType()}, Nothing).Invoke(c, New Object() {e})
    End Sub

    ''' <summary>The mouse moves to p on the preview and clicks there.</summary>
    Private Sub Pick(ByVal p As PointF, Optional ByVal button As MouseButtons = MouseButtons.Left)
        Dim pt As Point = Point.Round(p)
        Raise(f.ppreview, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, pt.X, pt.Y, 0))
        ' Clicks closer than 2 ms to the previous one are dropped.
        Threading.Thread.Sleep(10)
        Raise(f.ppreview, "OnMouseClick", New MouseEventArgs(button, 1, pt.X, pt.Y, 0))
    End Sub

    Private Shared Function Vertex(ByVal i As Integer) As PointF
        Return RenderingGlobals.RenderVertices(i).dv
    End Function

    Private Shared Function Face(ByVal i As Integer) As PointF
        Dim dp() As PointF = RenderingGlobals.RenderFaces(i).dp
        Return New PointF(dp.Average(Function(p) p.X), dp.Average(Function(p) p.Y))
    End Function

    ''' <summary>A whole pixel on the drawn line between render vertices a and b.</summary>
    Private Shared Function EdgePoint(ByVal a As Integer, ByVal b As Integer) As PointF
        Dim pa As PointF = Vertex(a), pb As PointF = Vertex(b)
        For t As Integer = 20 To 80
            Dim x As Single = pa.X + (pb.X - pa.X) * t / 100.0F, y As Single = pa.Y + (pb.Y - pa.Y) * t / 100.0F
            If Math.Abs(x - Math.Round(x)) < 0.2 And Math.Abs(y - Math.Round(y)) < 0.2 Then Return New PointF(CSng(Math.Round(x)), CSng(Math.Round(y)))
        Next
        Return New PointF((pa.X + pb.X) / 2, (pa.Y + pb.Y) / 2)
    End Function

    Private Shared Function Obj(ByVal i As Integer) As VOBJClasses.Objects.VOBJ
        Return SettingsGeneral.VOBJList(i)
    End Function

    Private Shared Function Corners(ByVal p As VOBJClasses.Objects.Polygon) As Integer()
        Return New Integer() {p.P1, p.P2, p.P3, p.P4}
    End Function

    Private Shared Function Rgb(ByVal c As VOBJClasses.Objects.VColor) As Color
        Return Color.FromArgb(c.R, c.G, c.B)
    End Function

    ''' <summary>The square's corners 0..3 in turn, with 0-2 and 1-3 as its diagonals.</summary>
    Private Shared Sub AssertSquare(ByVal p As VOBJClasses.Objects.Polygon)
        Dim c() As Integer = Corners(p)
        Assert.Equal(New Integer() {0, 1, 2, 3}, c.OrderBy(Function(x) x).ToArray())
        Assert.Equal(2, Math.Abs(c(0) - c(2)))
        Assert.Equal(2, Math.Abs(c(1) - c(3)))
    End Sub

    Private Function ColorGridButton(ByVal name As String) As System.Windows.Forms.Button
        Return CType(f.ColorGrid1.Controls.Find(name, True)(0), System.Windows.Forms.Button)
    End Function
#End Region

#Region "Mesh edit mode"
    <Fact>
    Public Sub DeletePolygonsRemovesThePickedFaces()
        Load("edit_flat.vobj")
        Edit(f.rdDeletePolyons)
        Pick(Face(0))
        Pick(Face(2))
        Assert.Equal(2, RenderingGlobals.iNumSelPoly)
        EditFunctions.DeletePolygons()
        Assert.Equal(1, Obj(0).PolyCount)
        Assert.Equal(New Integer() {0, 2, 3, 0}, Corners(Obj(0).Surfaces(0)))
        Assert.Equal("1", f.lblPolys.Text)
    End Sub

    <Theory>
    <InlineData("edit_flat.vobj")>
    <InlineData("edit_tris.vobj")>
    <InlineData("edit_tris3.vobj")>
    Public Sub MergeTrianglesMakesTheirQuad(ByVal file As String)
        Load(file)
        Dim before As Integer = Obj(0).PolyCount
        Edit(f.rdMergeTriangles)
        Pick(Face(0))
        Pick(Face(1))
        MergeTriangle.MergeTriangles()
        Assert.Equal(before - 1, Obj(0).PolyCount)
        AssertSquare(Obj(0).Surfaces(0))
        Assert.Equal(before - 1, CInt(f.lblPolys.Text))
    End Sub

    <Theory>
    <InlineData("edit_flat.vobj")>
    <InlineData("edit_tris.vobj")>
    <InlineData("edit_tris3.vobj")>
    <InlineData("edit_tris4.vobj")>
    Public Sub DeleteEdgeJoinsItsTwoTriangles(ByVal file As String)
        Load(file)
        Dim before As Integer = Obj(0).PolyCount
        Edit(f.rdDeleteEdges)
        Pick(EdgePoint(0, 2))
        Assert.Equal(1, RenderingGlobals.iNumSelEdge)
        DeleteEdge.DeleteEdges()
        Assert.Equal(before - 1, Obj(0).PolyCount)
        AssertSquare(Obj(0).Surfaces(0))
        Assert.Equal(before - 1, CInt(f.lblPolys.Text))
        ' The joined face's own edges no longer hold the deleted one.
        Assert.DoesNotContain(Obj(0).Surfaces(0).EdgeItems, Function(e) (e.P1 = 0 And e.P2 = 2) Or (e.P1 = 2 And e.P2 = 0))
    End Sub

    <Fact>
    Public Sub DeleteEdgesTakesOffAFaceWhoseTwoOuterEdgesArePicked()
        Load("edit_flat.vobj")
        Edit(f.rdDeleteEdges)
        ' Edges 5-2 and 1-4 belong to the quad alone: the first takes the quad off, the second is
        ' then on no face. 5-2 is the object's last edge, so taking it out moves no other edge.
        Pick(EdgePoint(5, 2))
        Pick(EdgePoint(1, 4))
        Assert.Equal(2, RenderingGlobals.iNumSelEdge)
        DeleteEdge.DeleteEdges()
        Assert.Equal(2, Obj(0).PolyCount)
        Assert.Equal("2", f.lblPolys.Text)
    End Sub

    <Fact>
    Public Sub MakePolygonJoinsThePickedPoints()
        Load("edit_bridge.vobj")
        Edit(f.rdMakePolygon)
        f.ColorGrid1.CurrentColorIndex = 1
        f.txtEditAlpha.Value = 200
        f.txtEditShadow.Value = 30
        For Each v As Integer In New Integer() {1, 4, 7, 2}
            Pick(Vertex(v))
        Next
        Assert.Equal(4, RenderingGlobals.iNumSelPoint)
        MakePoly.MakePolygon()
        Dim made = Obj(0).Surfaces(2)
        Assert.Equal(New Integer() {1, 4, 7, 2}, Corners(made))
        Assert.Equal(Color.FromArgb(255, 255, 0), Rgb(made.Color))
        Assert.Equal(200, made.Alpha)
        Assert.Equal(30, made.Shadow)
        Assert.Equal("3", f.lblPolys.Text)
    End Sub

    <Fact>
    Public Sub DeletePointTakesItOutOfItsQuad()
        Load("edit_flat.vobj")
        Edit(f.rdDeletePoints)
        Pick(Vertex(4))
        DeletePoint.DeletePoints()
        Dim o = Obj(0)
        Assert.Equal(5, o.DataCount)
        ' The quad 1,4,5,2 lost point 4: the triangle over (1,-1), (3,1), (1,1) is left, and the
        ' point numbers behind the deleted one moved down.
        Dim tri = o.Surfaces(2)
        Assert.True(tri.isTriangle)
        Assert.Equal(New String() {"1,-1", "3,1", "1,1"}, New Integer() {tri.P1, tri.P2, tri.P3}.Select(Function(i) o.Points(i).X & "," & o.Points(i).Y).ToArray())
        Assert.Equal("5", f.lblPoints.Text)
    End Sub

    <Theory>
    <InlineData("Hemisphere")>
    <InlineData("Cylinder")>
    Public Sub DeletePointJoinsTheFourTrianglesAroundItIntoTheirQuad(ByVal primitive As String)
        ' With 4 segments, point 0 (the hemisphere's pole, the cylinder's top centre) is a corner
        ' of four triangles only. The hemisphere makes them with the pole as their last two
        ' corners, the cylinder with the centre as their first and last.
        Dim p As VOBJClasses.Base.PrimitivesCreatorBase = New VOBJClasses.Lists.PrimitivesList(True).Find(Function(g) g.ObjectName = primitive)
        Dim x As VOBJClasses.Structures.NewObjGen = p.Extra
        If x.Seg1On Then x.Seg1Def = 4
        If x.Seg2On Then x.Seg2Def = 4
        p.Extra = x
        Dim o = p.Generate()
        ' Taken as loaded from a file, so File > New at the end asks nothing.
        o.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_VOBJ_File
        SettingsGeneral.VOBJList.Add(o)
        RenderControls.BuildListOfVOBJ(0, 0, 1)
        Dim users = o.Surfaces.Items.Where(Function(s) Corners(s).Contains(0)).ToList()
        Assert.Equal(4, users.Count)
        Assert.True(users.All(Function(s) s.isTriangle))
        ' Each triangle joins two neighbours of point 0; they must be next to each other in the quad.
        Dim sides As New List(Of String)
        For Each t In users
            Dim n() As Integer = Corners(t).Where(Function(c) c <> 0).Distinct().ToArray()
            sides.Add(n(0) - 1 & "-" & n(1) - 1)
            sides.Add(n(1) - 1 & "-" & n(0) - 1)
        Next
        Dim before As Integer = o.PolyCount
        Edit(f.rdDeletePoints)
        ' The point is drawn on the same spot as another, so it is selected as a click on it
        ' selects it.
        ObjectSelection.SelectPoint(0)
        DeletePoint.DeletePoints()
        ' The first triangle becomes the quad, the other three go; the points behind 0 move down.
        Assert.Equal(before - 3, Obj(0).PolyCount)
        Assert.Contains(users(0), Obj(0).Surfaces.Items)
        Assert.False(users(0).isTriangle)
        Dim q() As Integer = Corners(users(0))
        For k As Integer = 0 To 3
            Assert.Contains(q(k) & "-" & q((k + 1) Mod 4), sides)
        Next
    End Sub

    <Fact>
    Public Sub ColorizePaintsThePickedFaceWithThePickedColour()
        Load("edit_flat.vobj")
        Edit(f.rdColorize)
        f.ColorGrid1.CurrentColorIndex = 1
        Assert.Equal(Color.Lime.ToArgb(), f.lCurrentColor.BackColor.ToArgb())
        ' The right button takes the colour of the red triangle, the left paints the green quad.
        Pick(Face(0), MouseButtons.Right)
        Assert.Equal(1, f.ColorGrid1.CurrentColorId)
        Pick(Face(2))
        Assert.Equal(Color.Red.ToArgb(), Color.FromArgb(255, Rgb(Obj(0).Surfaces(2).Color)).ToArgb())
        Assert.Equal(Color.Red.ToArgb(), f.lCurrentColor.BackColor.ToArgb())
    End Sub

    <Fact>
    Public Sub ColourGridHoldsTheColoursOfTheObjectChosenInTheList()
        Load("edit_flat.vobj", "edit_bridge.vobj")
        Edit(f.rdColorize)
        VOBJGrid.SelectGridRow(0)
        f.ColorGrid1.CurrentColorIndex = 1
        Assert.Equal(Color.FromArgb(0, 255, 0).ToArgb(), f.ColorGrid1.CurrentColor.ToArgb())
    End Sub

    <Fact>
    Public Sub EditAlphaSetsThePickedFacesAlpha()
        ' The face belongs to the second object, so its render numbers are offset by the first's.
        Load("edit_flat.vobj", "edit_bridge.vobj")
        Edit(f.rdEditAlpha)
        f.txtEditAlpha.Value = 100
        Pick(Face(3))
        Assert.Equal(100, Obj(1).Surfaces(0).Alpha)
        Assert.Equal({255, 255, 255}, Obj(0).Surfaces.Items.Select(Function(p) p.Alpha).ToArray())
    End Sub

    <Fact>
    Public Sub GradientRunsFromColourToColourAlongTheAxis()
        Load("edit_bridge.vobj")
        Edit()
        Raise(f.TabColorBox, "OnClick", EventArgs.Empty)
        f.ColorGrid1.GradientFrom = Color.Red
        f.ColorGrid1.GradientTo = Color.Blue
        f.ColorGrid1.GradientDirection = MyControls.ColorGrid.GradientDirections.XAxis
        ColorGridButton("btnApplyGradient").PerformClick()
        Assert.Equal(Color.FromArgb(255, 0, 0), Rgb(Obj(0).Surfaces(0).Color))
        Assert.Equal(Color.FromArgb(0, 0, 255), Rgb(Obj(0).Surfaces(1).Color))
        Assert.Equal(2, Obj(0).ColorCount)
    End Sub

    <Fact>
    Public Sub BlendMovesTheColoursOnceTowardsTheBlendColour()
        Load("edit_bridge.vobj")
        ' Leaving and re-entering the edit view must not join Apply twice.
        Edit()
        RenderControls.SwitchRenderer()
        Edit()
        Raise(f.TabColorBox, "OnClick", EventArgs.Empty)
        f.ColorGrid1.BlendColor = Color.White
        f.ColorGrid1.BlendAlpha = 255
        f.ColorGrid1.BlendRate = 0.5
        ColorGridButton("btnApplyBlend").PerformClick()
        Assert.Equal(Color.FromArgb(128, 128, 255), Rgb(Obj(0).Colors(0)))
        Assert.Equal(Color.FromArgb(255, 255, 128), Rgb(Obj(0).Colors(1)))
    End Sub

    <Fact>
    Public Sub PickingAFaceSelectsItsObjectBehindAHiddenOne()
        Load("edit_flat.vobj", "edit_bridge.vobj")
        VOBJGrid.SelectGridRow(0)
        f.HideObjectToolStripMenuItem.PerformClick()
        Edit(f.rdDeletePolyons)
        Pick(Face(0))
        Assert.Equal(1, SettingsGeneral.m_VOBJSelected)
        Assert.Equal("EditBridge", f.lblName.Text)
    End Sub

    <Theory>
    <InlineData(0, 0, True)>
    <InlineData(-2, 0, True)>
    <InlineData(-4, 0, False)>
    <InlineData(-1, 1, False)>
    Public Sub PickingAPointAtItsProjectionSelectsIt(ByVal dx As Integer, ByVal dy As Integer, ByVal selected As Boolean)
        ' Point 4 is the quad's corner at the top right of the view: its top side runs to the left.
        Load("edit_flat.vobj")
        Edit(f.rdDeletePoints)
        Dim p As PointF = Vertex(4)
        Pick(New PointF(p.X + dx, p.Y + dy))
        Assert.Equal(selected, RenderingGlobals.iNumSelPoint = 1 AndAlso RenderingGlobals.aSelPoint(1) = 4)
    End Sub

    <Theory>
    <InlineData("rdDeletePolyons", MeshEditModes.DeletePolygon, False)>
    <InlineData("rdColorize", MeshEditModes.Colorize, False)>
    <InlineData("rdEditAlpha", MeshEditModes.EditAlpha, False)>
    <InlineData("rdDeletePoints", MeshEditModes.DeletePoints, True)>
    <InlineData("rdMakePolygon", MeshEditModes.MakePolygons, True)>
    Public Sub EditToolsSetTheEditViewsTool(ByVal radio As String, ByVal mode As MeshEditModes, ByVal byShiftKey As Boolean)
        Load("edit_flat.vobj")
        Edit()
        Dim r As RadioButton = CType(f.pEditMesh.Controls.Find(radio, True)(0), RadioButton)
        f.rdMergeTriangles.Checked = True
        If byShiftKey Then
            ' What Shift+key does in KeyboardControl.CheckForInput.
            RenderingGlobals.m_EditMode = mode
            SettingsGeneral.RenderPreview1.RaiseEditModeChangeEvent()
        Else
            r.Checked = True
        End If
        Assert.True(r.Checked)
        Assert.Equal(mode, SettingsGeneral.RenderPreview1.EditMode)
        Assert.Equal(mode.ToString(), RenderingGlobals.m_EditModeTxt)
    End Sub

    <Fact>
    Public Sub AClickIsHandledOnceAfterTheEditViewIsEnteredAgain()
        Load("edit_flat.vobj")
        Edit(f.rdDeletePolyons)
        ' A slow handler on the panel lets a repeated click handler pass the 2 ms debounce.
        Dim slow As MouseEventHandler = Sub(s, e) Threading.Thread.Sleep(10)
        AddHandler f.ppreview.MouseClick, slow
        Try
            RenderControls.SwitchRenderer()
            Edit(f.rdDeletePolyons)
            Pick(Face(0))
            Assert.Equal(1, RenderingGlobals.iNumSelPoly)
        Finally
            RemoveHandler f.ppreview.MouseClick, slow
        End Try
    End Sub

    <Fact>
    Public Sub TheEditViewStartsWithTheChosenTool()
        Load("edit_flat.vobj")
        Edit(f.rdMergeTriangles)
        RenderControls.SwitchRenderer()
        f.rdDeletePoints.Checked = True
        f.mDirectXRender.PerformClick()
        Assert.NotNull(SettingsGeneral.RenderPreview1)
        Assert.Equal(MeshEditModes.DeletePoints, RenderingGlobals.m_EditMode)
        Assert.True(f.btnViewMode.Visible)
        f.mDirectXRender.PerformClick()
        Assert.True(f.mDirectXRender.Checked)
        Assert.NotNull(SettingsGeneral.RenderPreview2)
        Assert.True(f.btnEditMode.Visible)
    End Sub
#End Region

#Region "Preview"
    <Theory>
    <InlineData("RenderSpecialToolStripMenuItem", "rdRenderSpecial", 0)>
    <InlineData("RenderPointsToolStripMenuItem", "rdRenderPoints", 1)>
    <InlineData("RenderGridToolStripMenuItem", "rdRenderGrid", 2)>
    Public Sub RenderModeMenuItemsSetTheFillMode(ByVal item As String, ByVal radio As String, ByVal fillMode As Integer)
        Load("edit_flat.vobj")
        Edit()
        f.rdRenderSolid.Checked = True
        CType(f.ViewToolStripMenuItem.DropDownItems(item), ToolStripMenuItem).PerformClick()
        Assert.True(CType(f.Controls.Find(radio, True)(0), RadioButton).Checked)
        Assert.Equal(fillMode, SettingsGeneral.RenderPreview1.FillMode)
        Assert.False(f.RenderSolidToolStripMenuItem.Checked)
    End Sub

    <Theory>
    <InlineData("CtrlPlus", "zoom", 0.025, False)>
    <InlineData("CtrlMinus", "zoom", -0.025, False)>
    <InlineData("CtrlUp", "xangle", 5, False)>
    <InlineData("CtrlDown", "xangle", -5, False)>
    <InlineData("CtrlLeft", "yangle", 5, False)>
    <InlineData("CtrlZDown", "zangle", -5, False)>
    <InlineData("CtrlOffLeft", "xoff", -0.1, False)>
    <InlineData("CtrlOffUp", "yoff", 0.1, False)>
    <InlineData("CtrlOffZUp", "zoff", 0.1, False)>
    <InlineData("CtrlPlus", "zoom", 0.01, True)>
    <InlineData("CtrlUp", "xangle", -0.01, True)>
    <InlineData("CtrlOffRight", "xoff", 2, True)>
    Public Sub ViewControlsMoveTheView(ByVal button As String, ByVal setting As String, ByVal delta As Single, ByVal editView As Boolean)
        Load("edit_flat.vobj")
        If editView Then Edit()
        If f.AutoRotate.Checked Then f.AutoRotateONOFFToolStripMenuItem.PerformClick()
        Dim before As VOBJClasses.Structures.RenderPosSettings = Settings(editView)
        ' ctrl_MouseDown takes one press every 100 ms.
        Threading.Thread.Sleep(110)
        Raise(f.pViewCtrl.Controls(button), "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0))
        Dim after As VOBJClasses.Structures.RenderPosSettings = Settings(editView)
        Dim change As Single = CSng(Field(after, setting)) - CSng(Field(before, setting))
        ' Renderer 2 keeps its angles within 0..360.
        If Not editView And setting.EndsWith("angle") Then change = CSng((change + 360) Mod 360 - If(delta < 0, 360, 0))
        Assert.Equal(delta, change, 3)
        Assert.Equal(CStr(Field(after, "zoom")), f.viewpos.Text)
    End Sub

    Private Shared Function Settings(ByVal editView As Boolean) As VOBJClasses.Structures.RenderPosSettings
        If editView Then Return SettingsGeneral.RenderPreview1.CurrentRenderPosSettings
        Return SettingsGeneral.RenderPreview2.CurrentRenderPosSettings
    End Function

    Private Shared Function Field(ByVal s As VOBJClasses.Structures.RenderPosSettings, ByVal name As String) As Object
        Return GetType(VOBJClasses.Structures.RenderPosSettings).GetProperty(name).GetValue(s)
    End Function

    <Fact>
    Public Sub AutoRotateMenuStopsAndStartsTheTurn()
        Load("edit_flat.vobj")
        If Not f.AutoRotate.Checked Then f.AutoRotateONOFFToolStripMenuItem.PerformClick()
        f.AutoRotateONOFFToolStripMenuItem.PerformClick()
        Assert.False(SettingsGeneral.RenderPreview2.AutoRotate)
        Assert.True(f.pViewCtrl.Visible)
        Assert.False(f.pView.Visible)
        f.AutoRotateONOFFToolStripMenuItem.PerformClick()
        Assert.True(SettingsGeneral.RenderPreview2.AutoRotate)
        Assert.True(f.pView.Visible)
    End Sub

    <Theory>
    <InlineData("TabInfoBox", "pInfo")>
    <InlineData("TabColorBox", "ColorGrid1")>
    <InlineData("TabEditBox", "pEditMesh")>
    Public Sub TabPicturesShowTheirPanel(ByVal tab As String, ByVal panel As String)
        Load("edit_flat.vobj")
        Edit()
        Raise(f.Controls.Find(tab, True)(0), "OnClick", EventArgs.Empty)
        For Each p As String In New String() {"pInfo", "ColorGrid1", "pEditMesh"}
            Assert.Equal(p = panel, f.Controls.Find(p, True)(0).Visible)
        Next
    End Sub

    <Fact>
    Public Sub ColourListPopsUpOverColors()
        Load("edit_flat.vobj")
        Raise(f.lblColors, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 2, 2, 0))
        Assert.True(f.ColorListControl1.Visible)
        Assert.Equal(2, f.ColorListControl1.Count)
        Raise(f.lblColors, "OnMouseLeave", EventArgs.Empty)
        Assert.False(f.ColorListControl1.Visible)
    End Sub
#End Region

#Region "Colour rules the edit tools rest on (VectorMath)"
    ''' <summary>
    ''' edit_axes holds one triangle at the origin and one moved by 6 along each axis: only the
    ''' moved one along the gradient's axis gets the To colour.
    ''' </summary>
    <Theory>
    <InlineData(1, 1)>
    <InlineData(2, 2)>
    <InlineData(3, 3)>
    Public Sub GradientFollowsItsAxis(ByVal direction As Integer, ByVal farFace As Integer)
        Dim o = LibraryTests.Load(LibraryTests.Data("edit_axes.vobj"))(0)
        VOBJClasses.Support.VectorMath.SetMeshColorGradient(o, direction, New VOBJClasses.Base.Color(255, 0, 0, 255), New VOBJClasses.Base.Color(0, 0, 255, 255), 1)
        For i As Integer = 0 To 3
            Assert.Equal(If(i = farFace, Color.Blue, Color.Red).ToArgb(), Color.FromArgb(255, Rgb(o.Surfaces(i).Color)).ToArgb())
        Next
    End Sub

    <Theory>
    <InlineData(0.25, 64, 64)>
    <InlineData(2.0, 255, 255)>
    <InlineData(-1.0, 0, 1)>
    Public Sub BlendRateRunsFromNoChangeToTheBlendColour(ByVal rate As Double, ByVal green As Integer, ByVal alpha As Integer)
        Dim o = LibraryTests.Load(LibraryTests.Data("edit_bridge.vobj"))(0)
        o.Surfaces(0).Alpha = 1
        VOBJClasses.Support.VectorMath.BlendMeshColor(o, New VOBJClasses.Base.Color(255, 255, 255, 255), 255, rate)
        Assert.Equal(green, o.Colors(0).G)
        Assert.Equal(alpha, o.Surfaces(0).Alpha)
    End Sub
#End Region

End Class
