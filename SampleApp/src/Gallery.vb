' Shows a tree of the folders under a saved gallery root, with each file whose extension is VOBJ
' in any letter case as a leaf whose Tag holds its full path. Load reads the root from the
' settings and builds the tree through ProcessFolders and ProcessFiles, which share the CurrNode
' field as a cursor that each step moves down to a new child and back up to its parent. Selecting
' a file node loads it into a VOBJ, fills the count and extent labels and starts a Render preview
' in PictureBox1. The node's context menu appends its path to QueueList, and the Close button
' hands that list to Sample.QueueList.
Imports VOBJClasses.Objects
Imports VOBJClasses
Imports System.Drawing
Imports System.Windows.Forms
Imports system.IO
Imports MyControls
Imports System

Public Class Gallery

    'Keep this variable persistant for the length of the existence of this instance of this form!
    '------------------------------------------------------------------------
    Private sGalleryPath As String
    '------------------------------------------------------------------------


    Dim CurrNode As TreeNode
    ''' <summary>
    ''' The single preview renderer; each new selection stops and drops the previous one before
    ''' creating another, and both closing routes stop it.
    ''' </summary>
    Dim GalleryRenderPreview As Render

    ''' <summary>
    ''' Full paths of queued files in the order queued; adding never checks for duplicates, so the
    ''' same file can appear and be counted more than once.
    ''' </summary>
    Dim QueueList As New List(Of String)
    Dim fadertimer As Long


    ''' <summary>
    ''' Runs on every route out of the form; after btnClose the preview is already Nothing, so only
    ''' the fader still needs stopping here.
    ''' </summary>
    Private Sub Gallery_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Not GalleryRenderPreview Is Nothing Then
            GalleryRenderPreview.StopRender()
            GalleryRenderPreview = Nothing
        End If
        FadingLabel1.AbortFader()

    End Sub


    Private Sub Gallery_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        sGalleryPath = SettingsGeneral.ReadVariousSet("GalleryPath", sGalleryPath)
        ' The main window empties the queue before each opening, so the count follows the queue.
        m_QueuedCount = QueueList.Count
        txtLoadQueue.Text = m_QueuedCount

        ' The Clear Queue menu is attached to the count box, so right-clicking the count offers to
        ' empty the queue; a failure while building it is ignored and the gallery still loads.
        Try
            QueueCntMnu = New ContextMenuStrip
            QueueCntMnu.Cursor = System.Windows.Forms.Cursors.Hand
            txtLoadQueue.ContextMenuStrip = QueueCntMnu
            QueueCntMnu.Items.Add("Clear Queue", Nothing, AddressOf ClearQueue_OnClick)
        Catch ex As Exception

        End Try

        LoadGallery()
    End Sub


    ''' <summary>
    ''' Empties the queue and resets the count, title and message together, so all of them keep
    ''' agreeing with QueueList.
    ''' </summary>
    Private Sub ClearQueue_OnClick(ByVal sender As Object, ByVal e As System.EventArgs)
        QueueList.Clear()
        m_QueuedCount = 0
        txtLoadQueue.Text = m_QueuedCount

        Me.Text = "Gallery - " & m_QueuedCount.ToString & " items queued for later processing."
        FadingLabel1.ffText = "Load Queue Cleared as Requested. 0 Items in Loading Queue."
        FadingLabel1.ForeColor = Drawing.Color.Yellow

        ' AbortFader before Fade restarts the message even if an earlier one is still fading; the
        ' other message handlers use the same pair.
        FadingLabel1.AbortFader()
        FadingLabel1.Fade()

    End Sub

    Private Sub LoadGallery()

        lblGalleryPath.FullText = sGalleryPath

        Dim sMerge As String = ""
        Dim strGalleryFolder As String = ""


        ' TreeViewInit clears the tree, stops its redrawing and points CurrNode at the new root.
        ' The EndUpdate below redraws it once the folders are scanned.
        TreeViewInit(TreeView1)

        'Create top level node - gallery Root
        '*************************************
        CurrNode = TreeView1.Nodes(0)

        ' An empty or missing folder leaves the tree with its root only; "change" picks another.
        If Directory.Exists(sGalleryPath) Then ProcessFolders(sGalleryPath)

        '*************************************
        TreeView1.EndUpdate()
        TreeView1.Nodes(0).Expand()
    End Sub


    ''' <summary>
    ''' Folder nodes use image 0 when collapsed and 1 when expanded; file nodes set their own images
    ''' 2 and 3 and have no children to toggle.
    ''' </summary>
    Private Sub NodeCollapse(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.TreeViewEventArgs) _
    Handles TreeView1.AfterCollapse
        e.Node.ImageIndex = 0

    End Sub
    Private Sub NodeExpand(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.TreeViewEventArgs) _
    Handles TreeView1.AfterExpand

        e.Node.ImageIndex = 1
    End Sub
    Private Sub TreeView1_NodeMouseClick(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) _
    Handles TreeView1.NodeMouseClick
        ' A right-click selects its node, so the node's menu queues that file.
        If e.Button = MouseButtons.Right Then TreeView1.SelectedNode = e.Node
    End Sub
    ''' <summary>
    ''' Kept equal to QueueList.Count, since every add and clear updates both.
    ''' </summary>
    Dim m_QueuedCount As Integer = 0
    ''' <summary>
    ''' Set while a file is loading; DoEvents inside the load can raise another AfterSelect, and
    ''' this flag makes that nested selection do nothing.
    ''' </summary>
    Dim m_LoadingVOBJ As Boolean = False
    Dim oV As VOBJ     'VOBJ object to hold data
    Private Sub NodeSelected(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.TreeViewEventArgs) _
    Handles TreeView1.AfterSelect
        ' Only file nodes carry a Tag; the root and folder nodes have none, which VB compares as
        ' equal to an empty string, so selecting them does nothing.
        If e.Node.Tag <> "" Then
            Dim strTag As Object = (e.Node.Tag).ToString()

            If m_LoadingVOBJ = False Then
                ' Controls that would rebuild the tree, close the form or queue a file stay
                ' disabled until the load ends, because DoEvents lets the user click them
                ' mid-load.
                MinimizeBox = False
                btnChangeGalleryPath.Enabled = False 'disable to protect y'self
                btnClose.Enabled = False
                LoadIntoMainToolToolStripMenuItem.Enabled = False
                Cursor = Cursors.WaitCursor
                m_LoadingVOBJ = True

                ' The old preview is stopped before a new Render is made, so two previews do not
                ' draw into PictureBox1 at once.
                If Not GalleryRenderPreview Is Nothing Then
                    GalleryRenderPreview.StopRender()
                    GalleryRenderPreview = Nothing
                End If

                My.Application.DoEvents()

                GalleryRenderPreview = New Render
                GalleryRenderPreview.StopRender()
                GalleryRenderPreview.PointMode = False

                ' Every preview starts from zero zoom, offsets and angles rather than values from
                ' another file.
                GalleryRenderPreview.zoom = 0.0F
                GalleryRenderPreview.xoffset = 0.0F
                GalleryRenderPreview.yoffset = 0.0F
                GalleryRenderPreview.zoffset = 0.0F
                GalleryRenderPreview.xangle = 0.0F
                GalleryRenderPreview.yangle = 0.0F
                GalleryRenderPreview.zangle = 0.0F

                Cursor = Cursors.WaitCursor
                ' Any failure while reading the file or binding the mesh is swallowed, so the
                ' steps below still run and the controls are re-enabled.
                Try

                    ' A fresh VOBJ per selection, so the counts and extents below describe only
                    ' the chosen file.
                    oV = New VOBJ
                    oV.NoInfoMessages = True
                    oV.Add(strTag.ToString)

                    GalleryRenderPreview.PointMode = False
                    Cursor = Cursors.WaitCursor
                    cntColors.Text = oV.ColorCount
                    cntData.Text = oV.DataCount
                    cntPoly.Text = oV.PolyCount
                    cntAnimX.Text = oV.AnimXCount
                    cntAnimY.Text = oV.AnimYCount
                    cntAnimZ.Text = oV.AnimZCount
                    valMinX.Text = oV.MinX
                    valMinY.Text = oV.MinY
                    valMinZ.Text = oV.MinZ
                    valMaxX.Text = oV.MaxX
                    valMaxY.Text = oV.MaxY
                    valMaxZ.Text = oV.MaxZ
                    valSizeX.Text = oV.SizeX
                    valSizeY.Text = oV.SizeY
                    valSizeZ.Text = oV.SizeZ

                    GalleryRenderPreview.LoadMesh(oV, PictureBox1)
                    Cursor = Cursors.WaitCursor
                Catch ex As Exception

                End Try
                ' Starting is attempted even after a failed load, again with errors ignored.
                Try
                    GalleryRenderPreview.StartRender()
                Catch ex As Exception

                End Try

                Cursor = System.Windows.Forms.Cursors.Default

                FadingLabel1.ForeColor = Drawing.Color.Black
                FadingLabel1.ffText = "Right click selected item to add it to the loading queue for editing when you close the Galery"
                FadingLabel1.ffDisplayPause = 5000
                ' Clearing the flag and restoring the controls undoes the lock taken at the top;
                ' the message then tells the user how to queue the file.
                m_LoadingVOBJ = False
                MinimizeBox = True
                btnChangeGalleryPath.Enabled = True
                btnClose.Enabled = True
                LoadIntoMainToolToolStripMenuItem.Enabled = True
                FadingLabel1.Fade()
            End If
        End If
    End Sub



    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        If Not GalleryRenderPreview Is Nothing Then
            GalleryRenderPreview.StopRender()
            GalleryRenderPreview = Nothing
        End If
        ' Sample receives the queue only here, not in FormClosing; the list object itself is
        ' assigned, so Sample sees exactly these entries.
        Sample.QueueList = QueueList
        FadingLabel1.AbortFader()
        Me.Close()
    End Sub


    ''' <summary>
    ''' Adds this folder's VOBJ files under CurrNode, then for each subfolder moves CurrNode to a
    ''' new child, recurses and moves back to the parent, so CurrNode is on the same node on return
    ''' as on entry. Example: root\a\b builds root &gt; a &gt; b, then returns to a and then to
    ''' root.
    ''' </summary>
    Private Sub ProcessFolders(ByVal sFolder As String)
        Dim sFileName As String = ""
        Dim strFolderName As String = ""
        Try
            ProcessFiles(sFolder)
        Catch ex As UnauthorizedAccessException
            ' A folder the user may not read is shown empty.
            Exit Sub
        End Try
        '************************************
        Dim strFolders() As String
        strFolders = Directory.GetDirectories(sFolder)
        For Each strFolderName In strFolders
            CurrNode = CurrNode.Nodes.Add(DirectoryName(strFolderName))
            CurrNode.ImageIndex = 0
            CurrNode.StateImageIndex = 0
            ProcessFolders(strFolderName)
            CurrNode = CurrNode.Parent
            ' Keeps the window responding while a large folder tree is scanned.
            Application.DoEvents()
        Next

    End Sub


    ''' <summary>
    ''' Gives the last segment of a path, used as the text of a folder node.
    ''' </summary>
    Function DirectoryName(ByVal sDirname As String) As String
        ' Example: "C:\a\b\" becomes "C:\a\b" here and "b" below. The system's separator ("/" outside
        ' Windows) counts as "\".
        sDirname = Replace(sDirname, IO.Path.DirectorySeparatorChar, "\")
        If Strings.Right(sDirname, 1) = "\" Then                    'Strip off / if it exists
            sDirname = Strings.Left(sDirname, Len(sDirname) - 1)
        End If
        If InStrRev(sDirname, "\", , CompareMethod.Text) > 0 Then
            'Return just the FINAL level directory NAME 
            Return Strings.Right(sDirname, Len(sDirname) - InStrRev(sDirname, "\", , CompareMethod.Text))
        Else
            'If the \ cannot be found, then just return the entire path
            Return sDirname
        End If
    End Function


    Private Sub ProcessFiles(ByVal sFolder As String)
        Dim iFiles As Integer = 0
        Dim iFolders As Integer = 0
        Dim file As FileInfo            'To hold & catch each file object
        'To break up file/path/extension information
        Dim FileExtension As String = ""

        ' Only this folder's own files are handled here; subfolders come from ProcessFolders.
        Dim dfolder As New DirectoryInfo(sFolder)
        Dim dFiles As FileInfo() = dfolder.GetFiles
        Dim sFilename As String = ""
        If dFiles.Length > 0 Then
            For Each file In dFiles
                ' The extension is upper-cased and its dot removed, so ".vobj" and ".VOBJ" both
                ' give "VOBJ" and are shown.
                FileExtension = Replace(UCase(file.Extension), ".", "", , , CompareMethod.Text)
                If FileExtension = "VOBJ" Then
                    ' Each file node gets its full path as Tag and the queue menu, and CurrNode
                    ' moves straight back to the folder, so later files become siblings.
                    CurrNode = CurrNode.Nodes.Add(file.Name.ToString & "  (" & formattedsize(file.Length) & ") ")
                    CurrNode.Tag = file.FullName.ToString
                    CurrNode.ContextMenuStrip = GalleryContextMenuStrip1
                    CurrNode.ImageIndex = 2
                    CurrNode.StateImageIndex = 2
                    CurrNode.SelectedImageIndex = 3
                    CurrNode = CurrNode.Parent
                End If
                Application.DoEvents()
            Next


        End If
        dFiles = Nothing
        file = Nothing
        dfolder = Nothing

    End Sub


    ''' <summary>
    ''' Uses units of 1024 bytes for KB, 1,024,000 for MB and 1,024,000,000 for GB, keeping one
    ''' decimal by rounding a count of tenths and dividing by 10. Example: 1536 bytes gives
    ''' 1536/102.4 = 15, so "1.5KB"; 2,500,000 gives 24.4, rounded to 24, so "2.4MB"; exactly 1024
    ''' is not above the limit and gives "1024B".
    ''' </summary>
    Function formattedsize(ByVal val As Double) As String
        Dim msize As String = ""
        If val > 1.024E+09 Then
            msize = (Math.Round(val / 102400000.0, 0) / 10).ToString & "GB"
        ElseIf val > 1.024E+06 Then
            msize = (Math.Round(val / 102400.0, 0) / 10).ToString & "MB"
        ElseIf val > 1024 Then
            msize = (Math.Round(val / 102.4, 0) / 10).ToString & "KB"
        Else
            msize = Math.Round(val, 0).ToString & "B"
        End If
        Return msize
    End Function


#Region "Treeview functions"

    ''' <summary>
    ''' Clears the tree and adds the single root node "VOBJ Gallery", pointing CurrNode at it. Its
    ''' BeginUpdate stays open across SmartClearNodes, whose own BeginUpdate and EndUpdate pair only
    ''' nests inside it, so redrawing resumes at LoadGallery's EndUpdate.
    ''' </summary>
    Private Function TreeViewInit(ByVal tree As TreeView) As TreeNode
        Dim sFileName As String = ""
        Dim sMerge As String = ""


        tree.ResetText()
        tree.BeginUpdate()
        Try
            SmartClearNodes(tree)
        Catch Exception As Exception
        End Try

        sFileName = ("VOBJ Gallery")
        tree.Nodes.Add(sFileName)
        CurrNode = tree.Nodes(0)
        CurrNode.Name = sFileName
        Return CurrNode

    End Function

    Private Shared Sub SmartClearNodes(ByVal tree As TreeView)

        tree.BeginUpdate()
        Try
            'Clear ALL NODES
            ' Make sure no nodes are selected to avoid unnecessary AfterSelect events
            tree.SelectedNode = Nothing
            tree.Nodes.Clear()
        Finally
            tree.EndUpdate()
        End Try

    End Sub

#End Region

    Dim QueueCntMnu As New ContextMenuStrip
    Private Sub LoadIntoMainToolToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LoadIntoMainToolToolStripMenuItem.Click

        ' While objects are loaded in point mode, queuing is refused and the message turns red.
        ' Otherwise the selected node's path is queued; the menu exists only on file nodes and a
        ' right-click selects its node first, so SelectedNode is that file.
        If SettingsGeneral.VOBJList.Count > 0 And SettingsGeneral.m_PointMode = True Then
            FadingLabel1.ffText = "You are currently working with 3D Ball Objects. Vector File was not added to loading Queue!"
            FadingLabel1.ForeColor = Drawing.Color.Red

        Else

            QueueList.Add(TreeView1.SelectedNode.Tag)

            m_QueuedCount = m_QueuedCount + 1

            txtLoadQueue.Text = m_QueuedCount

            Me.Text = "Gallery - " & m_QueuedCount.ToString & " items queued for later processing."

            Dim strfile As String = TreeView1.SelectedNode.Tag
            FadingLabel1.ffText = "File: " & System.IO.Path.GetFileName(strfile) & " added to loading Queue."
            FadingLabel1.ForeColor = Drawing.Color.Yellow

        End If
        FadingLabel1.AbortFader()
        FadingLabel1.Fade()


    End Sub

    Private Sub GalleryFader_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GalleryFader.Tick


    End Sub

    Private Sub btnChangeGalleryPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChangeGalleryPath.Click

        Dim sGPath As String

        'Change Gallery Path here
        sGPath = LoadAndSave.SelectFolder(My.Application.Info.DirectoryPath, "Select a new Root Folder of the Gallery", False)
        ' The chosen folder must be non-empty and exist; only then is it saved as the new root and
        ' the tree rebuilt from it, otherwise nothing changes.
        If (sGPath <> "") And System.IO.Directory.Exists(sGPath) Then
            sGalleryPath = sGPath
            SettingsGeneral.SaveVariousSet("GalleryPath", sGalleryPath)
            LoadGallery()
            lblGalleryPath.Refresh()
        End If

    End Sub

    Private Sub Gallery_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
    End Sub

    ''' <summary>
    ''' A fade in progress is stopped when a resize starts; VisibleChanged below does the same when
    ''' the form is hidden.
    ''' </summary>
    Private Sub Gallery_ResizeBegin(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeBegin
        FadingLabel1.AbortFader()

    End Sub

    Private Sub Gallery_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            FadingLabel1.AbortFader()
        End If
    End Sub


End Class
