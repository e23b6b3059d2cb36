' Event handlers and helpers for the raw object editor form, which edits an object through six
' grids: data points, colours, polygons and the X, Y and Z animation lists. A section button picks
' which grid is visible and stores it in MyGrid. UpdateCounts rebuilds every usage counter from
' the grids' contents, so the grids themselves are the only record. The add-animation panel checks
' its input and adds rows to MyGrid through BuildAnimRow, and FindID also searches MyGrid. The
' panel therefore relies on MyGrid being the animation grid that matches btnAAdd.Tag.
' ObjectChanged keeps the Save button in step with the objChanged flag.
Imports System.Drawing.Drawing2D
Imports VOBJClasses
Imports VOBJClasses.Support
Imports SourceLibrary.ComponentModel.Validator

Partial Class VOBJRawEdit
  Inherits System.Windows.Forms.Form

#Region "Enums"
  ''' <summary>
  ''' Values run in Delete/Add pairs per section: odd numbers delete the selection and even numbers
  ''' add an item, from 1 and 2 for data points up to 13 and 14 for 3D balls.
  ''' </summary>
  Enum ContextMenuItems
    Delete_Selected_Points = 1
    Add_New_Data_Point = 2
    Delete_Selected_Colors = 3
    Add_New_Color = 4
    Delete_Selected_Polygons = 5
    Add_New_Polygon = 6
    Delete_Selected_AnimX = 7
    Add_New_AnimX = 8
    Delete_Selected_AnimY = 9
    Add_New_AnimY = 10
    Delete_Selected_AnimZ = 11
    Add_New_AnimZ = 12
    Delete_Selected_3DBalls = 13
    Add_New_3DBall = 14
  End Enum
#End Region

#Region "Controls"
#End Region

#Region "Edit Objects Variables"
  Friend WithEvents btnSave As New MyControls.GButton
  ''' <summary>
  ''' Set only through ObjectChanged, which also switches btnSave on or off to match.
  ''' </summary>
  Dim objChanged As Boolean
  ''' <summary>
  ''' Starts False and becomes True on the first VisibleChanged, so BuildGrids runs once per form
  ''' instance.
  ''' </summary>
  Dim bGridBuild As Boolean
#End Region

#Region "Edit Objects Functions"
  ''' <summary>
  ''' Inserts a row at Cnt and fills eleven columns. Column 0 gets a "&gt;" button cell and column 1
  ''' a grey row number. Columns 2-4 get X, Y and Z as doubles, column 5 gets BallID from a 0-7
  ''' list, and columns 6-7 get Size and Alpha limited to 0-255. Columns 8-10 get three zero
  ''' counters.
  ''' </summary>
  Public Sub Build3DBallItem(ByVal Cnt As Integer, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal BallID As Integer, ByVal Size As Integer, ByVal Alpha As Integer)
    Dim strmin, cnter, i As Integer
    GridData.Rows.Insert(Cnt)
    GridData.Item(Cnt, 0) = New Button(">")
    Dim fntA As New System.Drawing.Font("Arial", 8, FontStyle.Italic)
    ' Row 0 is the header, so the shown number is Cnt - 1: a row inserted at 3 displays 2.
    Dim cnum As New Cell(Cnt - 1, GetType(System.Int32))
    cnum.BackColor = StringFn.ColorRGBtoColor(StringFn.InputRGB(225, 225, 225))
    cnum.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
    GridData.Item(Cnt, 1) = cnum
    GridData.Item(Cnt, 1).DataModel = Nothing
    ' Double Box Items Col 2-4
    GridData.Item(Cnt, 2) = New Cell(X, GetType(System.Double))
    GridData.Item(Cnt, 2).DataModel = l_TextBoxD
    ' l_TextBoxD is one shared model object for columns 2-4, so these settings apply to every cell
    ' using it, not only this row.
    CType(GridData.Item(Cnt, 2).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).AllowNull = False
    CType(GridData.Item(Cnt, 2).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).DefaultValue = 0

    GridData.Item(Cnt, 3) = New Cell(Y, GetType(System.Double))
    GridData.Item(Cnt, 3).DataModel = l_TextBoxD
    CType(GridData.Item(Cnt, 3).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).AllowNull = False
    CType(GridData.Item(Cnt, 3).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).DefaultValue = 0

    GridData.Item(Cnt, 4) = New Cell(Z, GetType(System.Double))
    GridData.Item(Cnt, 4).DataModel = l_TextBoxD
    CType(GridData.Item(Cnt, 4).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).AllowNull = False
    CType(GridData.Item(Cnt, 4).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).DefaultValue = 0
    strmin = 5

    GridData.Item(Cnt, 5) = New Cell(BallID, GetType(System.Int32))
    ' Each row gets its own combo model, which offers only the integers 0 to 7.
    Dim cmbmodel As New SourceGrid2.DataModels.EditorComboBox(GetType(System.Int32), New Integer() {0, 1, 2, 3, 4, 5, 6, 7}, False)
    GridData.Item(Cnt, 5).DataModel = cmbmodel

    GridData.Item(Cnt, 6) = New Cell(Size, GetType(System.Int32))
    ' l_TextBoxAlpha is also used by column 7, so the 0-255 limits set here hold for Alpha as
    ' well.
    GridData.Item(Cnt, 6).DataModel = l_TextBoxAlpha
    CType(GridData.Item(Cnt, 6).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).AllowNull = False
    CType(GridData.Item(Cnt, 6).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).DefaultValue = 0
    CType(GridData.Item(Cnt, 6).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).MinimumValue = 0
    CType(GridData.Item(Cnt, 6).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).MaximumValue = 255

    GridData.Item(Cnt, 7) = New Cell(Alpha, GetType(System.Int32))
    GridData.Item(Cnt, 7).DataModel = l_TextBoxAlpha
    CType(GridData.Item(Cnt, 7).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).AllowNull = False
    CType(GridData.Item(Cnt, 7).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).DefaultValue = 0
    CType(GridData.Item(Cnt, 7).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).MinimumValue = 0
    CType(GridData.Item(Cnt, 7).DataModel, SourceLibrary.ComponentModel.Validator.IValidator).MaximumValue = 255
    strmin = 8
    ' strmin walks columns 8, 9 and 10. Each gets a zero counter in dark red italic on WhiteSmoke
    ' with no data model.
    Dim cnt1 As New Cell(0, GetType(System.Int32))
    cnt1.ForeColor = StringFn.ColorRGBtoColor(StringFn.InputRGB(150, 50, 50))
    cnt1.BackColor = Color.WhiteSmoke
    cnt1.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
    cnt1.Font = fntA
    GridData.Item(Cnt, strmin) = cnt1
    GridData.Item(Cnt, strmin).DataModel = Nothing
    strmin += 1

    cnt1 = New Cell(0, GetType(System.Int32))
    cnt1.ForeColor = StringFn.ColorRGBtoColor(StringFn.InputRGB(150, 50, 50))
    cnt1.BackColor = Color.WhiteSmoke
    cnt1.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
    cnt1.Font = fntA
    GridData.Item(Cnt, strmin) = cnt1
    GridData.Item(Cnt, strmin).DataModel = Nothing
    strmin += 1

    cnt1 = New Cell(0, GetType(System.Int32))
    cnt1.ForeColor = StringFn.ColorRGBtoColor(StringFn.InputRGB(150, 50, 50))
    cnt1.BackColor = Color.WhiteSmoke
    cnt1.TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
    cnt1.Font = fntA
    GridData.Item(Cnt, strmin) = cnt1
    GridData.Item(Cnt, strmin).DataModel = Nothing
  End Sub

  ''' <summary>
  ''' Re-lays out the controls whenever the form is resized.
  ''' </summary>
  Private Sub frmInfo_Resize(ByVal sender As Object, ByVal e As System.EventArgs)
    PositionFormControls()
  End Sub

  ''' <summary>
  ''' All six section buttons share this handler; the sender tells them apart.
  ''' </summary>
  Private Sub btns_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnColors.Click, btnData.Click, btnPoly.Click, btnAnimX.Click, btnAnimY.Click, btnAnimZ.Click
    ButtonSelected(sender)
  End Sub

  ''' <summary>
  ''' Shows the grid of the section button given (Data Points, Colors, Polygons, AnimX, AnimY or
  ''' AnimZ), hides the other five and makes the shown grid MyGrid.
  ''' </summary>
  Private Sub ButtonSelected(ByVal sender As Object)
    ' grids and btns are index-aligned, so button i shows grid i. Keep the same order as in
    ' PositionFormControls.
    Dim grids() As SourceGrid2.Grid = {GridData, GridColor, GridPoly, GridAnimX, GridAnimY, GridAnimZ}
    Dim btns() As System.Windows.Forms.Button = {btnData, btnColors, btnPoly, btnAnimX, btnAnimY, btnAnimZ}
    Dim i As Integer
    For i = 0 To grids.Length - 1
      ' When sender is one of the buttons, exactly one grid stays visible. If it matches none,
      ' every grid is hidden and MyGrid keeps its old value.
      grids(i).Visible = (btns(i) Is sender)
      If btns(i) Is sender Then MyGrid = grids(i)
    Next
  End Sub

  ''' <summary>
  ''' Lays out what depends on the form size: every grid below the file name bar (Panel1), as
  ''' BasicGridFormat sizes it; under the grids each count label, centred below its section button,
  ''' and the bounds panel at the right.
  ''' </summary>
  Private Sub PositionFormControls()
    Dim grids() As SourceGrid2.Grid = {GridData, GridColor, GridPoly, GridAnimX, GridAnimY, GridAnimZ}
    Dim btns() As System.Windows.Forms.Button = {btnData, btnColors, btnPoly, btnAnimX, btnAnimY, btnAnimZ}
    ' cnts lines up with btns so that each label sits under its own button.
    Dim cnts() As System.Windows.Forms.Label = {cntData, cntColors, cntPoly, cntAnimX, cntAnimY, cntAnimZ}
    Dim i As Integer
    For i = 0 To grids.Length - 1
      grids(i).Top = Panel1.Bottom + 1
      grids(i).Left = 10
      grids(i).Width = Me.Width - 40
      ' The grids share one size. A form 600 high gives grids 390 high, leaving room below for the
      ' labels and nfoMinMax.
      grids(i).Height = Me.Height - 210
      ' GridData.Bottom is valid for every grid because all grids get the same Top and Height, and
      ' GridData is set first at i = 0.
      cnts(i).Top = GridData.Bottom + 5
      ' Centres the label under its button: a button at Left 100 and Width 80 with a label 30 wide
      ' gives Left 100 + 25 = 125.
      cnts(i).Left = btns(i).Left + (btns(i).Width - cnts(i).Width) \ 2
    Next
    nfoMinMax.Top = GridData.Bottom + 5
    nfoMinMax.Left = GridData.Right - nfoMinMax.Width
  End Sub

  ''' <summary>
  ''' Recounts the usage counters from what the grids hold now: for every point in GridData how
  ''' often polygons (column iPolyU) and the AnimX, AnimY and AnimZ rows (columns iAnimXU, iAnimYU,
  ''' iAnimZU) name it, and for every colour in GridColor (column 6) how many polygons use it; then
  ''' shows the row count of each grid in its count label. Runs after an edit (SettingCell) and
  ''' after rows are built or added. References outside the grids are not counted.
  ''' </summary>
  Public Sub UpdateCounts(ByVal sender As Object, ByVal e As SourceGrid2.PositionEventArgs)
    Dim r, c As Integer
    ' Index 0 is the polygon counter column, and indexes 1-3 follow the order of animgrids. That
    ' is why the animation loop uses usecols(c + 1).
    Dim usecols() As Integer = {iPolyU, iAnimXU, iAnimYU, iAnimZU}
    Dim animgrids() As SourceGrid2.Grid = {GridAnimX, GridAnimY, GridAnimZ}

    For r = 1 To GridData.RowsCount - 1
      For Each c In usecols
        ' A negative column index means that counter column is absent, so it is skipped here.
        ' CountUsage skips it too.
        If c >= 0 AndAlso GridData.GetCell(r, c) IsNot Nothing Then GridData.GetCell(r, c).Value = 0
      Next
    Next
    For r = 1 To GridColor.RowsCount - 1
      If GridColor.GetCell(r, 6) IsNot Nothing Then GridColor.GetCell(r, 6).Value = 0
    Next

    ' Polygon columns 2 to 5 hold point IDs (row ID + 1 in GridData), column 6 the colour (row
    ' number in GridColor).
    For r = 1 To GridPoly.RowsCount - 1
      For c = 2 To 5
        ' Offset 1 because point IDs start at 0 below the header: a polygon naming point 4 bumps
        ' GridData row 5.
        CountUsage(GridData, GridPoly.GetCell(r, c), 1, iPolyU)
      Next
      ' Offset 0: a colour value of 3 bumps row 3 of GridColor directly.
      CountUsage(GridColor, GridPoly.GetCell(r, 6), 0, 6)
    Next
    For c = 0 To animgrids.Length - 1
      For r = 1 To animgrids(c).RowsCount - 1
        ' In every animation grid, column 1 holds the point ID.
        CountUsage(GridData, animgrids(c).GetCell(r, 1), 1, usecols(c + 1))
      Next
    Next

    ' Subtracts the header row. Math.Max shows 0 instead of -1 when a grid has no rows at all.
    cntData.Text = Math.Max(GridData.RowsCount - 1, 0)
    cntColors.Text = Math.Max(GridColor.RowsCount - 1, 0)
    cntPoly.Text = Math.Max(GridPoly.RowsCount - 1, 0)
    cntAnimX.Text = Math.Max(GridAnimX.RowsCount - 1, 0)
    cntAnimY.Text = Math.Max(GridAnimY.RowsCount - 1, 0)
    cntAnimZ.Text = Math.Max(GridAnimZ.RowsCount - 1, 0)
  End Sub

  ''' <summary>
  ''' Adds one to the counter in column col of the row that the reference cell names (its value
  ''' plus rowoffset), when that row exists below the header.
  ''' </summary>
  Private Sub CountUsage(ByVal Grid As SourceGrid2.Grid, ByVal reference As Cell, ByVal rowoffset As Integer, ByVal col As Integer)
    ' Empty and non-numeric references are ignored instead of raising an error.
    If col < 0 OrElse reference Is Nothing OrElse Not IsNumeric(reference.Value) Then Exit Sub
    ' CInt rounds a fractional value to the nearest integer before the offset is added.
    Dim row As Integer = CInt(reference.Value) + rowoffset
    ' A reference that points outside the grid's data rows is not counted anywhere.
    If row >= 1 AndAlso row < Grid.RowsCount AndAlso Grid.GetCell(row, col) IsNot Nothing Then Grid.GetCell(row, col).IncrementValue()
  End Sub

  Private Sub GridAnimY_Paint(ByVal sender As Object, ByVal e As PaintEventArgs) Handles GridAnimY.Paint
  End Sub

  Public Sub CellFocus(ByVal sender As Object, ByVal e As SourceGrid2.PositionCancelEventArgs)
  End Sub

  Public Sub CellLostFocus(ByVal sender As Object, ByVal e As SourceGrid2.PositionCancelEventArgs)
  End Sub

  Public Sub CellGetting(ByVal sender As Object, ByVal e As SourceGrid2.PositionEventArgs)
  End Sub

#End Region

  ''' <summary>
  ''' Builds the grids only on the first visibility change, then hides the loading label.
  ''' </summary>
  Private Sub frmInfo_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs)
    If bGridBuild = False Then
      bGridBuild = True
      BuildGrids()
      lblLoading.Visible = False
    End If
  End Sub


  Private Sub lblLoading_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblLoading.Click

  End Sub

#Region "Edit Add Animation Points"

  ''' <summary>
  ''' Closes the add panel and its shadow without adding anything.
  ''' </summary>
  Private Sub btnACancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnACancel.Click
    inpAddAnim.Visible = False
    dropShadow.Visible = False
  End Sub
  Private Sub inpAddAnim_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles inpAddAnim.Paint

  End Sub

  ''' <summary>
  ''' Clears the error look. btnAAdd_Click calls this for all six fields first, so marks from an
  ''' earlier attempt disappear.
  ''' </summary>
  Public Sub TextInputOkay(ByRef oTxt As TextBox)
    oTxt.BorderStyle = BorderStyle.None
    oTxt.BackColor = Color.White
  End Sub
  Public Sub TextInputError(ByRef oTxt As TextBox)
    oTxt.BorderStyle = BorderStyle.FixedSingle
    oTxt.BackColor = StringFn.ColorRGBtoColor(StringFn.InputRGB(255, 200, 200))
  End Sub

  ''' <summary>
  ''' Adds one animation definition, or a range from From to To in steps of Interval, for the axis
  ''' named in btnAAdd.Tag. Validation has two passes: first text format, then numeric ranges.
  ''' Points that already have a definition are skipped and counted.
  ''' </summary>
  Private Sub btnAAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAAdd.Click
    Dim cnt1 As Cell
    Dim insrow, idfrom, idto, AddedItems, iCount, SkippedItems As Integer
    Dim idcnt, uptoindex, interval, Rows, uptoloop As Integer
    Dim aspeed As Integer, asize As Double
    Dim tAxis, aoff As Integer
    Dim aErrors As Boolean = False
    Dim almsg As String
    'added axis

    TextInputOkay(inAnimFrom)
    TextInputOkay(inAnimTo)
    TextInputOkay(inAnimInterval)

    TextInputOkay(Me.ASize)
    TextInputOkay(Me.ASpeed)
    TextInputOkay(Me.AOff)

    ' From is always required. To is optional, and when To is given, Interval becomes required as
    ' well.
    If inAnimFrom.Text = "" Or Not IsNumeric(inAnimFrom.Text) Then
      TextInputError(inAnimFrom)
      aErrors = True
    End If
    If inAnimTo.Text <> "" Then
      If Not inAnimTo.Text = "" And Not IsNumeric(inAnimTo.Text) Then
        TextInputError(inAnimTo)
        aErrors = True
      End If
      If inAnimInterval.Text = "" Or Not IsNumeric(inAnimInterval.Text) Then
        TextInputError(inAnimInterval)
        aErrors = True
      End If
    End If
    If Me.ASize.Text = "" Or Not IsNumeric(Me.ASize.Text) Then
      TextInputError(Me.ASize)
      aErrors = True
    End If
    If Me.ASpeed.Text = "" Or Not IsNumeric(Me.ASpeed.Text) Then
      TextInputError(Me.ASpeed)
      aErrors = True
    End If
    If Me.AOff.Text = "" Or Not IsNumeric(Me.AOff.Text) Then
      TextInputError(Me.AOff)
      aErrors = True
    End If
    If Not aErrors Then
      AddedItems = 0
      SkippedItems = 0
      ' The fields passed IsNumeric, so these assignments convert the text implicitly; a fraction
      ' is rounded for Integer targets.
      idfrom = inAnimFrom.Text
      ' uptoindex -1 marks single-point mode. It stays -1 unless To is filled in.
      uptoindex = -1
      interval = 1
      asize = Me.ASize.Text
      aspeed = Me.ASpeed.Text
      aoff = Me.AOff.Text
      ' The type list shows 0 first; with no type picked its Text is empty, which means 0.
      tAxis = Val(AType.Text)
      ' The Tag picks the running counter to extend (AXCnt, AYCnt or AZCnt) and the GridData
      ' column whose usage counter is bumped.
      Select Case btnAAdd.Tag
        Case "X"
          idcnt = AXCnt
          insrow = iAnimXU
        Case "Y"
          idcnt = AYCnt
          insrow = iAnimYU
        Case "Z"
          idcnt = AZCnt
          insrow = iAnimZU
      End Select

      If inAnimTo.Text <> "" Then
        uptoindex = inAnimTo.Text
        interval = inAnimInterval.Text
      End If
      ' Point IDs must lie within 0 to DataCount - 1 of oVOBJin.
      If idfrom < 0 Or idfrom > oVOBJin.DataCount - 1 Then TextInputError(inAnimFrom) : aErrors = True
      If uptoindex < 0 = False Then
        ' A descending range needs a negative interval. From 8 to 2 with interval 1 is rejected,
        ' while interval -2 gives 8, 6, 4, 2.
        If uptoindex > oVOBJin.DataCount - 1 Or (uptoindex < idfrom And interval >= 0) Then TextInputError(inAnimTo) : aErrors = True
        If interval = 0 Then TextInputError(inAnimInterval) : aErrors = True
        If uptoindex > idfrom Then
          uptoloop = uptoindex - idfrom
        Else
          uptoloop = idfrom - uptoindex
        End If
      End If
      ' The offset must lie within 0 to 720.
      If aoff < 0 Or aoff > 720 Then TextInputError(Me.AOff) : aErrors = True
      If Not aErrors Then

        If uptoindex < 0 Then
          ' In single mode a duplicate is rejected with a message, not skipped.
          If FindID(idfrom) Then
            MsgBox("An " & btnAAdd.Tag & "-Animation for Point ID: " & idfrom & " is already defined.", , "Could not Add New Anim Definition")
            aErrors = True
          Else
            idcnt += 1
            AddedItems = 1
            BuildAnimRow(MyGrid, idcnt, idfrom, asize, aspeed, aoff, tAxis)
            ' GridData row = point ID + 1 because of the header. UpdateCounts below recomputes
            ' this counter anyway.
            cnt1 = GridData.GetCell(idfrom + 1, insrow)
            cnt1.IncrementValue()
          End If
        Else
          ' The range includes both ends when the step lands on them: from 0 to 10 step 3 visits
          ' 0, 3, 6 and 9.
          For iCount = idfrom To uptoindex Step interval
            If FindID(iCount) Then
              SkippedItems += 1
            Else
              AddedItems += 1
              idcnt += 1
              BuildAnimRow(MyGrid, idcnt, iCount, asize, aspeed, aoff, tAxis)
              cnt1 = GridData.GetCell(iCount + 1, insrow)
              cnt1.IncrementValue()
            End If
            ' Lets the window repaint and respond while a long range is being added.
            My.Application.DoEvents()
          Next
        End If
      End If

      UpdateCounts(Nothing, Nothing)
      ' The running counter is stored back only when rows were added. Otherwise the panel stays
      ' open so the input can be corrected.
      If AddedItems > 0 Then
        Select Case btnAAdd.Tag
          Case "X"
            AXCnt = idcnt
          Case "Y"
            AYCnt = idcnt
          Case "Z"
            AZCnt = idcnt
        End Select
        almsg = AddedItems & " Anim" & btnAAdd.Tag & " Animation Point Definitions added."
        If SkippedItems > 0 Then almsg &= vbNewLine & SkippedItems & " items were skipped, because a definition for them already existed."
        MsgBox(almsg, , "Anim Point Definitions Added")
        ' Marks the object as changed, which enables Save.
        ObjectChanged(True)
        inpAddAnim.Visible = False
        dropShadow.Visible = False
      Else
        If SkippedItems > 0 Then
          MsgBox("All " & SkippedItems & " definitions that you attempted to create already exist for this object.", , "No Anim Point Definition Added")
        End If
      End If
      UpdateCounts(Nothing, Nothing)
    End If
  End Sub

  ''' <summary>
  ''' Searches column 1 of MyGrid below the header for the point ID and returns True at the first
  ''' match. The result depends on which grid MyGrid currently is.
  ''' </summary>
  Function FindID(ByVal id As Integer) As Boolean
    Dim cnt1 As Integer
    FindID = False
    For cnt1 = 1 To MyGrid.RowsCount - 1
      If MyGrid(cnt1, 1).Value = id Then
        FindID = True
        Exit For
      End If
    Next
  End Function
  ''' <summary>
  ''' The same search, but always in GridAnimX, whatever MyGrid is. findanimy and findanimz do the
  ''' same for their grids.
  ''' </summary>
  Function findanimx(ByVal id As Integer) As Boolean
    Dim cnt1 As Integer
    findanimx = False
    For cnt1 = 1 To GridAnimX.RowsCount - 1
      If GridAnimX(cnt1, 1).Value = id Then
        findanimx = True
        Exit For
      End If
    Next
  End Function
  Function findanimy(ByVal id As Integer) As Boolean
    Dim cnt1 As Integer
    findanimy = False
    For cnt1 = 1 To GridAnimY.RowsCount - 1
      If GridAnimY(cnt1, 1).Value = id Then
        findanimy = True
        Exit For
      End If
    Next
  End Function

  Function findanimz(ByVal id As Integer) As Boolean
    Dim cnt1 As Integer
    findanimz = False
    For cnt1 = 1 To GridAnimZ.RowsCount - 1
      If GridAnimZ(cnt1, 1).Value = id Then
        findanimz = True
        Exit For
      End If
    Next
  End Function

  Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles nfoMinMax.Paint
  End Sub

#End Region

  ''' <summary>
  ''' Any edit of the object name enables Save.
  ''' </summary>
  Private Sub objName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles objName.TextChanged
    ObjectChanged(True)
  End Sub

  ''' <summary>
  ''' The parameter defaults to False, so calling ObjectChanged() with no argument clears the flag
  ''' and disables Save.
  ''' </summary>
  Public Sub ObjectChanged(Optional ByVal bchanged As Boolean = False)
    objChanged = bchanged
    If objChanged Then
      btnSave.Enabled = True
    Else
      btnSave.Enabled = False
    End If
  End Sub

  ''' <summary>
  ''' Sets the tooltip text and adds hover handlers that switch the cursor to Help while the pointer
  ''' is over the control.
  ''' </summary>
  Private Sub ToolTipAndEvents(ByVal fctrl As Control, ByVal sStr As String)
    ToolTip1.SetToolTip(fctrl, sStr)

    AddHandler fctrl.MouseHover, AddressOf tooltip_MouseHover
    AddHandler fctrl.MouseLeave, AddressOf tooltip_MouseLeave
  End Sub

  Private Sub tooltip_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Uses late binding on sender. A control already showing the Hand cursor keeps it.
    If CType(sender.Cursor, Cursor) <> Cursors.Hand Then sender.Cursor = Cursors.Help
  End Sub

  Private Sub tooltip_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs)
    ' Restores Default only when the cursor is Help, so a Hand cursor is left as it is.
    If CType(sender.cursor, Cursor) = Cursors.Help Then sender.Cursor = Cursors.Default
  End Sub

End Class


  'Helper Functions for Animation Grid
  Public Class Button
    Inherits Cell
    ''' <summary>
    ''' Used for the "&gt;" cell in column 0 of grid rows, with its text centred.
    ''' </summary>
    Public Sub New(ByVal p_Value As Object)
      MyBase.New(p_Value)
      TextAlignment = System.Drawing.ContentAlignment.MiddleCenter
    End Sub
    ''' <summary>
    ''' This overload gives the cell button behaviour and the header look instead of centred text.
    ''' </summary>
    Public Sub New(ByVal p_Value As Object, ByVal p_click As SourceGrid2.PositionEventHandler)
      MyBase.New(p_Value)
      Me.Behaviors.Add(SourceGrid2.BehaviorModels.Button.Default)
      VisualModel = SourceGrid2.VisualModels.Header.Default
    End Sub
    Public Event Click As SourceGrid2.PositionEventHandler
    Public Overrides Sub OnClick(ByVal e As SourceGrid2.PositionEventArgs)
      MyBase.OnClick(e)
      Dim msgfmt As String = "Value of cell {0} is '{1}'"
      Dim pos As SourceGrid2.Position = e.Position
      ' A click in column 0 switches the grid to row selection and selects the whole clicked row.
      If pos.Column = 0 Then
        Grid.Selection.SelectionMode = SourceGrid2.GridSelectionMode.Row
        e.Grid.Rows(e.Position.Row).Select = True
      End If
    End Sub
  End Class

  ''' <summary>
  ''' Focused cells are drawn in yellow text on a very dark blue background.
  ''' </summary>
  Public Class SrcGridVSCommon
    Inherits SourceGrid2.VisualModels.Common

    Public Sub New()
      FocusBackColor = StringFn.ColorRGBtoColor(StringFn.InputRGB(0, 0, 20))
      FocusForeColor = Color.Yellow
    End Sub
  End Class
