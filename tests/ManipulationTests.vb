Imports SampleApp
Imports VOBJClasses.Objects

''' <summary>
''' The Edit menu and Manipulation panel on the selected object, the object list
''' and the auto-manipulation presets, each through the control that starts it on the program's
''' main form (ProgramTests.MainForm). Each test starts and ends with an empty list, its objects
''' marked saved first so File > New asks nothing.
''' </summary>
Public Class ManipulationTests
    Implements IDisposable

    ''' <summary>
    ''' The program's main form: every test drives it through the same controls a user would click
    ''' or type into, and reads the results back from its labels and from SettingsGeneral.
    ''' </summary>
    Private ReadOnly f As Sample

    ''' <summary>
    ''' Clean runs here as well as in Dispose, so a test never sees objects left by an earlier test
    ''' class that shares the same main form.
    ''' </summary>
    Public Sub New()
        f = ProgramTests.MainForm()
        Clean()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
    End Sub

    Private Sub Clean()
        ' On an empty list the loop runs zero times (0 To -1), so Clean also works when nothing
        ' was loaded.
        For i As Integer = 0 To SettingsGeneral.VOBJList.Count - 1
            SettingsGeneral.VOBJList(i).Modified = False
        Next
        f.NewToolStripMenuItem.PerformClick()
        ' Processes the window messages the click queued, so the grid and info panel are updated
        ' before the next test reads them.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Each call appends the file's objects to the list, and the last new object becomes
    ''' SettingsGeneral.oV, which the menu operations act on.
    ''' </summary>
    Private Shared Sub Load(ByVal name As String)
        LoadAndSave.LoadFile(LibraryTests.Data(name))
        Application.DoEvents()
    End Sub

    ''' <summary>"minX minY minZ maxX maxY maxZ points" of the object, rounded to 6 places.</summary>
    Private Shared Function Extent(ByVal v As VOBJ) As String
        ' Adding 0.0 turns a negative zero into 0 (flipping y = 0 would otherwise print "-0"), and
        ' InvariantCulture keeps the dot as the decimal separator. Example: adj_tetra gives "0 0 0
        ' 2 4 6 4".
        Return String.Join(" ", New Double() {v.MinX, v.MinY, v.MinZ, v.MaxX, v.MaxY, v.MaxZ}.Select(Function(d) (Math.Round(d, 6) + 0.0).ToString(Globalization.CultureInfo.InvariantCulture))) & " " & v.DataCount
    End Function

    ''' <summary>
    ''' The tests then click any one of the three boxes, because the click reads all three.
    ''' </summary>
    Private Shared Sub Boxes(ByVal x As ToolStripTextBox, ByVal y As ToolStripTextBox, ByVal z As ToolStripTextBox, ByVal vx As String, ByVal vy As String, ByVal vz As String)
        x.Text = vx : y.Text = vy : z.Text = vz
    End Sub

    ''' <summary>
    ''' adj_tetra.vobj: points (0,0,0) (2,0,0) (0,4,0) (0,0,6). Menu items and the menu's boxes
    ''' (Enter in a box is Mono's click on it), the panel's Ripple.
    ''' </summary>
    <Theory>
    <InlineData("center x", "adj_tetra.vobj", "-1 0 0 1 4 6 4")>
    <InlineData("center y", "adj_tetra.vobj", "0 -2 0 2 2 6 4")>
    <InlineData("center z", "adj_tetra.vobj", "0 0 -3 2 4 3 4")>
    <InlineData("center all", "adj_tetra.vobj", "-1 -2 -3 1 2 3 4")>
    <InlineData("flip x", "adj_tetra.vobj", "-2 0 0 0 4 6 4")>
    <InlineData("flip y", "adj_tetra.vobj", "0 -4 0 2 0 6 4")>
    <InlineData("flip z", "adj_tetra.vobj", "0 0 -6 2 4 0 4")>
    <InlineData("shift", "adj_tetra.vobj", "1 2 3 3 6 9 4")>
    <InlineData("scale", "adj_tetra.vobj", "0 0 0 4 2 6 4")>
    <InlineData("rotate", "adj_tetra.vobj", "-4 0 0 0 2 6 4")>
    <InlineData("clone", "adj_tetra.vobj", "0 0 0 12 8 6 8")>
    <InlineData("auto scale", "adj_tetra.vobj", "0 0 0 250 500 750 4")>
    <InlineData("auto scale", "adj_big_tetra.vobj", "0 0 0 250 5000 10000 4")>
    <InlineData("round", "adj_tetra.vobj", "0.3 0 0 2.3 4 6 4")>
    <InlineData("ripple", "adj_tetra.vobj", "0 -1 0 2 4 6 4")>
    Public Sub EachOperationMovesThePointsOfTheSelectedObject(ByVal op As String, ByVal file As String, ByVal expected As String)
        ' Each expected string is traced from the points (0..2, 0..4, 0..6). For example, shift
        ' (1,2,3) gives x 1..3, y 2..6 and z 3..9, and center x moves x 0..2 to -1..1.
        Load(file)
        Select Case op
            Case "center x" : f.mCenterX.PerformClick()
            Case "center y" : f.mCenterY.PerformClick()
            Case "center z" : f.mCenterZ.PerformClick()
            Case "center all" : f.mCenterAll.PerformClick()
            Case "flip x" : f.mFlipX.PerformClick()
            Case "flip y" : f.mFlipY.PerformClick()
            Case "flip z" : f.mFlipZ.PerformClick()
            Case "shift"
                Boxes(f.mShiftX, f.mShiftY, f.mShiftZ, "1", "2", "3")
                ' Clicking the Z box applies the shift to all three axes at once.
                f.mShiftZ.PerformClick()
            Case "scale"
                ' An empty box scales by 1.
                Boxes(f.mScaleX, f.mScaleY, f.mScaleZ, "2", "0.5", "")
                ' x 0..2 becomes 0..4, y 0..4 becomes 0..2, and z stays 0..6.
                f.mScaleY.PerformClick()
            Case "rotate"
                ' 90 degrees about Z: (x, y) becomes (-y, x).
                Boxes(f.mRotateX, f.mRotateY, f.mRotateZ, "0", "0", "90")
                ' y 0..4 becomes x -4..0, and x 0..2 becomes y 0..2, so the extents are "-4 0 0 0
                ' 2 6".
                f.mRotateX.PerformClick()
            Case "clone"
                ' The copy is shifted by (10, 0, 0), then scaled by (1, 2, 1).
                Boxes(f.mCloneShiftX, f.mCloneShiftY, f.mCloneShiftZ, "10", "0", "0")
                Boxes(f.mCloneScaleX, f.mCloneScaleY, f.mCloneScaleZ, "1", "2", "1")
                ' The copy spans x 10..12 and y 0..8. Together with the original that gives 0..12
                ' and 0..8, and 8 points.
                f.mCloneScaleZ.PerformClick()
            Case "auto scale"
                ' The smallest extent (2; 100 of a largest 4000) is brought to 250.
                f.mAutoScale.PerformClick()
            Case "round"
                Boxes(f.mShiftX, f.mShiftY, f.mShiftZ, "0.26", "0", "0")
                f.mShiftX.PerformClick()
                ' One decimal: 0.26 becomes 0.3 and 2.26 becomes 2.3.
                f.mRounding1.PerformClick()
                f.mRound.PerformClick()
            Case "ripple"
                ' Around Y, wave length 8: (2,0,0) is a quarter wave out (+1), (0,0,6) three
                ' quarters (-1), the points on the axis stay.
                f.mOpenManPanel.PerformClick()
                ' The tab handler is Shared and is called directly, with the tab image as its
                ' sender.
                AdjObject.imgAdjEffectTab_Click(f.imgAdjEffectTabRipple, EventArgs.Empty)
                ' Index 1 is the axis the expected values treat as Y.
                f.lstAdjRippleAxis.SelectedIndex = 1
                f.txtAdjRippleShift.Text = "0"
                f.txtAdjRippleAmplitude.Text = "1"
                f.txtAdjRippleWaveLength.Text = "8"
                f.btnAdjRipple.PerformClick()
        End Select
        Application.DoEvents()
        Assert.Equal(expected, Extent(SettingsGeneral.oV))
        ' The info panel shows the changed object.
        Assert.Equal(SettingsGeneral.oV.MaxX.ToString(), f.lblMaxX.Text)
    End Sub

    ''' <summary>
    ''' "2","","" scales only x, to 0..4. In "2","x","1", one unparsable box cancels the whole
    ''' scale, so even the valid X of 2 leaves x at 0..2.
    ''' </summary>
    <Theory>
    <InlineData("2", "", "", "0 0 0 4 4 6 4")>
    <InlineData("2", "x", "1", "0 0 0 2 4 6 4")>
    Public Sub MenuBoxesTakeEmptyAsNoChangeAndRefuseText(ByVal x As String, ByVal y As String, ByVal z As String, ByVal expected As String)
        Load("adj_tetra.vobj")
        Boxes(f.mScaleX, f.mScaleY, f.mScaleZ, x, y, z)
        f.mScaleX.PerformClick()
        Assert.Equal(expected, Extent(SettingsGeneral.oV))
    End Sub

    <Fact>
    Public Sub PanelButtonsReadTheirInputs()
        Load("adj_tetra.vobj")
        f.mOpenManPanel.PerformClick()
        ' The panel reads its XYZ inputs, not the menu boxes.
        f.shift.X = 1 : f.shift.Y = 0 : f.shift.Z = 0
        f.btnShift.PerformClick()
        f.btnCenterY.PerformClick()
        ' The shift moves x to 1..3, then centering on Y moves y 0..4 to -2..2.
        Assert.Equal("1 -2 0 3 2 6 4", Extent(SettingsGeneral.oV))
        AdjObject.imgAdjEffectTab_Click(f.imgAdjEffectTabClone, EventArgs.Empty)
        f.cshift.X = 0 : f.cshift.Y = 0 : f.cshift.Z = 10
        f.cscale.X = 1 : f.cscale.Y = 1 : f.cscale.Z = 1
        ' The copy's z becomes 10..16, so the object's z spans 0..16 and it has 8 points.
        f.btnClone.PerformClick()
        Assert.Equal("1 -2 0 3 2 16 8", Extent(SettingsGeneral.oV))
    End Sub

    ''' <summary>
    ''' unused_tetra.vobj has an unused colour and two unused points, (5,5,5) among the used ones
    ''' and (7,7,7) last: both points go and each polygon keeps its corners.
    ''' </summary>
    <Fact>
    Public Sub RemoveUnusedKeepsEachPolygonOnItsCorners()
        Load("unused_tetra.vobj")
        ' Corners are compared by coordinates, not by index. Removing the middle point (5,5,5)
        ' renumbers the points after it, so polygons that kept their old ids would point at the
        ' wrong corners.
        Dim before = Corners(SettingsGeneral.oV.Output())
        f.mRemoveUnused.PerformClick()
        Assert.Equal("0 0 0 1 1 1 4", Extent(SettingsGeneral.oV))
        Assert.Equal(before, Corners(SettingsGeneral.oV.Output()))
    End Sub

    ''' <summary>The corners of each Poly line of VOBJ text, as their Data lines.</summary>
    Private Shared Function Corners(ByVal text As String) As String
        ' Output joins its lines with CRLF, as the Contains check in
        ' RoundedPointIsWrittenWithItsDigits also expects.
        Dim lines = Split(text, vbCrLf)
        ' Kept in file order, so a point id from a Poly line indexes this list directly.
        Dim data = lines.Where(Function(l) l.StartsWith("Data ")).ToList()
        ' Drops "Poly " (5 characters) and maps the first four comma-separated ids to their Data
        ' lines. An id outside the list throws, which fails the test.
        Return String.Join(" | ", lines.Where(Function(l) l.StartsWith("Poly ")).Select(Function(l) String.Join(" ", Split(l.Substring(5), ",").Take(4).Select(Function(id) data(CInt(id))))))
    End Function

    ''' <summary>A point rounded to 2 digits is saved with those digits only: 2.234 gives 2.23.</summary>
    <Fact>
    Public Sub RoundedPointIsWrittenWithItsDigits()
        Load("adj_tetra.vobj")
        Boxes(f.mShiftX, f.mShiftY, f.mShiftZ, "0.234", "0", "0")
        f.mShiftX.PerformClick()
        f.mRounding2.PerformClick()
        f.mRound.PerformClick()
        ' The trailing CRLF makes sure nothing follows 2.23, such as further zeros.
        Assert.Contains("Data 2.23,0,0" & vbCrLf, SettingsGeneral.oV.Output())
    End Sub

    <Fact>
    Public Sub CloneAfterRemovingAnUnusedColourCopiesEveryPolygon()
        ' unused_tetra's polygons use colours 1 and 3; colour 2 goes.
        Load("unused_tetra.vobj")
        f.mRemoveUnused.PerformClick()
        Boxes(f.mCloneShiftX, f.mCloneShiftY, f.mCloneShiftZ, "3", "0", "0")
        Boxes(f.mCloneScaleX, f.mCloneScaleY, f.mCloneScaleZ, "1", "1", "1")
        f.mCloneShiftX.PerformClick()
        ' The clone doubles the polygons to 8, and none of them is lost to the removed colour.
        Assert.Equal(8, SettingsGeneral.oV.PolyCount)
        Assert.Equal(2, SettingsGeneral.oV.ColorCount)
    End Sub

    <Fact>
    Public Sub EffectTabsSwitchTheCloneAndRipplePanels()
        f.mOpenManPanel.PerformClick()
        AdjObject.imgAdjEffectTab_Click(f.imgAdjEffectTabRipple, EventArgs.Empty)
        Assert.True(f.pAdjEffectRipple.Visible)
        Assert.False(f.pAdjEffectClone.Visible)
        AdjObject.imgAdjEffectTab_Click(f.imgAdjEffectTabClone, EventArgs.Empty)
        Assert.True(f.pAdjEffectClone.Visible)
        Assert.False(f.pAdjEffectRipple.Visible)
        ' The tab image keeps its 53 by 25 size after switching.
        Assert.Equal(New Size(53, 25), f.imgAdjEffectTabClone.Image.Size)
    End Sub

    <Fact>
    Public Sub RenameAndDeleteChangeTheList()
        Load("adj_tetra.vobj")
        Load("pyramid.vobj")
        ' Double-click on the name label (and the list's Rename) opens the editor; Enter renames.
        AdjObject.lblName_DblClick()
        Assert.True(f.txtName.Visible)
        f.txtName.Text = "Renamed"
        AdjObject.txtName_KeyDown(f.txtName, New KeyEventArgs(Keys.Enter))
        Assert.Equal("Renamed", SettingsGeneral.VOBJList(1).Name)
        ' The grid's column 1 shows the name, so the rename must reach both the list and the grid.
        Assert.Equal("Renamed", SettingsGeneral.VOBJListGrid.Rows(1).Cells(1).Value)
        f.DeleteObjectToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Assert.Equal(1, SettingsGeneral.VOBJList.Count)
        Assert.Equal(1, SettingsGeneral.VOBJListGrid.Rows.Count)
        ' Deleting the current row leaves AdjTetra, which becomes the current object.
        Assert.Equal("AdjTetra", SettingsGeneral.oV.Name)
    End Sub

    ' The first and the last row picked with ctrl-click: both picked objects go, the middle one stays.
    <Fact>
    Public Sub DeleteTakesThePickedRowsWhateverTheOrderPicked()
        Load("adj_tetra.vobj")
        Load("pyramid.vobj")
        Load("vobj_tetra.vobj")
        Dim middle = SettingsGeneral.VOBJList(1).Name
        ' The selection is cleared first, so only rows 0 and 2 are picked.
        SettingsGeneral.VOBJListGrid.ClearSelection()
        SettingsGeneral.VOBJListGrid.Rows(0).Selected = True
        SettingsGeneral.VOBJListGrid.Rows(2).Selected = True
        Menu.VOBJGridDeleteObject()
        Assert.Equal(1, SettingsGeneral.VOBJList.Count)
        Assert.Equal(middle, SettingsGeneral.VOBJList(0).Name)
    End Sub

    Private Shared Sub ContextItem(ByVal text As String)
        ' First throws when no item has this text, so a renamed menu entry fails the test instead
        ' of being skipped.
        SettingsGeneral.cms.Items.Cast(Of ToolStripItem)().First(Function(i) i.Text = text).PerformClick()
        Application.DoEvents()
    End Sub

    Private Shared Sub CheckRow(ByVal row As Integer)
        ' Column 4 is the check column; the handler is called directly, as a click on that cell
        ' would call it.
        VOBJGrid.Grid_CellContentClick(SettingsGeneral.VOBJListGrid, New DataGridViewCellEventArgs(4, row))
    End Sub

    Private Shared Function Checks() As String
        ' One character per row, "x" for checked and "-" for unchecked. For example, "xx-" means
        ' the last row is unchecked.
        Return String.Join("", SettingsGeneral.VOBJListGrid.Rows.Cast(Of DataGridViewRow)().Select(Function(r) If(CBool(r.Cells(4).Value), "x", "-")))
    End Function

    ''' <summary>Three objects, the last selected; row 0 checked first.</summary>
    <Theory>
    <InlineData("Check all but this", True, "xx-")>
    <InlineData("Check all but this", False, "xx-")>
    <InlineData("UnCheck all but this", True, "--x")>
    <InlineData("UnCheck all but this", False, "--x")>
    Public Sub CheckAndUncheckAllButThisLeaveTheSelectedOneTheOtherWay(ByVal item As String, ByVal selectedVisible As Boolean, ByVal expected As String)
        Load("adj_tetra.vobj")
        Load("pyramid.vobj")
        Load("vobj_tetra.vobj")
        CheckRow(0)
        ' Hiding the selected object must not change which row the item leaves out.
        If Not selectedVisible Then f.HideObjectToolStripMenuItem.PerformClick()
        ContextItem(item)
        Assert.Equal(expected, Checks())
        ' The check counter must match the grid's checks, so it is updated along with the cells.
        Assert.Equal(expected.Count(Function(c) c = "x"c), SettingsGeneral.m_NumVOBJChecked)
        ' Merge Selected follows the count, as after a click in the check column.
        Assert.Equal(SettingsGeneral.m_NumVOBJChecked > 1, SettingsGeneral.cms.Items(2).Enabled)
    End Sub

    <Fact>
    Public Sub MergeAndRemoveCheckedObjects()
        Load("adj_tetra.vobj")
        Load("pyramid.vobj")
        Load("vobj_tetra.vobj")
        CheckRow(0)
        CheckRow(1)
        ' adj_tetra's 4 points and pyramid's 5 give 9, and their polygons likewise add up to 9.
        ContextItem("Merge Selected")
        Assert.Equal(2, SettingsGeneral.VOBJList.Count)
        Assert.Equal(9, SettingsGeneral.VOBJList(0).DataCount)
        Assert.Equal(9, SettingsGeneral.VOBJList(0).PolyCount)
        ' After the merge, row 1 holds vobj_tetra; checking it and removing leaves only the merged
        ' object.
        CheckRow(1)
        ContextItem("Remove all Selected")
        Assert.Equal(1, SettingsGeneral.VOBJList.Count)
        Assert.Equal("AdjTetra,Pyramid", SettingsGeneral.VOBJList(0).Name)
    End Sub

    <Fact>
    Public Sub SelectingARowMakesItCurrentAndHideAndViewFollowIt()
        Load("adj_tetra.vobj")
        Load("pyramid.vobj")
        ' A click on a row moves the grid's current cell; the list keeps the focus.
        SettingsGeneral.VOBJListGrid.CurrentCell = SettingsGeneral.VOBJListGrid.Rows(0).Cells(1)
        Application.DoEvents()
        Assert.Equal(0, SettingsGeneral.m_VOBJSelected)
        Assert.Same(SettingsGeneral.VOBJList(0), SettingsGeneral.oV)
        Assert.True(f.mSave.Enabled)
        Assert.Equal("AdjTetra", f.lblName.Text)
        Assert.Same(SettingsGeneral.VOBJListGrid, f.ActiveControl)
        f.HideObjectToolStripMenuItem.PerformClick()
        Assert.False(SettingsGeneral.VOBJList(0).visible)
        ' Column 3's Tag records the visibility that the grid shows for the row.
        Assert.Equal("invisible", SettingsGeneral.VOBJListGrid.Rows(0).Cells(3).Tag)
        f.ViewObjectToolStripMenuItem.PerformClick()
        Assert.True(SettingsGeneral.VOBJList(0).visible)
    End Sub

    <Fact>
    Public Sub PresetSavedAndLoadedBackAppliesTheSameChanges()
        f.ObjectAutoManipulationSettingsToolStripMenuItem.PerformClick()
        Dim before As Integer = SettingsGeneral.oSettingsList.Count
        Try
            ' The panel as a new preset shows it, then the changes.
            SettingsGeneral.UpdateSettingsPanel(New VOBJClasses.Structures.VOBJAdjustmentSettings)
            f.SetName.Text = "TestPreset"
            f.FlipX.Checked = True
            f.Position.X = 0 : f.Position.Y = 2 : f.Position.Z = 0
            f.ObjSize.X = 3 : f.ObjSize.Y = 1 : f.ObjSize.Z = 1
            f.Distance.X = 10 : f.Distance.Y = 0 : f.Distance.Z = 0
            Assert.True(f.CloneOn.Visible)
            f.btnAdjSettingsSaveNew.PerformClick()
            Assert.Equal(before + 1, SettingsGeneral.oSettingsList.Count)
            Assert.Equal("TestPreset", f.SettingsList.Items(before))

            ' A fresh list read back from storage, so b uses the preset as saved while a uses the
            ' one in memory.
            Dim back As New VOBJClasses.Lists.SettingsList(Nothing)
            back.LoadSettings()
            ' LibraryTests.Load gives objects outside the program's list, so adjusting them leaves
            ' the list empty.
            Dim a = LibraryTests.Load(LibraryTests.Data("adj_tetra.vobj"))(0)
            Dim b = LibraryTests.Load(LibraryTests.Data("adj_tetra.vobj"))(0)
            AdjObject.AdjustObject(a, SettingsGeneral.oCurrSet)
            AdjObject.AdjustObject(b, back(before))
            ' Scaled 3 times on X, flipped on X, shifted 2 up, cloned 10 along X.
            Assert.Equal("-6 2 0 10 6 6 8", Extent(a))
            Assert.Equal(Extent(a), Extent(b))
        Finally
            ' Removes only the presets added here, then saves and rebuilds the list, so the stored
            ' settings return to what they were before the test.
            While SettingsGeneral.oSettingsList.Count > before
                SettingsGeneral.oSettingsList.RemoveAt(SettingsGeneral.oSettingsList.Count - 1)
            End While
            SettingsGeneral.oSettingsList.SaveSettings()
            SettingsGeneral.BuildSettingsList(SettingsGeneral.oSettingsList.DefaultIdx)
        End Try
    End Sub

    <Theory>
    <InlineData("0", False)>
    <InlineData("2", True)>
    <InlineData("", False)>
    Public Sub CloneIndicatorFollowsTheDistance(ByVal x As String, ByVal cloneOn As Boolean)
        f.ObjectAutoManipulationSettingsToolStripMenuItem.PerformClick()
        ' All three distances start at zero, so the indicator starts off; an emptied box then
        ' leaves it off.
        f.Distance.X = 0 : f.Distance.Y = 0 : f.Distance.Z = 0
        ' Typed into the X box; an emptied box leaves the indicator as it was.
        f.Distance.Controls.Find("TextBox1", True)(0).Text = x
        Assert.Equal(cloneOn, f.CloneOn.Visible)
        Assert.Equal(Not cloneOn, f.CloneOff.Visible)
        f.Distance.X = 0
    End Sub

    <Fact>
    Public Sub CenterAllSwitchChecksTheThreeAxes()
        f.ObjectAutoManipulationSettingsToolStripMenuItem.PerformClick()
        ' The switch's Tag is kept so it can be restored, because the panel's state outlives the
        ' test.
        Dim was As Object = f.bCenterAll.Tag
        f.CenterX.Checked = False : f.CenterY.Checked = False : f.CenterZ.Checked = False
        ' If the switch is already on, one click turns it off, so the next click always switches
        ' it on.
        If CInt(f.bCenterAll.Tag) = 1 Then f.bCenterAll.PerformClick()
        f.bCenterAll.PerformClick()
        Assert.Equal(1, CInt(f.bCenterAll.Tag))
        Assert.True(f.CenterX.Checked And f.CenterY.Checked And f.CenterZ.Checked)
        ' The settings built from the panel must carry CenterAll too, not just the three check
        ' boxes.
        Assert.True(SettingsGeneral.UpdateFromSettingsPanel(Nothing).CenterAll)
        If CInt(was) <> 1 Then f.bCenterAll.PerformClick()
    End Sub
End Class
