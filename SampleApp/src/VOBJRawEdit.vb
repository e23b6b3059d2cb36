' Edits one entry of the settings object list as raw rows spread over six grids.
' OriginalObjectCode has to run first: it stores the entry's code and keeps a copy of the entry.
' The save handler finds the entry again by that code. It turns every grid row into a text line,
' builds a new VOBJ from those lines and swaps it into the list entry. It then rebuilds the
' displayed list with that entry selected.
Imports System.Math
Imports System.Drawing.Color
Imports MyControls.Grid.Controls.Header
Imports SourceGridEvents
Imports VOBJClasses.Objects.VOBJ

Imports SourceGridColorpicker

Partial Public Class VOBJRawEdit
    Inherits System.Windows.Forms.Form
#Region " Private Vars "



    ''' <summary>
    ''' Each of the six grids keeps a header in row 0, and every row after it is written out as one
    ''' line when saving.
    ''' </summary>
    Friend WithEvents GridData As SourceGrid2.Grid
    Friend WithEvents GridColor As SourceGrid2.Grid
    Friend WithEvents GridPoly As SourceGrid2.Grid
    Friend WithEvents GridAnimX As SourceGrid2.Grid
    Friend WithEvents GridAnimY As SourceGrid2.Grid
    Friend WithEvents GridAnimZ As SourceGrid2.Grid
    Friend WithEvents btnColors As System.Windows.Forms.Button
    Friend WithEvents btnData As System.Windows.Forms.Button
    Friend WithEvents btnPoly As System.Windows.Forms.Button
    Friend WithEvents btnAnimX As System.Windows.Forms.Button
    Friend WithEvents btnAnimY As System.Windows.Forms.Button
    Friend WithEvents btnAnimZ As System.Windows.Forms.Button
    Friend WithEvents lblLoading As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents inpAddAnim As System.Windows.Forms.Panel
    Friend WithEvents AType As System.Windows.Forms.ListBox
    Friend WithEvents ASpeed As System.Windows.Forms.TextBox
    Friend WithEvents ASize As System.Windows.Forms.TextBox
    Friend WithEvents inAnimInterval As System.Windows.Forms.TextBox
    Friend WithEvents inAnimTo As System.Windows.Forms.TextBox
    Friend WithEvents inAnimFrom As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents AOff As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnACancel As System.Windows.Forms.Button
    Friend WithEvents btnAAdd As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblAddAnim As System.Windows.Forms.Label
    Friend WithEvents dropShadow As System.Windows.Forms.Panel
    Friend WithEvents cntColors As System.Windows.Forms.Label
    Friend WithEvents cntData As System.Windows.Forms.Label
    Friend WithEvents cntPoly As System.Windows.Forms.Label
    Friend WithEvents cntAnimX As System.Windows.Forms.Label
    Friend WithEvents cntAnimY As System.Windows.Forms.Label
    Friend WithEvents cntAnimZ As System.Windows.Forms.Label
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents nfoMinMax As System.Windows.Forms.Panel
    Friend WithEvents valSizeY As System.Windows.Forms.Label
    Friend WithEvents valMaxY As System.Windows.Forms.Label
    Friend WithEvents valMinY As System.Windows.Forms.Label
    Friend WithEvents valSizeZ As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents valSizeX As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents valMaxZ As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents valMaxX As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents valMinZ As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents valMinX As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents objName As System.Windows.Forms.TextBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents varFileName As MyControls.PartialPathDisplayLabel
    Public WithEvents MyGrid As SourceGrid2.Grid
    ''' <summary>
    ''' The list code of the object being edited, and a copy of that object as it was when the
    ''' editor opened; OriginalObjectCode sets both.
    ''' </summary>
    Private VOBJCode As String
    Private VOBJBackup As VOBJClasses.Objects.VOBJ

#End Region

    ''' <summary>
    ''' Must be called before saving, because btnSave_Click looks up the list entry only by the code
    ''' stored here.
    ''' </summary>
    Public Sub OriginalObjectCode(ByVal code As String)
        VOBJCode = code
        ' The copy is built from the current list entry and its own origin, so later edits made
        ' through the grids do not reach it; the code must name an entry that is in the list.
        VOBJBackup = New VOBJClasses.Objects.VOBJ(SettingsGeneral.VOBJList.ItemByCode(code), SettingsGeneral.VOBJList.ItemByCode(code).VOBJOrigin)
    End Sub

    ''' <summary>
    ''' Writes the name and the six grids back into the list entry whose code is VOBJCode: each grid
    ''' row becomes its VOBJ line (Color ID,R,G,B; Data X,Y,Z or X,Y,Z,Ball,Size,Alpha; Poly
    ''' P1,P2,P3,P4,Color,Alpha,Shadow; AnimX/Y/Z Point,Size,Speed,Offset,Type), which the VOBJ's
    ''' reader turns into the object. The entry keeps its file name, origin and visibility; the main
    ''' window then shows it again.
    ''' </summary>
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSave.Click
        ' keys, grids and cols are matched by index, so entry g of each array belongs to the same
        ' section; reordering one array without the others would write rows under the wrong key.
        Dim keys() As String = {"Color", "Data", "Poly", "AnimX", "AnimY", "AnimZ"}
        Dim grids() As SourceGrid2.Grid = {GridColor, GridData, GridPoly, GridAnimX, GridAnimY, GridAnimZ}
        ' Column indexes read for each grid. Data takes six values when iPolyU is below zero and
        ' only X,Y,Z otherwise. Data and Poly start at column 2, and Poly skips column 7. For
        ' example, a Poly row reads columns 2–6, then 8 and 9.
        Dim cols()() As Integer = {New Integer() {1, 2, 3, 4}, If(iPolyU < 0, New Integer() {2, 3, 4, 5, 6, 7}, New Integer() {2, 3, 4}), New Integer() {2, 3, 4, 5, 6, 8, 9}, New Integer() {1, 2, 3, 4, 5}, New Integer() {1, 2, 3, 4, 5}, New Integer() {1, 2, 3, 4, 5}}
        ' The FX value comes from oVOBJin rather than from any grid, and the name comes from the
        ' text box, so these two lines always come before the section lines.
        Dim lines As New List(Of String) From {"FX=" & oVOBJin.FX, "Name=" & objName.Text}
        For g As Integer = 0 To grids.Length - 1
            Dim grid As SourceGrid2.Grid = grids(g)
            ' Starts at 1 to skip the header row; a grid holding only its header adds no lines for
            ' its key.
            For r As Integer = 1 To grid.RowsCount - 1
                ' The loop counter is copied into a local so the lambda below uses a plain
                ' variable.
                Dim row As Integer = r
                ' Values are converted with Main.USNum as the format provider, so the decimal
                ' separator does not follow the user's culture. For example, a Color row holding
                ' 3, 10, 20, 30 in columns 1–4 becomes "Color 3,10,20,30".
                lines.Add(keys(g) & " " & String.Join(",", cols(g).Select(Function(c) Convert.ToString(grid(row, c).Value, Main.USNum))))
            Next
        Next
        ' The entry is fetched again by code, so its file name, visibility and origin are taken as
        ' they are now.
        Dim oV As VOBJClasses.Objects.VOBJ = SettingsGeneral.VOBJList.ItemByCode(VOBJCode)
        ' The new object is parsed from the collected lines and given the current entry's origin.
        Dim oEdited As New VOBJClasses.Objects.VOBJ(lines.ToArray(), oV.VOBJOrigin)
        oEdited.FileName = oV.FileName
        oEdited.visible = oV.visible
        ' ReplaceMe is called on the existing list entry, so the entry keeps its place in the
        ' list.
        oV.ReplaceMe(oEdited)
        ' Rebuilds the list and passes the ID found for the edited code, so the same entry is
        ' chosen again after the rebuild.
        RenderControls.BuildListOfVOBJ(SettingsGeneral.VOBJList.FindIDbyCode(VOBJCode))
        ObjectChanged(False)
    End Sub

End Class
