Imports VOBJClasses.Objects
Imports VOBJClasses.Structures

''' <summary>
''' Changes to the selected object (oV, row m_VOBJSelected of the list) from the Edit menu and the
''' Manipulation panel, the auto-manipulation presets, and the selection of objects and primitives.
''' Each change calls the VOBJ method that does the work, then rebuilds the list, the info labels
''' and the preview.
''' </summary>
Public Module AdjObject

#Region "Selection"
    ''' <summary>
    ''' Makes list object idx the current object and shows its numbers. Save is enabled only when
    ''' the object has a source file in the VOBJ format that Save writes.
    ''' </summary>
    Public Sub SelectVOBJ(ByVal idx As Integer)
        If idx < 0 Or idx > VOBJList.Count - 1 Then Exit Sub
        oV = VOBJList.Item(idx)
        m_VOBJSelected = idx
        ' The colour pop-up is rebuilt from the new object the next time it opens.
        ColorListLoaded = False
        ' The edit view's colour grid holds the colours of the current object, as a pick there sets it.
        Sample.ColorGrid1.ClearColors()
        Sample.ColorGrid1.VOBJ(oV)
        For i As Integer = 0 To oV.ColorCount - 1
            Sample.ColorGrid1.AddColor(oV.Colors(i).ID, oV.Colors(i).R, oV.Colors(i).G, oV.Colors(i).B)
        Next
        Sample.mSave.Enabled = IO.File.Exists(oV.FileName) And oV.VOBJOrigin = Enums.VOBJOrigin.From_VOBJ_File
        UpdateInfo()
    End Sub

    ''' <summary>
    ''' Selects the primitive whose ObjectName is sName (the Create menu's text) in the generator
    ''' list and fills the generator panel with its settings.
    ''' </summary>
    Public Sub SelectObjectByName(ByVal sName As String)
        Dim idx As Integer = PrimitivesList.FindIndex(Function(p) p.ObjectName = sName)
        If idx = -1 Then Exit Sub
        m_SelObject = idx
        ' ObjSelectionOff is set while the row is selected, as Sample_Load does when it fills the list.
        ObjSelectionOff = True
        Sample.lstPrimitives.CurrentCell = Sample.lstPrimitives.Rows(idx).Cells(1)
        ObjSelectionOff = False
        selobject(idx)
    End Sub

    Private Function HasObject() As Boolean
        If VOBJList Is Nothing OrElse m_VOBJSelected < 0 OrElse m_VOBJSelected > VOBJList.Count - 1 Then
            sysMessages.AddError("No object selected.")
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rebuilds the grid row, the info labels and the preview after oV changed.
    ''' </summary>
    Private Sub ObjectChanged()
        BuildListOfVOBJ(m_VOBJSelected)
    End Sub
#End Region

#Region "Rename"
    ''' <summary>
    ''' Opens the inline name editor txtName over lblName. Enter or leaving the box renames the
    ''' object, Escape cancels.
    ''' </summary>
    Public Sub lblName_DblClick(Optional ByVal sender As Object = Nothing, Optional ByVal e As EventArgs = Nothing)
        If Not HasObject() Then Exit Sub
        Sample.txtName.Bounds = Sample.lblName.Bounds
        Sample.txtName.Text = oV.Name
        Sample.txtName.Visible = True
        Sample.txtName.BringToFront()
        Sample.txtName.Focus()
        Sample.txtName.SelectAll()
    End Sub

    Public Sub txtName_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
        If e.KeyCode = Keys.Enter Then
            e.SuppressKeyPress = True
            txtName_Leave(sender, e)
        ElseIf e.KeyCode = Keys.Escape Then
            e.SuppressKeyPress = True
            Sample.txtName.Visible = False
        End If
    End Sub

    Public Sub txtName_Leave(ByVal sender As Object, ByVal e As EventArgs)
        If Not Sample.txtName.Visible Then Exit Sub
        ' Hidden first: hiding moves the focus away and raises Leave again, which then does nothing.
        Sample.txtName.Visible = False
        Dim s As String = Trim(Sample.txtName.Text)
        If s <> "" And HasObject() AndAlso s <> oV.Name Then
            oV.Name = s
            VOBJListGrid.Rows(m_VOBJSelected).Cells(1).Value = s
            SelectGridRow(m_VOBJSelected)
        End If
    End Sub
#End Region

#Region "Manipulation"
    ''' <summary>
    ''' Runs the change named by code, as the Tags of the Manipulation panel's buttons hold it:
    ''' cx, cy, cz, ca centre on X, Y, Z or all axes; fx, fy, fz flip on X, Y or Z.
    ''' </summary>
    Public Sub DoWhat(ByVal code As String, Optional ByVal msg As String = "")
        If Not HasObject() Then Exit Sub
        If msg <> "" Then sysMessages.AddInfo(msg)
        Select Case LCase(code)
            Case "cx" : oV.CenterX()
            Case "cy" : oV.CenterY()
            Case "cz" : oV.CenterZ()
            Case "ca" : oV.CenterAll()
            Case "fx" : oV.Flipx()
            Case "fy" : oV.Flipy()
            Case "fz" : oV.Flipz()
            Case Else
                sysMessages.AddError("Unknown object adjustment: " & code)
                Exit Sub
        End Select
        ObjectChanged()
    End Sub

    ''' <summary>
    ''' Reads the menu's X, Y and Z boxes into sX, sY, sZ (and a second triple into sX2, sY2, sZ2).
    ''' An empty box counts as def (def2), the value that changes nothing. False, with a message,
    ''' when a box holds no number.
    ''' </summary>
    Public Function ModObject(ByVal tX As ToolStripTextBox, ByVal tY As ToolStripTextBox, ByVal tZ As ToolStripTextBox, ByVal def As Double, ByVal sAction As String, _
                              Optional ByVal tX2 As ToolStripTextBox = Nothing, Optional ByVal tY2 As ToolStripTextBox = Nothing, Optional ByVal tZ2 As ToolStripTextBox = Nothing, _
                              Optional ByVal def2 As Double = 1, Optional ByVal sName1 As String = "", Optional ByVal sName2 As String = "") As Boolean
        Return ReadBoxes(sAction, sName1, def, tX, tY, tZ, sX, sY, sZ) AndAlso (tX2 Is Nothing OrElse ReadBoxes(sAction, sName2, def2, tX2, tY2, tZ2, sX2, sY2, sZ2))
    End Function

    Private Function ReadBoxes(ByVal sAction As String, ByVal sName As String, ByVal def As Double, ByVal tX As ToolStripTextBox, ByVal tY As ToolStripTextBox, ByVal tZ As ToolStripTextBox, _
                               ByRef x As Double, ByRef y As Double, ByRef z As Double) As Boolean
        If ReadBox(tX, def, x) And ReadBox(tY, def, y) And ReadBox(tZ, def, z) Then Return True
        sysMessages.AddError(sAction & ": " & LTrim(sName & " values must be numbers, for example 1.5"))
        Return False
    End Function

    Private Function ReadBox(ByVal t As ToolStripTextBox, ByVal def As Double, ByRef v As Double) As Boolean
        If Trim(t.Text) = "" Then t.Text = def.ToString(USNum)
        Return ReadNumber(t.Text, v)
    End Function

    Private Function ReadNumber(ByVal s As String, ByRef v As Double) As Boolean
        Return Double.TryParse(Trim(s), Globalization.NumberStyles.Float, USNum, v)
    End Function

    ''' <summary>
    ''' {all, all, all} when prop (one factor for every axis) is on, else {x, y, z}.
    ''' </summary>
    Private Function Factors(ByVal prop As Boolean, ByVal all As Double, ByVal x As Double, ByVal y As Double, ByVal z As Double) As Double()
        If prop Then Return New Double() {all, all, all}
        Return New Double() {x, y, z}
    End Function

    Public Sub ShiftObject(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        If Not HasObject() Then Exit Sub
        oV.Translate(x, y, z)
        ObjectChanged()
    End Sub

    Public Sub ScaleObject(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        If Not HasObject() Then Exit Sub
        oV.Scale(x, y, z)
        ObjectChanged()
    End Sub

    ''' <summary>
    ''' Angles in whole degrees.
    ''' </summary>
    Public Sub RotateObject(ByVal x As Double, ByVal y As Double, ByVal z As Double)
        If Not HasObject() Then Exit Sub
        oV.Rotate(CInt(x), CInt(y), CInt(z))
        ObjectChanged()
    End Sub

    Public Sub AutoScaleObject()
        If Not HasObject() Then Exit Sub
        oV.AutoScale()
        ObjectChanged()
    End Sub

    ''' <summary>
    ''' Adds to the object a copy of its points, polygons and animations, shifted by x, y, z and
    ''' then scaled by x2, y2, z2.
    ''' </summary>
    Public Sub CloneObject(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal z2 As Double)
        If Not HasObject() Then Exit Sub
        oV.Duplicate(x, y, z, x2, y2, z2)
        VOBJList.RecalculateUniversalTransf()
        ObjectChanged()
    End Sub

    ''' <summary>
    ''' Rounds the point coordinates to prec digits after the decimal point; -1 leaves them.
    ''' </summary>
    Public Sub RoundDataPoints(ByVal prec As Integer)
        If Not HasObject() Then Exit Sub
        oV.Precision(prec)
        ObjectChanged()
    End Sub

    Public Sub RemoveUnused()
        If Not HasObject() Then Exit Sub
        Try
            oV.RemoveUnusedColors()
            ' A clone looks colours up by ID - 1: number them 1, 2, ... in list order.
            oV.RenumberColors()
            oV.RemoveUnusedDataPoints()
        Catch ex As Exception
            sysMessages.AddError("Error while removing unused colours and data points: " & ex.Message)
        End Try
        VOBJList.RecalculateUniversalTransf()
        ObjectChanged()
    End Sub

    Public Sub UpdateEdges()
        If Not HasObject() Then Exit Sub
        oV.BuildEdgeList()
        ObjectChanged()
    End Sub

    ''' <summary>
    ''' Ripple around axis (0 X, 1 Y, 2 Z) through the origin, as rings on water: each point moves
    ''' along the axis by amplitude * sin(2 * pi * (r - shift) / wavelength), r being its distance
    ''' from the axis, so the wave runs outwards from the axis and starts at r = shift.
    ''' </summary>
    Public Sub RippleObject(ByVal axis As Integer, ByVal shift As Double, ByVal amplitude As Double, ByVal wavelength As Double)
        If Not HasObject() Then Exit Sub
        If axis < 0 Or axis > 2 Or wavelength <= 0 Then
            sysMessages.AddError("Ripple needs an axis and a wave length above 0.")
            Exit Sub
        End If
        For Each p As VVertex In oV.Points
            Dim c() As Double = {p.X, p.Y, p.Z}
            Dim u As Double = c((axis + 1) Mod 3)
            Dim v As Double = c((axis + 2) Mod 3)
            Dim r As Double = Math.Sqrt(u * u + v * v)
            Dim d() As Double = {0, 0, 0}
            d(axis) = amplitude * Math.Sin(2 * Math.PI * (r - shift) / wavelength)
            p.Translate(d(0), d(1), d(2))
        Next
        oV.Points.RecalcMinMax()
        oV.Modified = True
        sysMessages.AddInfo(String.Format("Object [i]Rippled[/i] around the [b]{0}[/b]: shift [b]{1}[/b], amplitude [b]{2}[/b], wave length [b]{3}[/b]", Sample.lstAdjRippleAxis.Items(axis), shift, amplitude, wavelength))
        VOBJList.RecalculateUniversalTransf()
        ObjectChanged()
    End Sub

    ''' <summary>
    ''' Applies a whole auto-manipulation preset: remove unused, scale (or auto-scale), rotate,
    ''' flip, centre, offset, clone (when a clone offset is set) and rounding, in that order.
    ''' </summary>
    Public Sub AdjustObject(ByVal obj As VOBJ, ByVal sett As VOBJAdjustmentSettings)
        With sett
            If .RemoveUnused Then
                obj.RemoveUnusedColors()
                obj.RenumberColors()
                obj.RemoveUnusedDataPoints()
            End If
            Dim f() As Double = Factors(.ScaleProp, .ScaleAll, .ScaleX, .ScaleY, .ScaleZ)
            If .AutoScale Then
                obj.AutoScale()
            ElseIf f(0) <> 1 Or f(1) <> 1 Or f(2) <> 1 Then
                obj.Scale(f(0), f(1), f(2))
            End If
            If .RotateX <> 0 Or .RotateY <> 0 Or .RotateZ <> 0 Then obj.Rotate(CInt(.RotateX), CInt(.RotateY), CInt(.RotateZ))
            If .FlipX Then obj.Flipx()
            If .FlipY Then obj.Flipy()
            If .FlipZ Then obj.Flipz()
            If .CenterAll Then
                obj.CenterAll()
            Else
                If .CenterX Then obj.CenterX()
                If .CenterY Then obj.CenterY()
                If .CenterZ Then obj.CenterZ()
            End If
            If .OffX <> 0 Or .OffY <> 0 Or .OffZ <> 0 Then obj.Translate(.OffX, .OffY, .OffZ)
            If .CloneOffX <> 0 Or .CloneOffY <> 0 Or .CloneOffZ <> 0 Then
                f = Factors(.CloneScaleProp, .CloneScaleAll, .CloneScaleX, .CloneScaleY, .CloneScaleZ)
                obj.Duplicate(.CloneOffX, .CloneOffY, .CloneOffZ, f(0), f(1), f(2))
            End If
            obj.Precision(.Precision)
        End With
    End Sub
#End Region

#Region "Manipulation panel"
    Public Sub btnShift_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Sample.shift.isError Then Exit Sub
        ShiftObject(Sample.shift.X, Sample.shift.Y, Sample.shift.Z)
    End Sub

    Public Sub btnScale_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Sample.scaleo.isError Then Exit Sub
        If Sample.scaleo.Auto Then
            AutoScaleObject()
        Else
            Dim f() As Double = Factors(Sample.scaleo.Prop, Sample.scaleo.Scale, Sample.scaleo.X, Sample.scaleo.Y, Sample.scaleo.Z)
            ScaleObject(f(0), f(1), f(2))
        End If
    End Sub

    Public Sub btnRotate_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Sample.rotate.isError Then Exit Sub
        RotateObject(Sample.rotate.XAngle, Sample.rotate.YAngle, Sample.rotate.ZAngle)
    End Sub

    Public Sub btnRound_Click(ByVal sender As Object, ByVal e As EventArgs)
        RoundDataPoints(Sample.aprecision.Precision)
    End Sub

    Public Sub btnClone_Click(ByVal sender As Object, ByVal e As EventArgs)
        If Sample.cshift.isError Or Sample.cscale.isError Then Exit Sub
        Dim f() As Double = Factors(Sample.cscale.Prop, Sample.cscale.Scale, Sample.cscale.X, Sample.cscale.Y, Sample.cscale.Z)
        CloneObject(Sample.cshift.X, Sample.cshift.Y, Sample.cshift.Z, f(0), f(1), f(2))
    End Sub

    Public Sub btnAdjRipple_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim v(2) As Double
        If ReadNumber(Sample.txtAdjRippleShift.Text, v(0)) And ReadNumber(Sample.txtAdjRippleAmplitude.Text, v(1)) And ReadNumber(Sample.txtAdjRippleWaveLength.Text, v(2)) Then
            RippleObject(Sample.lstAdjRippleAxis.SelectedIndex, v(0), v(1), v(2))
        Else
            sysMessages.AddError("Ripple: shift, amplitude and wave length must be numbers, for example 1.5")
        End If
    End Sub

    ''' <summary>
    ''' The Clone and Ripple tab pictures: shows the clicked tab's panel and its "on" picture, the
    ''' other tab's "off" picture (imgAdjTabsOn/imgAdjTabsOff, indexed like lAdjEffectTabPics).
    ''' </summary>
    Public Sub imgAdjEffectTab_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim sel As Integer = lAdjEffectTabPics.IndexOf(sender)
        For i As Integer = 0 To lAdjEffectTabPics.Count - 1
            lAdjEffectTabPanels(i).Visible = (i = sel)
            If i = sel Then
                lAdjEffectTabPics(i).Image = Sample.imgAdjTabsOn.Images(i)
            Else
                lAdjEffectTabPics(i).Image = Sample.imgAdjTabsOff.Images(i)
            End If
        Next
    End Sub
#End Region

    ''' <summary>
    ''' A cursor showing img, or the cross cursor where a cursor cannot be made from an icon
    ''' handle: Mono's Cursor takes the handle for an X cursor, so an icon there fails later with
    ''' an X BadCursor error instead of throwing.
    ''' </summary>
    Public Function CreateCursor(ByVal img As Image) As Cursor
        Try
            If Type.GetType("Mono.Runtime") Is Nothing Then Return New Cursor(New Bitmap(img).GetHicon())
        Catch ex As Exception
        End Try
        Return Cursors.Cross
    End Function
End Module
