' Builds and runs the grid that lists the loaded objects, one row per VOBJList entry at the same
' index. Its columns hold the ID, name, summary, a visibility icon and a check box. The shared
' flag bGridBuild marks a selection change made by the code itself: while it is True, the
' SelectionChanged handler only logs, so SelectGridRow and cell clicks can move the selection and
' call SelectVOBJ themselves. Clicks toggle visibility or the check state, the Delete key removes
' the selected object and rebuilds the list, and dropped files are loaded one by one.
Option Explicit On 

Imports System.Runtime.InteropServices
Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.Drawing
Imports System.ComponentModel
Imports VOBJClasses

Public Module VOBJGrid
    Public Sub SelectGridRow(ByVal idx As Integer)
        ' Setting the current cell raises the grid's selection events; with the flag on they skip
        ' SelectVOBJ, which is called once below after the flag is cleared. idx must be an
        ' existing row index.
        bGridBuild = True
        Main.sysMessages.AddDebug("bGridBuild=turned true. SelectGridRow")
        VOBJListGrid.ClearSelection()
        VOBJListGrid.CurrentCell = VOBJListGrid.Rows(idx).Cells.Item(0)
        VOBJListGrid.CurrentCell.Selected = True

        Main.sysMessages.AddDebug("SelectGridRow, idx:" & idx)
        bGridBuild = False
        SelectVOBJ(idx)
        Main.sysMessages.AddDebug("bGridBuild=turned false. SelectGridRow")

    End Sub
    Public Sub InitVOBJListGrid()
        VOBJListGrid = New DataGridView

        VOBJListGrid.CreateControl()
        Sample.Controls.Add(VOBJListGrid)
        Dim newCellStyle As DataGridViewCellStyle
        newCellStyle = New DataGridViewCellStyle
        ' IDs in a new grid start again at 1, and none of its rows is checked.
        m_Count = 0
        m_NumVOBJChecked = 0
        With newCellStyle
            .BackColor = Color.FromArgb(224, 224, 224)
        End With

        With VOBJListGrid

            ' The user never edits cells, so the check box does not toggle by itself;
            ' Grid_CellContentClick flips it in code.
            .EditMode = DataGridViewEditMode.EditProgrammatically
            .AllowUserToAddRows = False
            .AllowUserToDeleteRows = False
            .AllowUserToResizeRows = False
            .AlternatingRowsDefaultCellStyle = newCellStyle
            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
            .BackgroundColor = Color.White

            .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
            .ColumnHeadersVisible = False

            ' Column order matters: the handlers address the view icon as column 3 and the check
            ' box as column 4 by index.
            .Columns.AddRange(NewGridViewLabel("GridID", "ID", 30), NewGridViewLabel("GridObjName", "Name", 250), NewGridViewLabel("GridBriefSummary", "Summary", 125), NewGridViewImage("GridView", "View", 30), NewGridViewCheckbox("GridCheck", "Check", 30))

            .Cursor = Cursors.Hand


            .Location = New Point(0, 75)
            .RowHeadersVisible = False
            .ScrollBars = ScrollBars.Vertical
            .AllowDrop = True



            .Size = New Size(486, 224)
            .TabIndex = 94
            .Name = "VOBJListGrid"
        End With
        ' The background picture is placed inside the grid's bounds, one pixel in from the top and
        ' two from the left.
        Sample.picVOBJGridBack.Top = VOBJListGrid.Top + 1
        Sample.picVOBJGridBack.Left = VOBJListGrid.Left + 2
        Sample.picVOBJGridBack.Width = VOBJListGrid.Width - 2
        Sample.picVOBJGridBack.Height = VOBJListGrid.Height - 1
        VOBJListGrid.MultiSelect = False
        VOBJListGrid.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        VOBJListGrid.Columns(0).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        VOBJListGrid.Columns(3).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
        Sample.picVOBJGridBack.Visible = True
        Sample.picVOBJGridBack.BringToFront()
        ' Event handlers are attached here only once the form has loaded.
        If Formloaded = True Then
            AddVOBJListEventHandlers()
        End If
    End Sub
    Public Function NewGridViewLabel(ByVal n As String, ByVal h As String, ByVal w As Integer) As DataGridViewTextBoxColumn
        Dim c As New DataGridViewTextBoxColumn()
        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        c.HeaderText = h
        c.Name = n
        c.ReadOnly = True
        c.Resizable = System.Windows.Forms.DataGridViewTriState.False
        c.Width = w
        Return c
    End Function
    Public Function NewGridViewImage(ByVal n As String, ByVal h As String, ByVal w As Integer) As DataGridViewImageColumn
        Dim c As New DataGridViewImageColumn()
        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        c.HeaderText = h
        c.Name = n
        c.ReadOnly = True
        c.Resizable = System.Windows.Forms.DataGridViewTriState.False
        c.Width = w
        Return c
    End Function
    Public Function NewGridViewCheckbox(ByVal n As String, ByVal h As String, ByVal w As Integer) As DataGridViewCheckBoxColumn
        Dim c As New DataGridViewCheckBoxColumn()
        c.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
        c.HeaderText = h
        c.Name = n
        c.ReadOnly = False
        c.Resizable = System.Windows.Forms.DataGridViewTriState.False
        c.Width = w

        Return c
    End Function
    Public Sub AddVOBJListGridRow(ByVal Name As String, ByVal BriefSummary As String, ByVal visible As Boolean)

        Dim NewRowIndex As Integer
        Dim NewRow As DataGridViewRow

        ' IDs count up from 1 after each InitVOBJListGrid, so the first row added gets ID 1.
        m_Count += 1
        Main.sysMessages.AddDebug("Add: " & m_Count)
        NewRow = New DataGridViewRow()
        NewRow.CreateCells(VOBJListGrid)
        With NewRow
            .Cells(0).Value = m_Count
            .Cells(1).Value = Name
            .Cells(2).Value = BriefSummary
            If visible = True Then
                .Cells(3).Value = Sample.picVisible.Image
                ' The Tag text, not the image, records the state that Grid_CellContentClick tests
                ' when toggling visibility.
                .Cells(3).Tag = "visible"
            Else
                .Cells(3).Value = Sample.picInVisible.Image
                .Cells(3).Tag = "invisible"
            End If

            .Cells(4).Value = False
            ' Tag "0" marks a row not yet counted in m_NumVOBJChecked; CInt reads both this string
            ' and the integers stored later.
            .Cells(4).Tag = "0"

        End With
        NewRowIndex = VOBJListGrid.Rows.Add(NewRow)

    End Sub

    Public Sub Grid_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs)

        VOBJListGrid.Cursor = Cursors.Hand
        If e.ColumnIndex = 3 Then
            ' Row e.RowIndex maps to the VOBJList entry at the same index, so the object's visible
            ' flag follows the icon and the scene is redrawn.
            If VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = "visible" Then
                VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Sample.picInVisible.Image
                VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = "invisible"
                VOBJList(e.RowIndex).visible = False
                RenderControls.RenderObject()
            ElseIf VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = "invisible" Then
                VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Sample.picVisible.Image

                VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = "visible"
                VOBJList(e.RowIndex).visible = True
                RenderControls.RenderObject()
            End If
        ElseIf e.ColumnIndex = 4 Then

            ' The Tag tracks whether this row is already counted, so the total changes by one only
            ' when the state really changes. For example, checking two rows gives 2 and enables
            ' context menu item 2; unchecking one drops the total to 1 and disables that item
            ' again.
            VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = Not VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value

            If VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Value = True Then
                If CInt(VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag) = 0 Then
                    m_NumVOBJChecked += 1

                End If
                VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = 1
            Else
                If CInt(VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag) = 1 Then
                    m_NumVOBJChecked -= 1
                End If
                VOBJListGrid.Rows(e.RowIndex).Cells(e.ColumnIndex).Tag = 0
            End If
            If m_NumVOBJChecked > 1 Then
                cms.Items(2).Enabled = True
            Else
                cms.Items(2).Enabled = False
            End If
        Else
            ' While the flag is on, any selection change raised during SelectVOBJ and the focus
            ' call only logs in Grid_SelectionChanged.
            bGridBuild = True
            SelectVOBJ(e.RowIndex)
            ' SelectVOBJ's info update hands the focus to the preview; the list keeps it, so that
            ' its Delete key works.
            VOBJListGrid.Focus()
            Main.sysMessages.AddDebug("SelectionChange (Grid_CellContentClick): " & e.RowIndex & "," & e.ColumnIndex)

            bGridBuild = False

        End If


    End Sub

    Public Sub Grid_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' This handler only sets the cursor and logs; selecting the object is left to
        ' Grid_SelectionChanged.
        If bGridBuild = False Then
            VOBJListGrid.Cursor = Cursors.Hand
            Main.sysMessages.AddDebug("SelectionChange (Grid_CurrentCellChanged): " & VOBJListGrid.CurrentRow.Index)
        Else
            Main.sysMessages.AddDebug("bGridBuild=off. SelectionChange (Grid_CurrentCellChanged): " & VOBJListGrid.CurrentRow.Index)
        End If
    End Sub
    Public Sub Grid_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        ' Only selection changes made while bGridBuild is False reach SelectVOBJ here.
        If bGridBuild = False Then
            Main.sysMessages.AddDebug("SelectionChange (Grid_SelectionChanged): " & VOBJListGrid.CurrentRow.Index)

            SelectVOBJ(VOBJListGrid.CurrentRow.Index)
            ' Focus goes back to the grid so that its Delete key keeps working.
            VOBJListGrid.Focus()

        Else
            Main.sysMessages.AddDebug("bGridBuild=off. SelectionChange (Grid_SelectionChanged): " & VOBJListGrid.CurrentRow.Index)
        End If
    End Sub
    Public Sub Grid_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If (e.KeyCode = Keys.Delete AndAlso (VOBJListGrid.SelectedRows.Count > 0)) Then

            If MsgBox("Are you sure that you want to remove the selected object(s)?", MsgBoxStyle.YesNo, "Remove Objects") = MsgBoxResult.Yes Then

                VOBJListGrid.SuspendLayout()

                ' The renderer is cleared and stopped before objects are removed from VOBJList.
                If RenderInitialized() = True Then
                    RenderControls.ClearRenderer()
                    RenderControls.StopRenderer()

                End If


                ' Walking from the last selected row down removes higher indices first, so lower
                ' indices still point at the right VOBJList entries.
                For I As Integer = VOBJListGrid.SelectedRows.Count - 1 To 0 Step -1

                    Dim index As Integer = VOBJListGrid.SelectedRows(I).Cells(0).RowIndex
                    ' A removal that throws is passed over, and the loop goes on to the next row.
                    Try
                        VOBJList.RemoveAt(index)

                    Catch ex As Exception
                    End Try
                Next

                VOBJListGrid.ResumeLayout()
                BuildListOfVOBJ(-1, -1, -1)
                ' After a removal, the last remaining row is selected. With no rows left, the
                ' render-mode buttons are shown again, point mode is turned off and the renderer
                ' is destroyed.
                If VOBJListGrid.Rows.Count > 0 Then
                    SelectGridRow(VOBJListGrid.Rows.Count - 1)
                Else
                    Sample.rdRenderSolid.Visible = True
                    Sample.rdRenderGrid.Visible = True
                    m_PointMode = False

                    RenderControls.DestroyRenderer()
                End If

            End If

        End If
    End Sub


    Public Sub Grid_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

    End Sub


    Public Sub VOBJList_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        Dim aryFiles() As String
        Dim strFile As String
        ' Each dropped file path is loaded in turn through LoadAndSave.LoadFile.
        aryFiles = e.Data.GetData(DataFormats.FileDrop)
        For Each strFile In aryFiles

            LoadAndSave.LoadFile(strFile, False, False)

        Next
    End Sub
    Public Sub VOBJList_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs)

        ' Only file drops are accepted, shown as a copy; data that can be converted to a file drop
        ' counts too, since autoConvert is True.
        If e.Data.GetDataPresent(DataFormats.FileDrop, True) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

End Module
