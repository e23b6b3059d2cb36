' Stand-in for SourceGrid2 (a WinForms grid library that cannot be had here), written for this
' project from its callers in SampleApp (VOBJRawEdit*.vb, VOBJRawEdit.designer.vb). Grid is a
' Panel holding a plain WinForms DataGridView, docked to fill it, that shows the grid's cells:
' - Grid(row, col) gets and sets Cell objects; the grid keeps them (the model) and mirrors each one
'   into the DataGridView: value text, colours, font, alignment, tooltip;
' - the first FixedRows rows are header rows: their texts are the DataGridView's column headers, so
'   the DataGridView's row i shows grid row FixedRows + i;
' - the DataGridView runs in virtual mode: it asks the grid for each text it paints, so changing a
'   cell only repaints the grid (setting DataGridView cell values one by one is slow under Mono);
' - a cell whose DataModel is Nothing is read-only; an edit is checked and converted by the cell's
'   data model, written back into the Cell, and then SettingCell is raised;
' - a cell with an EditorComboBox is a drop-down list, a button cell a DataGridView button; a
'   click on any cell calls its OnClick.

Imports SourceGrid2.Cells
Imports SourceGrid2.DataModels

Namespace SourceGrid2

    Public Class Grid
        Inherits Panel

        Private Const DefaultColumnWidth As Integer = 80

        Private ReadOnly m_View As DataGridView
        Private ReadOnly m_Data As New List(Of Cell())
        Private ReadOnly m_ColumnInfos As New List(Of ColumnInfo)
        Private m_ColumnsCount As Integer
        Private m_FixedRows As Integer
        Private ReadOnly m_Rows As RowCollection
        Private ReadOnly m_Columns As ColumnCollection
        Private ReadOnly m_Selection As SelectionInfo
        Private m_LayoutSuspended As Integer
        ' Above 0 while the grid itself writes into the DataGridView; its events are then ignored.
        Private m_Syncing As Integer
        Private m_AutoStretchColumnsToFitWidth As Boolean
        ' Set while Escape ends an edit: the DataGridView then pushes the old text back, which is no edit.
        Private m_CancellingEdit As Boolean
        Private ReadOnly m_HookedEditors As New List(Of Control)

        ''' <summary>Raised when a cell becomes the current cell.</summary>
        Public Event CellGotFocus As PositionCancelEventHandler
        ''' <summary>Raised when the current cell is left.</summary>
        Public Event CellLostFocus As PositionCancelEventHandler
        ''' <summary>Raised when the user starts editing a cell, before its value is read into the editor.</summary>
        Public Event GettingCell As PositionEventHandler
        ''' <summary>Raised after the user's edit has been written into a cell.</summary>
        Public Event SettingCell As PositionEventHandler

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
            m_Rows = New RowCollection(Me)
            m_Columns = New ColumnCollection(Me)
            m_Selection = New SelectionInfo()

            m_View = New DataGridView()
            With m_View
                .Dock = DockStyle.Fill
                .BorderStyle = BorderStyle.None
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToResizeRows = False
                .AllowUserToOrderColumns = False
                .RowHeadersVisible = False
                .ColumnHeadersVisible = False
                .SelectionMode = DataGridViewSelectionMode.CellSelect
                .MultiSelect = True
                .EditMode = DataGridViewEditMode.EditOnKeystrokeOrF2
                .ShowCellToolTips = True
                .VirtualMode = True
                .BackgroundColor = SystemColors.Window
            End With
            Controls.Add(m_View)

            AddHandler m_View.CellEnter, AddressOf View_CellEnter
            AddHandler m_View.CellLeave, AddressOf View_CellLeave
            AddHandler m_View.CellBeginEdit, AddressOf View_CellBeginEdit
            AddHandler m_View.CellValidating, AddressOf View_CellValidating
            AddHandler m_View.CellValueNeeded, AddressOf View_CellValueNeeded
            AddHandler m_View.CellValuePushed, AddressOf View_CellValuePushed
            AddHandler m_View.CellClick, AddressOf View_CellClick
            AddHandler m_View.CurrentCellDirtyStateChanged, AddressOf View_CurrentCellDirtyStateChanged
            AddHandler m_View.DataError, AddressOf View_DataError
            AddHandler m_View.ColumnWidthChanged, AddressOf View_ColumnWidthChanged
            AddHandler m_View.EditingControlShowing, AddressOf View_EditingControlShowing
        End Sub

#Region "Designer properties"
        Public Property AutoSizeMinHeight As Integer
        ''' <summary>The narrowest width AutoSizeAll gives a column.</summary>
        Public Property AutoSizeMinWidth As Integer
        ''' <summary>Kept; rows keep the DataGridView's height.</summary>
        Public Property AutoStretchRowsToFitHeight As Boolean
        ''' <summary>Kept; the grid never sorts.</summary>
        Public Property CustomSort As Boolean
        Public Property ContextMenuStyle As Global.SourceGrid2.ContextMenuStyle
        Public Property FocusStyle As Global.SourceGrid2.FocusStyle
        Public Property SpecialKeys As GridSpecialKeys

        ''' <summary>Auto-sized columns share the width left over in the grid.</summary>
        Public Property AutoStretchColumnsToFitWidth As Boolean
            Get
                Return m_AutoStretchColumnsToFitWidth
            End Get
            Set(ByVal value As Boolean)
                m_AutoStretchColumnsToFitWidth = value
                ApplyColumnWidths()
            End Set
        End Property

        ''' <summary>Whether cell tooltips are shown.</summary>
        Public Property GridToolTipActive As Boolean
            Get
                Return m_View.ShowCellToolTips
            End Get
            Set(ByVal value As Boolean)
                m_View.ShowCellToolTips = value
            End Set
        End Property
#End Region

#Region "Cells, rows and columns"
        ''' <summary>The cell at (row, col); Nothing where no cell was placed.</summary>
        Default Public Property Item(ByVal row As Integer, ByVal col As Integer) As Cell
            Get
                CheckPosition(row, col)
                Return m_Data(row)(col)
            End Get
            Set(ByVal value As Cell)
                CheckPosition(row, col)
                Dim old As Cell = m_Data(row)(col)
                If old Is value Then
                    RefreshCell(row, col)
                    Return
                End If
                If old IsNot Nothing Then old.m_Grid = Nothing
                If value IsNot Nothing AndAlso value.m_Grid IsNot Nothing Then
                    ' A cell is shown in one place only: take it from where it was.
                    Dim g As Grid = value.m_Grid
                    g.m_Data(value.m_Row)(value.m_Col) = Nothing
                    value.m_Grid = Nothing
                    g.RefreshCell(value.m_Row, value.m_Col)
                End If
                m_Data(row)(col) = value
                If value IsNot Nothing Then
                    value.m_Grid = Me
                    value.m_Row = row
                    value.m_Col = col
                End If
                RefreshCell(row, col)
            End Set
        End Property

        Public Function GetCell(ByVal row As Integer, ByVal col As Integer) As Cell
            Return Item(row, col)
        End Function

        Public ReadOnly Property RowsCount As Integer
            Get
                Return m_Data.Count
            End Get
        End Property

        Public Property ColumnsCount As Integer
            Get
                Return m_ColumnsCount
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then Throw New ArgumentOutOfRangeException(NameOf(value))
                For r As Integer = 0 To m_Data.Count - 1
                    Dim cells As Cell() = m_Data(r)
                    For c As Integer = value To cells.Length - 1
                        If cells(c) IsNot Nothing Then cells(c).m_Grid = Nothing
                    Next
                    ReDim Preserve cells(value - 1)
                    m_Data(r) = cells
                Next
                While m_ColumnInfos.Count > value
                    m_ColumnInfos.RemoveAt(m_ColumnInfos.Count - 1)
                End While
                While m_ColumnInfos.Count < value
                    m_ColumnInfos.Add(New ColumnInfo(Me))
                End While
                m_ColumnsCount = value
                RebuildView()
            End Set
        End Property

        ''' <summary>The number of header rows at the top; their texts head the columns.</summary>
        Public Property FixedRows As Integer
            Get
                Return m_FixedRows
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then Throw New ArgumentOutOfRangeException(NameOf(value))
                m_FixedRows = value
                RebuildView()
            End Set
        End Property

        Public ReadOnly Property Rows As RowCollection
            Get
                Return m_Rows
            End Get
        End Property

        Public ReadOnly Property Columns As ColumnCollection
            Get
                Return m_Columns
            End Get
        End Property

        Public ReadOnly Property Selection As SelectionInfo
            Get
                Return m_Selection
            End Get
        End Property

        ''' <summary>
        ''' Sizes each column whose AutoSizeMode is EnableAutoSize to its widest text (at least
        ''' AutoSizeMinWidth); with AutoStretchColumnsToFitWidth they also share the spare width.
        ''' </summary>
        Public Sub AutoSizeAll()
            For c As Integer = 0 To m_ColumnsCount - 1
                If m_ColumnInfos(c).AutoSizeMode = Global.SourceGrid2.AutoSizeMode.EnableAutoSize Then
                    m_ColumnInfos(c).StoredWidth = Math.Max(Math.Max(AutoSizeMinWidth, 5), MeasureColumn(c))
                End If
            Next
            ApplyColumnWidths()
        End Sub

        ''' <summary>Stops showing changes until ResumeLayoutGrid; calls may be nested.</summary>
        Public Sub SuspendLayoutGrid()
            m_LayoutSuspended += 1
        End Sub

        ''' <summary>Shows all changes made since SuspendLayoutGrid.</summary>
        Public Sub ResumeLayoutGrid()
            If m_LayoutSuspended > 0 Then m_LayoutSuspended -= 1
            If m_LayoutSuspended = 0 Then RebuildView()
        End Sub

        Private Sub CheckPosition(ByVal row As Integer, ByVal col As Integer)
            If row < 0 OrElse row >= m_Data.Count Then Throw New ArgumentOutOfRangeException(NameOf(row), "Row " & row & " is not in the grid (" & m_Data.Count & " rows).")
            If col < 0 OrElse col >= m_ColumnsCount Then Throw New ArgumentOutOfRangeException(NameOf(col), "Column " & col & " is not in the grid (" & m_ColumnsCount & " columns).")
        End Sub

        Private Sub InsertRow(ByVal index As Integer)
            If index < 0 OrElse index > m_Data.Count Then Throw New ArgumentOutOfRangeException(NameOf(index))
            m_Data.Insert(index, New Cell(m_ColumnsCount - 1) {})
            Renumber(index + 1)
            If Not ViewInStep() Then Return
            If index >= m_FixedRows Then
                m_Syncing += 1
                Try
                    m_View.Rows.Insert(index - m_FixedRows, 1)
                Finally
                    m_Syncing -= 1
                End Try
                For c As Integer = 0 To m_ColumnsCount - 1
                    ApplyCell(index, c)
                Next
            Else
                RebuildView()
            End If
        End Sub

        Private Sub RemoveRows(ByVal start As Integer, ByVal count As Integer)
            If start < 0 OrElse count < 0 OrElse start + count > m_Data.Count Then Throw New ArgumentOutOfRangeException(NameOf(start))
            If count = 0 Then Return
            For r As Integer = start To start + count - 1
                For Each cell As Cell In m_Data(r)
                    If cell IsNot Nothing Then cell.m_Grid = Nothing
                Next
            Next
            m_Data.RemoveRange(start, count)
            Renumber(start)
            If Not ViewInStep() Then Return
            If start >= m_FixedRows Then
                m_Syncing += 1
                Try
                    Dim first As Integer = start - m_FixedRows
                    If first = 0 AndAlso count = m_View.Rows.Count Then
                        m_View.Rows.Clear()
                    Else
                        For i As Integer = first + count - 1 To first Step -1
                            m_View.Rows.RemoveAt(i)
                        Next
                    End If
                Finally
                    m_Syncing -= 1
                End Try
            Else
                RebuildView()
            End If
        End Sub

        ''' <summary>Tells the cells of rows from 'first' on which row they are in.</summary>
        Private Sub Renumber(ByVal first As Integer)
            For r As Integer = first To m_Data.Count - 1
                For Each cell As Cell In m_Data(r)
                    If cell IsNot Nothing Then cell.m_Row = r
                Next
            Next
        End Sub
#End Region

#Region "Showing the cells in the DataGridView"
        ''' <summary>True when the DataGridView has one row per non-fixed grid row and one column per grid column.</summary>
        Private Function ViewInStep() As Boolean
            If m_LayoutSuspended > 0 Then Return False
            If m_ColumnsCount = 0 OrElse m_View.Columns.Count <> m_ColumnsCount Then
                RebuildView()
                Return False
            End If
            Return True
        End Function

        ''' <summary>Rebuilds the DataGridView from the grid's cells.</summary>
        Private Sub RebuildView()
            If m_LayoutSuspended > 0 Then Return
            m_Syncing += 1
            Try
                If m_View.IsCurrentCellInEditMode Then m_View.CancelEdit()
                m_View.Rows.Clear()
                While m_View.Columns.Count > m_ColumnsCount
                    m_View.Columns.RemoveAt(m_View.Columns.Count - 1)
                End While
                While m_View.Columns.Count < m_ColumnsCount
                    Dim col As New DataGridViewTextBoxColumn()
                    col.SortMode = DataGridViewColumnSortMode.NotSortable
                    col.MinimumWidth = 5
                    m_View.Columns.Add(col)
                End While
                m_View.ColumnHeadersVisible = m_FixedRows > 0 AndAlso m_ColumnsCount > 0
                For c As Integer = 0 To m_ColumnsCount - 1
                    RefreshHeader(c)
                Next
                Dim shown As Integer = m_Data.Count - m_FixedRows
                If m_ColumnsCount > 0 AndAlso shown > 0 Then
                    m_View.Rows.Add(shown)
                    For r As Integer = m_FixedRows To m_Data.Count - 1
                        For c As Integer = 0 To m_ColumnsCount - 1
                            ApplyCell(r, c)
                        Next
                    Next
                End If
            Finally
                m_Syncing -= 1
            End Try
            ApplyColumnWidths()
        End Sub

        ''' <summary>Shows the cell at (row, col) again after a change.</summary>
        Friend Sub RefreshCell(ByVal row As Integer, ByVal col As Integer)
            If m_LayoutSuspended > 0 OrElse row < 0 OrElse row >= m_Data.Count OrElse col < 0 OrElse col >= m_ColumnsCount Then Return
            If row < m_FixedRows Then
                RefreshHeader(col)
            Else
                ApplyCell(row, col)
            End If
        End Sub

        Private Sub RefreshHeader(ByVal col As Integer)
            If col >= m_View.Columns.Count Then Return
            Dim text As String = ""
            Dim tip As String = ""
            For r As Integer = 0 To Math.Min(m_FixedRows, m_Data.Count) - 1
                Dim cell As Cell = m_Data(r)(col)
                If cell Is Nothing Then Continue For
                text = If(text = "", "", text & vbLf) & cell.DisplayText()
                If cell.ToolTipText <> "" Then tip = cell.ToolTipText
            Next
            m_Syncing += 1
            Try
                m_View.Columns(col).HeaderText = text
                m_View.Columns(col).HeaderCell.ToolTipText = tip
            Finally
                m_Syncing -= 1
            End Try
        End Sub

        ''' <summary>Mirrors the grid cell (row, col), row not fixed, into its DataGridView cell.</summary>
        Private Sub ApplyCell(ByVal row As Integer, ByVal col As Integer)
            Dim viewRow As Integer = row - m_FixedRows
            If viewRow < 0 OrElse viewRow >= m_View.Rows.Count OrElse col >= m_View.Columns.Count Then Return
            Dim cell As Cell = m_Data(row)(col)
            Dim combo As EditorComboBox = If(cell Is Nothing, Nothing, TryCast(cell.DataModel, EditorComboBox))

            m_Syncing += 1
            Try
                Dim rowView As DataGridViewRow = m_View.Rows(viewRow)
                Dim vc As DataGridViewCell = rowView.Cells(col)
                Dim wanted As Type = GetType(DataGridViewTextBoxCell)
                If cell IsNot Nothing AndAlso cell.IsButton Then
                    wanted = GetType(DataGridViewButtonCell)
                ElseIf combo IsNot Nothing Then
                    wanted = GetType(DataGridViewComboBoxCell)
                End If
                If vc.GetType() IsNot wanted Then
                    If m_View.CurrentCell Is vc AndAlso m_View.IsCurrentCellInEditMode Then m_View.CancelEdit()
                    vc = CType(Activator.CreateInstance(wanted), DataGridViewCell)
                    rowView.Cells(col) = vc
                    ' Mono's setter inserts the new cell before the old one instead of replacing it.
                    If rowView.Cells.Count > m_View.Columns.Count Then rowView.Cells.RemoveAt(col + 1)
                    vc = rowView.Cells(col)
                End If

                If combo IsNot Nothing Then
                    ' The list must hold the text shown, or the DataGridView rejects the value.
                    Dim text As String = cell.DisplayText()
                    Dim cb As DataGridViewComboBoxCell = CType(vc, DataGridViewComboBoxCell)
                    Dim items As List(Of String) = combo.DisplayItems()
                    If text <> "" AndAlso Not items.Contains(text) Then items.Add(text)
                    cb.Items.Clear()
                    For Each s As String In items
                        cb.Items.Add(s)
                    Next
                End If
                If vc.ErrorText <> "" Then vc.ErrorText = ""
                vc.ReadOnly = cell Is Nothing OrElse cell.DataModel Is Nothing
                vc.ToolTipText = If(cell Is Nothing, "", cell.ToolTipText)
                vc.Style = CellStyle(cell)
            Finally
                m_Syncing -= 1
            End Try
            ' The text itself comes from View_CellValueNeeded when the DataGridView paints.
            m_View.Invalidate()
        End Sub

        Private Shared Function CellStyle(ByVal cell As Cell) As DataGridViewCellStyle
            Dim st As New DataGridViewCellStyle()
            If cell Is Nothing Then Return st
            If Not cell.BackColor.IsEmpty Then
                st.BackColor = cell.BackColor
            ElseIf TypeOf cell.VisualModel Is VisualModels.Header Then
                st.BackColor = SystemColors.Control
            End If
            If Not cell.ForeColor.IsEmpty Then st.ForeColor = cell.ForeColor
            If cell.Font IsNot Nothing Then st.Font = cell.Font
            st.Alignment = CType(CInt(cell.TextAlignment), DataGridViewContentAlignment)
            Dim common As VisualModels.Common = TryCast(cell.VisualModel, VisualModels.Common)
            If common IsNot Nothing Then
                If Not common.FocusBackColor.IsEmpty Then st.SelectionBackColor = common.FocusBackColor
                If Not common.FocusForeColor.IsEmpty Then st.SelectionForeColor = common.FocusForeColor
            End If
            Return st
        End Function

        ''' <summary>The widest text of a column, in pixels, padding included.</summary>
        Private Function MeasureColumn(ByVal col As Integer) As Integer
            Dim baseFont As Font = If(m_View.DefaultCellStyle.Font, Me.Font)
            Dim best As Integer = 0
            ' Header texts.
            For r As Integer = 0 To Math.Min(m_FixedRows, m_Data.Count) - 1
                Dim h As Cell = m_Data(r)(col)
                If h IsNot Nothing Then best = Math.Max(best, TextRenderer.MeasureText(h.DisplayText(), If(m_View.ColumnHeadersDefaultCellStyle.Font, baseFont)).Width + 12)
            Next
            ' Cell texts: only the longest ones (by length) are measured, which keeps big grids quick.
            Dim texts As New List(Of KeyValuePair(Of String, Font))
            Dim extra As Integer = 0
            For r As Integer = m_FixedRows To m_Data.Count - 1
                Dim cell As Cell = m_Data(r)(col)
                If cell Is Nothing Then Continue For
                texts.Add(New KeyValuePair(Of String, Font)(cell.DisplayText(), If(cell.Font, baseFont)))
                If TypeOf cell.DataModel Is EditorComboBox Then
                    extra = Math.Max(extra, SystemInformation.VerticalScrollBarWidth)
                    For Each s As String In CType(cell.DataModel, EditorComboBox).DisplayItems()
                        texts.Add(New KeyValuePair(Of String, Font)(s, If(cell.Font, baseFont)))
                    Next
                ElseIf cell.IsButton Then
                    extra = Math.Max(extra, 8)
                End If
            Next
            texts.Sort(Function(a, b) b.Key.Length.CompareTo(a.Key.Length))
            For i As Integer = 0 To Math.Min(texts.Count, 20) - 1
                best = Math.Max(best, TextRenderer.MeasureText(texts(i).Key, texts(i).Value).Width + 8 + extra)
            Next
            Return best
        End Function

        ''' <summary>Gives the DataGridView's columns their widths (stretched when asked).</summary>
        Private Sub ApplyColumnWidths()
            If m_LayoutSuspended > 0 OrElse m_View.Columns.Count <> m_ColumnsCount OrElse m_ColumnsCount = 0 Then Return
            Dim widths(m_ColumnsCount - 1) As Integer
            Dim total As Integer = 0
            Dim autos As New List(Of Integer)
            For c As Integer = 0 To m_ColumnsCount - 1
                widths(c) = Math.Max(5, m_ColumnInfos(c).StoredWidth)
                total += widths(c)
                If m_ColumnInfos(c).AutoSizeMode = Global.SourceGrid2.AutoSizeMode.EnableAutoSize Then autos.Add(c)
            Next
            If m_AutoStretchColumnsToFitWidth AndAlso autos.Count > 0 Then
                Dim available As Integer = m_View.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 2
                If available > total Then
                    Dim spare As Integer = available - total
                    For i As Integer = 0 To autos.Count - 1
                        widths(autos(i)) += spare \ autos.Count + If(i < spare Mod autos.Count, 1, 0)
                    Next
                End If
            End If
            m_Syncing += 1
            Try
                For c As Integer = 0 To m_ColumnsCount - 1
                    If m_View.Columns(c).Width <> widths(c) Then m_View.Columns(c).Width = widths(c)
                Next
            Finally
                m_Syncing -= 1
            End Try
        End Sub

        Protected Overrides Sub OnResize(ByVal eventargs As EventArgs)
            MyBase.OnResize(eventargs)
            If m_AutoStretchColumnsToFitWidth AndAlso m_View IsNot Nothing Then ApplyColumnWidths()
        End Sub

        Protected Overrides Sub OnBackColorChanged(ByVal e As EventArgs)
            MyBase.OnBackColorChanged(e)
            ' The DataGridView has no transparent background; it keeps its own then.
            If m_View IsNot Nothing AndAlso BackColor.A = 255 Then m_View.BackgroundColor = BackColor
        End Sub
#End Region

#Region "DataGridView events"
        Private Function CellAtView(ByVal viewRow As Integer, ByVal col As Integer, ByRef row As Integer) As Cell
            row = viewRow + m_FixedRows
            If viewRow < 0 OrElse row >= m_Data.Count OrElse col < 0 OrElse col >= m_ColumnsCount Then Return Nothing
            Return m_Data(row)(col)
        End Function

        Private Sub View_CellEnter(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If m_Syncing > 0 OrElse e.RowIndex < 0 Then Return
            RaiseEvent CellGotFocus(Me, New PositionCancelEventArgs(New Position(e.RowIndex + m_FixedRows, e.ColumnIndex), Me))
        End Sub

        Private Sub View_CellLeave(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If m_Syncing > 0 OrElse e.RowIndex < 0 Then Return
            RaiseEvent CellLostFocus(Me, New PositionCancelEventArgs(New Position(e.RowIndex + m_FixedRows, e.ColumnIndex), Me))
        End Sub

        Private Sub View_CellBeginEdit(ByVal sender As Object, ByVal e As DataGridViewCellCancelEventArgs)
            If m_Syncing > 0 Then Return
            Dim row As Integer
            Dim cell As Cell = CellAtView(e.RowIndex, e.ColumnIndex, row)
            If cell Is Nothing OrElse cell.DataModel Is Nothing Then
                e.Cancel = True
                Return
            End If
            RaiseEvent GettingCell(Me, New PositionEventArgs(New Position(row, e.ColumnIndex), Me))
        End Sub

        Private Sub View_CellValidating(ByVal sender As Object, ByVal e As DataGridViewCellValidatingEventArgs)
            If m_Syncing > 0 OrElse m_CancellingEdit OrElse Not m_View.IsCurrentCellInEditMode Then Return
            Dim row As Integer
            Dim cell As Cell = CellAtView(e.RowIndex, e.ColumnIndex, row)
            Dim model As DataModelBase = If(cell Is Nothing, Nothing, TryCast(cell.DataModel, DataModelBase))
            If model Is Nothing Then Return
            Dim result As Object = Nothing
            Dim message As String = ""
            Dim vc As DataGridViewCell = m_View.Rows(e.RowIndex).Cells(e.ColumnIndex)
            If model.TryParse(Convert.ToString(e.FormattedValue), cell.ValueType, result, message) Then
                vc.ErrorText = ""
            Else
                vc.ErrorText = message
                e.Cancel = True
                ' The entry stays open; a pink editor shows that it is refused (cell error icons are not drawn under Mono).
                If m_View.EditingControl IsNot Nothing Then m_View.EditingControl.BackColor = Color.MistyRose
            End If
        End Sub

        ''' <summary>The text the DataGridView shows for a cell.</summary>
        Private Sub View_CellValueNeeded(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            Dim row As Integer
            Dim cell As Cell = CellAtView(e.RowIndex, e.ColumnIndex, row)
            e.Value = If(cell Is Nothing, "", cell.DisplayText())
        End Sub

        ''' <summary>
        ''' An edited value: checked and converted by the cell's model, then stored in the cell, and
        ''' SettingCell is raised. A value that is not valid leaves the cell as it was (the reason is
        ''' the cell's error text).
        ''' </summary>
        Private Sub View_CellValuePushed(ByVal sender As Object, ByVal e As DataGridViewCellValueEventArgs)
            If m_Syncing > 0 OrElse m_CancellingEdit Then Return
            Dim row As Integer
            Dim cell As Cell = CellAtView(e.RowIndex, e.ColumnIndex, row)
            If cell Is Nothing Then Return
            Dim vc As DataGridViewCell = m_View.Rows(e.RowIndex).Cells(e.ColumnIndex)
            Dim model As DataModelBase = TryCast(cell.DataModel, DataModelBase)
            Dim result As Object = Nothing
            Dim message As String = ""
            If model Is Nothing OrElse Not model.TryParse(Convert.ToString(e.Value), cell.ValueType, result, message) Then
                If model Is Nothing Then message = "This cell is read-only."
                vc.ErrorText = message
                Return
            End If
            cell.SetValueFromEdit(result)
            If vc.ErrorText <> "" Then vc.ErrorText = ""
            m_View.Invalidate()
            RaiseEvent SettingCell(Me, New PositionEventArgs(New Position(row, e.ColumnIndex), Me))
        End Sub

        Private Sub View_CellClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs)
            If m_Syncing > 0 OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= m_ColumnsCount Then Return
            If m_View.IsHandleCreated Then
                ' Handled after the DataGridView has finished with the mouse: Mono raises CellClick
                ' on mouse down and sets the selection afterwards, which would undo ours.
                m_View.BeginInvoke(New Action(Of Integer, Integer)(AddressOf ClickCell), e.RowIndex, e.ColumnIndex)
            Else
                ClickCell(e.RowIndex, e.ColumnIndex)
            End If
        End Sub

        ''' <summary>
        ''' A click on the DataGridView cell (viewRow, col); viewRow -1 is the column header, which
        ''' stands for the first fixed row. In Col or Row selection mode the whole column or row is selected; then
        ''' the cell's OnClick runs.
        ''' </summary>
        Private Sub ClickCell(ByVal viewRow As Integer, ByVal col As Integer)
            If col >= m_ColumnsCount OrElse viewRow >= m_View.Rows.Count Then Return
            Dim row As Integer
            Dim cell As Cell
            If viewRow < 0 Then
                If m_FixedRows = 0 OrElse m_Data.Count = 0 Then Return
                row = 0
                cell = m_Data(0)(col)
            Else
                cell = CellAtView(viewRow, col, row)
                If m_Selection.SelectionMode = GridSelectionMode.Col Then
                    For Each r As DataGridViewRow In m_View.Rows
                        r.Cells(col).Selected = True
                    Next
                ElseIf m_Selection.SelectionMode = GridSelectionMode.Row Then
                    m_View.Rows(viewRow).Selected = True
                End If
            End If
            If cell IsNot Nothing Then cell.OnClick(New PositionEventArgs(New Position(row, col), Me))
        End Sub

        Private Sub View_EditingControlShowing(ByVal sender As Object, ByVal e As DataGridViewEditingControlShowingEventArgs)
            If e.Control Is Nothing OrElse m_HookedEditors.Contains(e.Control) Then Return
            m_HookedEditors.Add(e.Control)
            AddHandler e.Control.KeyDown, AddressOf Editor_KeyDown
        End Sub

        ''' <summary>
        ''' Enter ends the edit and Escape drops it. The DataGridView does this itself on .NET; under
        ''' Mono these keys reach only the editing control.
        ''' </summary>
        Private Sub Editor_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            If Not m_View.IsCurrentCellInEditMode Then Return
            If e.KeyCode = Keys.Enter Then
                m_View.EndEdit()
                e.Handled = True
                e.SuppressKeyPress = True
            ElseIf e.KeyCode = Keys.Escape Then
                m_CancellingEdit = True
                Try
                    m_View.CancelEdit()
                    m_View.EndEdit()
                    Dim vc As DataGridViewCell = m_View.CurrentCell
                    If vc IsNot Nothing AndAlso vc.ErrorText <> "" Then vc.ErrorText = ""
                Finally
                    m_CancellingEdit = False
                End Try
                m_View.Invalidate()
                e.Handled = True
                e.SuppressKeyPress = True
            End If
        End Sub

        Private Sub View_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As EventArgs)
            ' A choice in a drop-down list counts at once, not only when the cell is left.
            If m_Syncing = 0 AndAlso m_View.IsCurrentCellDirty AndAlso TypeOf m_View.CurrentCell Is DataGridViewComboBoxCell Then
                m_View.CommitEdit(DataGridViewDataErrorContexts.Commit)
            End If
        End Sub

        Private Sub View_DataError(ByVal sender As Object, ByVal e As DataGridViewDataErrorEventArgs)
            e.ThrowException = False
        End Sub

        Private Sub View_ColumnWidthChanged(ByVal sender As Object, ByVal e As DataGridViewColumnEventArgs)
            ' A column the user resized keeps that width.
            If m_Syncing = 0 AndAlso e.Column.Index < m_ColumnsCount Then m_ColumnInfos(e.Column.Index).StoredWidth = e.Column.Width
        End Sub
#End Region

#Region "Rows, columns and selection objects"
        ''' <summary>The grid's rows (fixed rows included).</summary>
        Public Class RowCollection
            Private ReadOnly m_Grid As Grid

            Friend Sub New(ByVal grid As Grid)
                m_Grid = grid
            End Sub

            Public ReadOnly Property Count As Integer
                Get
                    Return m_Grid.m_Data.Count
                End Get
            End Property

            Default Public ReadOnly Property Item(ByVal index As Integer) As RowInfo
                Get
                    If index < 0 OrElse index >= Count Then Throw New ArgumentOutOfRangeException(NameOf(index))
                    Return New RowInfo(m_Grid, index)
                End Get
            End Property

            ''' <summary>Inserts an empty row at index (0 to Count).</summary>
            Public Sub Insert(ByVal index As Integer)
                m_Grid.InsertRow(index)
            End Sub

            Public Sub RemoveRange(ByVal startIndex As Integer, ByVal count As Integer)
                m_Grid.RemoveRows(startIndex, count)
            End Sub
        End Class

        Public Class RowInfo
            Private ReadOnly m_Grid As Grid
            Private ReadOnly m_Index As Integer

            Friend Sub New(ByVal grid As Grid, ByVal index As Integer)
                m_Grid = grid
                m_Index = index
            End Sub

            ''' <summary>Whether all cells of the row are selected; setting it selects or clears them.</summary>
            Public Property [Select] As Boolean
                Get
                    Dim viewRow As Integer = m_Index - m_Grid.m_FixedRows
                    If viewRow < 0 OrElse viewRow >= m_Grid.m_View.Rows.Count Then Return False
                    For Each vc As DataGridViewCell In m_Grid.m_View.Rows(viewRow).Cells
                        If Not vc.Selected Then Return False
                    Next
                    Return m_Grid.m_View.Rows(viewRow).Cells.Count > 0
                End Get
                Set(ByVal value As Boolean)
                    Dim viewRow As Integer = m_Index - m_Grid.m_FixedRows
                    If viewRow < 0 OrElse viewRow >= m_Grid.m_View.Rows.Count Then Return
                    For Each vc As DataGridViewCell In m_Grid.m_View.Rows(viewRow).Cells
                        vc.Selected = value
                    Next
                End Set
            End Property
        End Class

        Public Class ColumnCollection
            Private ReadOnly m_Grid As Grid

            Friend Sub New(ByVal grid As Grid)
                m_Grid = grid
            End Sub

            Default Public ReadOnly Property Item(ByVal index As Integer) As ColumnInfo
                Get
                    Return m_Grid.m_ColumnInfos(index)
                End Get
            End Property
        End Class

        Public Class ColumnInfo
            Private ReadOnly m_Grid As Grid
            Private m_Width As Integer = DefaultColumnWidth
            Private m_AutoSizeMode As Global.SourceGrid2.AutoSizeMode = Global.SourceGrid2.AutoSizeMode.EnableAutoSize

            Friend Sub New(ByVal grid As Grid)
                m_Grid = grid
            End Sub

            ''' <summary>The column's width in pixels (before any stretching to fit the grid).</summary>
            Public Property Width As Integer
                Get
                    Return m_Width
                End Get
                Set(ByVal value As Integer)
                    StoredWidth = value
                    m_Grid.ApplyColumnWidths()
                End Set
            End Property

            ''' <summary>EnableAutoSize: AutoSizeAll sizes the column; None: it keeps Width.</summary>
            Public Property AutoSizeMode As Global.SourceGrid2.AutoSizeMode
                Get
                    Return m_AutoSizeMode
                End Get
                Set(ByVal value As Global.SourceGrid2.AutoSizeMode)
                    m_AutoSizeMode = value
                End Set
            End Property

            Friend Property StoredWidth As Integer
                Get
                    Return m_Width
                End Get
                Set(ByVal value As Integer)
                    m_Width = Math.Max(0, value)
                End Set
            End Property
        End Class

        Public Class SelectionInfo
            ''' <summary>What a click selects besides the clicked cell: Col selects its whole column.</summary>
            Public Property SelectionMode As GridSelectionMode = GridSelectionMode.Cell
        End Class
#End Region

    End Class

End Namespace
