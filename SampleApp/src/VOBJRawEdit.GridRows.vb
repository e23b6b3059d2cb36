' Builds the rows of the editor's polygon, animation, color and data point grids, inserting each
' row at a given index with a ">" button in column 0 and editable value cells whose validator
' models bound the input. SetSG2Cell is the shared helper for one validated cell. Polygon rows
' refer to point and color rows: building one increments usage counters in GridData (row = point
' ID + 1) and in GridColor column 6, so data point and color rows must exist before polygon rows
' are built. The validator models are shared objects, so limits set for one cell apply to every
' cell using that model.
Imports vb = Microsoft.VisualBasic
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports SourceGrid2
Imports VOBJClasses
Imports VOBJClasses.Support.GFX
Imports VOBJClasses.Support.GFX.TextureFormatConv
Imports VOBJClasses.Support
Imports SourceLibrary
Imports SourceLibrary.ComponentModel.Validator
Imports SourceGrid2.DataModels
Imports SourceGrid2.Cells
Imports SourceGrid2.Cells.Real

Partial Class VOBJRawEdit
    Inherits System.Windows.Forms.Form

#Region " Special Edit Fns "

    ''' <summary>
    ''' Inserts polygon row CNt holding four point IDs, a 1-based color index, alpha and shadow.
    ''' Column 1 shows CNt - 1, so row 1 is polygon 0. The whole body is in a Try: if a point or
    ''' color index is out of range, the error is only written to debug output. The row then stays
    ''' partly filled, and any counters already incremented keep their new values.
    ''' </summary>
    Sub BuildPolyItem(ByVal CNt As Integer, ByVal P1 As Integer, ByVal P2 As Integer, ByVal P3 As Integer, ByVal P4 As Integer, ByVal Color As Integer, ByVal Alpha As Integer, ByVal Shadow As Integer)

        Try
            GridPoly.Rows.Insert(CNt)
            '
            ' Point Array
            '
            GridPoly(CNt, 0) = New SourceGrid2.Cells.Button(">")

            Dim TempArrayCellM As Cells.Cell

            TempArrayCellM = New Cell(CNt - 1, GetType(Int32))
            TempArrayCellM.BackColor = Support.StringFn.ColorRGBtoColor(Support.StringFn.InputRGB(225, 225, 225))
            TempArrayCellM.TextAlignment = ContentAlignment.MiddleCenter
            GridPoly(CNt, 1) = TempArrayCellM
            ' With no data model, no validator is attached and the cell only shows the index.
            GridPoly(CNt, 1).DataModel = Nothing

            ' Each point cell accepts IDs 0 to DataCount - 1, and its tooltip shows that point's
            ' coordinates joined as "X, Y, Z". For example, a point at (1.5, 0, -2) shows "1.5, 0,
            ' -2".
            SetSG2Cell(GridPoly, CNt, 2, P1, GetType(Integer), l_TextBoxPoint, , 0, 0, oVOBJin.DataCount - 1, (CStr(oVOBJin.Points(P1, False).X) & ", " & CStr(oVOBJin.Points(P1, False).Y) & ", " & CStr(oVOBJin.Points(P1, False).Z)))

            ' GridData row n + 1 holds point n (see BuildDataPointItem), so P1 = 0 increments the
            ' usage counter in row 1. The same step follows P2 to P4, so a point used twice in one
            ' polygon is counted twice.
            GridData.GetCell(P1 + 1, iPolyU).IncrementValue()

            SetSG2Cell(GridPoly, CNt, 3, P2, GetType(Integer), l_TextBoxPoint, , 0, 0, oVOBJin.DataCount - 1, (CStr(oVOBJin.Points(P2, False).X) & ", " & CStr(oVOBJin.Points(P2, False).Y) & ", " & CStr(oVOBJin.Points(P2, False).Z)))

            GridData.GetCell(P2 + 1, iPolyU).IncrementValue()

            SetSG2Cell(GridPoly, CNt, 4, P3, GetType(Integer), l_TextBoxPoint, , 0, 0, oVOBJin.DataCount - 1, (CStr(oVOBJin.Points(P3, False).X) & ", " & CStr(oVOBJin.Points(P3, False).Y) & ", " & CStr(oVOBJin.Points(P3, False).Z)))

            GridData.GetCell(P3 + 1, iPolyU).IncrementValue()


            SetSG2Cell(GridPoly, CNt, 5, P4, GetType(Integer), l_TextBoxPoint, , 0, 0, oVOBJin.DataCount - 1, (CStr(oVOBJin.Points(P4, False).X) & ", " & CStr(oVOBJin.Points(P4, False).Y) & ", " & CStr(oVOBJin.Points(P4, False).Z)))

            GridData.GetCell(P4 + 1, iPolyU).IncrementValue()

            ' Colors are 1-based here. The cell accepts 1 to ColorCount, the counter is read from
            ' GridColor row Color, column 6, and the palette lookup below uses Color - 1.
            SetSG2Cell(GridPoly, CNt, 6, Color, GetType(Integer), l_TextBoxCol, , 1, 1, oVOBJin.ColorCount)

            GridColor.GetCell(Color, 6).IncrementValue()

            ' oCol is not local, so each call overwrites it. The swatch in column 7 has no model
            ' and only shows the color.
            oCol = oVOBJin.Colors(Color - 1, False)
            Dim TempCellct As Cells.Cell
            TempCellct = New Cell("   ", GetType(String))
            TempCellct.BackColor = Support.StringFn.ColorRGBtoColor(Support.StringFn.InputRGB(oCol.R, oCol.G, oCol.B))
            GridPoly(CNt, 7) = TempCellct
            GridPoly(CNt, 7).DataModel = Nothing


            ' Alpha accepts 0 to 255 and shadow 0 to 100, and both default to 0.
            SetSG2Cell(GridPoly, CNt, 8, Alpha, GetType(Integer), l_TextBoxAlpha, , 0, 0, 255)
            SetSG2Cell(GridPoly, CNt, 9, Shadow, GetType(Integer), l_TextBoxShadow, , 0, 0, 100)

        Catch ex As Exception
            Support.StringFn.DebugWrite("Error During DataGrid Build, Polygon Item")
        End Try

    End Sub

    ''' <summary>
    ''' Places a centered cell of type valtype at (row, col), attaches model and sets its validation
    ''' rules. The tooltip is set only when it is non-empty. model must be non-null and implement
    ''' IValidator, or the casts below throw. Callers pass the same model object for many cells, so
    ''' these settings are stored on that shared object, and the most recent call's values apply to
    ''' every cell using it.
    ''' </summary>
    Public Sub SetSG2Cell(ByVal Grid As Grid, ByVal row As Integer, ByVal col As Integer, ByVal val As Object, ByVal valtype As Type, ByVal model As DataModels.IDataModel, Optional ByVal bAllowNull As Boolean = False, Optional ByVal def As Object = Nothing, Optional ByVal min As Object = Nothing, Optional ByVal max As Object = Nothing, Optional ByVal tooltip As String = "")

        Dim TempArrayCellI As New Cell(val, valtype)
        TempArrayCellI.TextAlignment = ContentAlignment.MiddleCenter
        If tooltip <> "" Then TempArrayCellI.ToolTipText = tooltip

        Grid(row, col) = TempArrayCellI
        Grid(row, col).DataModel = model

        CType(Grid(row, col).DataModel, IValidator).AllowNull = bAllowNull
        CType(Grid(row, col).DataModel, IValidator).DefaultValue = def
        CType(Grid(row, col).DataModel, IValidator).MinimumValue = min
        CType(Grid(row, col).DataModel, IValidator).MaximumValue = max

    End Sub


    ''' <summary>
    ''' Inserts animation row Cnt into the given grid with a point ID, size, speed, offset and a
    ''' type chosen from a combo box. Unlike the other builders, column 1 here is an editable point
    ''' ID rather than a display-only index.
    ''' </summary>
    Sub BuildAnimRow(ByVal Grid As Grid, ByVal Cnt As Integer, ByVal Point As Integer, ByVal Size As Double, ByVal Speed As Double, ByVal AOffset As Double, ByVal AType As Integer)

        Grid.Rows.Insert(Cnt)
        Grid(Cnt, 0) = New SourceGrid2.Cells.Button(">")

        Dim TempArrayCellM As New Cells.Cell(Point, GetType(Int32))
        TempArrayCellM.BackColor = System.Drawing.Color.WhiteSmoke
        TempArrayCellM.TextAlignment = ContentAlignment.MiddleCenter

        Grid(Cnt, 1) = TempArrayCellM
        Grid(Cnt, 1).DataModel = l_TextBoxPoint

        CType(Grid(Cnt, 1).DataModel, IValidator).AllowNull = False
        CType(Grid(Cnt, 1).DataModel, IValidator).DefaultValue = 0
        CType(Grid(Cnt, 1).DataModel, IValidator).MinimumValue = 0
        ' Column 1 holds the animated point's ID, from 0 to DataCount - 1.
        CType(Grid(Cnt, 1).DataModel, IValidator).MaximumValue = oVOBJin.DataCount - 1


        ' Size and speed use the shared double model with default 0. No range is set here, so any
        ' limits already on l_TextBoxD stay in effect.
        Grid(Cnt, 2) = New Cells.Cell(Size, GetType(Double))
        Grid(Cnt, 2).DataModel = l_TextBoxD

        CType(Grid(Cnt, 2).DataModel, IValidator).AllowNull = False
        CType(Grid(Cnt, 2).DataModel, IValidator).DefaultValue = 0


        Grid(Cnt, 3) = New Cells.Cell(Speed, GetType(Double))
        Grid(Cnt, 3).DataModel = l_TextBoxD

        CType(Grid(Cnt, 3).DataModel, IValidator).AllowNull = False
        CType(Grid(Cnt, 3).DataModel, IValidator).DefaultValue = 0

        ' The offset has its own model, limited to 0.0 through 720.0. For example, 360 is inside
        ' the range and 800 is outside it.
        Grid(Cnt, 4) = New Cells.Cell(AOffset, GetType(Double))
        Grid(Cnt, 4).DataModel = l_TextBoxDOff

        CType(Grid(Cnt, 4).DataModel, IValidator).AllowNull = False
        CType(Grid(Cnt, 4).DataModel, IValidator).DefaultValue = 0
        CType(Grid(Cnt, 4).DataModel, IValidator).MinimumValue = 0.0
        CType(Grid(Cnt, 4).DataModel, IValidator).MaximumValue = 720.0


        '# Set the type

        Dim Values() As Integer = {0, 1, 2}
        ' A new combo editor is built for each row. StandardValuesExclusive keeps the value to the
        ' listed 0, 1 and 2.
        Dim _editorCombo As New EditorComboBox(GetType(Int32))
        _editorCombo.StandardValues = Values
        _editorCombo.StandardValuesExclusive = True
        _editorCombo.AllowStringConversion = False
        ' The mapping pairs each value with the display string at the same position, so 1 shows as
        ' "Jump (1)". Both arrays must keep the same length and order.
        Dim comboMapping As New ValueMapping
        Dim DisplayValues() As String = {"Swing (0)", "Jump (1)", "Reversed Jump (2)"}
        comboMapping.ValueList = Values
        comboMapping.DisplayStringList = DisplayValues
        comboMapping.BindValidator(_editorCombo)

        ' The combo editor serves as this cell's model, so AType should be 0, 1 or 2 to map to a
        ' display string.
        Grid(Cnt, 5) = New Cells.Cell(AType, _editorCombo)

    End Sub


    ''' <summary>
    ''' Inserts color row Cnt with its ID, the R, G and B channels, a swatch and a usage counter.
    ''' The ID cell in column 1 has no model and is display-only.
    ''' </summary>
    Sub BuildNewColorRow(ByVal Cnt As Integer, ByVal ID As Integer, ByVal R As Integer, ByVal G As Integer, ByVal B As Integer)

        GridColor.Rows.Insert(Cnt)
        GridColor(Cnt, 0) = New SourceGrid2.Cells.Button(">")

        Dim TempCellc, TempArrayCell, TempArrayCellM As Cells.Cell

        TempArrayCellM = New Cell(ID, GetType(Int32))
        TempArrayCellM.BackColor = Support.StringFn.ColorRGBtoColor(Support.StringFn.InputRGB(225, 225, 225))
        TempArrayCellM.TextAlignment = ContentAlignment.MiddleCenter
        GridColor(Cnt, 1) = TempArrayCellM
        GridColor(Cnt, 1).DataModel = Nothing

        TempArrayCell = New Cell(R, GetType(Int32))
        TempArrayCell.TextAlignment = ContentAlignment.MiddleCenter
        GridColor(Cnt, 2) = TempArrayCell

        ' The R, G and B cells reuse the alpha model because its 0 to 255 range fits a color
        ' channel. The same shared object also validates the polygon alpha cells.
        GridColor(Cnt, 2).DataModel = l_TextBoxAlpha
        CType(GridColor(Cnt, 2).DataModel, IValidator).AllowNull = False
        CType(GridColor(Cnt, 2).DataModel, IValidator).DefaultValue = 0
        CType(GridColor(Cnt, 2).DataModel, IValidator).MinimumValue = 0
        CType(GridColor(Cnt, 2).DataModel, IValidator).MaximumValue = 255


        TempArrayCell = New Cell(G, GetType(Int32))
        TempArrayCell.TextAlignment = ContentAlignment.MiddleCenter
        GridColor(Cnt, 3) = TempArrayCell

        GridColor(Cnt, 3).DataModel = l_TextBoxAlpha
        CType(GridColor(Cnt, 3).DataModel, IValidator).AllowNull = False
        CType(GridColor(Cnt, 3).DataModel, IValidator).DefaultValue = 0
        CType(GridColor(Cnt, 3).DataModel, IValidator).MinimumValue = 0
        CType(GridColor(Cnt, 3).DataModel, IValidator).MaximumValue = 255


        TempArrayCell = New Cell(B, GetType(Int32))
        TempArrayCell.TextAlignment = ContentAlignment.MiddleCenter
        GridColor(Cnt, 4) = TempArrayCell

        GridColor(Cnt, 4).DataModel = l_TextBoxAlpha
        CType(GridColor(Cnt, 4).DataModel, IValidator).AllowNull = False
        CType(GridColor(Cnt, 4).DataModel, IValidator).DefaultValue = 0
        CType(GridColor(Cnt, 4).DataModel, IValidator).MinimumValue = 0
        CType(GridColor(Cnt, 4).DataModel, IValidator).MaximumValue = 255

        ' The swatch takes its background from the R, G and B passed in. It has no model, and this
        ' method does not refresh it when a channel changes.
        TempCellc = New Cell("   ", GetType(String))
        TempCellc.BackColor = Support.StringFn.ColorRGBtoColor(Support.StringFn.InputRGB(R, G, B))
        GridColor(Cnt, 5) = TempCellc
        GridColor(Cnt, 5).DataModel = Nothing

        Dim SizedFonth As Object = New Font("Arial", 8, FontStyle.Italic)

        ' Invisible Data Cell
        Dim TempCell As Cells.Cell = New Cell(0, GetType(Int32))
        ' Column 6 starts at 0 and counts the polygons that use this color. BuildPolyItem
        ' increments it through GridColor.GetCell(Color, 6).
        TempCell.ForeColor = Support.StringFn.ColorRGBtoColor(Support.StringFn.InputRGB(150, 50, 50))
        TempCell.BackColor = System.Drawing.Color.WhiteSmoke

        TempCell.TextAlignment = ContentAlignment.MiddleCenter

        TempCell.Font = CType(SizedFonth, Font)
        GridColor(Cnt, 6) = TempCell
        GridColor(Cnt, 6).DataModel = Nothing


    End Sub

    ''' <summary>
    ''' Inserts data point row Cnt with X, Y, Z and four counter columns. Column 1 shows Cnt - 1, so
    ''' point n sits in row n + 1, which is the offset BuildPolyItem relies on when it increments
    ''' GridData row P + 1.
    ''' </summary>
    Sub BuildDataPointItem(ByVal Cnt As Integer, ByVal X As Double, ByVal Y As Double, ByVal Z As Double)

        GridData.Rows.Insert(Cnt)
        GridData(Cnt, 0) = New SourceGrid2.Cells.Button(">")

        Dim TempPolyCell As Cells.Cell

        TempPolyCell = New Cell(Cnt - 1, GetType(Int32))
        TempPolyCell.BackColor = Support.StringFn.ColorRGBtoColor(Support.StringFn.InputRGB(225, 225, 225))
        TempPolyCell.TextAlignment = ContentAlignment.MiddleCenter
        GridData(Cnt, 1) = TempPolyCell
        GridData(Cnt, 1).DataModel = Nothing

        ' Coordinates use the shared double model with default 0 and no range set here.
        GridData(Cnt, 2) = New Cell(X, GetType(Double))
        GridData(Cnt, 2).DataModel = l_TextBoxD


        CType(GridData(Cnt, 2).DataModel, IValidator).AllowNull = False
        CType(GridData(Cnt, 2).DataModel, IValidator).DefaultValue = 0

        GridData(Cnt, 3) = New Cell(Y, GetType(Double))
        GridData(Cnt, 3).DataModel = l_TextBoxD


        CType(GridData(Cnt, 3).DataModel, IValidator).AllowNull = False
        CType(GridData(Cnt, 3).DataModel, IValidator).DefaultValue = 0

        GridData(Cnt, 4) = New Cell(Z, GetType(Double))
        GridData(Cnt, 4).DataModel = l_TextBoxD


        CType(GridData(Cnt, 4).DataModel, IValidator).AllowNull = False
        CType(GridData(Cnt, 4).DataModel, IValidator).DefaultValue = 0

        Dim TempCell As Cells.Cell
        ' curcol steps from 5 to 8, giving four display-only counter cells that start at 0.
        ' BuildPolyItem increments the one at column iPolyU. All four cells share a single Font
        ' object.
        Dim curcol As Integer = 5
        Dim SizedFont As Object = New Font("Arial", 8, FontStyle.Italic)

        ' Invisible Data Cell
        TempCell = New Cell(0, GetType(Int32))
        TempCell.ForeColor = Support.StringFn.ColorRGBtoColor(Support.StringFn.InputRGB(150, 50, 50))
        TempCell.BackColor = System.Drawing.Color.WhiteSmoke
        TempCell.TextAlignment = ContentAlignment.MiddleCenter
        TempCell.Font = CType(SizedFont, Font)
        GridData(Cnt, curcol) = TempCell
        GridData(Cnt, curcol).DataModel = Nothing

        curcol = curcol + 1
        TempCell = New Cell(0, GetType(Int32))
        TempCell.ForeColor = Support.StringFn.ColorRGBtoColor(Support.StringFn.InputRGB(150, 50, 50))
        TempCell.BackColor = System.Drawing.Color.WhiteSmoke
        TempCell.TextAlignment = ContentAlignment.MiddleCenter
        TempCell.Font = CType(SizedFont, Font)
        GridData(Cnt, curcol) = TempCell
        GridData(Cnt, curcol).DataModel = Nothing


        curcol = curcol + 1
        TempCell = New Cell(0, GetType(Int32))
        TempCell.ForeColor = Support.StringFn.ColorRGBtoColor(Support.StringFn.InputRGB(150, 50, 50))
        TempCell.BackColor = System.Drawing.Color.WhiteSmoke
        TempCell.TextAlignment = ContentAlignment.MiddleCenter
        TempCell.Font = CType(SizedFont, Font)
        GridData(Cnt, curcol) = TempCell
        GridData(Cnt, curcol).DataModel = Nothing

        curcol = curcol + 1
        TempCell = New Cell(0, GetType(Int32))
        TempCell.ForeColor = Support.StringFn.ColorRGBtoColor(Support.StringFn.InputRGB(150, 50, 50))
        TempCell.BackColor = System.Drawing.Color.WhiteSmoke
        TempCell.TextAlignment = ContentAlignment.MiddleCenter
        TempCell.Font = CType(SizedFont, Font)
        GridData(Cnt, curcol) = TempCell
        GridData(Cnt, curcol).DataModel = Nothing

    End Sub

#End Region

End Class
