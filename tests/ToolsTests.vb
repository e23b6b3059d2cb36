Imports SampleApp
Imports VOBJClasses.Main
Imports SourceLibrary.ComponentModel.Validator

''' <summary>
''' The raw editor, the gallery, About, Updates and Extras, the Options switches, the message panes,
''' the window, the secret panel and the help file, each started from its menu item or button on the
''' program's main form (ProgramTests.MainForm). Dialogs the program shows modally are driven by a
''' timer while they are open.
''' </summary>
Public Class ToolsTests

    ''' <summary>The main form after File > New: no objects, no open panels.</summary>
    Friend Shared Function CleanForm() As Sample
        ' Showing the main form the first time runs Sample_Load, and File > New empties the list.
        ' DoEvents lets the messages New queued run before a caller asserts. Unlike the Save
        ' tests' version, nothing is marked saved first, so tests here that modify an object reset
        ' Modified in their Finally blocks before the next File > New.
        Dim f = ProgramTests.MainForm()
        f.NewToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Calls open, which shows a modal dialog of type T, runs act on that dialog once it is shown,
    ''' then closes it if act left it open.
    ''' </summary>
    Friend Shared Sub WithDialog(Of T As Form)(ByVal open As Action, ByVal act As Action(Of T), Optional ByVal ready As Func(Of T, Boolean) = Nothing)
        ' The Tick handler runs inside the dialog's own message loop, within open(), so an
        ' exception thrown there cannot reach the test directly. It is kept here and rethrown
        ' after open() returns. seen makes sure the test cannot pass just because the dialog never
        ' appeared.
        Dim failure As Exception = Nothing
        Dim seen As Boolean = False
        ' A WinForms Timer ticks on the UI thread, so it keeps firing while ShowDialog inside
        ' open() runs its modal loop. Every 50 ms it looks for the dialog.
        Dim tm As New Timer With {.Interval = 50}
        AddHandler tm.Tick, Sub()
                                ' Only a shown instance counts; a hidden one in OpenForms is
                                ' ignored. If none is visible yet, the tick returns and tries
                                ' again 50 ms later.
                                Dim d As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(x) x.Visible)
                                If d Is Nothing Then Return
                                ' A form that pumps messages while it loads is visible before it is ready.
                                If ready IsNot Nothing AndAlso Not ready(d) Then Return
                                ' The timer is stopped before act runs. act may pump messages (the
                                ' gallery test calls DoEvents), and a tick arriving then would run
                                ' act a second time.
                                tm.Stop()
                                seen = True
                                Try
                                    act(d)
                                Catch ex As Exception
                                    failure = ex
                                End Try
                                ' Closing the modal dialog ends ShowDialog, so open() returns. The
                                ' dialog is also closed when act threw, so the test never hangs on
                                ' an open window.
                                If d.Visible Then d.Close()
                            End Sub
        tm.Start()
        Try
            ' open() blocks until the dialog closes. The Finally stops and disposes the timer even
            ' if open throws, so no tick leaks into a later test.
            open()
        Finally
            tm.Stop()
            tm.Dispose()
        End Try
        ' If seen is still false, open() returned without a visible T ever being found.
        Assert.True(seen, GetType(T).Name & " was not shown")
        ' The message names the dialog type, and the original exception stays as the
        ' InnerException.
        If failure IsNot Nothing Then Throw New Exception("In " & GetType(T).Name & ": " & failure.Message, failure)
    End Sub

    ''' <summary>Lets the form's timers and messages run for up to ms milliseconds or until done.</summary>
    Friend Shared Sub RunUntil(ByVal done As Func(Of Boolean), Optional ByVal ms As Integer = 3000)
        ' done is checked before each pass, so a condition that already holds returns at once.
        ' Reaching ms returns without failing; callers assert afterwards. With the 3000 ms default
        ' and a 5 ms sleep per pass, that is at most about 600 passes.
        Dim sw = Diagnostics.Stopwatch.StartNew()
        Do Until done() OrElse sw.ElapsedMilliseconds > ms
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>Serves the given files (name, text) on 127.0.0.1 at a free port until disposed.</summary>
    Friend NotInheritable Class LocalServer
        Implements IDisposable
        ''' <summary>
        ''' The listener belongs to this server. Dispose closes it, and that ends the serving
        ''' thread.
        ''' </summary>
        Private ReadOnly m_Listener As New Net.HttpListener
        Public ReadOnly Url As String

        Public Sub New(ByVal files As Dictionary(Of String, String))
            ' Binding to port 0 makes the OS pick a free port. The probe reads that port and
            ' stops, so the HttpListener can bind it.
            Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
            probe.Start()
            Dim port As Integer = CType(probe.LocalEndpoint, Net.IPEndPoint).Port
            probe.Stop()
            ' HttpListener prefixes must end with a slash.
            Url = "http://127.0.0.1:" & port & "/"
            m_Listener.Prefixes.Add(Url)
            m_Listener.Start()
            ' One background thread answers requests one at a time. IsBackground keeps it from
            ' holding the test process open.
            Dim t As New Threading.Thread(
                Sub()
                    Do
                        Dim ctx As Net.HttpListenerContext
                        Try
                            ' GetContext blocks until a request arrives. Once Dispose closes the
                            ' listener it throws, and the Catch leaves the loop; that is the only
                            ' way the thread ends.
                            ctx = m_Listener.GetContext()
                        Catch
                            Exit Do
                        End Try
                        Dim body As String = Nothing
                        ' An AbsolutePath of "/version.txt" is trimmed to "version.txt". A path
                        ' not in files gets a 404 with no body, which is how a server with an
                        ' empty dictionary looks to the update check.
                        If files.TryGetValue(ctx.Request.Url.AbsolutePath.TrimStart("/"c), body) Then
                            Dim b() As Byte = Text.Encoding.UTF8.GetBytes(body)
                            ' The length is set before the body is written, so the client reads
                            ' exactly these UTF-8 bytes.
                            ctx.Response.ContentLength64 = b.Length
                            ctx.Response.OutputStream.Write(b, 0, b.Length)
                        Else
                            ctx.Response.StatusCode = 404
                        End If
                        ' Closing the response sends it and frees the connection for the next
                        ' GetContext.
                        ctx.Response.Close()
                    Loop
                End Sub)
            t.IsBackground = True
            t.Start()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            m_Listener.Close()
        End Sub
    End Class

#Region "raw data editor"
    ''' <summary>Edit > Manual Edit Object on the loaded object; the caller closes the editor.</summary>
    Private Shared Function OpenRawEditor(ByVal file As String) As VOBJRawEdit
        ' File > Load makes the loaded file's object the one the menu item edits. The editor shown
        ' is the project's default VOBJRawEdit instance, and it is returned so tests can reach its
        ' grids. DoEvents lets it finish loading.
        Dim f = CleanForm()
        LoadAndSave.LoadFile(LibraryTests.Data(file))
        f.ManualEditObjectToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Return SampleApp.My.MyProject.Forms.VOBJRawEdit
    End Function

    <Fact>
    Public Sub ManualEditObjectShowsTheObjectsValuesAndUsageCounters()
        Dim ed = OpenRawEditor("anim_pyramid.vobj")
        Try
            Assert.True(ed.Visible)
            ' A copy of the selected object, not the object itself.
            Assert.NotSame(SettingsGeneral.VOBJList(0), ed.oVOBJin)
            Assert.Equal("AnimPyramid", ed.objName.Text)
            ' Point 3 is (1, 0, 1); point 0 is named twice by each of the four polygons, and is
            ' animated on X and Y; point 3 on Z.
            Assert.Equal({1.0, 0.0, 1.0}, {CDbl(ed.GridData(4, 2).Value), CDbl(ed.GridData(4, 3).Value), CDbl(ed.GridData(4, 4).Value)})
            Assert.Equal({8, 1, 1, 0}, {5, 6, 7, 8}.Select(Function(c) CInt(ed.GridData(1, c).Value)).ToArray())
            Assert.Equal({2, 0, 0, 1}, {5, 6, 7, 8}.Select(Function(c) CInt(ed.GridData(4, c).Value)).ToArray())
            ' Colour 1 is used by the four polygons, colour 2 by none.
            Assert.Equal({255, 0, 0, 4}, {2, 3, 4, 6}.Select(Function(c) CInt(ed.GridColor(1, c).Value)).ToArray())
            Assert.Equal(0, CInt(ed.GridColor(2, 6).Value))
            ' Polygon 1: points 0, 2, 3, 0, colour 1, alpha 255, shadow 10.
            Assert.Equal({0, 2, 3, 0, 1, 255, 10}, {2, 3, 4, 5, 6, 8, 9}.Select(Function(c) CInt(ed.GridPoly(2, c).Value)).ToArray())
            ' AnimZ 3,2,1,0,2: point, size, speed, offset, type.
            Assert.Equal({3.0, 2.0, 1.0, 0.0, 2.0}, {1, 2, 3, 4, 5}.Select(Function(c) CDbl(ed.GridAnimZ(1, c).Value)).ToArray())
            ' The labels read 2 colours, 5 points, 4 polygons and one animation row per axis.
            Assert.Equal({"2", "5", "4", "1", "1", "1"}, {ed.cntColors, ed.cntData, ed.cntPoly, ed.cntAnimX, ed.cntAnimY, ed.cntAnimZ}.Select(Function(l) l.Text).ToArray())
            ' Its buttons switch the grids.
            Assert.True(ed.GridData.Visible)
            ' btnPoly swaps the visible grid and points MyGrid at it. Later code that writes
            ' through MyGrid, such as BuildAnimRow, relies on the right button having been pressed
            ' first.
            ed.btnPoly.PerformClick()
            Assert.True(ed.GridPoly.Visible)
            Assert.False(ed.GridData.Visible)
            Assert.Same(ed.GridPoly, ed.MyGrid)
        Finally
            ' Closing in Finally keeps a failed assertion from leaving the default editor open for
            ' the next OpenRawEditor.
            ed.Close()
        End Try
    End Sub

    <Fact>
    Public Sub EditObjectOnAnotherObjectShowsThatObject()
        Dim f = CleanForm()
        LoadAndSave.LoadFile(LibraryTests.Data("anim_pyramid.vobj"))
        LoadAndSave.LoadFile(LibraryTests.Data("dupes.vobj"))
        ' The editor is opened on the first object and left open. Running the menu item again for
        ' row 1 must then reload it with the second object rather than keep the first.
        VOBJGrid.SelectGridRow(0)
        f.ManualEditObjectToolStripMenuItem.PerformClick()
        Application.DoEvents()
        VOBJGrid.SelectGridRow(1)
        f.ManualEditObjectToolStripMenuItem.PerformClick()
        Application.DoEvents()
        Dim ed = SampleApp.My.MyProject.Forms.VOBJRawEdit
        Try
            Assert.Equal("Dupes", ed.objName.Text)
            ' Dupes has 4 points, where the first object has 5.
            Assert.Equal("4", ed.cntData.Text)
        Finally
            ed.Close()
        End Try
    End Sub

    <Theory>
    <InlineData("X", 0, True)>
    <InlineData("X", 3, False)>
    <InlineData("Z", 3, True)>
    <InlineData("Z", 0, False)>
    Public Sub AddAnimPointsFindsAPointAlreadyAnimatedOnThatAxis(ByVal axis As String, ByVal point As Integer, ByVal defined As Boolean)
        Dim ed = OpenRawEditor("anim_pyramid.vobj")
        Try
            ' The grid's context menu opens the panel for its axis.
            Dim g = If(axis = "X", ed.GridAnimX, ed.GridAnimZ)
            Dim b = If(axis = "X", ed.btnAnimX, ed.btnAnimZ)
            ' The button makes this axis's grid current before its context menu opens the Add
            ' panel.
            b.PerformClick()
            g.ContextMenuStrip.Items(0).PerformClick()
            Assert.True(ed.inpAddAnim.Visible)
            ' The context menu puts the axis letter in btnAAdd.Tag, and FindID checks the point
            ' against that axis. Point 0 is animated on X but not Z, and point 3 on Z but not X.
            Assert.Equal(axis, ed.btnAAdd.Tag)
            Assert.Equal(defined, ed.FindID(point))
        Finally
            ed.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AddAnimPointsRefusesAZeroIntervalAndReturns()
        Dim ed = OpenRawEditor("anim_pyramid.vobj")
        Try
            ed.btnAnimY.PerformClick()
            ed.GridAnimY.ContextMenuStrip.Items(0).PerformClick()
            ' A range of 1 to 3 with an interval of 0 must be refused: the box is marked and the
            ' panel stays open.
            ed.inAnimFrom.Text = "1"
            ed.inAnimTo.Text = "3"
            ed.inAnimInterval.Text = "0"
            ed.btnAAdd.PerformClick()
            ' The interval box is marked and nothing is added; the panel stays open.
            Assert.NotEqual(Color.White.ToArgb(), ed.inAnimInterval.BackColor.ToArgb())
            Assert.True(ed.inpAddAnim.Visible)
            ' "1" is the single AnimY row the file already has, so no row was added.
            Assert.Equal("1", ed.cntAnimY.Text)
        Finally
            ed.Close()
        End Try
    End Sub

    <Fact>
    Public Sub AnAddedAnimRowRaisesItsPointsCounter()
        Dim ed = OpenRawEditor("anim_pyramid.vobj")
        Try
            ' btnAnimY makes GridAnimY the MyGrid that BuildAnimRow writes into.
            ed.btnAnimY.PerformClick()
            ' What Add AnimY Points does for point 4 (before its message box).
            ed.BuildAnimRow(ed.MyGrid, 2, 4, 100, 3, 0, 0)
            ' UpdateCounts is called the way an event handler would be, with no sender or args, to
            ' refresh the labels and usage columns after the row is added.
            ed.UpdateCounts(Nothing, Nothing)
            Assert.Equal("2", ed.cntAnimY.Text)
            ' Row 5 is point 4, and iAnimYU is the AnimY usage column; its count goes from 0 to 1.
            Assert.Equal(1, CInt(ed.GridData(5, ed.iAnimYU).Value))
            Assert.True(ed.FindID(4))
        Finally
            ed.Close()
        End Try
    End Sub

    <Fact>
    Public Sub SaveWritesAnEditedPointAndAnAddedAnimRowIntoTheObject()
        Dim ed = OpenRawEditor("anim_pyramid.vobj")
        Try
            Assert.False(ed.btnSave.Enabled)
            ' Point 1 (-1, 0, -1): its X typed as 5 in the cell, which enables Save.
            Dim v = ed.GridData.Controls.OfType(Of DataGridView)().Single()
            v.CurrentCell = v(2, 1)
            v.BeginEdit(True)
            v.EditingControl.Text = "5"
            v.EndEdit()
            Assert.True(ed.btnSave.Enabled)
            ' What Add AnimY Points adds for point 4 (before its message box).
            ed.btnAnimY.PerformClick()
            ed.BuildAnimRow(ed.MyGrid, 2, 4, 100, 3, 0, 0)
            ' Save copies the edited copy back into the list's object and disables itself until
            ' the next edit.
            ed.btnSave.PerformClick()
            Assert.False(ed.btnSave.Enabled)
            Assert.Equal(5.0, SettingsGeneral.VOBJList(0).Points(1, False).X)
            ' Point 1 was (-1, 0, -1); with X set to 5 it is written as "Data 5,0,-1".
            Assert.Contains("Data 5,0,-1" & vbCrLf, SettingsGeneral.VOBJList(0).Output())
            Assert.Contains("AnimY 4,100,3,0,0" & vbCrLf, SettingsGeneral.VOBJList(0).Output())
            ' The main window's info panel shows the object again.
            Assert.Equal("2", ProgramTests.MainForm().lblAnimY.Text)
        Finally
            ed.Close()
            ' The saved object now counts as modified. Clearing that lets the next CleanForm run
            ' File > New without asking.
            SettingsGeneral.VOBJList(0).Modified = False
        End Try
    End Sub

    <Fact>
    Public Sub PolygonAndAnimationPointCellsAcceptEveryPointOfTheObject()
        ' 5 points, 4 polygons: the last point ID is 4.
        Dim ed = OpenRawEditor("anim_pyramid.vobj")
        Try
            ' Both validators cap point cells at DataCount - 1: for 5 points that is 4.
            Assert.Equal(4, CInt(CType(ed.GridPoly(1, 2).DataModel, IValidator).MaximumValue))
            Assert.Equal(4, CInt(CType(ed.GridAnimX(1, 1).DataModel, IValidator).MaximumValue))
        Finally
            ed.Close()
        End Try
    End Sub
#End Region

#Region "Options"
    <Theory>
    <InlineData(True, 5)>
    <InlineData(False, 10)>
    Public Sub SkipDuplicatesDecidesWhetherMergedRepeatedPointsAreKept(ByVal skip As Boolean, ByVal points As Integer)
        Dim f = CleanForm()
        Dim was As Boolean = f.mSkipDupeObjsToolStripMenuItem.Checked
        Try
            ' The menu item toggles, so it is clicked only when its state differs from skip.
            If f.mSkipDupeObjsToolStripMenuItem.Checked <> skip Then f.mSkipDupeObjsToolStripMenuItem.PerformClick()
            Assert.Equal(skip, f.mSkipDupeObjsToolStripMenuItem.Checked)
            ' The switch is also stored as the SkipDupeObjects setting, in BooleanToInt form.
            Assert.Equal(CStr(VOBJClasses.Support.StringFn.BooleanToInt(skip)), CStr(SettingsGeneral.ReadVariousSet("SkipDupeObjects", "")))
            LoadAndSave.LoadFile(LibraryTests.Data("pyramid.vobj"))
            LoadAndSave.LoadFile(LibraryTests.Data("pyramid.vobj"))
            ' What Merge Selected does with the second object.
            SettingsGeneral.VOBJList(0).Add(Split(SettingsGeneral.VOBJList(1).Output(), vbCrLf))
            ' With skip on, the repeated points merge into the 5 already there; with it off, both
            ' copies stay and give 5 + 5 = 10.
            Assert.Equal(points, SettingsGeneral.VOBJList(0).DataCount)
        Finally
            ' As if saved, so that the next File > New asks nothing.
            If SettingsGeneral.VOBJList.Count > 0 Then SettingsGeneral.VOBJList(0).Modified = False
            ' Restoring through SetDupeObjectSkipMode puts back both the menu state and the
            ' setting, whatever the test left.
            SampleApp.Menu.SetDupeObjectSkipMode(was)
        End Try
    End Sub

    <Fact>
    Public Sub DebugModeAndShowWarningsShowTheirTabsWhichFill()
        Dim f = CleanForm()
        Dim debugWas As Boolean = f.mDebugMode.Checked
        Dim warnWas As Boolean = f.mShowWarnings.Checked
        Try
            ' Both modes are forced off first, so each click below turns its mode on from a known
            ' state.
            SampleApp.Menu.SetDebugMode(False)
            SampleApp.Menu.SetWarningMode(False)
            f.mDebugMode.PerformClick()
            f.mShowWarnings.PerformClick()
            Assert.Contains(f.TabDebug, f.TabControl1.TabPages.Cast(Of TabPage))
            Assert.Contains(f.TabWarnings, f.TabControl1.TabPages.Cast(Of TabPage))
            ' Messages added while a mode is on reach its pane. After it is turned off, later
            ' messages must not reach it.
            sysMessages.AddDebug("debug line one")
            sysMessages.AddWarning("warning line one")
            Assert.Contains("debug line one", f.mDebug.Text)
            Assert.Contains("warning line one", f.mWarnings.Text)
            f.mDebugMode.PerformClick()
            f.mShowWarnings.PerformClick()
            Assert.DoesNotContain(f.TabDebug, f.TabControl1.TabPages.Cast(Of TabPage))
            Assert.DoesNotContain(f.TabWarnings, f.TabControl1.TabPages.Cast(Of TabPage))
            sysMessages.AddDebug("debug line two")
            sysMessages.AddWarning("warning line two")
            Assert.DoesNotContain("debug line two", f.mDebug.Text)
            Assert.DoesNotContain("warning line two", f.mWarnings.Text)
        Finally
            ' The Set routines put each mode back as it was before the test.
            SampleApp.Menu.SetDebugMode(debugWas)
            SampleApp.Menu.SetWarningMode(warnWas)
        End Try
    End Sub
#End Region

#Region "Gallery"
    <Fact>
    Public Sub GalleryListsTheFolderAndLoadsTheQueueOnClose()
        Dim f = CleanForm()
        ' The Gallery reads GalleryPath when it opens; that test folder holds two files.
        SettingsGeneral.SaveVariousSet("GalleryPath", LibraryTests.Data("gallery"))
        Dim files As New List(Of String)
        Dim dataCounts As New List(Of String)
        WithDialog(Of Gallery)(
            Sub() f.GalleryToolStripMenuItem.PerformClick(),
            Sub(g)
                Dim root = g.TreeView1.Nodes(0)
                For Each n As TreeNode In root.Nodes
                    files.Add(Path.GetFileName(CStr(n.Tag)))
                    ' Selecting a node shows its point count in cntData once DoEvents has run. The
                    ' menu item then adds that file to the load queue, so after both nodes the
                    ' queue reads 2.
                    g.TreeView1.SelectedNode = n
                    Application.DoEvents()
                    dataCounts.Add(g.cntData.Text)
                    g.LoadIntoMainToolToolStripMenuItem.PerformClick()
                Next
                Assert.Equal("2", g.txtLoadQueue.Text)
                ' Closing the gallery loads its queue into the main list, which the name check
                ' below confirms.
                g.btnClose.PerformClick()
            End Sub,
            Function(g) g.TreeView1.Nodes.Count > 0 AndAlso g.TreeView1.Nodes(0).Nodes.Count = 2)
        files.Sort()
        Assert.Equal({"square.vobj", "tri.vobj"}, files)
        ' The data point counts of the selected files: 4 for the square, 3 for the triangle.
        Assert.Equal({"3", "4"}, dataCounts.OrderBy(Function(s) s).ToArray())
        Assert.Equal({"Square", "Tri"}, SettingsGeneral.VOBJList.Items.Select(Function(o) o.Name).OrderBy(Function(s) s).ToArray())
        ' Opened again, the gallery starts with an empty queue.
        WithDialog(Of Gallery)(Sub() f.GalleryToolStripMenuItem.PerformClick(), Sub(g) Assert.Equal("0", g.txtLoadQueue.Text))
        Assert.Equal(2, SettingsGeneral.VOBJList.Count)
    End Sub

    <Fact>
    Public Sub GalleryQueuesTheRightClickedFile()
        Dim f = CleanForm()
        SettingsGeneral.SaveVariousSet("GalleryPath", LibraryTests.Data("gallery"))
        WithDialog(Of Gallery)(
            Sub() f.GalleryToolStripMenuItem.PerformClick(),
            Sub(g)
                Dim tri = g.TreeView1.Nodes(0).Nodes.Cast(Of TreeNode)().First(Function(n) CStr(n.Tag).EndsWith("tri.vobj"))
                ' The tree raises NodeMouseClick for a right-click on a node that is not selected.
                GetType(TreeView).GetMethod("OnNodeMouseClick", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic) _
                    .Invoke(g.TreeView1, {New TreeNodeMouseClickEventArgs(tri, MouseButtons.Right, 1, 0, 0)})
                g.LoadIntoMainToolToolStripMenuItem.PerformClick()
                g.btnClose.PerformClick()
            End Sub,
            Function(g) g.TreeView1.Nodes.Count > 0 AndAlso g.TreeView1.Nodes(0).Nodes.Count = 2)
        Assert.Equal({"Tri"}, SettingsGeneral.VOBJList.Items.Select(Function(o) o.Name).ToArray())
    End Sub

    <Fact>
    Public Sub GalleryOpensWithAnEmptySavedPath()
        ' With an empty saved path, a new Gallery (not the default instance) must still open and
        ' show a root node with no children. It is disposed in Finally because ShowDialog does not
        ' dispose it.
        SettingsGeneral.SaveVariousSet("GalleryPath", "")
        Dim g As New Gallery
        Try
            WithDialog(Of Gallery)(Sub() g.ShowDialog(), Sub(d) Assert.Equal(0, d.TreeView1.Nodes(0).Nodes.Count))
        Finally
            g.Dispose()
        End Try
    End Sub

    <Theory>
    <InlineData("C:\Gallery\Robots\", "Robots")>
    <InlineData("/home/me/Gallery/Robots", "Robots")>
    <InlineData("Robots", "Robots")>
    Public Sub GalleryFolderNodesShowTheFolderName(ByVal folder As String, ByVal shown As String)
        Using g As New Gallery
            ' A Windows path with a trailing backslash, a Unix path and a bare name each give the
            ' last folder name.
            Assert.Equal(shown, g.DirectoryName(folder))
        End Using
    End Sub
#End Region

#Region "About"
    <Fact>
    Public Sub AboutShowsTheProgramsVersion()
        Dim f = CleanForm()
        Dim shown As String = Nothing
        ' The label must show the full four-part assembly version.
        WithDialog(Of About)(Sub() f.AboutToolStripMenuItem.PerformClick(), Sub(a) shown = a.lblVersionNo.Text)
        Assert.Equal(GetType(Sample).Assembly.GetName().Version.ToString(), shown)
    End Sub
#End Region

#Region "Updates and Extras"
    <Fact>
    Public Sub UpdatesAndExtrasKeepsTheSwitchChecksDownloadsAndRegisters()
        Dim f = CleanForm()
        Dim v As Version = GetType(Sample).Assembly.GetName().Version
        Dim target As String = Path.Combine(SampleApp.My.Application.Info.DirectoryPath, "UpgradeAfter.bat")
        Dim autoWas As Boolean = Extras.bAutoCheckForUpdates
        Using s As New LocalServer(New Dictionary(Of String, String) From {
                {"version.txt", "version=" & New Version(v.Major, v.Minor, v.Build, v.Revision + 1).ToString() & vbLf & "file=UpgradeAfter.bat" & vbLf},
                {"UpgradeAfter.bat", "rem stand-in update" & vbCrLf}})
            SettingsGeneral.SaveVariousSet("UpdateURL", s.Url)
            Try
                WithDialog(Of ProgramUpdates)(
                    Sub() f.UpdatesExtrasToolStripMenuItem.PerformClick(),
                    Sub(d)
                        Assert.Equal(autoWas, d.OnOffInputControl1.Checked)
                        ' A click on the other half of the ON / OFF switch.
                        d.OnOffInputControl1.Controls.Find(If(autoWas, "RadioButton2", "RadioButton1"), True).OfType(Of RadioButton)().Single().PerformClick()
                        ' This registers the .vobj extension under the current user's
                        ' Software\Classes key, which is read back below.
                        d.btnRegVwr.PerformClick()
                    End Sub)
                Assert.Equal(Not autoWas, Extras.bAutoCheckForUpdates)
                Assert.Equal(CStr(VOBJClasses.Support.StringFn.BooleanToInt(Not autoWas)), CStr(SettingsGeneral.ReadVariousSet("AutoUpdate", "")))
                Using k = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Classes\.vobj")
                    Assert.Equal("VOBJTool.vobj", CStr(k.GetValue("")))
                End Using
                ' What Check for Updates Now does behind its message boxes.
                Assert.Equal(1, Extras.CheckForProgramUpdates())
                Assert.Equal(1, Extras.DownloadUpdate())
                Assert.Equal("rem stand-in update" & vbCrLf, File.ReadAllText(target))
            Finally
                ' The dialog saved the flipped switch, so both the field and the AutoUpdate
                ' setting are put back, and the downloaded file is removed.
                File.Delete(target)
                Extras.bAutoCheckForUpdates = autoWas
                SettingsGeneral.SaveVariousSet("AutoUpdate", VOBJClasses.Support.StringFn.BooleanToInt(autoWas))
            End Try
        End Using
    End Sub

    <Theory>
    <InlineData(1, 1)>
    <InlineData(0, 0)>
    <InlineData(-1, 0)>
    Public Sub UpdateCheckTellsNewerFromSameOrOlder(ByVal majorStep As Integer, ByVal expected As Integer)
        Dim v As Version = GetType(Sample).Assembly.GetName().Version
        ' Only the major part moves: +1 gives a newer version (1), while 0 (equal) and -1 (older)
        ' both give 0. The leading "#" line must be skipped when the file is read.
        Dim served As New Version(v.Major + majorStep, v.Minor, v.Build, v.Revision)
        Using s As New LocalServer(New Dictionary(Of String, String) From {
                {"version.txt", "# newest version" & vbCrLf & "version=" & served.ToString() & vbCrLf & "file=UpgradeAfter.bat" & vbCrLf}})
            SettingsGeneral.SaveVariousSet("UpdateURL", s.Url)
            Assert.Equal(expected, Extras.CheckForProgramUpdates())
        End Using
    End Sub

    <Theory>
    <InlineData("file=UpgradeAfter.bat")>
    <InlineData(Nothing)>
    Public Sub UpdateCheckFailsWithoutAVersionOrAServer(ByVal versionFile As String)
        ' Two failures give -1. A version.txt with a file= line but no version= line is one. A
        ' server that has stopped is the other; in the Nothing case only that second check runs.
        Dim files As New Dictionary(Of String, String)
        If versionFile IsNot Nothing Then files.Add("version.txt", versionFile)
        Dim url As String
        Using s As New LocalServer(files)
            url = s.Url
            If versionFile IsNot Nothing Then
                SettingsGeneral.SaveVariousSet("UpdateURL", url)
                Assert.Equal(-1, Extras.CheckForProgramUpdates())
            End If
        End Using
        ' The server is gone: unreachable.
        SettingsGeneral.SaveVariousSet("UpdateURL", url)
        ' After Dispose nothing listens on the port, so the request fails.
        Assert.Equal(-1, Extras.CheckForProgramUpdates())
    End Sub
#End Region

#Region "Messages"
    <Fact>
    Public Sub InfoAndErrorMessagesFillTheInfoPaneAndClearAllEmptiesThePanes()
        Dim f = CleanForm()
        ' Markup such as [b] is removed from the text the pane shows.
        sysMessages.AddInfo("an [b]info[/b] line")
        sysMessages.AddError("an error line")
        Assert.Contains("an info line", f.mInfo.Text)
        Assert.Contains("an error line", f.mInfo.Text)
        ' Clear All empties all three panes: info, warnings and debug.
        f.btnClearAll.PerformClick()
        Assert.Equal("", f.mInfo.Text & f.mWarnings.Text & f.mDebug.Text)
    End Sub

    <Fact>
    Public Sub BracketsThatAreNoTagsStayInTheMessageAndThePaneStillDraws()
        Dim f = CleanForm()
        ' "[1]" and the trailing "[" are no tags, so they stay in the text. DrawToBitmap forces a
        ' paint, showing that the pane still draws such text without throwing.
        sysMessages.AddInfo("item [1] is [b]bold[/b] [i]and[/i] ends with [")
        Assert.Contains("item [1] is bold and ends with [", f.mInfo.Text)
        Using bmp As New Bitmap(f.mInfo.Width, f.mInfo.Height)
            f.mInfo.DrawToBitmap(bmp, New Rectangle(0, 0, bmp.Width, bmp.Height))
        End Using
        f.btnClearAll.PerformClick()
    End Sub

    <Fact>
    Public Sub AnInfoLogPastItsLimitIsAppendedToTheLogFile()
        Dim f = CleanForm()
        Dim logs() As String = {VOBJTOOL_PATHS.InfoLogPath, VOBJTOOL_PATHS.WarnLogPath, VOBJTOOL_PATHS.DebugLogPath}
        ' The logs are deleted first, so the files hold only what this test writes.
        For Each l In logs
            File.Delete(l)
        Next
        File.WriteAllText(VOBJTOOL_PATHS.InfoLogPath, "earlier" & vbCrLf)
        Try
            ' The 50000 characters already in the log take it past its limit. The next AddInfo
            ' then appends the whole log plus the new line to the existing file, writes the other
            ' two logs and empties the one in memory.
            SettingsGeneral.InfoMessageLog = New String("x"c, 50000)
            sysMessages.AddInfo("the line past the limit")
            Assert.Equal("earlier" & vbCrLf & New String("x"c, 50000) & "the line past the limit" & vbCrLf, File.ReadAllText(VOBJTOOL_PATHS.InfoLogPath))
            Assert.True(File.Exists(VOBJTOOL_PATHS.WarnLogPath))
            Assert.True(File.Exists(VOBJTOOL_PATHS.DebugLogPath))
            Assert.Equal("", SettingsGeneral.InfoMessageLog)
            Assert.Contains("Logs saved to disk", f.mInfo.Text)
        Finally
            For Each l In logs
                File.Delete(l)
            Next
        End Try
    End Sub
#End Region

#Region "Window"
    Private Shared Sub RaiseMouse(ByVal c As Control, ByVal method As String)
        ' Control's OnMouseDown and OnMouseUp are protected, so a left click at (5, 5) is raised
        ' through reflection.
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(c, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    <Fact>
    Public Sub DraggingTheLogoMovesTheWindow()
        Dim f = CleanForm()
        Dim start As Point = f.Location
        Try
            ' The drag follows the cursor position, so the test first waits until the platform
            ' reports the starting point.
            Cursor.Position = New Point(300, 200)
            RunUntil(Function() Cursor.Position = New Point(300, 200), 500)
            RaiseMouse(f.picLogo, "OnMouseDown")
            ' Moving the cursor by (30, 20) must move the window by the same amount. The move
            ' happens while messages are pumped, so RunUntil waits for it.
            Cursor.Position = New Point(330, 220)
            RunUntil(Function() f.Location = New Point(start.X + 30, start.Y + 20))
            RaiseMouse(f.picLogo, "OnMouseUp")
            Assert.Equal(New Point(start.X + 30, start.Y + 20), f.Location)
        Finally
            ' The window goes back to where it started, for the tests that follow.
            f.Location = start
        End Try
    End Sub

    <Fact>
    Public Sub ClosingWithNothingUnsavedIsNotCancelled()
        Dim f = CleanForm()
        Dim e As New FormClosingEventArgs(CloseReason.UserClosing, False)
        Try
            ' Calling OnFormClosing directly runs the close check without closing the form. With
            ' nothing unsaved it must not cancel, and it records decision 0.
            GetType(Form).GetMethod("OnFormClosing", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {e})
            Assert.False(e.Cancel)
            Assert.Equal(0, SettingsGeneral.CancelEventDecision)
        Finally
            ' These shared fields are set back to the values the test expects to find at the
            ' start.
            SettingsGeneral.CancelEventDecision = -1
            SettingsGeneral.CancelEventTriggeredNum = 0
        End Try
    End Sub
#End Region

#Region "Secret panel"
    <Fact>
    Public Sub TheSecretButtonShowsWithItsSettingAndOpensThePanel()
        Dim f = CleanForm()
        Try
            ' InitExtendedInterface reads ShowSecretButton; 1 makes the button visible.
            SettingsGeneral.SaveVariousSet("ShowSecretButton", 1)
            f.InitExtendedInterface()
            Assert.True(f.btnSecret.Visible)
            f.btnSecret.PerformClick()
            Assert.True(f.pSecret.Visible)
            ' Clicking every panel button checks that none of them throws.
            For Each b In {f.btnS1, f.btns2, f.btns3, f.btns4, f.btns5, f.btns6, f.btns7, f.btns8}
                b.PerformClick()
            Next
            f.btnSecretPanelClose.PerformClick()
            Assert.False(f.pSecret.Visible)
        Finally
            ' The setting and the button are reset, so later tests see the normal interface.
            SettingsGeneral.SaveVariousSet("ShowSecretButton", 0)
            f.btnSecret.Visible = False
        End Try
    End Sub
#End Region

#Region "Help"
    <Fact>
    Public Sub HelpFileCallsHtmlHelpWithTheHelpFilePath()
        Dim f = CleanForm()
        ' Mono hands the help file to the viewer named by MONO_HELP_VIEWER.
        Dim dir As String = Path.Combine(Path.GetTempPath(), "vobjhelp_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Dim viewer As String = Path.Combine(dir, "viewer.sh")
        Dim called As String = Path.Combine(dir, "called.txt")
        ' The script writes its first argument to called.txt. chmod makes it executable, since
        ' Mono runs it as the help viewer.
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & called & """" & vbLf)
        Diagnostics.Process.Start("chmod", "+x """ & viewer & """").WaitForExit()
        Dim was As String = Environment.GetEnvironmentVariable("MONO_HELP_VIEWER")
        Try
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
            f.HelpFileToolStripMenuItem1.PerformClick()
            ' The viewer runs as its own process, so the test waits until the file has content,
            ' then compares it with the help file path, quotes removed.
            RunUntil(Function() File.Exists(called) AndAlso File.ReadAllText(called).Trim() <> "")
            Assert.Equal(VOBJTOOL_PATHS.HelpFilePath, File.ReadAllText(called).Trim().Trim(""""c))
        Finally
            ' The environment variable is restored and the temporary folder removed even when an
            ' assertion fails.
            Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", was)
            Directory.Delete(dir, True)
        End Try
    End Sub
#End Region

End Class
