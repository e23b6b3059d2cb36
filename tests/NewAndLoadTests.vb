Imports SampleApp
Imports VOBJClasses.Enums
Imports VOBJClasses.Objects
Imports VOBJClasses.Support

''' <summary>
''' File > New, File > Load (LoadFile with the import defaults and the auto-manipulation preset,
''' the object list, the info panel, the recent files, drops on the object list) and Options >
''' Import Default Settings, on the program's main form (ProgramTests.MainForm). Where a handler
''' shows the file dialog, LoadFile, the routine it calls with the chosen name, is called instead.
''' Each test starts and ends with the list emptied by File > New and the import defaults off.
''' </summary>
Public Class NewAndLoadTests
    Implements IDisposable

    Private ReadOnly f As Sample

    Public Sub New()
        f = ProgramTests.MainForm()
        Clean()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clean()
    End Sub

    ''' <summary>
    ''' Import defaults back to the panel's defaults, no preset applied on import, and File > New;
    ''' objects New would ask about (imported from other formats) are marked as saved first.
    ''' </summary>
    Private Sub Clean()
        f.impDefCenterObject.Checked = False
        f.impDefAutoScale.Checked = False
        f.impDefMerge.Checked = False
        f.ImpDefRemUnusedColors.Checked = False
        f.ImpDefRemUnusedDataPoints.Checked = False
        f.impDefOffset.X = 0
        f.impDefSF.Text = "1"
        f.impDefPrecision.Precision = -1
        SettingsGeneral.oCurrSet.AutoApply = False
        For Each o As VOBJ In SettingsGeneral.VOBJList.Items
            o.Modified = False
            o.VOBJOrigin = VOBJOrigin.From_VOBJ_File
        Next
        f.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
    End Sub

#Region "New"
    <Fact>
    Public Sub NewEmptiesListInfoPreviewAndMessages()
        LoadAndSave.LoadFile(LibraryTests.Data("pyramid.vobj"))
        LoadAndSave.LoadFile(LibraryTests.Data("vobj_tetra.vobj"))
        Assert.Equal(2, SettingsGeneral.VOBJListGrid.Rows.Count)
        Assert.NotEqual("", f.mInfo.Text)

        f.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()

        Assert.Equal(0, SettingsGeneral.VOBJList.Count)
        Assert.Equal(0, SettingsGeneral.VOBJListGrid.Rows.Count)
        Assert.Equal("", f.mInfo.Text)
        Assert.Equal("", f.lblName.Text)
        Assert.Equal("0", f.lblPoints.Text)
        Assert.Equal("", f.lblSourceFile.FullText)
        Assert.Same(f.preview.InitialImage, f.preview.Image)
    End Sub
#End Region

#Region "Load"
    ''' <summary>
    ''' LoadFile fills the import defaults from the panel. Centre and auto-scale move and size the
    ''' loaded points (a 0..2 tetrahedron; auto-scale gives 1000 units; the objects of a file
    ''' are centred together: a at x 0..1 and b at 5..6 move by -3), merge joins a file's objects
    ''' into one, offset and scale factor are applied by the importers that read them (NFF:
    ''' (x + offset) * factor), and Rounding keeps the given decimals.
    ''' </summary>
    <Theory>
    <InlineData("obj_tetra.obj", False, False, False, 0, "1", -1, 1, 0.0, 2.0)>
    <InlineData("obj_tetra.obj", True, False, False, 0, "1", -1, 1, -1.0, 1.0)>
    <InlineData("obj_tetra.obj", False, True, False, 0, "1", -1, 1, 0.0, 1000.0)>
    <InlineData("obj_tetra.obj", True, True, False, 0, "1", -1, 1, -500.0, 500.0)>
    <InlineData("ug_two_objects.ug", False, False, False, 0, "1", -1, 2, 5.0, 6.0)>
    <InlineData("ug_two_objects.ug", False, False, True, 0, "1", -1, 1, 0.0, 6.0)>
    <InlineData("ug_two_objects.ug", True, False, False, 0, "1", -1, 2, 2.0, 3.0)>
    <InlineData("nff_cube.nff", False, False, False, 3, "2", -1, 1, 4.0, 8.0)>
    <InlineData("obj_fractions.obj", False, False, False, 0, "1", 2, 1, 0.12, 1.99)>
    Public Sub LoadFileAppliesImportDefaults(ByVal file As String, ByVal center As Boolean, ByVal autoScale As Boolean, ByVal merge As Boolean,
                                             ByVal offX As Double, ByVal sf As String, ByVal precision As Integer,
                                             ByVal objects As Integer, ByVal minX As Double, ByVal maxX As Double)
        f.impDefCenterObject.Checked = center
        f.impDefAutoScale.Checked = autoScale
        f.impDefMerge.Checked = merge
        f.impDefOffset.X = offX
        f.impDefSF.Text = sf
        f.impDefPrecision.Precision = precision

        LoadAndSave.LoadFile(LibraryTests.Data(file))

        Assert.Equal(objects, SettingsGeneral.VOBJList.Count)
        Dim last = SettingsGeneral.VOBJList(objects - 1)
        Assert.Equal(minX, last.MinX, 6)
        Assert.Equal(maxX, last.MaxX, 6)
        ' The last new object is selected and shown in the info panel.
        Assert.Same(last, SettingsGeneral.oV)
        Assert.Equal(last.Name, f.lblName.Text)
        Assert.Equal(CStr(last.DataCount), f.lblPoints.Text)
        Assert.Equal(objects, SettingsGeneral.VOBJListGrid.Rows.Count)
    End Sub

    ''' <summary>
    ''' With AutoApply on, the current auto-manipulation preset changes the objects of the file
    ''' just loaded, and not those already in the list.
    ''' </summary>
    <Fact>
    Public Sub LoadFileAppliesPresetToNewObjectsOnly()
        LoadAndSave.LoadFile(LibraryTests.Data("pyramid.vobj"))
        Dim preset = SettingsGeneral.oCurrSet
        Dim oldOffX = preset.OffX
        Try
            preset.AutoApply = True
            preset.OffX = 10
            LoadAndSave.LoadFile(LibraryTests.Data("vobj_tetra.vobj"))
        Finally
            preset.AutoApply = False
            preset.OffX = oldOffX
        End Try

        Assert.Equal(2, SettingsGeneral.VOBJList.Count)
        Assert.Equal(-1.0, SettingsGeneral.VOBJList(0).MinX, 6)
        Assert.Equal(10.0, SettingsGeneral.VOBJList(1).MinX, 6)
    End Sub

    ''' <summary>
    ''' A file no importer takes, or an empty one, adds no object and ends in the program's
    ''' message; the object already selected stays the current one and stays in the info panel.
    ''' </summary>
    <Theory>
    <InlineData("unknown_note.off")>
    <InlineData("empty.obj")>
    Public Sub FileNoImporterTakesEndsInMessage(ByVal file As String)
        LoadAndSave.LoadFile(LibraryTests.Data("pyramid.vobj"))
        Dim pyramid = SettingsGeneral.VOBJList(0)

        LoadAndSave.LoadFile(LibraryTests.Data(file))

        Assert.Equal(1, SettingsGeneral.VOBJList.Count)
        Assert.Contains("Unknown or unsupported file format: " & LibraryTests.Data(file), f.mInfo.Text)
        Assert.Same(pyramid, SettingsGeneral.oV)
        Assert.Equal("Pyramid", f.lblName.Text)
        Assert.Equal(CStr(pyramid.DataCount), f.lblPoints.Text)
    End Sub

    ''' <summary>
    ''' The Load dialog's filter: every extension of the loaded formats is listed in upper and
    ''' lower case (file dialogs on Linux match case), and with objects in the list only the
    ''' formats of their kind are offered (1 vector, 2 3D Ball point mode).
    ''' </summary>
    <Theory>
    <InlineData(0, "vobj", True)>
    <InlineData(0, "MOBJ", True)>
    <InlineData(0, "geo", True)>
    <InlineData(1, "off", True)>
    <InlineData(1, "mobj", False)>
    <InlineData(2, "mobj", True)>
    <InlineData(2, "off", False)>
    Public Sub LoadDialogFilter(ByVal dType As Integer, ByVal ext As String, ByVal listed As Boolean)
        Dim filter = New VOBJClasses.Lists.ImportFormatsList(True).ExtensionList(True, dType, "")
        Dim parts = filter.Split("|"c)
        Assert.Equal("All Supported Formats", parts(0))
        Assert.Equal(listed, parts(1).Split(";"c).Contains("*." & ext))
    End Sub

    ''' <summary>
    ''' Files dropped on the empty object list are loaded, each in turn.
    ''' </summary>
    <Fact>
    Public Sub DropOnObjectListLoadsFiles()
        Dim target As Control = f.picVOBJGridBack
        Assert.True(target.Visible)
        Dim data As New DataObject(DataFormats.FileDrop, New String() {LibraryTests.Data("pyramid.vobj"), LibraryTests.Data("vobj_tetra.vobj")})
        Dim enter As New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.None)
        Raise(target, "OnDragEnter", enter)
        Assert.Equal(DragDropEffects.Copy, enter.Effect)

        Raise(target, "OnDragDrop", New DragEventArgs(data, 0, 0, 0, DragDropEffects.All, DragDropEffects.Copy))

        Assert.Equal({"Pyramid", "Tetra"}, SettingsGeneral.VOBJList.Items.Select(Function(o) o.Name).ToArray())
        Assert.Equal(2, SettingsGeneral.VOBJListGrid.Rows.Count)
    End Sub

    Private Shared Sub Raise(ByVal c As Control, ByVal method As String, ByVal e As DragEventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, New Object() {e})
    End Sub
#End Region

#Region "Recent files"
    ''' <summary>
    ''' A loaded file becomes item 1 of File > Recent, and a click on it loads it again.
    ''' </summary>
    <Fact>
    Public Sub RecentItemLoadsFileAgain()
        Dim file = LibraryTests.Data("pyramid.vobj")
        SettingsGeneral.SaveVariousSet("RecentCount", "0")
        LoadAndSave.LoadFile(file)
        Dim item = f.mRecent.DropDownItems.OfType(Of ToolStripMenuItem)().First()
        Assert.Equal(file, item.Tag)
        Assert.Equal("1. " & file, item.Text)

        item.PerformClick()
        Application.DoEvents()

        Assert.Equal(2, SettingsGeneral.VOBJList.Count)
        Assert.Equal(file, SettingsGeneral.VOBJList(1).FileName)
    End Sub

    ''' <summary>
    ''' The newest file comes first; a file already listed keeps its place; past NumRecentMax the
    ''' oldest are dropped. The list is saved as Recent_0.. and RecentCount.
    ''' </summary>
    <Theory>
    <InlineData(10, "a b c", "c b a")>
    <InlineData(10, "a b a", "b a")>
    <InlineData(3, "a b c d", "d c b")>
    Public Sub RecentListOrderAndCap(ByVal max As Integer, ByVal loaded As String, ByVal shown As String)
        SettingsGeneral.SaveVariousSet("RecentCount", "0")
        SettingsGeneral.SaveVariousSet("NumRecentMax", CStr(max))
        Try
            For Each p In loaded.Split(" "c)
                LoadAndSave.UpdateRecentList(Path.Combine("recent", p & ".vobj"))
            Next
            Dim expected = shown.Split(" "c).Select(Function(p) Path.Combine("recent", p & ".vobj")).ToArray()
            Assert.Equal(expected, f.mRecent.DropDownItems.OfType(Of ToolStripMenuItem)().Select(Function(m) CStr(m.Tag)).ToArray())
            Assert.Equal(CStr(expected.Length), SettingsGeneral.ReadVariousSet("RecentCount", ""))
            Assert.Equal(expected(0), SettingsGeneral.ReadVariousSet("Recent_0", ""))
        Finally
            SettingsGeneral.SaveVariousSet("NumRecentMax", "10")
            SettingsGeneral.SaveVariousSet("RecentCount", "0")
            LoadAndSave.UpdateRecentList()
        End Try
    End Sub
#End Region

#Region "Import Default Settings"
    ''' <summary>
    ''' Options > Import Default Settings shows the panel; a click on a switch saves the whole set
    ''' under the ImportDefaults section, the switch as 1 or 0.
    ''' </summary>
    <Theory>
    <InlineData("impDefCenterObject", "DefaultCenterObject")>
    <InlineData("impDefAutoScale", "DefaultAutoScale")>
    <InlineData("impDefMerge", "DefaultMerge")>
    <InlineData("ImpDefRemUnusedColors", "DefaultRemUnusedColors")>
    <InlineData("ImpDefRemUnusedDataPoints", "DefaultRemUnusedDataPoints")>
    Public Sub ImportDefaultSwitchIsSaved(ByVal control As String, ByVal key As String)
        f.ImportDefaultSettingsToolStripMenuItem.PerformClick()
        Assert.True(f.pImpDef.Visible)
        Dim sw = CType(f.pImpDef.Controls.Find(control, True)(0), MyControls.OnOffInputControl)
        Dim onOff = sw.Controls.Find("RadioButton1", True)(0)
        Dim offOn = sw.Controls.Find("RadioButton2", True)(0)

        CType(onOff, RadioButton).PerformClick()
        Assert.True(sw.Checked)
        Assert.Equal("1", StringFn.ReadVariousSet(key, "", "ImportDefaults"))

        CType(offOn, RadioButton).PerformClick()
        Assert.False(sw.Checked)
        Assert.Equal("0", StringFn.ReadVariousSet(key, "", "ImportDefaults"))
        f.btnimpDefClose.PerformClick()
        Assert.False(f.pImpDef.Visible)
    End Sub

    ''' <summary>
    ''' A load that fails on a default the panel shows in error (scale factor "x3") keeps the
    ''' selected object and gives the cursor back.
    ''' </summary>
    <Fact>
    Public Sub LoadWithABadScaleFactorKeepsTheSelection()
        LoadAndSave.LoadFile(LibraryTests.Data("pyramid.vobj"))
        Dim pyramid = SettingsGeneral.oV
        f.impDefSF.Text = "x3"
        LoadAndSave.LoadFile(LibraryTests.Data("vobj_tetra.vobj"))
        Assert.Contains("Error Loading File (outer).", f.mInfo.Text)
        Assert.Same(pyramid, SettingsGeneral.oV)
        Assert.Equal(Cursors.Default, f.Cursor)
    End Sub

    ''' <summary>
    ''' Changing the shadow, scale factor, offset, colour or rounding saves them too.
    ''' </summary>
    <Fact>
    Public Sub ImportDefaultValuesAreSaved()
        Dim oldColR = f.impDefColor.R
        Try
            f.impDefShadow.Text = "42"
            f.impDefSF.Text = "2.5"
            f.impDefOffset.X = 3
            f.impDefColor.R = 100
            f.impDefPrecision.Precision = 4
            Assert.Equal("42", StringFn.ReadVariousSet("DefaultShadow", "", "ImportDefaults"))
            Assert.Equal("2.5", StringFn.ReadVariousSet("DefaultSF", "", "ImportDefaults"))
            Assert.Equal("3", StringFn.ReadVariousSet("DefaultOffX", "", "ImportDefaults"))
            Assert.Equal("100", StringFn.ReadVariousSet("DefaultColR", "", "ImportDefaults"))
            Assert.Equal("4", StringFn.ReadVariousSet("DefaultPrecision", "", "ImportDefaults"))
        Finally
            f.impDefShadow.Text = "10"
            f.impDefColor.R = oldColR
        End Try
    End Sub
#End Region
End Class
