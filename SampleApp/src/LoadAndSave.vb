' Handles the application's file menu and side panels: starting a new list, loading and importing
' model files into the shared VOBJList, saving or exporting the selected object or the whole list,
' keeping the recent-files menu, converting whole folders in batch, storing adjustment and
' primitive-generator settings, persisting import defaults and flushing the message logs. Most
' routines work on module-wide state that appears here only through its use, above all VOBJList,
' the current object oV, m_PointMode, the overwrite mode m_OverW, and the stored settings read and
' written through ReadVariousSet and SaveVariousSet. Routines that change the list stop the
' renderer first and rebuild the grid with BuildListOfVOBJ afterwards. The two batch start buttons
' read sBatchProcFolder, which mVOBJBatch_Click or mMesh2VOBJBatch_Click must set first.
Imports System.IO
Imports VOBJClasses
Imports VOBJClasses.Enums
Imports VOBJClasses.Main
Imports VOBJClasses.Objects
Imports VOBJClasses.Support
Imports VOBJClasses.Support.StringFn

Module LoadAndSave

#Region "New File Loaders"

    ''' <summary>
    ''' Clears The List that Holds the Objects
    ''' </summary>
    Public Sub NewToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim c As Integer
        ' ask starts True and turns False only when there are unsaved changes and the user answers
        ' No to the question.
        Dim ask As Boolean = True
        ' With an empty list nothing is removed and no question is asked, but the message panes
        ' are still cleared at the end.
        If VOBJList.Count > 0 Then
            If VOBJList.UnsavedChanges = True Then
                If MsgBox("There seem to be some unsaved objects. Do you want to continue anyway?", MsgBoxStyle.YesNo, "New") = MsgBoxResult.No Then
                    ask = False
                End If
            End If
            If ask Then
                ' Layout is suspended while rows go, and the renderer is cleared and stopped
                ' before the list shrinks underneath it.
                VOBJListGrid.SuspendLayout()
                If RenderInitialized() Then
                    ClearRenderer()
                    StopRenderer()
                End If

                ' Rows are walked from last to first so that each removal by grid row index leaves
                ' the lower indexes in place; with 3 rows the list loses index 2, then 1, then 0.
                ' A removal that throws is ignored and the loop goes on.
                For c = VOBJListGrid.Rows.Count - 1 To 0 Step -1
                    Dim rIdx As Integer = VOBJListGrid.Rows(c).Cells(0).RowIndex

                    Try
                        VOBJList.RemoveAt(rIdx)
                    Catch ex As Exception

                    End Try

                Next
                VOBJListGrid.ResumeLayout()
                ' Rebuilds the grid with -1 for the selection and for the new-object range, the
                ' same arguments the mesh batch uses after clearing the list; then the renderer is
                ' destroyed and the interface leaves point mode.
                BuildListOfVOBJ(-1, -1, -1)
                DestroyRenderer()
                PointModeToggleInterFace(False)

            End If
        End If
        Messages.ClearAll_Click(Nothing, Nothing)



    End Sub

#End Region

#Region "Load Section"

    ''' <summary>
    ''' Serves both the Load menu item and each recent-file item that UpdateRecentList builds; those
    ''' items carry their path in Tag, and an item without a Tag compares equal to "" in this
    ''' late-bound test. bLoadingFile makes a second click during a load do nothing, and it is reset
    ''' before each Return and at the end.
    ''' </summary>
    Public Sub LoadToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If bLoadingFile = False Then
            bLoadingFile = True
            ' il supplies the filter text for the open dialog.
            Dim il As New Lists.ImportFormatsList(True)
            Dim dType = 0
            Dim dret As Integer

            If sender.tag <> "" Then
                If IO.File.Exists(sender.tag) = False Then
                    ' For a recent file that no longer exists, Yes falls through to the open
                    ' dialog with the old path filled in, and No ends here.
                    If MsgBox("The selected file '" & sender.tag & "' could not be found." & vbCrLf & "Would you like to select its new location?", MsgBoxStyle.YesNo, "Recent File Not Found") = MsgBoxResult.No Then
                        bLoadingFile = False
                        Return
                    Else
                        Sample.OpenFileDialog1.FileName = sender.tag
                    End If
                Else
                    ' An existing recent file is loaded at once without a dialog and becomes the
                    ' remembered open path.
                    Sample.OpenFileDialog1.FileName = sender.tag
                    SaveVariousSet("LastOpenPath", sender.tag)
                    LoadFile(sender.tag, False, False)
                    bLoadingFile = False
                    Return
                End If
            Else
                ' Without a Tag the dialog starts from the last opened path, and the control's
                ' designer default name is not offered as a file name.
                Dim sFolder = CStr(ReadVariousSet("LastOpenPath", ""))
                Sample.OpenFileDialog1.FileName = sFolder
                If Sample.OpenFileDialog1.FileName = "OpenFileDialog1" Then
                    Sample.OpenFileDialog1.FileName = ""
                End If
            End If
            Sample.OpenFileDialog1.CheckFileExists = True
            ' dType is 0 with an empty list, 2 in point mode and 1 otherwise, and it goes to
            ' ExtensionList, so the filter offered depends on what is already loaded.
            If VOBJList.Count > 0 Then

                If m_PointMode Then
                    dType = 2
                Else
                    dType = 1
                End If
            End If

            Dim filterString = ""
            ' Okino importer extensions join the filter only when importers are present.
            If OkinoImporters.Count > 0 Then
                filterString = il.ExtensionList(True, dType, OkinoImporters.Extensions(True))
            Else
                filterString = il.ExtensionList(True, dType, "")
            End If
            Sample.OpenFileDialog1.Filter = filterString
            dret = Sample.OpenFileDialog1.ShowDialog
            ' 2 and 3 are DialogResult.Cancel and Abort; any other result that has a file name
            ' goes on to load.
            If dret <> 2 And dret <> 3 Then
                If Sample.OpenFileDialog1.FileName <> "" Then
                    SaveVariousSet("LastOpenPath", Sample.OpenFileDialog1.FileName)

                    ' When importers are present, filter index 2 sends the file through
                    ' OkinoImport, and every other index goes through LoadFile.
                    If OkinoImporters.Count > 0 And Sample.OpenFileDialog1.FilterIndex = 2 Then
                        OkinoImport(Sample.OpenFileDialog1.FileName, False)
                    Else
                        LoadFile(Sample.OpenFileDialog1.FileName, False, False)
                    End If


                    FadeActivePanel()
                End If
            End If
            bLoadingFile = False
        End If
    End Sub

    ''' <summary>
    ''' Loads one file into VOBJList through a new VOBJ and the values of the import defaults panel.
    ''' dontadd skips the recent list, the grid rebuild, the selection and the message output, which
    ''' is how the mesh batch calls it. okinoimport also skips the recent list and puts the path
    ''' back into the open dialog. A path that does not exist returns without any message.
    ''' </summary>
    Public Sub LoadFile(ByVal sFile As String, Optional ByVal dontadd As Boolean = False, Optional ByVal okinoimport As Boolean = False)
        Dim iNumVecs As Integer = 0
        Dim iNumVecsAfter As Integer = 0
        Dim oVOBJ As VOBJClasses.Import.Imports.ImportBase = Nothing
        Dim idef As Integer
        Try
            If IO.File.Exists(sFile) = True Then

                ' The wait cursor set here is reset at the end of the block or in the outer Catch.
                Sample.Cursor = Cursors.WaitCursor
                sysMessages.AddInfo("loading: [i]" + sFile + "[/i]")
                If dontadd = False And okinoimport = False Then
                    UpdateRecentList(sFile)
                End If
                ' The renderer is stopped before the import changes the list.
                If RenderInitialized() Then
                    StopRenderer()
                End If
                ' oV becomes a new, empty VOBJ, and its AutoLoad does the import.
                oV = New VOBJ
                ' Lets the form repaint the cursor and the message before the import blocks the
                ' thread.
                Application.DoEvents()
                ' Each import default comes from the import defaults panel, the same controls that
                ' SaveImportDefaultsSettings stores and LoadImportDefaultsSettings restores.
                oDef = New VOBJClasses.Import.Definitions.ImportDefaults
                'EX: Fill defaults with settings from panel here
                oDef.Color = New VOBJClasses.Base.Color(Sample.impDefColor.R, Sample.impDefColor.G, Sample.impDefColor.B, 255)
                oDef.Alpha = Sample.impDefColor.Alpha
                oDef.Shadow = CType(Sample.impDefShadow, NumericUpDown).Text
                oDef.XOff = Sample.impDefOffset.X
                oDef.YOff = Sample.impDefOffset.Y
                oDef.ZOff = Sample.impDefOffset.Z
                oDef.Center = Sample.impDefCenterObject.Checked
                oDef.Autoscale = Sample.impDefAutoScale.Checked
                oDef.SF = CType(Sample.impDefSF, TextBox).Text
                oDef.RemUnusedColors = Sample.ImpDefRemUnusedColors.Checked
                oDef.RemUnusedDataPoints = Sample.ImpDefRemUnusedDataPoints.Checked
                ' Duplicate skipping follows the menu check mark, and AutoUpdate follows the
                ' list's own setting.
                oDef.AutoDeDupe = Sample.mSkipDupeObjsToolStripMenuItem.Checked()
                oDef.AutoUpdate = VOBJList.AutoUpdate
                oDef.Precision = Sample.impDefPrecision.Precision
                oDef.MergeObjects = Sample.impDefMerge.Checked
                oDef.ImportFileName = sFile

                ' The same dType rule as in LoadToolStripMenuItem_Click: 0 for an empty list, 2 in
                ' point mode, 1 otherwise.
                Dim dType = 0
                If VOBJList.Count > 0 Then
                    If m_PointMode Then
                        dType = 2
                    Else
                        dType = 1
                    End If
                End If

                Try
                    ' Counting before and after AutoLoad gives the range of objects this file
                    ' appended, and that range is used for auto-adjustment and for the grid
                    ' rebuild.
                    iNumVecs = VOBJList.Count
                    oVOBJ = oV.AutoLoad(oDef, VOBJList, dType)
                    iNumVecsAfter = VOBJList.Count

                    ' The current adjustment set is applied to the new objects only when something
                    ' was added and the set's AutoApply is on.
                    If iNumVecsAfter > iNumVecs And oCurrSet.AutoApply Then
                        ' Only the new objects: 3 before and 5 after gives indexes 3 and 4.
                        For idef = iNumVecs To iNumVecsAfter - 1
                            AdjustObject(VOBJList(idef), oCurrSet)
                        Next
                    End If
                Catch ex As Exception
                    ' An import error is logged and the loading flag is reset, but execution still
                    ' goes on to the interface update; oVOBJ stays Nothing when AutoLoad itself
                    ' threw.
                    bLoadingFile = False
                    sysMessages.AddError("Loadfile inner")
                    HandleException("Class: sampleApp.sample.LoadFile {Sub)", ex, "")
                End Try


                If dontadd = False Then
                    ' When oVOBJ is Nothing the grid is not rebuilt; the earlier selection is
                    ' chosen again and the renderer restarted.
                    If oVOBJ IsNot Nothing Then
                        If VOBJList.Count > 0 Then
                            ' Point mode follows the first object in the list: an FX of "3DBall"
                            ' switches it on and anything else switches it off, so index 0 decides
                            ' for a mixed list.
                            If VOBJList(0).FX = "3DBall" Then
                                PointModeToggleInterFace(True)
                            Else
                                PointModeToggleInterFace(False)
                            End If
                            ' The last new object is selected; the new ones are reported.
                            BuildListOfVOBJ(iNumVecsAfter - 1, iNumVecs, iNumVecsAfter)
                        End If
                        FadeActivePanel()
                    Else
                        If VOBJList.Count > 0 Then
                            ' oV was replaced by the empty VOBJ that tried the import.
                            SelectVOBJ(m_VOBJSelected)
                            StartRenderer()
                        End If
                    End If
                End If
                Application.DoEvents()
                ' Queued messages are shown only for interactive loads.
                If dontadd = False Then
                    AddMessages()
                End If

                If okinoimport = True Then
                    Sample.OpenFileDialog1.FileName = sFile
                End If
                Sample.Cursor = Cursors.Default
            End If
        Catch ex As Exception
            ' Any other failure resets the loading flag and the cursor and logs a short error. As
            ' with an empty import, it then chooses the earlier object again and restarts the
            ' renderer.
            bLoadingFile = False
            sysMessages.AddError("Error Loading File (outer).")
            ' oV may already be the empty VOBJ of this load: the selection comes back as above.
            If VOBJList.Count > 0 Then
                SelectVOBJ(m_VOBJSelected)
                StartRenderer()
            End If
            Sample.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#Region "Save And Export Section"
    ''' <summary>
    ''' Shows the folder browser and returns the chosen path, or "" when the dialog ends any other
    ''' way than OK; every caller here treats "" as cancel. An empty sDefault leaves the dialog on
    ''' its last path.
    ''' </summary>
    Public Function SelectFolder(Optional sDefault As String = "", Optional Desc As String = "Select the Folder to process.", Optional ByVal shownew As Boolean = False) As String
        If (sDefault <> "") Then
            Sample.FolderBrowserDialog1.SelectedPath = sDefault
        End If

        Dim dResult As Integer
        Sample.FolderBrowserDialog1.Description = Desc
        Sample.FolderBrowserDialog1.ShowNewFolderButton = shownew
        dResult = CInt(Sample.FolderBrowserDialog1.ShowDialog())
        If dResult = DialogResult.OK Then
            Return Sample.FolderBrowserDialog1.SelectedPath
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the Recent menu from the stored entries Recent_0 to Recent_(n-1) and can put f at
    ''' the top. The stored keys are deleted and written again in menu order, so Recent_0 is always
    ''' the first item. Example: stored A, B, C with f = D gives D, A, B, C; with NumRecentMax 3 it
    ''' gives D, A, B and drops C. A path already in the list, compared case-sensitively, is neither
    ''' added again nor moved.
    ''' </summary>
    Public Sub UpdateRecentList(Optional ByVal f As String = "")
        Dim stackR As New Stack(Of String)
        Dim numrecent As Integer
        Dim nummax As Integer

        nummax = CInt(ReadVariousSet("NumRecentMax", "10"))
        numrecent = CInt(ReadVariousSet("RecentCount", "0"))

        If numrecent > 0 Then
            ' Reading from the last index down pushes Recent_0 last, so it comes off the stack
            ' first.
            For c = (numrecent - 1) To 0 Step -1
                stackR.Push(CStr(ReadVariousSet("Recent_" & c, "")))
                DeleteVariousSet("Recent_" & c)
            Next
        End If

        Sample.mRecent.DropDownItems.Clear()

        ' The separator is always the first drop-down entry, above the numbered files.
        Sample.mRecent.DropDownItems.Add(New ToolStripSeparator())


        If f <> "" Then

            If stackR.Contains(f) = False Then
                stackR.Push(f)
                numrecent += 1
            End If
        End If

        ' After the cap, the oldest entries stay at the bottom of the stack and are never popped;
        ' their keys were already deleted above, so they are forgotten.
        If numrecent > nummax Then
            numrecent = nummax
        End If
        SaveVariousSet("RecentCount", CStr(numrecent))

        If numrecent > 0 Then


            For ix = 0 To (numrecent - 1)
                Dim menIt As New ToolStripMenuItem
                menIt.Name = "mRecent_" & CStr(ix)
                ' Tag holds the full path that LoadToolStripMenuItem_Click reads when the item is
                ' clicked, and the text shows it numbered from 1.
                menIt.Tag = stackR.Pop()
                SaveVariousSet("Recent_" & CStr(ix), menIt.Tag)
                menIt.Text = (ix + 1) & ". " & menIt.Tag
                AddHandler menIt.Click, AddressOf LoadToolStripMenuItem_Click
                Sample.mRecent.DropDownItems.Add(menIt)
            Next

        End If

    End Sub

    Public Sub SaveAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveAllAsMultiObjFile()

    End Sub

    ''' <summary>
    ''' Saves the whole list as one multi-object file, .mobj in point mode and .mvobj otherwise.
    ''' With an empty list the filter stays as the last dialog set it, and no default extension is
    ''' added.
    ''' </summary>
    Public Sub SaveAllAsMultiObjFile()
        Dim mover As Boolean
        Dim dResult As Integer
        Dim defext As String = ""
        If VOBJList.Count > 0 Then
            If m_PointMode Then
                defext = "mobj"
                Sample.SaveFileDialog1.Filter = "3D Ball Multi Object|*.mOBJ|All Files|*.*"
            Else
                defext = "mvobj"
                Sample.SaveFileDialog1.Filter = "3D Vector Multi Object|*.mVOBJ|All Files|*.*"
            End If
        End If
        Sample.SaveFileDialog1.AddExtension = True
        Sample.SaveFileDialog1.DefaultExt = defext

        Sample.SaveFileDialog1.CheckPathExists = True
        Sample.SaveFileDialog1.CheckFileExists = False
        Sample.SaveFileDialog1.ValidateNames = True
        Sample.SaveFileDialog1.RestoreDirectory = True

        ' mover tells SaveAsMultiObject whether the dialog was set to ask before overwriting,
        ' which is the case for every overwrite mode except Overwrite.
        mover = False
        If m_OverW = OverwriteOptions.Overwrite Then
            Sample.SaveFileDialog1.OverwritePrompt = False
        Else
            Sample.SaveFileDialog1.OverwritePrompt = True
        End If

        dResult = CInt(Sample.SaveFileDialog1.ShowDialog)
        ' Cancel (2) and Abort (3) end here. Errors during the save go to HandleException, and
        ' FadeActivePanel runs either way.
        If dResult <> 2 And dResult <> 3 Then
            If Sample.SaveFileDialog1.FileName <> "" Then
                If Sample.SaveFileDialog1.OverwritePrompt = True Then
                    mover = True
                End If
                Sample.Cursor = Cursors.WaitCursor
                sysMessages.AddInfo("Saving Multi Object ...")

                Try
                    Application.DoEvents()
                    VOBJList.SaveAsMultiObject(Sample.SaveFileDialog1.FileName, m_OverW, mover)
                    AddMessages()
                Catch ex As Exception
                    HandleException("Class: sampleApp.Menu.SaveAllToolStripMenuItem_Click {Sub)", ex, "")
                End Try

                FadeActivePanel()
            End If
        End If
    End Sub
    ''' <summary>
    '''  Will save the current Selected Object and Overwrite it.
    ''' </summary>
    Public Sub mSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Saves only when oV has a file name that still exists on disk; otherwise the click does
        ' nothing. A .mvobj or .mobj name, in any letter case, is treated as a multi-object file
        ' and the whole list is written back to it, while any other extension writes oV alone.
        If oV Is Nothing = False Then
            If oV.FileName <> "" And IO.File.Exists(oV.FileName) Then
                If LCase(IO.Path.GetExtension(oV.FileName)) = ".mvobj" Or LCase(IO.Path.GetExtension(oV.FileName)) = ".mobj" Then
                    Sample.Cursor = Cursors.WaitCursor
                    sysMessages.AddInfo("Saving Multi Object ...")
                    VOBJList.SaveAsMultiObject(oV.FileName, m_OverW, True)
                    AddMessages()
                Else
                    WriteFile(oV.FileName, oV.Output, True, 0, False, False)
                End If


                FadeActivePanel()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Saves or Exports the Selected VOBJ Current Object Positions and File Names
    ''' </summary>
    Public Sub SaveAsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim defext As String
        Dim dResult As Integer
        Dim fpath As String

        ' Point mode offers only the 3D Ball OBJ type.
        If m_PointMode Then
            defext = "obj"
            Sample.SaveFileDialog1.Filter = "3D Ball Object|*.OBJ"
            Sample.SaveFileDialog1.FilterIndex = 1
            Sample.SaveFileDialog1.Title = "Save 3D Ball Object"
        Else
            defext = "vobj"
            Sample.SaveFileDialog1.Title = "Save or Export 3D Vector Object"

            ' The order of the filter entries fixes the FilterIndex numbers used below: 1 VOBJ, 2
            ' Wavefront, 3 Renderware, 4 VRML 1.0, 5 VRML 2.0, 6 Geomview, 7 PLY ASCII, 8 PLY
            ' binary, and the Okino exporters from 9 on. Reordering these lines means changing
            ' both the extension-to-index block and the index-to-format Select Case that follow.
            Dim filt As String = ""
            filt &= "3D Vector Object|*.VOBJ|"
            filt &= "Wavefront|*.OBJ|"
            filt &= "Renderware|*.RWX|"
            filt &= "VRML 1.0|*.WRL|"
            filt &= "VRML 2.0|*.WRL|"
            filt &= "Geomview|*.OFF|"
            filt &= "Polygon File Format (ASCII)|*.PLY|"
            filt &= "Polygon File Format (Binary)|*.PLY"

            ' Okino exporter entries are added after the eight built-in ones, and if building that
            ' list fails, the built-in entries are still offered.
            If OkinoExporters.Count > 0 Then
                Try
                    filt &= "|" & OkinoExporters.saveaslist

                Catch ex As Exception

                End Try
            End If

            Sample.SaveFileDialog1.Filter = filt
        End If

        ' The suggested name comes from oV.FileName. An existing file keeps its folder and name,
        ' and a name that is a folder gets Out.<ext> inside it. A missing file in an existing
        ' folder keeps both parts, and anything else is used as it stands. Without a name the
        ' suggestion is Out.<ext>.
        If oV.FileName <> "" Then
            If My.Computer.FileSystem.FileExists(oV.FileName) = True Then
                fpath = My.Computer.FileSystem.GetParentPath(oV.FileName)
                Sample.SaveFileDialog1.InitialDirectory = fpath
                Sample.SaveFileDialog1.FileName = oV.FileName
            Else
                If My.Computer.FileSystem.DirectoryExists(oV.FileName) = True Then
                    fpath = oV.FileName
                    Sample.SaveFileDialog1.InitialDirectory = fpath
                    Sample.SaveFileDialog1.FileName = "Out." & defext
                Else
                    If My.Computer.FileSystem.DirectoryExists(My.Computer.FileSystem.GetParentPath(oV.FileName)) Then
                        fpath = My.Computer.FileSystem.GetParentPath(oV.FileName)
                        Sample.SaveFileDialog1.InitialDirectory = fpath
                        Sample.SaveFileDialog1.FileName = My.Computer.FileSystem.GetName(oV.FileName)
                    Else
                        Sample.SaveFileDialog1.FileName = oV.FileName
                    End If
                End If
            End If
        Else
            Sample.SaveFileDialog1.FileName = "Out." & defext
        End If
        ' In vector mode the suggested extension chooses the matching filter. A .geo name is
        ' renamed to .off for Geomview, .wrl picks VRML 1.0 and .ply picks the ASCII variant; any
        ' other extension is replaced by .vobj. Example: model.geo becomes model.off with filter
        ' 6.
        If m_PointMode = False Then
            Dim fExt As String = LCase(IO.Path.GetExtension(Sample.SaveFileDialog1.FileName))
            If fExt = ".vobj" Then
                Sample.SaveFileDialog1.FilterIndex = 1
                defext = "vobj"
            ElseIf fExt = ".geo" Then
                Sample.SaveFileDialog1.FileName = ReplaceExtension(Sample.SaveFileDialog1.FileName, ".off")
                Sample.SaveFileDialog1.FilterIndex = 6
                defext = "off"
            ElseIf fExt = ".rwx" Then
                defext = "rwx"
                Sample.SaveFileDialog1.FilterIndex = 3
            ElseIf fExt = ".wrl" Then
                defext = "wrl"
                Sample.SaveFileDialog1.FilterIndex = 4
            ElseIf fExt = ".obj" Then
                defext = "obj"
                Sample.SaveFileDialog1.FilterIndex = 2
            ElseIf fExt = ".off" Then
                Sample.SaveFileDialog1.FilterIndex = 6
                defext = "off"
            ElseIf fExt = ".ply" Then
                Sample.SaveFileDialog1.FilterIndex = 7
                defext = "ply"
            Else
                Sample.SaveFileDialog1.FilterIndex = 1
                Sample.SaveFileDialog1.FileName = ReplaceExtension(Sample.SaveFileDialog1.FileName, ".vobj")
                defext = "vobj"
            End If
        End If

        Sample.SaveFileDialog1.AddExtension = True

        Sample.SaveFileDialog1.CreatePrompt = False
        Sample.SaveFileDialog1.DefaultExt = defext
        Sample.SaveFileDialog1.RestoreDirectory = True

        Sample.SaveFileDialog1.CheckPathExists = True

        ' Overwrite mode turns off the dialog's own overwrite question, and every other mode keeps
        ' it.
        If m_OverW = OverwriteOptions.Overwrite Then
            Sample.SaveFileDialog1.OverwritePrompt = False
        Else
            Sample.SaveFileDialog1.OverwritePrompt = True
        End If

        dResult = CInt(Sample.SaveFileDialog1.ShowDialog)
        If dResult <> 2 And dResult <> 3 Then
            If Sample.SaveFileDialog1.FileName <> "" Then
                ' Objects whose FX is 3DBall, in any letter case, are written through Output with
                ' only the overwrite mode, and errors in this branch are dropped without a
                ' message.
                If StrComp(oV.FX, "3DBall", CompareMethod.Text) = 0 Then
                    Sample.Cursor = Cursors.WaitCursor
                    sysMessages.AddInfo("Saving Object ...")
                    Try
                        Application.DoEvents()
                        oV.Output(Sample.SaveFileDialog1.FileName, m_OverW)
                        AddMessages()
                        FadeActivePanel()
                    Catch ex As Exception

                    End Try


                Else    '3D Vector routine
                    Dim s2 As String

                    Sample.Cursor = Cursors.WaitCursor
                    ' s2 starts as the lower-case extension of the chosen file and is then set
                    ' from the filter index. The format keys match those that BatchVOBJ2Format
                    ' takes, and wrl2 and plyb tell VRML 2.0 and binary PLY apart from the formats
                    ' that share their extensions.
                    s2 = LCase(Replace(Path.GetExtension(Sample.SaveFileDialog1.FileName), ".", ""))
                    Select Case Sample.SaveFileDialog1.FilterIndex
                        Case 1
                            s2 = "vobj"
                            sysMessages.AddInfo("Saving Object ...")

                        Case 2
                            s2 = "obj"
                            sysMessages.AddInfo("Export as Wavefront ... ")

                        Case 3
                            s2 = "rwx"
                            sysMessages.AddInfo("Export as Renderware ... ")

                        Case 4
                            s2 = "wrl"
                            sysMessages.AddInfo("Export as VRML V1.0... ")

                        Case 5
                            s2 = "wrl2"
                            sysMessages.AddInfo("Export as VRML V2.0... ")

                        Case 6
                            s2 = "off"
                            sysMessages.AddInfo("Export as Geomview ... ")

                        Case 7
                            s2 = "ply"
                            sysMessages.AddInfo("Polygon File Format(ASCII) ... ")

                        Case 8
                            s2 = "plyb"
                            sysMessages.AddInfo("Polygon File Format(Binary) ... ")

                    End Select

                    Try
                        Application.DoEvents()
                        ' An index above 8 is an Okino exporter, chosen by the file's extension in
                        ' upper case; the eight built-in formats go through oV.Output with the key
                        ' in s2.
                        If Sample.SaveFileDialog1.FilterIndex > 8 Then
                            OkinoExport(UCase(Replace(Path.GetExtension(Sample.SaveFileDialog1.FileName), ".", "")), Sample.SaveFileDialog1.FileName)
                        Else
                            oV.Output(Sample.SaveFileDialog1.FileName, s2, m_OverW)
                        End If

                        AddMessages()
                        FadeActivePanel()
                    Catch ex As Exception
                        HandleException("Class: sampleApp.Menu.SaveAsToolStripMenuItem_Click {Sub)", ex, "")
                    End Try

                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' File > Convert to 3DBall: the selected vector object saved as a 3D Ball object, in the
    ''' dialog and file type of Save As in point mode.
    ''' </summary>
    Public Sub mExportVobjTo3DBall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' There is nothing to export from an empty list. The suggested name is oV's with .obj, or
        ' Out.obj when oV has no name, and only OK goes on to write.
        If VOBJList.Count = 0 Then Return
        Sample.SaveFileDialog1.Filter = "3D Ball Object|*.OBJ"
        Sample.SaveFileDialog1.FilterIndex = 1
        Sample.SaveFileDialog1.Title = "Save 3D Ball Object"
        Sample.SaveFileDialog1.DefaultExt = "obj"
        Sample.SaveFileDialog1.AddExtension = True
        Sample.SaveFileDialog1.FileName = If(oV.FileName <> "", ReplaceExtension(oV.FileName, ".obj"), "Out.obj")
        Sample.SaveFileDialog1.OverwritePrompt = (m_OverW <> OverwriteOptions.Overwrite)
        If Sample.SaveFileDialog1.ShowDialog() = DialogResult.OK Then
            ExportVobjTo3DBall(oV, Sample.SaveFileDialog1.FileName)
        End If
    End Sub

    ''' <summary>
    ''' Writes a copy of pV with FX=3DBall through VOBJ's own output, so its points become balls
    ''' (ball, size and alpha of each point); pV itself stays a vector object.
    ''' </summary>
    Public Sub ExportVobjTo3DBall(ByVal pV As VOBJ, ByVal sFile As String)
        Dim bV As New VOBJ(pV)
        bV.FX = "3DBall"
        sysMessages.AddInfo("Export as 3D Ball Object ... ")
        bV.Output(sFile, m_OverW)
        AddMessages()
    End Sub

    ''' <summary>
    ''' Puts newext, with a dot added when it lacks one, on the file name in the same folder.
    ''' Example: dir\model.geo with "off" gives dir\model.off, and a bare model.geo gives model.off
    ''' because its directory part is empty.
    ''' </summary>
    Public Function ReplaceExtension(ByVal sFile As String, ByVal newext As String) As String
        If Left(newext, 1) <> "." Then
            newext = "." & newext
        End If
        Return Path.Combine(Path.GetDirectoryName(sFile), Path.GetFileNameWithoutExtension(sFile) & newext)
    End Function
#End Region


#Region "Batch Processing"

    ''' <summary>
    ''' Only picks and remembers the input folder for an adjustment batch. It shows the start
    ''' button, its output-folder toggle and the adjustment settings panel, and
    ''' btnStartProcessing_Click later reads sBatchProcFolder. A cancelled or missing folder changes
    ''' nothing.
    ''' </summary>
    Public Sub mVOBJBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sFolder = CStr(ReadVariousSet("BatchProcInputPath", ""))

        sFolder = SelectFolder(sFolder)
        If (sFolder = "") Then 'canceled
            Return
        End If

        If IO.Directory.Exists(sFolder) Then
            Menu.ToolTipAndEvents(Sample.btnStartProcessing, ("Start Batch Processing of Folder: " & vbCrLf & sFolder))
            sBatchProcFolder = CStr(sFolder)
            SaveVariousSet("BatchProcInputPath", sBatchProcFolder)
            ShowAutoAdjSettings()

            Sample.btnStartProcessing.Visible = True
            Sample.bInputFolderIsOutput.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' sender.Tag in lower case is the format key for BatchVOBJ2Format (obj, rwx, wrl, wrl2, off,
    ''' ply or plyb). The output folder is either the input folder or a second pick with the
    ''' new-folder button shown, and cancelling either pick ends without work.
    ''' </summary>
    Public Sub mBatchVOBJ2OBJ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim sInPath As String
        Dim sOutPath As String
        Dim sef As String = LCase(sender.Tag)
        sInPath = SelectFolder()
        If sInPath = "" Then 'canceled
            Return
        End If
        If (MsgBox("Do you want to save the converted objects in the same folder?", MsgBoxStyle.YesNo, "Output Folder") = MsgBoxResult.Yes) Then
            sOutPath = sInPath
        Else
            sOutPath = SelectFolder(sInPath, "Select Output Folder", True)
            If sOutPath = "" Then 'canceled
                Return
            End If
        End If
        BatchVOBJ2Format(sInPath, sOutPath, sef)
    End Sub

    ''' <summary>
    ''' The batch behind mBatchVOBJ2OBJ_Click once its folders are chosen: each .vobj in sInPath
    ''' written to sOutPath in the format sef (a menu item's Tag in lower case).
    ''' </summary>
    Public Sub BatchVOBJ2Format(ByVal sInPath As String, ByVal sOutPath As String, ByVal sef As String)
        Dim cFile As Integer = 0
        Dim nFiles As Integer = 0
        Dim oFile As String
        Dim aFiles() As String
        Dim expExt As String = ""
        Dim sOutFile As String
        Dim sExt As String
        Dim pV As VOBJ

        Dim s2 As String = ""
        ' wrl and wrl2 both write .wrl, and ply and plyb both write .ply; the key itself goes to
        ' Output, which tells the variants apart. A key not listed here leaves expExt empty.
        Select Case sef
            Case "obj"
                sysMessages.AddInfo("Export as Wavefront ... ")
                expExt = "obj"
            Case "rwx"
                sysMessages.AddInfo("Export as Renderware ... ")
                expExt = "rwx"
            Case "wrl"
                sysMessages.AddInfo("Export as VRML V1.0... ")
                expExt = "wrl"
            Case "wrl2"
                sysMessages.AddInfo("Export as VRML V2.0... ")
                expExt = "wrl"
            Case "off"
                sysMessages.AddInfo("Export as Geomview ... ")
                expExt = "off"
            Case "ply"
                sysMessages.AddInfo("Polygon File Format(ASCII) ... ")
                expExt = "ply"
            Case "plyb"
                sysMessages.AddInfo("Polygon File Format(Binary) ... ")
                expExt = "ply"
        End Select

        If IO.Directory.Exists(sInPath) = True Then
            sysMessages.AddInfo("Batch Processing Folder: [i]" + sInPath + "[/i]")


            ' The folder is listed once. The first pass counts .vobj names in any letter case so
            ' that progress can read "n of total".
            aFiles = IO.Directory.GetFiles(sInPath)
            For Each oFile In aFiles
                If Replace(UCase(Path.GetExtension(oFile)), ".", "") = "VOBJ" Then
                    nFiles += 1
                End If
            Next
            If (nFiles > 0) Then
                sysMessages.AddInfo("# Files to Process: [b]" + nFiles.ToString + "[/b]")
                ' The cancel flag is cleared before the progress window opens and is read before
                ' each file; DoEvents at the end of each pass lets the window run between files.
                m_CancelBatchProcessing = False
                BatchProcessing.Activate()
                BatchProcessing.Show()
                BatchProcessing.BringToFront()
                If RenderInitialized() Then
                    StopRenderer()
                End If
                m_BatchIsRunning = True

                For Each oFile In aFiles
                    If m_CancelBatchProcessing = False Then
                        sExt = Replace(UCase(Path.GetExtension(oFile)), ".", "")
                        If sExt = "VOBJ" Then
                            Try
                                ' A file that fails to load or to save is logged and skipped, and
                                ' the loop goes on.
                                pV = New VOBJ(oFile, VOBJOrigin.From_VOBJ_File)
                                sOutFile = Path.Combine(sOutPath, Path.GetFileNameWithoutExtension(oFile) & "." & expExt)
                                ' In Skip mode an existing output file is left alone, and the file
                                ' still counts as processed.
                                If m_OverW = OverwriteOptions.Skip And File.Exists(sOutFile) = True Then
                                    sysMessages.AddInfo("File Skipped. Output file: " & sOutFile & "already exists.")
                                Else
                                    Try
                                        pV.Output(sOutFile, sef, m_OverW)
                                    Catch ex As Exception
                                        sysMessages.AddError("Error During Saving. File Skipped.")
                                    End Try
                                End If
                            Catch ex As Exception
                                sysMessages.AddError("Error During Loading. File Skipped.")
                            End Try
                            ' cFile counts every .vobj visited, skipped or failed ones included,
                            ' so without a cancel it ends equal to nFiles.
                            cFile += 1
                            sysMessages.AddInfo("[i]" & cFile & "[/i] [b]of[/b] [i]" & nFiles & "[/i] [b]Files processed.[/b]")
                            sysMessages.AddInfo(Replace(Space(100), " ", "-"))
                        End If
                    Else
                        sysMessages.AddInfo(" ")
                        sysMessages.AddInfo("[i]BATCH PROCESSING ABORTED![/i]")

                        Exit For
                    End If
                    Application.DoEvents()
                Next
                If m_CancelBatchProcessing = False Then
                    BatchProcessing.Dispose()
                End If
                ' m_BatchIsRunning is cleared and the renderer restarted whether the batch ran to
                ' the end or was cancelled.
                m_BatchIsRunning = False
                If RenderInitialized() Then
                    StartRenderer()
                End If
                sysMessages.AddInfo("[i]Folder Processing Completed. " & cFile & " files processed.[/i]")
            Else
                sysMessages.AddInfo("Completed! No Files for processing found.")
            End If
        Else
            sysMessages.AddInfo("Completed! Invalid Input Folder (does not exist).")
        End If
    End Sub

    'Mesh2VOBJBatch
    Public Sub mMesh2VOBJBatch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Works like mVOBJBatch_Click but for importing meshes. It shows the import defaults panel
        ' because LoadFile builds its ImportDefaults from those controls for every file of the
        ' batch.
        Dim sFolder = CStr(ReadVariousSet("BatchProcInputPath", ""))
        m_CancelBatchProcessing = False
        sFolder = SelectFolder(sFolder)
        If (sFolder = "") Then 'canceled
            Return
        End If

        If IO.Directory.Exists(sFolder) Then
            Menu.ToolTipAndEvents(Sample.btnMesh2VOBJBatch, ("Start Batch Processing of Folder: " & vbCrLf & sFolder))
            sBatchProcFolder = CStr(sFolder)
            SaveVariousSet("BatchProcInputPath", sBatchProcFolder)
            ShowImpDefSettings()

            Sample.btnMesh2VOBJBatch.Visible = True
            Sample.bInputFolderIsOutputM2VBatch.Visible = True
        End If

    End Sub

    Public Sub btnStartM2VobjProcessing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Sample.pImpDef.Visible = False
        Dim il As New Lists.ImportFormatsList(True)
        Dim cFile As Integer = 0
        Dim nFiles As Integer = 0
        Dim oFile As String
        Dim aFiles() As String
        Dim sOutPath As String
        Dim sOutFile As String
        Dim sExt As String
        Dim i As Integer
        Dim s2 As String = LCase(CStr(sender.Tag))
        cFile = 0
        nFiles = 0
        Try
            ' A Tag of 1 on the toggle means writing beside the input files. Otherwise a new
            ' output folder is picked and created when missing, and cancelling brings the import
            ' panel back.
            If (Sample.bInputFolderIsOutputM2VBatch.Tag <> 1) Then
                sOutPath = SelectFolder(sBatchProcFolder, "Select New Output Folder.", True)
                If sOutPath = "" Then 'canceled
                    Sample.pImpDef.Visible = True
                    Return
                End If
                If IO.Directory.Exists(sOutPath) = False Then
                    IO.Directory.CreateDirectory(sOutPath)
                End If
            Else
                sOutPath = sBatchProcFolder
            End If
            aFiles = IO.Directory.GetFiles(sBatchProcFolder)
            sysMessages.AddInfo("Batch Processing Folder: [i]" + sBatchProcFolder + "[/i]")
            For Each oFile In aFiles
                sExt = Replace(UCase(Path.GetExtension(oFile)), ".", "")
                ' An extension counts when it appears as a whole entry between pipes in the
                ' built-in import list or in the Okino extension list; .vobj files are never
                ' converted here.
                If InStr(il.ExtensionList(False, 0, ""), "|" & sExt & "|", CompareMethod.Text) > 0 And sExt <> "VOBJ" Then
                    nFiles += 1
                ElseIf OkinoImporters.Count > 0 AndAlso InStr("|" & OkinoImporters.Extensions(False) & "|", "|" & sExt & "|", CompareMethod.Text) > 0 And sExt <> "VOBJ" Then
                    nFiles += 1
                End If
            Next
            If nFiles > 0 Then
                sysMessages.AddInfo("# Files to Process: [b]" + nFiles.ToString + "[/b]")
                m_CancelBatchProcessing = False
                BatchProcessing.Activate()
                BatchProcessing.Show()
                BatchProcessing.BringToFront()
                If RenderInitialized() Then
                    StopRenderer()
                End If
                m_BatchIsRunning = True
                For Each oFile In aFiles
                    sExt = Replace(UCase(Path.GetExtension(oFile)), ".", "")
                    If m_CancelBatchProcessing = False Then
                        ' And binds tighter than Or, so this reads as a built-in match, or
                        ' importers present together with an Okino match, and in either case not
                        ' VOBJ, which is the same test as the count above.
                        If (InStr(il.ExtensionList(False, 0, ""), "|" & sExt & "|", CompareMethod.Text) > 0 Or OkinoImporters.Count > 0 And InStr("|" & OkinoImporters.Extensions(False) & "|", "|" & sExt & "|", CompareMethod.Text) > 0) And sExt <> "VOBJ" Then
                            sOutFile = Path.Combine(sOutPath, Path.GetFileNameWithoutExtension(oFile) & "." & s2)
                            If m_OverW = OverwriteOptions.Skip And File.Exists(sOutFile) = True Then
                                sysMessages.AddInfo("File Skipped. Output file: " & sOutFile & "already exists.")
                            Else
                                Try
                                    ' VOBJList serves as scratch space and is cleared before and
                                    ' after each file, so whatever was loaded before the batch is
                                    ' gone afterwards.
                                    VOBJList.Clear()
                                    ' Built-in formats go through LoadFile with dontadd True, so
                                    ' no grid rebuild or recent entry happens for each file; other
                                    ' matches go through OkinoImport.
                                    If InStr(il.ExtensionList(False, 0, ""), "|" & sExt & "|", CompareMethod.Text) > 0 Then
                                        LoadFile(oFile, True)
                                    Else
                                        OkinoImport(oFile, False)
                                    End If
                                    If VOBJList.Count > 0 Then
                                        ' One object is written as <name>.<s2>, and several are
                                        ' written one per object as <name>_<object
                                        ' name>_<index>.<s2>, with characters that are invalid in
                                        ' file names replaced. Example: car.3ds holding Body and
                                        ' Wheel gives car_Body_0 and car_Wheel_1. The Skip test
                                        ' above checks only <name>.<s2>.
                                        If VOBJList.Count = 1 Then
                                            UpdOut(VOBJList(0))
                                            WriteFile(sOutFile, VOBJList(0).Output, False, CInt(m_OverW), False, False)
                                        Else
                                            For i = 0 To VOBJList.Count - 1
                                                UpdOut(VOBJList(i))
                                                sOutFile = Path.Combine(sOutPath, Path.GetFileNameWithoutExtension(oFile) & "_" & VOBJClasses.Support.StringFn.LocFnReplaceInvFNChars(VOBJList(i).Name) & "_" & CStr(i) & "." & s2)
                                                WriteFile(sOutFile, VOBJList(i).Output, False, CInt(m_OverW), False, False)
                                            Next
                                        End If
                                    End If
                                    VOBJList.Clear()
                                Catch ex As Exception
                                    sysMessages.AddError("Error During Conversion. File Skipped.")
                                End Try
                            End If
                            cFile += 1
                            sysMessages.AddInfo("[i]" & cFile & "[/i] [b]of[/b] [i]" & nFiles & "[/i] [b]Files processed.[/b]")
                            sysMessages.AddInfo(Replace(Space(100), " ", "-"))
                        End If
                    Else
                        sysMessages.AddInfo(" ")
                        sysMessages.AddInfo("[i]BATCH PROCESSING ABORTED![/i]")

                        Exit For
                    End If
                    ' DoEvents between files lets the progress window run before the next cancel
                    ' check.
                    Application.DoEvents()
                Next
                If m_CancelBatchProcessing = False Then
                    BatchProcessing.Dispose()
                End If
                m_BatchIsRunning = False
                ' The grid still showed the objects the batch cleared from VOBJList.
                BuildListOfVOBJ(-1, -1, -1)
                If RenderInitialized() Then
                    StartRenderer()
                End If
                sysMessages.AddInfo("[i]Folder Processing Completed. " & cFile & " files processed.[/i]")
            Else
                sysMessages.AddInfo("Completed! No Files for processing found.")
            End If
        Catch ex As Exception
            sysMessages.AddError("Error During Batch Processing.")
        End Try
        Sample.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Runs the adjustment batch that mVOBJBatch_Click set up. Every .vobj in sBatchProcFolder is
    ''' loaded, adjusted with the current set oCurrSet and written under its own file name in the
    ''' output folder, which may be the input folder itself.
    ''' </summary>
    Public Sub btnStartProcessing_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Sample.pVOBJAdjSettings.Visible = False
        m_CancelBatchProcessing = False
        Dim cFile As Integer = 0
        Dim nFiles As Integer = 0
        Dim oFile As String
        Dim aFiles() As String
        Dim sOutPath As String
        Dim sOutFile As String
        Dim sExt As String
        Dim pV As VOBJ

        Dim s2 As String = LCase(sender.Tag)


        cFile = 0
        nFiles = 0
        Try
            ' The same output-folder rule as the mesh batch, here using bInputFolderIsOutput;
            ' cancelling brings the adjustment panel back.
            If (Sample.bInputFolderIsOutput.Tag <> 1) Then
                sOutPath = SelectFolder(sBatchProcFolder, "Select New Output Folder.", True)
                If sOutPath = "" Then 'canceled
                    Sample.pVOBJAdjSettings.Visible = True
                    Return
                End If
                If IO.Directory.Exists(sOutPath) = False Then
                    IO.Directory.CreateDirectory(sOutPath)
                End If
            Else
                sOutPath = sBatchProcFolder
            End If
            aFiles = IO.Directory.GetFiles(sBatchProcFolder)
            sysMessages.AddInfo("Batch Processing Folder: [i]" + sBatchProcFolder + "[/i]")
            For Each oFile In aFiles
                sExt = Replace(UCase(Path.GetExtension(oFile)), ".", "")
                If sExt = "VOBJ" Then
                    nFiles += 1
                End If
            Next
            If (nFiles > 0) Then
                sysMessages.AddInfo("# Files to Process: [b]" + nFiles.ToString + "[/b]")
                m_CancelBatchProcessing = False
                BatchProcessing.Activate()
                BatchProcessing.Show()
                BatchProcessing.BringToFront()
                If RenderInitialized() Then
                    StopRenderer()
                End If
                m_BatchIsRunning = True

                For Each oFile In aFiles
                    sExt = Replace(UCase(Path.GetExtension(oFile)), ".", "")
                    If m_CancelBatchProcessing = False Then
                        If sExt = "VOBJ" Then
                            ' The output keeps the input's file name, so with the input folder as
                            ' output each file is rewritten in place. In Skip mode every output
                            ' then already exists, and all files are left alone.
                            sOutFile = Path.Combine(sOutPath, Path.GetFileName(oFile))
                            If m_OverW = OverwriteOptions.Skip And File.Exists(sOutFile) = True Then
                                sysMessages.AddInfo("File Skipped. Output file: " & sOutFile & "already exists.")
                            Else
                                ' No Try wraps a single file here, so an error in one file leaves
                                ' the loop and reaches the outer Catch, which ends the batch.
                                pV = New VOBJ(oFile, VOBJOrigin.From_VOBJ_File)
                                AdjustObject(pV, oCurrSet)
                                UpdOut(pV)
                                WriteFile(sOutFile, pV.Output, False, CInt(m_OverW), False, False)
                            End If

                            cFile += 1
                            sysMessages.AddInfo("[i]" & cFile & "[/i] [b]of[/b] [i]" & nFiles & "[/i] [b]Files processed.[/b]")
                            sysMessages.AddInfo(Replace(Space(100), " ", "-"))
                        End If
                    Else
                        sysMessages.AddInfo("")
                        sysMessages.AddInfo("[i]BATCH PROCESSING ABORTED![/i]")

                        Exit For
                    End If
                    Application.DoEvents()
                Next
                If m_CancelBatchProcessing = False Then
                    BatchProcessing.Dispose()
                End If
                m_BatchIsRunning = False
                If RenderInitialized() Then
                    StartRenderer()
                End If
                sysMessages.AddInfo("[i]Folder Processing Completed. " & cFile & " files processed.[/i]")
            Else
                sysMessages.AddInfo("Completed! No .VOBJ Files for processing found.")
            End If
        Catch ex As Exception
            sysMessages.AddError("Error During Batch Processing.")
        End Try
        Sample.Cursor = Cursors.Default
    End Sub

#End Region

#Region "Settings"

#Region "Adjustment Settings"
    ''' <summary>
    ''' Replaces the entry at iCurrSet with the panel's values, stores the whole list and rebuilds
    ''' the selector on the same index. The fader label is then laid over the button and cross-fades
    ''' with it as the sign that the save happened.
    ''' </summary>
    Public Sub btnAdjSettingsSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        oCurrSet = UpdateFromSettingsPanel(Nothing)
        oSettingsList(iCurrSet) = oCurrSet
        oSettingsList.SaveSettings()
        BuildSettingsList(iCurrSet)
        Sample.lblSavedFader.Top = Sample.btnAdjSettingsSave.Top
        Sample.lblSavedFader.Left = Sample.btnAdjSettingsSave.Left
        Sample.lblSavedFader.Width = Sample.btnAdjSettingsSave.Width
        Sample.lblSavedFader.Height = Sample.btnAdjSettingsSave.Height
        Sample.lblSavedFader.BackColor = Color.Transparent
        Sample.lblSavedFader.CrossFade(Sample.btnAdjSettingsSave)
    End Sub

    ''' <summary>
    ''' Adds the panel's values as a new entry, stores the list and makes the new last entry
    ''' current; a list of 3 entries gets index 3 selected.
    ''' </summary>
    Public Sub btnAdjSettingsSaveNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim oAST As New VOBJClasses.Structures.VOBJAdjustmentSettings
        oAST = UpdateFromSettingsPanel(Nothing)
        oCurrSet = oAST
        oSettingsList.Add(oAST)
        oSettingsList.SaveSettings()
        iCurrSet = oSettingsList.Count - 1
        BuildSettingsList(iCurrSet)
        Sample.lblSavedFader.Top = Sample.btnAdjSettingsSaveNew.Top
        Sample.lblSavedFader.Left = Sample.btnAdjSettingsSaveNew.Left
        Sample.lblSavedFader.Width = Sample.btnAdjSettingsSaveNew.Width
        Sample.lblSavedFader.Height = Sample.btnAdjSettingsSaveNew.Height
        Sample.lblSavedFader.BackColor = Color.Transparent
        Sample.lblSavedFader.CrossFade(Sample.btnAdjSettingsSaveNew)
    End Sub
#End Region

#Region "Object Generators - Primitives"

    ''' <summary>
    ''' Shows the import panel's serialized form in a message box. The call is late-bound through
    ''' Object, and any failure goes to HandleException, labelled with the names below.
    ''' </summary>
    Public Sub SaveImpDef()

        Dim strFunctionName As String = "AdjObject(Module)"
        Dim strFunctionSubName As String = "SaveImpDef"
        Dim strFunctionType As String = "Sub"

        Dim oImp As New Object
        Try

            oImp = Sample.pImpDef
            MsgBox(oImp.SerializeMe)


        Catch ex As Exception

            VOBJClasses.Support.StringFn.HandleException("Class: " & strFunctionName & "." & strFunctionSubName & " {" & strFunctionType & ")", ex, "")

        End Try
    End Sub

    ''' <summary>
    ''' Fills the primitive panel for generator idx after storing the panel values into the
    ''' generator shown before, PrimitivesOldId; -1 means the first generator. bSavingSettings is
    ''' True only while the panel is being filled, and a call made then does nothing, so a nested
    ''' call during the fill is ignored.
    ''' </summary>
    Public Sub selobject(ByVal idx As Integer)
        If bSavingSettings = False Then

            Try
                If idx = -1 Then
                    idx = 0
                    If PrimitivesOldId = -1 Then
                        PrimitivesOldId = 0
                    End If
                End If

                ' The panel values of the previous primitive are saved before switching, so its
                ' edits are not lost. Errors in that save are ignored, and the switch goes on.
                If PrimitivesOldId <> idx Then
                    If PrimitivesOldId <> -1 Then
                        SavePrimitivesSettings(PrimitivesOldId)
                    End If
                End If
            Catch ex As Exception

            End Try
            ' PrimitivesOldId now names the generator whose values the panel is about to show,
            ' which is the one saved at the next switch.
            PrimitivesOldId = idx

            Try
                Sample.pObjGenSettings.SettKey = CStr(idx)
                bSavingSettings = True
                Dim oGen As VOBJClasses.Base.PrimitivesCreatorBase = primitivesList(idx)
                ' Every optional box is hidden first and shown again only where the generator's
                ' Extra flags ask for it, with its label, default and tip; Width, Height and Depth
                ' keep their fixed label text.
                Sample.lblNewRad1.Visible = False
                Sample.NewRad1.Visible = False
                Sample.lblNewRad2.Visible = False
                Sample.NewRad2.Visible = False
                Sample.lblNewAmp.Visible = False
                Sample.NewAmp.Visible = False
                Sample.lblNewLoop.Visible = False
                Sample.NewLoop.Visible = False
                Sample.lblNewSeg1.Visible = False
                Sample.NewSeg1.Visible = False
                Sample.lblNewSeg2.Visible = False
                Sample.NewSeg2.Visible = False
                Sample.lblNewSeg3.Visible = False
                Sample.NewSeg3.Visible = False
                Sample.lblNewSeg4.Visible = False
                Sample.NewSeg4.Visible = False
                Sample.lblNewWidth.Visible = False
                Sample.NewWidth.Visible = False
                Sample.lblNewHeight.Visible = False
                Sample.NewHeight.Visible = False
                Sample.lblNewDepth.Visible = False
                Sample.NewDepth.Visible = False
                Sample.lblNewColorSchema.Visible = False
                Sample.NewColorSchema.Visible = False

                If oGen.Extra.Rad1On = True Then
                    Sample.lblNewRad1.Visible = True
                    Sample.NewRad1.Visible = True

                    Sample.lblNewRad1.Text = oGen.Extra.Rad1Lbl
                    Sample.NewRad1.Text = oGen.Extra.Rad1Def
                    ToolTipAndEvents(Sample.lblNewRad1, oGen.Extra.Rad1Tip)
                End If
                If oGen.Extra.Rad2On = True Then
                    Sample.lblNewRad2.Visible = True
                    Sample.NewRad2.Visible = True

                    Sample.lblNewRad2.Text = oGen.Extra.Rad2Lbl
                    Sample.NewRad2.Text = oGen.Extra.Rad2Def
                    ToolTipAndEvents(Sample.lblNewRad2, oGen.Extra.Rad2Tip)
                End If
                If oGen.Extra.AmpOn = True Then
                    Sample.lblNewAmp.Visible = True
                    Sample.NewAmp.Visible = True

                    Sample.lblNewAmp.Text = oGen.Extra.AmpLbl
                    Sample.NewAmp.Text = oGen.Extra.AmpDef
                    ToolTipAndEvents(Sample.lblNewAmp, oGen.Extra.AmpTip)
                End If
                If oGen.Extra.LoopOn = True Then
                    Sample.lblNewLoop.Visible = True
                    Sample.NewLoop.Visible = True

                    Sample.lblNewLoop.Text = oGen.Extra.LoopLbl
                    Sample.NewLoop.Text = oGen.Extra.LoopDef
                    ToolTipAndEvents(Sample.lblNewLoop, oGen.Extra.LoopTip)

                End If
                If oGen.Extra.Seg1On = True Then
                    Sample.lblNewSeg1.Visible = True
                    Sample.NewSeg1.Visible = True

                    Sample.lblNewSeg1.Text = oGen.Extra.Seg1Lbl
                    Sample.NewSeg1.Text = oGen.Extra.Seg1Def
                    ToolTipAndEvents(Sample.lblNewSeg1, oGen.Extra.Seg1Tip)

                End If
                If oGen.Extra.Seg2On = True Then
                    Sample.lblNewSeg2.Visible = True
                    Sample.NewSeg2.Visible = True

                    Sample.lblNewSeg2.Text = oGen.Extra.Seg2Lbl
                    Sample.NewSeg2.Text = oGen.Extra.Seg2Def
                    ToolTipAndEvents(Sample.lblNewSeg2, oGen.Extra.Seg2Tip)
                End If
                If oGen.Extra.Seg3On = True Then
                    Sample.lblNewSeg3.Visible = True
                    Sample.NewSeg3.Visible = True

                    Sample.lblNewSeg3.Text = oGen.Extra.Seg3Lbl
                    Sample.NewSeg3.Text = oGen.Extra.Seg3Def
                    ToolTipAndEvents(Sample.lblNewSeg3, oGen.Extra.Seg3Tip)
                End If
                If oGen.Extra.Seg4On = True Then
                    Sample.lblNewSeg4.Visible = True
                    Sample.NewSeg4.Visible = True

                    Sample.lblNewSeg4.Text = oGen.Extra.Seg4Lbl
                    Sample.NewSeg4.Text = oGen.Extra.Seg4Def
                    ToolTipAndEvents(Sample.lblNewSeg4, oGen.Extra.Seg4Tip)
                End If
                If oGen.Extra.WidthOn = True Then
                    Sample.lblNewWidth.Visible = True
                    Sample.NewWidth.Visible = True
                    Sample.NewWidth.Text = oGen.Extra.WidthDef
                    ToolTipAndEvents(Sample.lblNewWidth, oGen.Extra.WidthTip)
                End If
                If oGen.Extra.HeightOn = True Then
                    Sample.lblNewHeight.Visible = True
                    Sample.NewHeight.Visible = True
                    Sample.NewHeight.Text = oGen.Extra.HeightDef
                    ToolTipAndEvents(Sample.lblNewHeight, oGen.Extra.HeightTip)
                End If
                If oGen.Extra.DepthOn = True Then
                    Sample.lblNewDepth.Visible = True
                    Sample.NewDepth.Visible = True
                    Sample.NewDepth.Text = oGen.Extra.DepthDef
                    ToolTipAndEvents(Sample.lblNewDepth, oGen.Extra.DepthTip)
                End If
                If oGen.Extra.ColorSchemaOn = True Then
                    Sample.lblNewColorSchema.Visible = True
                    Sample.NewColorSchema.Visible = True
                    Sample.NewColorSchema.Schema = oGen.ColorSchema
                End If

                ' The common settings are shown for every generator.
                Sample.NewObjectName.Text = oGen.Name
                Sample.NewAlpha.Value = oGen.Alpha
                Sample.NewShadow.Value = oGen.Shadow
                Sample.NewOffset.X = oGen.OffX
                Sample.NewOffset.Y = oGen.OffY
                Sample.NewOffset.Z = oGen.OffZ
                Sample.NewColorMin.R = oGen.ColorMinR
                Sample.NewColorMin.G = oGen.ColorMinG
                Sample.NewColorMin.B = oGen.ColorMinB
                Sample.NewColorMax.R = oGen.ColorMaxR
                Sample.NewColorMax.G = oGen.ColorMaxG
                Sample.NewColorMax.B = oGen.ColorMaxB
                ' The preview image list is indexed in the same order as primitivesList.
                Sample.picObjectGen.Image = Sample.imgListObjGen.Images(idx)

                ' The selection index is stored in the settings and the guard is lifted; on any
                ' error only the guard is lifted.
                SaveVariousSet("lstPrimitives_SelIndex", idx)
                bSavingSettings = False

            Catch ex As Exception
                bSavingSettings = False
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Copies the panel back into a generator: the one at OldIdx when given, otherwise the one at
    ''' m_SelObject. Only the boxes the generator enables are parsed, with CDbl or CInt, which throw
    ''' on text that is not a number. The generator list is then stored as a whole.
    ''' </summary>
    Public Sub SavePrimitivesSettings(Optional ByVal OldIdx As Integer = -1)
        Dim oGen As VOBJClasses.Base.PrimitivesCreatorBase

        If OldIdx <> -1 Then
            oGen = primitivesList(OldIdx)
        Else
            oGen = primitivesList(m_SelObject)
        End If

        oGen.Name = Sample.NewObjectName.Text
        oGen.Alpha = CInt(Sample.NewAlpha.Value)
        oGen.Shadow = CInt(Sample.NewShadow.Value)
        oGen.OffX = Sample.NewOffset.X
        oGen.OffY = Sample.NewOffset.Y
        oGen.OffZ = Sample.NewOffset.Z
        oGen.ColorMinR = Sample.NewColorMin.R
        oGen.ColorMinG = Sample.NewColorMin.G
        oGen.ColorMinB = Sample.NewColorMin.B
        oGen.ColorMaxR = Sample.NewColorMax.R
        oGen.ColorMaxG = Sample.NewColorMax.G
        oGen.ColorMaxB = Sample.NewColorMax.B

        Dim NewexS = New VOBJClasses.Structures.NewObjGen()
        ' Changes go into NewexS and reach the generator only through the assignment to oGen.Extra
        ' at the end.
        NewexS = oGen.Extra

        If oGen.Extra.Rad1On = True Then
            NewexS.Rad1Def = CDbl(Sample.NewRad1.Text)
        End If
        If oGen.Extra.Rad2On = True Then
            NewexS.Rad2Def = CDbl(Sample.NewRad2.Text)
        End If
        If oGen.Extra.AmpOn = True Then
            NewexS.AmpDef = CDbl(Sample.NewAmp.Text)
        End If
        If oGen.Extra.LoopOn = True Then
            NewexS.LoopDef = CDbl(Sample.NewLoop.Text)
        End If

        If oGen.Extra.Seg1On = True Then
            ' Segment counts are whole numbers, and CInt rounds a decimal entry to the even
            ' neighbour at halves: 2.5 gives 2 and 3.5 gives 4.
            NewexS.Seg1Def = CInt(Sample.NewSeg1.Text)
        End If
        If oGen.Extra.Seg2On = True Then
            NewexS.Seg2Def = CInt(Sample.NewSeg2.Text)
        End If
        If oGen.Extra.Seg3On = True Then
            NewexS.Seg3Def = CInt(Sample.NewSeg3.Text)
        End If
        If oGen.Extra.Seg4On = True Then
            NewexS.Seg4Def = CInt(Sample.NewSeg4.Text)
        End If
        If oGen.Extra.WidthOn = True Then
            NewexS.WidthDef = CDbl(Sample.NewWidth.Text)
        End If
        If oGen.Extra.HeightOn = True Then
            NewexS.HeightDef = CDbl(Sample.NewHeight.Text)
        End If

        If oGen.Extra.DepthOn = True Then
            NewexS.DepthDef = CDbl(Sample.NewDepth.Text)
        End If

        If oGen.Extra.ColorSchemaOn = True Then
            oGen.ColorSchema = Sample.NewColorSchema.Schema
        End If

        oGen.Extra = NewexS
        primitivesList.SaveSettings()
    End Sub

    ''' <summary>
    ''' A click in the generator list selects that primitive and shows its settings.
    ''' ObjSelectionOff is set while the code itself moves the selection.
    ''' </summary>
    Public Sub lstPrimitives_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If ObjSelectionOff Or Sample.lstPrimitives.CurrentRow Is Nothing Then Exit Sub
        m_SelObject = Sample.lstPrimitives.CurrentRow.Index
        selobject(m_SelObject)
    End Sub

    ''' <summary>
    ''' Generate Primitive: the panel's settings go into the selected primitive (and are saved for
    ''' the next start), and the object it generates is added to the list, selected and shown.
    ''' </summary>
    Public Sub btnGeneratePrimitive_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' iNumVecs is read before anything changes, so the grid can report only the new object.
        Dim iNumVecs As Integer = VOBJList.Count
        ' A setting box in error (red) holds no value SavePrimitivesSettings can read.
        For Each box As Object In New Object() {Sample.NewRad1, Sample.NewRad2, Sample.NewAmp, Sample.NewLoop, Sample.NewSeg1, Sample.NewSeg2, Sample.NewSeg3, Sample.NewSeg4, Sample.NewWidth, Sample.NewHeight, Sample.NewDepth, Sample.NewOffset}
            If box.Visible And box.isError Then
                sysMessages.AddError("Generate Primitive: the settings in red must be numbers.")
                Exit Sub
            End If
        Next
        ' A generator adds to one VOBJ of its own and numbers points and polygons on from its
        ' earlier calls, so each object comes from a new generator of the selected kind.
        primitivesList(m_SelObject) = CType(Activator.CreateInstance(primitivesList(m_SelObject).GetType), VOBJClasses.Base.PrimitivesCreatorBase)
        ' The panel values are written into the new generator before it generates.
        SavePrimitivesSettings()
        If RenderInitialized() Then
            StopRenderer()
        End If
        ' The generated object is added at the end. BuildListOfVOBJ gets its index as the
        ' selection and the counts before and after the add, so 4 objects give (4, 4, 5).
        VOBJList.Add(primitivesList(m_SelObject).Generate())
        BuildListOfVOBJ(VOBJList.Count - 1, iNumVecs, VOBJList.Count)
        AddMessages()
    End Sub

#End Region

#Region "Import Defaults"

    ''' <summary>
    ''' Writes every import-default control under the ImportDefaults section, with check boxes
    ''' stored as integers through BooleanToInt; the first failure stops the rest and logs one
    ''' error.
    ''' </summary>
    Public Sub SaveImportDefaultsSettings()
        Try
            StringFn.SaveVariousSet("DefaultShadow", CType(Sample.impDefShadow, NumericUpDown).Text, "ImportDefaults")
            StringFn.SaveVariousSet("DefaultSF", CType(Sample.impDefSF, TextBox).Text, "ImportDefaults")
            StringFn.SaveVariousSet("DefaultCenterObject", BooleanToInt(Sample.impDefCenterObject.Checked), "ImportDefaults")
            StringFn.SaveVariousSet("DefaultAutoScale", BooleanToInt(Sample.impDefAutoScale.Checked), "ImportDefaults")
            StringFn.SaveVariousSet("DefaultMerge", BooleanToInt(Sample.impDefMerge.Checked), "ImportDefaults")
            StringFn.SaveVariousSet("DefaultOffX", Sample.impDefOffset.X, "ImportDefaults")
            StringFn.SaveVariousSet("DefaultOffY", Sample.impDefOffset.Y, "ImportDefaults")
            StringFn.SaveVariousSet("DefaultOffZ", Sample.impDefOffset.Z, "ImportDefaults")

            StringFn.SaveVariousSet("DefaultColR", Sample.impDefColor.R, "ImportDefaults")
            StringFn.SaveVariousSet("DefaultColG", Sample.impDefColor.G, "ImportDefaults")
            StringFn.SaveVariousSet("DefaultColB", Sample.impDefColor.B, "ImportDefaults")
            StringFn.SaveVariousSet("DefaultAlpha", Sample.impDefColor.Alpha, "ImportDefaults")
            StringFn.SaveVariousSet("DefaultPrecision", Sample.impDefPrecision.Precision, "ImportDefaults")
            StringFn.SaveVariousSet("DefaultRemUnusedColors", BooleanToInt(Sample.ImpDefRemUnusedColors.Checked), "ImportDefaults")
            StringFn.SaveVariousSet("DefaultRemUnusedDataPoints", BooleanToInt(Sample.ImpDefRemUnusedDataPoints.Checked), "ImportDefaults")
        Catch ex As Exception
            sysMessages.AddError("Unable to Save Import Defaults Settings")
        End Try
    End Sub

    ''' <summary>
    ''' Reads the same keys back, with fallbacks for first use: shadow 10, scale 1.0, colour 0, 0,
    ''' 255 with alpha 255, precision -1 and every check box off. Any failure stops the remaining
    ''' reads and logs one error.
    ''' </summary>
    Public Sub LoadImportDefaultsSettings()
        Try
            CType(Sample.impDefShadow, NumericUpDown).Text = StringFn.ReadVariousSet("DefaultShadow", 10, "ImportDefaults")
            CType(Sample.impDefSF, TextBox).Text = StringFn.ReadVariousSet("DefaultSF", 1.0, "ImportDefaults")
            Sample.impDefCenterObject.Checked = IntToBoolean(StringFn.ReadVariousSet("DefaultCenterObject", 0, "ImportDefaults"))
            Sample.impDefAutoScale.Checked = IntToBoolean(StringFn.ReadVariousSet("DefaultAutoScale", 0, "ImportDefaults"))
            Sample.impDefMerge.Checked = IntToBoolean(StringFn.ReadVariousSet("DefaultMerge", 0, "ImportDefaults"))
            Sample.impDefOffset.X = StringFn.ReadVariousSet("DefaultOffX", 0, "ImportDefaults")
            Sample.impDefOffset.Y = StringFn.ReadVariousSet("DefaultOffY", 0, "ImportDefaults")
            Sample.impDefOffset.Z = StringFn.ReadVariousSet("DefaultOffZ", 0, "ImportDefaults")

            Sample.impDefColor.R = StringFn.ReadVariousSet("DefaultColR", 0, "ImportDefaults")
            Sample.impDefColor.G = StringFn.ReadVariousSet("DefaultColG", 0, "ImportDefaults")
            Sample.impDefColor.B = StringFn.ReadVariousSet("DefaultColB", 255, "ImportDefaults")
            Sample.impDefColor.Alpha = StringFn.ReadVariousSet("DefaultAlpha", 255, "ImportDefaults")
            Sample.impDefPrecision.Precision = CInt(StringFn.ReadVariousSet("DefaultPrecision", -1, "ImportDefaults"))
            Sample.ImpDefRemUnusedColors.Checked = IntToBoolean(StringFn.ReadVariousSet("DefaultRemUnusedColors", 0, "ImportDefaults"))
            Sample.ImpDefRemUnusedDataPoints.Checked = IntToBoolean(StringFn.ReadVariousSet("DefaultRemUnusedDataPoints", 0, "ImportDefaults"))
            ' The scale-factor box and its two labels are shown only when auto-scale is off.
            If Sample.impDefAutoScale.Checked = True Then
                CType(Sample.impDefSF, TextBox).Visible = False
                Sample.lblimpDefSF.Visible = False
                Sample.lblImpDefOrAutoScale.Visible = False
            Else
                CType(Sample.impDefSF, TextBox).Visible = True
                Sample.lblimpDefSF.Visible = True
                Sample.lblImpDefOrAutoScale.Visible = True
            End If
        Catch ex As Exception
            sysMessages.AddError("Unable to Load Import Defaults Settings")
        End Try
    End Sub

    ''' <summary>
    ''' Each of these change handlers saves the whole set, whichever control changed.
    ''' </summary>
    Public Sub ImpSettingCheckboxChanged(ByVal myself As Object, ByVal bchecked As Boolean)
        SaveImportDefaultsSettings()
    End Sub
    Public Sub ImpSettingsPrecChanged(ByVal myself As Object)
        SaveImportDefaultsSettings()
    End Sub
    Public Sub ImpSettingsColChanged(ByVal sender As Object, ByVal c As Color)
        SaveImportDefaultsSettings()
    End Sub
    Public Sub ImpSettingsValChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        SaveImportDefaultsSettings()
    End Sub

#End Region

#End Region

#Region "Logging"
    ''' <summary>
    ''' write messages to disk files, then clear them
    ''' </summary>
    Public Sub WriteLogFiles()
        'InfoMessageLog, DebugMessagelog, WarningMessageLog
        ' InfoLogPath, DebugLogPath, WarnLogPath
        Try

            ' Each buffer is added to the end of its own file, which is created when missing.
            ' Info, warning and debug are written in that order, and a failure skips the writes
            ' after it.
            Using writer As New IO.StreamWriter(InfoLogPath, True)
                writer.Write(InfoMessageLog)

            End Using


            Using writer3 As New IO.StreamWriter(WarnLogPath, True)
                writer3.Write(WarningMessageLog)

            End Using
            Using writer2 As New IO.StreamWriter(DebugLogPath, True)
                writer2.Write(DebugMessagelog)

            End Using
        Catch ex As Exception

        End Try
        ' The buffers and message panes are cleared whether or not the writes succeeded, and the
        ' info pane then shows the three log paths.
        InfoMessageLog = ""
        WarningMessageLog = ""
        DebugMessagelog = ""

        Messages.ClearAll_Click(Nothing, Nothing)
        AddFormattedRichText(Sample.mInfo, "Logs saved to disk and message windows auto-cleared." & vbCrLf & InfoLogPath & vbCrLf & DebugLogPath & vbCrLf & WarnLogPath)


    End Sub

#End Region

End Module
