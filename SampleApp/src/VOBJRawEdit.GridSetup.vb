' Loads the object held in oVOBJin into the raw-edit form's grids and labels. BuildGrids fills the
' bound and size labels, then calls InitAllGrids (data models and common grid setup),
' BuildAllGridHeaders (column layout chosen by the FX value "Vector" or "3DBall") and
' BuildAllGridData (vertex, color, polygon and animation rows), in that order. Headers must come
' before data because BuildAllGridHeaders sets the usage column indexes that BuildAnim uses to
' count animation references on GridData rows. The shared Building flag is True while grids are
' filled and is set False at the end of BuildAllGridData, ClearAllGridsData and BuildGrids.
Imports Grid = SourceGrid2.Grid
Imports SourceGrid2
Imports SourceGrid2.Cells.Real
Imports System.ComponentModel

Partial Public Class VOBJRawEdit
    Inherits System.Windows.Forms.Form

#Region "Grid Control Declarations"
#End Region

#Region "Input Form Control Declarations"
#End Region

#Region " Form Setup "
#Region " Variable Declaration "

#End Region

#Region " Form Functions "
    ''' <summary>
    ''' Labels the add-animation panel for one axis and keeps the axis letter in btnAAdd.Tag. It
    ''' then centers inpAddAnim on the form and puts a same-sized dropShadow 10 pixels down and
    ''' right. For a 800x600 form and a 300x200 panel, Top is 200, Left is 250 and the shadow sits
    ''' at 210, 260. The shadow is brought to front first so the panel ends up above it.
    ''' </summary>
    Public Sub ShowAnimInput(ByVal Axis As String)
        btnAAdd.Text = "Add Anim" & Axis & " Points"
        lblAddAnim.Text = "Add Anim" & Axis & " Points"
        btnAAdd.Tag = Axis

        dropShadow.Width = inpAddAnim.Width
        dropShadow.Height = inpAddAnim.Height
        inpAddAnim.Top = (Me.Height / 2) - (inpAddAnim.Height / 2)
        inpAddAnim.Left = ((Me.Width / 2) - (inpAddAnim.Width / 2))
        dropShadow.Top = inpAddAnim.Top + 10
        dropShadow.Left = inpAddAnim.Left + 10
        dropShadow.Visible = True
        dropShadow.BringToFront()
        inpAddAnim.Visible = True
        inpAddAnim.BringToFront()

    End Sub

    ''' <summary>
    ''' Fills the form from oVOBJin, which must already be set. Building is set True before each
    ''' stage and only cleared near the end.
    ''' </summary>
    Public Sub BuildGrids()
        Dim bLimitAdd As Boolean = False

        My.Application.DoEvents()
        objName.Text = oVOBJin.Name

        valMinX.Text = CStr(oVOBJin.MinX)
        valMinY.Text = CStr(oVOBJin.MinY)
        valMinZ.Text = CStr(oVOBJin.MinZ)

        valMaxX.Text = CStr(oVOBJin.MaxX)
        valMaxY.Text = CStr(oVOBJin.MaxY)
        valMaxZ.Text = CStr(oVOBJin.MaxZ)

        valSizeX.Text = CStr(oVOBJin.SizeX)
        valSizeY.Text = CStr(oVOBJin.SizeY)
        valSizeZ.Text = CStr(oVOBJin.SizeZ)

        bLimitAdd = True

        Building = True
        InitAllGrids()
        My.Application.DoEvents()

        Building = True
        BuildAllGridHeaders()
        My.Application.DoEvents()

        Building = True
        BuildAllGridData()
        Building = True

        My.Application.DoEvents()

        ' Creates a hidden MenuStrip holding one "Test" item wired to SelectedChildMenu_OnClick.
        sMenu = New List(Of String)
        tsi = New ToolStripMenuItem
        mnMenu = New MenuStrip

        mnMenu.Items.Add("Test", Nothing, AddressOf SelectedChildMenu_OnClick)

        Me.Controls.Add(mnMenu)

        mnMenu.Visible = False

        ' Each animation grid's context menu opens the Add Anim Points panel for its axis.
        Dim animItems() As ContextMenuItems = {ContextMenuItems.Add_New_AnimX, ContextMenuItems.Add_New_AnimY, ContextMenuItems.Add_New_AnimZ}
        Dim animGrids() As SourceGrid2.Grid = {GridAnimX, GridAnimY, GridAnimZ}
        For i As Integer = 0 To animGrids.Length - 1
            ' The axis letter is the last character of the enum name, so Add_New_AnimY gives "Y"
            ' and the menu text "Add New AnimY". sAxis is declared inside the loop, so each lambda
            ' keeps its own letter.
            Dim sAxis As String = Strings.Right(animItems(i).ToString, 1)
            animGrids(i).ContextMenuStrip = New ContextMenuStrip
            animGrids(i).ContextMenuStrip.Items.Add(Replace(animItems(i).ToString, "_", " "), Nothing, Sub() ShowAnimInput(sAxis))
        Next

        ' 3DBall objects have no color or polygon grids filled (BuildAllGridData builds those only
        ' for Vector), so their buttons and containers are hidden.
        If StrComp(oVOBJin.FX, "3DBall", CompareMethod.Text) = 0 Then
            btnData.Text = "3D Balls"
            btnPoly.Visible = False
            btnColors.Visible = False

            cntColors.Visible = False
            cntPoly.Visible = False

        End If

        UpdateCounts(Nothing, Nothing)

        btnColors.Enabled = True
        btnData.Enabled = True
        btnPoly.Enabled = True

        btnAnimX.Enabled = True
        btnAnimY.Enabled = True
        btnAnimZ.Enabled = True

        ButtonSelected(btnData)
        Building = False

        ' Runs after filling, so the object starts out marked unchanged even if the SettingCell
        ' handler attached in BasicGridFormat called ObjectChanged(True) while rows were written.
        ObjectChanged(False)
    End Sub
#End Region

#Region " Grid Setup "
    ''' <summary>
    ''' Data models are built first because their limits read the current point and color counts
    ''' from oVOBJin. Every grid then gets the same size, position and event handlers.
    ''' </summary>
    Public Sub InitAllGrids()

        BuildSG2DataModels()

        BasicGridFormat(GridData)
        BasicGridFormat(GridColor)
        BasicGridFormat(GridPoly)

        BasicGridFormat(GridAnimX)
        BasicGridFormat(GridAnimY)
        BasicGridFormat(GridAnimZ)
        PositionFormControls()
    End Sub

    ''' <summary>
    ''' Sets the GridData column count and the usage column indexes from FX. For Vector the columns
    ''' run *, ID, X, Y, Z, then Poly usage at 5 and AnimX, AnimY, AnimZ usage at 6, 7, 8. 3DBall
    ''' inserts Ball, Size and Alpha, moving the anim usage columns to 8 to 10 and setting iPolyU to
    ''' -1 for no polygon column. Any other FX value leaves these settings as they were.
    ''' </summary>
    Public Sub BuildAllGridHeaders()
        Dim headers As String = ""

        If StrComp(oVOBJin.FX, "Vector", CompareMethod.Text) = 0 Then
            GridData.ColumnsCount = 9

            iPolyU = 5
            iAnimXU = 6
            iAnimYU = 7
            iAnimZU = 8
        End If

        If StrComp(oVOBJin.FX, "3DBall", CompareMethod.Text) = 0 Then
            GridData.ColumnsCount = 11

            iPolyU = -1

            iAnimXU = 8
            iAnimYU = 9
            iAnimZU = 10
        End If

        If StrComp(oVOBJin.FX, "3DBall", CompareMethod.Text) = 0 Then

            BuildColHeaders(Split("*,ID,X,Y,Z,Ball,Size,Alpha,AminX Usage,AnimY Usage,AnimZ Usage", ","), GridData)
            SG2SetAutoSize({20, 50, -1, -1, -1, -1, -1, -1, 50, 50, 50}, GridData)

        End If

        If StrComp(oVOBJin.FX, "Vector", CompareMethod.Text) = 0 Then

            BuildColHeaders(Split("*,ID,X,Y,Z,Poly Usage,AminX Usage,AnimY Usage,AnimZ Usage", ","), GridData)

            SG2SetAutoSize({20, 50, -1, -1, -1, 50, 50, 50, 50}, GridData)
        End If

        If StrComp(oVOBJin.FX, "Vector", CompareMethod.Text) = 0 Then
            ' GridColor gets 7 columns with an empty header at index 5. GridPoly gets 10 columns
            ' with a blank header at index 7. FinalizeGrids gives both of these columns a width of
            ' 20.
            BuildColHeaders(Split("*,ID,R,G,B,,Poly Usage", ","), GridColor)

            BuildColHeaders(Split("*,ID,P1,P2,P3,P4,Color, ,Alpha,Shadow", ","), GridPoly)
        End If

        BuildAnimHeader(GridAnimX)
        BuildAnimHeader(GridAnimY)
        BuildAnimHeader(GridAnimZ)

    End Sub
    Public Sub BuildAnimHeader(ByVal Grid As SourceGrid2.Grid)
        BuildColHeaders(Split("*,Point,Size,Speed,Offset,Type", ","), Grid)
        SG2SetAutoSize({20, 50, -1, -1, -1, 100}, Grid)
    End Sub
    ''' <summary>
    ''' Sets the column count to the number of names and inserts row 0 as the single fixed header
    ''' row. Sorting is turned off on each header cell.
    ''' </summary>
    Public Sub BuildColHeaders(ByVal Cols As String(), ByVal Grid As SourceGrid2.Grid)
        Dim num As Integer = UBound(Cols) + 1
        Dim fc As Integer = 0
        Dim s As String = ""
        Dim h As SourceGrid2.Cells.Real.ColumnHeader

        Grid.ColumnsCount = num
        Grid.FixedRows = 1

        Grid.Rows.Insert(0)

        For Each s In Cols
            h = New SourceGrid2.Cells.Real.ColumnHeader(s)
            h.EnableSort = False

            Grid(0, fc) = h

            fc += 1
        Next
    End Sub

    ''' <summary>
    ''' All six grids are suspended while rows are added and resumed afterwards. The animation grids
    ''' are also suspended and resumed at the grid-layout level. Color and polygon rows are built
    ''' only for Vector objects.
    ''' </summary>
    Public Sub BuildAllGridData()
        Building = True

        GridAnimX.SuspendLayoutGrid()
        GridAnimY.SuspendLayoutGrid()
        GridAnimZ.SuspendLayoutGrid()

        GridAnimX.SuspendLayout()
        GridAnimY.SuspendLayout()
        GridAnimZ.SuspendLayout()

        GridData.SuspendLayout()
        GridPoly.SuspendLayout()
        GridColor.SuspendLayout()

        BuildData()
        My.Application.DoEvents()

        If StrComp(oVOBJin.FX, "Vector", CompareMethod.Text) = 0 Then
            BuildColors()
            My.Application.DoEvents()
            BuildPoly()
            My.Application.DoEvents()
        End If

        BuildAnim()
        FinalizeGrids()

        My.Application.DoEvents()

        GridAnimX.ResumeLayout()
        GridAnimY.ResumeLayout()
        GridAnimZ.ResumeLayout()

        GridData.ResumeLayout()
        GridPoly.ResumeLayout()
        GridColor.ResumeLayout()

        GridAnimX.ResumeLayoutGrid()
        GridAnimY.ResumeLayoutGrid()
        GridAnimZ.ResumeLayoutGrid()

        Building = False
    End Sub

    ''' <summary>
    ''' Point x goes in row x+1 because row 0 holds the headers, so the first point sits in row 1.
    ''' </summary>
    Public Sub BuildData()
        Dim x As Integer

        For x = 0 To (oVOBJin.DataCount - 1)
            oData = oVOBJin.Points(x, False)
            If StrComp(oVOBJin.FX, "3DBall", CompareMethod.Text) = 0 Then

                Build3DBallItem(x + 1, oData.X, oData.Y, oData.Z, oData.Ball, oData.Size, oData.Alpha)
            Else
                BuildDataPointItem(x + 1, oData.X, oData.Y, oData.Z)

            End If

        Next
        GridData.AutoSizeAll()
    End Sub

    Public Sub BuildColors()
        Dim x As Integer

        For x = 0 To (oVOBJin.ColorCount - 1)
            oCol = oVOBJin.Colors(x, False)

            BuildNewColorRow(x + 1, oCol.ID(False), oCol.R, oCol.G, oCol.B)
        Next

        GridColor.AutoSizeAll()
    End Sub

    Public Sub BuildPoly()
        Dim x As Integer

        For x = 0 To (oVOBJin.PolyCount - 1)
            oPoly = oVOBJin.Surfaces(x)

            BuildPolyItem(x + 1, oPoly.P1, oPoly.P2, oPoly.P3, oPoly.P4, oPoly.ColorID, oPoly.Alpha, oPoly.Shadow)
        Next
        GridPoly.AutoSizeAll()
    End Sub

    ''' <summary>
    ''' Animation entries with Size 0 are skipped. The per-axis counter numbers only the rows that
    ''' are shown. Each kept entry adds one to the usage cell of its point in GridData at row ID+1.
    ''' For example, an AnimX entry with ID 3 increments row 4, column iAnimXU. This relies on
    ''' BuildData having created the point rows and on BuildAllGridHeaders having set the column
    ''' index.
    ''' </summary>
    Public Sub BuildAnim()
        Dim x As Integer
        Dim c As Cell

        AXCnt = 0
        AYCnt = 0
        AZCnt = 0

        For x = 0 To (oVOBJin.AnimXCount - 1)
            oAnimX = oVOBJin.AnimX(x)
            If oAnimX.Size <> 0 Then
                AXCnt += 1
                BuildAnimRow(GridAnimX, AXCnt, oAnimX.ID, oAnimX.Size, oAnimX.Add, oAnimX.Start, oAnimX.Type)

                c = GridData.GetCell(oAnimX.ID + 1, iAnimXU)
                c.IncrementValue()
            End If
        Next
        For x = 0 To (oVOBJin.AnimYCount - 1)
            oAnimY = oVOBJin.AnimY(x)
            If oAnimY.Size <> 0 Then
                AYCnt += 1
                BuildAnimRow(GridAnimY, AYCnt, oAnimY.ID, oAnimY.Size, oAnimY.Add, oAnimY.Start, oAnimY.Type)

                c = GridData.GetCell(oAnimY.ID + 1, iAnimYU)
                c.IncrementValue()
            End If

        Next
        For x = 0 To (oVOBJin.AnimZCount - 1)
            oAnimZ = oVOBJin.AnimZ(x)
            If oAnimZ.Size <> 0 Then
                AZCnt += 1
                BuildAnimRow(GridAnimZ, AZCnt, oAnimZ.ID, oAnimZ.Size, oAnimZ.Add, oAnimZ.Start, oAnimZ.Type)

                c = GridData.GetCell(oAnimZ.ID + 1, iAnimZU)
                c.IncrementValue()
            End If

        Next

    End Sub


    ''' <summary>
    ''' Column widths for the color and polygon grids are applied after their rows exist, and only
    ''' for Vector objects.
    ''' </summary>
    Public Sub FinalizeGrids()
        If StrComp(oVOBJin.FX, "Vector", CompareMethod.Text) = 0 Then
            SG2SetAutoSize({20, 50, -1, -1, -1, 20, 50}, GridColor)
            SG2SetAutoSize({20, 50, -1, -1, -1, -1, -1, 20, -1, -1}, GridPoly)
        End If

        GridAnimX.AutoSizeAll()
        GridAnimY.AutoSizeAll()
        GridAnimZ.AutoSizeAll()
    End Sub

    ''' <summary>
    ''' Removes every row except the header row 0 from each grid. With 5 rows, RemoveRange(1, 4)
    ''' leaves only the header. The Count &gt; 1 checks skip grids that hold only the header or
    ''' nothing.
    ''' </summary>
    Public Sub ClearAllGridsData()
        Building = True
        GridAnimX.SuspendLayout()
        GridAnimY.SuspendLayout()
        GridAnimZ.SuspendLayout()

        GridData.SuspendLayout()
        GridPoly.SuspendLayout()
        GridColor.SuspendLayout()
        If GridAnimX.Rows.Count > 1 Then
            GridAnimX.Rows.RemoveRange(1, GridAnimX.Rows.Count - 1)
        End If
        My.Application.DoEvents()
        If GridAnimY.Rows.Count > 1 Then
            GridAnimY.Rows.RemoveRange(1, GridAnimY.Rows.Count - 1)
        End If
        My.Application.DoEvents()
        If GridAnimZ.Rows.Count > 1 Then
            GridAnimZ.Rows.RemoveRange(1, GridAnimZ.Rows.Count - 1)
        End If

        My.Application.DoEvents()
        If GridColor.Rows.Count > 1 Then
            GridColor.Rows.RemoveRange(1, GridColor.Rows.Count - 1)
        End If

        My.Application.DoEvents()
        If GridPoly.Rows.Count > 1 Then
            GridPoly.Rows.RemoveRange(1, GridPoly.Rows.Count - 1)
        End If

        My.Application.DoEvents()
        If GridData.Rows.Count > 1 Then
            GridData.Rows.RemoveRange(1, GridData.Rows.Count - 1)
        End If

        GridAnimX.ResumeLayout()
        GridAnimY.ResumeLayout()
        GridAnimZ.ResumeLayout()

        GridData.ResumeLayout()
        GridPoly.ResumeLayout()
        GridColor.ResumeLayout()

        Building = False
    End Sub

    ''' <summary>
    ''' The grid starts hidden. It is placed just below Panel1 and sized from the form, 40 pixels
    ''' narrower and 210 pixels shorter. Every cell write raises SettingCell, which runs both
    ''' UpdateCounts and ObjectChanged(True).
    ''' </summary>
    Public Sub BasicGridFormat(ByVal Grid As SourceGrid2.Grid)
        Grid.Visible = False

        DirectCast(Grid, Panel).BorderStyle = BorderStyle.FixedSingle

        Grid.Top = Panel1.Bottom + 1
        Grid.Left = 10
        Grid.Width = Me.Width - 40
        Grid.Height = Me.Height - 210

        Grid.BackColor = Color.White

        Grid.Selection.SelectionMode = GridSelectionMode.Cell

        AddHandler Grid.CellGotFocus, AddressOf CellFocus
        AddHandler Grid.CellLostFocus, AddressOf CellLostFocus
        AddHandler Grid.GettingCell, AddressOf CellGetting
        AddHandler Grid.SettingCell, AddressOf UpdateCounts
        AddHandler Grid.SettingCell, Sub() ObjectChanged(True)

    End Sub

    ''' <summary>
    ''' Builds the editing limits for cell values. Point indexes are 0-based, from 0 to DataCount-1,
    ''' while color IDs are 1-based, from 1 to ColorCount. Offsets are capped at 720, shadow runs 0
    ''' to 100 (default 10) and alpha 0 to 255 (default 255).
    ''' </summary>
    Public Sub BuildSG2DataModels()
        l_TextBoxPoint = Utility.CreateDataModel(GetType(Integer))
        l_TextBoxPoint.MinimumValue = 0
        l_TextBoxPoint.MaximumValue = oVOBJin.DataCount - 1
        l_TextBoxPoint.DefaultValue = 0
        l_TextBoxPoint.AllowNull = False

        l_TextBoxD = Utility.CreateDataModel(GetType(Double))
        l_TextBoxD.DefaultValue = 0
        l_TextBoxD.AllowNull = False

        l_TextBoxDOff = Utility.CreateDataModel(GetType(Double))
        l_TextBoxDOff.DefaultValue = 0.0
        l_TextBoxDOff.MaximumValue = 720.0
        l_TextBoxDOff.AllowNull = False

        l_TextBoxShadow = Utility.CreateDataModel(GetType(Integer))
        l_TextBoxShadow.MinimumValue = 0
        l_TextBoxShadow.MaximumValue = 100
        l_TextBoxShadow.DefaultValue = 10
        l_TextBoxShadow.AllowNull = False

        l_TextBoxAlpha = Utility.CreateDataModel(GetType(Integer))
        l_TextBoxAlpha.MinimumValue = 0
        l_TextBoxAlpha.MaximumValue = 255
        l_TextBoxAlpha.DefaultValue = 255
        l_TextBoxAlpha.AllowNull = False

        l_TextBoxCol = Utility.CreateDataModel(GetType(Integer))
        l_TextBoxCol.MinimumValue = 1
        l_TextBoxCol.MaximumValue = oVOBJin.ColorCount
        l_TextBoxCol.DefaultValue = 1
        l_TextBoxCol.AllowNull = False

        l_TextBox = Utility.CreateDataModel(GetType(Integer))
    End Sub

    ''' <summary>
    ''' Each entry sets one column, starting at column 0. A negative value turns on auto-size and
    ''' any other value fixes the width. {20, 50, -1} gives widths 20 and 50 and an auto-sized third
    ''' column. The array must not be longer than the grid's column count.
    ''' </summary>
    Public Sub SG2SetAutoSize(ByVal nums As Integer(), ByRef Grid As SourceGrid2.Grid)
        Dim n As Integer = 0
        Dim i As Integer = 0

        For Each n In nums
            If n < 0 Then
                Grid.Columns(i).AutoSizeMode = SourceGrid2.AutoSizeMode.EnableAutoSize

            Else
                Grid.Columns(i).Width = n
                Grid.Columns(i).AutoSizeMode = SourceGrid2.AutoSizeMode.None
            End If

            i += 1
        Next

        Grid.AutoSizeAll()
    End Sub


#Region " Grid Declarations "
    ''' <summary>
    ''' The object being edited. It must be assigned before BuildGrids runs, because every build
    ''' step reads from it.
    ''' </summary>
    Friend oVOBJin As VOBJClasses.Objects.VOBJ

    ''' <summary>
    ''' Scratch holders reused on each loop pass in the Build methods.
    ''' </summary>
    Private oCol As VOBJClasses.Objects.VColor
    Private oPoly As VOBJClasses.Objects.Polygon
    Private oData As VOBJClasses.Objects.VVertex
    Private oAnimX As VOBJClasses.Objects.AnimX
    Private oAnimY As VOBJClasses.Objects.AnimY
    Private oAnimZ As VOBJClasses.Objects.AnimZ

#End Region

    Friend Building As Boolean

    ''' <summary>
    ''' Column indexes in GridData for the polygon and animation usage counts, set by
    ''' BuildAllGridHeaders. A value of -1 means the column does not exist.
    ''' </summary>
    Friend iPolyU As Integer
    Friend iAnimXU As Integer
    Friend iAnimYU As Integer
    Friend iAnimZU As Integer

#Region " Declare Menu Objects "
    Private sMenu As List(Of String)
    Private tsi As ToolStripMenuItem
    Private mnMenu As MenuStrip
#End Region


#Region " Declare CellModel Objects "

    Private l_TextBoxPoint As SourceGrid2.DataModels.IDataModel
    Private l_TextBoxD As SourceGrid2.DataModels.IDataModel
    Private l_TextBoxDOff As SourceGrid2.DataModels.IDataModel
    Private l_TextBoxShadow As SourceGrid2.DataModels.IDataModel
    Private l_TextBoxAlpha As SourceGrid2.DataModels.IDataModel
    Private l_TextBoxCol As SourceGrid2.DataModels.IDataModel

    Private l_TextBox As SourceGrid2.DataModels.IDataModel

#End Region

#Region " Ani Keyframe Count "
    ''' <summary>
    ''' Numbers of animation rows with non-zero size on each axis. BuildAnim resets them to 0 before
    ''' counting.
    ''' </summary>
    Private AXCnt, AYCnt, AZCnt As Integer
#End Region

#End Region

#End Region

End Class
