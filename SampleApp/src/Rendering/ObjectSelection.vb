' Keeps three 1-based selection lists of faces, edges and vertices in shared arrays and counts
' (aSelPoly/iNumSelPoly, aSelEdge/iNumSelEdge, aSelPoint/iNumSelPoint), and mirrors each entry in
' the isSelected flag of the matching RenderFaces, RenderEdges or RenderVertices item. A selection
' is tied to one object: the first item added sets ObjectSelected and syncs the object grid and
' color grid through SelectVOBJObject, and later items from another object are rolled back. Hit
' testing walks faces in FaceOrder, keeps one face under the screen point, then derives the edge
' and vertex under it and stores them in FaceOver, EdgeOver and VertexOver.
Imports System.Drawing.Drawing2D
Imports VOBJClasses

Namespace Rendering
<Serializable()> Friend Module ObjectSelection
#Region "Selection"
#Region "Selection"
#Region "Compile Selected Objects List"
    ''' <summary>
    ''' Swaps every OldID entry in the face list for NewID and moves the isSelected flag with it.
    ''' Position 0 is skipped because the lists start at 1.
    ''' </summary>
    Friend Sub AdjustSelected(ByVal OldID As Integer, ByVal NewID As Integer)
        Dim I As Integer
        For I = 1 To iNumSelPoly
            If aSelPoly(I) = OldID Then
                RenderFaces(aSelPoly(I)).isSelected = False
                aSelPoly(I) = NewID
                RenderFaces(aSelPoly(I)).isSelected = True
            End If
        Next
    End Sub
#End Region

#Region "ResetSelections"
    ''' <summary>
    ''' Clears the flags and zeroes the entries. It refreshes the canvas and sets bChanged only when
    ''' something was selected, and it returns 0 in every case.
    ''' </summary>
    Friend Function ResetSelectedPoly(ByVal Canvas As CustomPanel)
        Dim I As Integer
        If iNumSelPoly <> 0 Then
            For I = 1 To iNumSelPoly
                RenderFaces(aSelPoly(I)).isSelected = False
                aSelPoly(I) = 0
            Next
            ObjectSelected = -1
            Canvas.Refresh()
            bChanged = True
        End If
        Return 0
    End Function
    Friend Function ResetSelectedEdge(ByVal Canvas As CustomPanel)
        Dim I As Integer
        If iNumSelEdge <> 0 Then
            For I = 1 To iNumSelEdge
                RenderEdges(aSelEdge(I)).isSelected = False
                aSelEdge(I) = 0
            Next
            ObjectSelected = -1
            Canvas.Refresh()
            bChanged = True
        End If
        Return 0
    End Function
    Friend Function ResetSelectedPoint(ByVal Canvas As CustomPanel)
        Dim I As Integer
        If iNumSelPoint <> 0 Then
            For I = 1 To iNumSelPoint
                RenderVertices(aSelPoint(I)).isSelected = False
                aSelPoint(I) = 0
            Next
            ObjectSelected = -1
            Canvas.Refresh()
            bChanged = True
        End If
        Return 0
    End Function
#End Region

#Region "MultiSelect"
    ''' <summary>
    ''' Returns the 1-based position of Poly in the list, or 0 when it is absent. Because positions
    ''' start at 1, 0 is a safe "not found" value, and a nonzero result can be passed straight to
    ''' DeSelectPoly.
    ''' </summary>
    Friend Function isPolySelected(ByVal Poly As Integer)
        Dim I As Integer
        If iNumSelPoly <> 0 Then
            For I = 1 To iNumSelPoly
                If aSelPoly(I) = Poly Then Return I
            Next
            Return 0
        Else
            Return 0
        End If
    End Function
    Friend Function isEdgeSelected(ByVal Edge As Integer)
        Dim I As Integer
        If iNumSelEdge <> 0 Then
            For I = 1 To iNumSelEdge
                If aSelEdge(I) = Edge Then Return I
            Next
            Return 0
        Else
            Return 0
        End If
    End Function
    Friend Function isPointSelected(ByVal Vert As Integer)
        Dim I As Integer
        If iNumSelPoint <> 0 Then
            For I = 1 To iNumSelPoint
                If aSelPoint(I) = Vert Then Return I
            Next
            Return 0
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Index is a list position, not a face ID. Later entries shift down by one, so [7,9,4] with
    ''' Index 1 becomes [9,4,0] with a count of 2.
    ''' </summary>
    Friend Sub DeSelectPoly(ByVal Index As Integer)
        Dim I As Integer
        RenderFaces(aSelPoly(Index)).isSelected = False
        aSelPoly(Index) = 0
        If iNumSelPoly > Index Then
            For I = Index + 1 To iNumSelPoly
                aSelPoly(I - 1) = aSelPoly(I)
                aSelPoly(I) = 0
            Next
        End If
        iNumSelPoly = iNumSelPoly - 1
        ' With nothing left selected, the next SelectPoly may lock onto any object.
        If iNumSelPoly = 0 Then ObjectSelected = -1
    End Sub
    Friend Sub DeSelectEdge(ByVal Index As Integer)
        Dim I As Integer
        RenderEdges(aSelEdge(Index)).isSelected = False
        aSelEdge(Index) = 0
        If iNumSelEdge > Index Then
            For I = Index + 1 To iNumSelEdge
                aSelEdge(I - 1) = aSelEdge(I)
                aSelEdge(I) = 0
            Next
        End If
        iNumSelEdge = iNumSelEdge - 1
        If iNumSelEdge = 0 Then ObjectSelected = -1
    End Sub
    Friend Sub DeSelectPoint(ByVal Index As Integer)
        Dim I As Integer
        RenderVertices(aSelPoint(Index)).isSelected = False
        aSelPoint(Index) = 0
        If iNumSelPoint > Index Then
            For I = Index + 1 To iNumSelPoint
                aSelPoint(I - 1) = aSelPoint(I)
                aSelPoint(I) = 0
            Next
        End If
        iNumSelPoint = iNumSelPoint - 1
        If iNumSelPoint = 0 Then ObjectSelected = -1
    End Sub

    ''' <summary>
    ''' Appends the face first, then keeps it only when it is the first entry or belongs to
    ''' ObjectSelected. For example, if ObjectSelected is 3 and the face's ObjID is 5, the count
    ''' drops back and no flag changes.
    ''' </summary>
    Friend Sub SelectPoly(ByVal Poly As Integer)
        iNumSelPoly = iNumSelPoly + 1
        aSelPoly(iNumSelPoly) = Poly
        If iNumSelPoly = 1 Then
            ObjectSelected = RenderFaces(aSelPoly(iNumSelPoly)).ObjID
            RenderFaces(aSelPoly(iNumSelPoly)).isSelected = True
            ' Compares by ObjID but syncs the lists using the face's vObjID.
            SelectVOBJObject(RenderFaces(aSelPoly(iNumSelPoly)).vObjID)
        Else
            If ObjectSelected <> RenderFaces(aSelPoly(iNumSelPoly)).ObjID Then
                aSelPoly(iNumSelPoly) = 0
                iNumSelPoly = iNumSelPoly - 1
            Else
                RenderFaces(aSelPoly(iNumSelPoly)).isSelected = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as SelectPoly, except that the owning object is compared through vObjID.
    ''' </summary>
    Friend Sub SelectEdge(ByVal Edge As Integer)
        iNumSelEdge = iNumSelEdge + 1
        aSelEdge(iNumSelEdge) = Edge
        If iNumSelEdge = 1 Then
            ObjectSelected = RenderEdges(aSelEdge(iNumSelEdge)).vObjID
            RenderEdges(aSelEdge(iNumSelEdge)).isSelected = True
            SelectVOBJObject(ObjectSelected)
        Else
            If ObjectSelected <> RenderEdges(aSelEdge(iNumSelEdge)).vObjID Then
                aSelEdge(iNumSelEdge) = 0
                iNumSelEdge = iNumSelEdge - 1
            Else
                RenderEdges(aSelEdge(iNumSelEdge)).isSelected = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Same flow as SelectEdge, for vertices.
    ''' </summary>
    Friend Sub SelectPoint(ByVal Vert As Integer)
        iNumSelPoint = iNumSelPoint + 1
        aSelPoint(iNumSelPoint) = Vert
        If iNumSelPoint = 1 Then
            ObjectSelected = RenderVertices(aSelPoint(iNumSelPoint)).vObjID
            RenderVertices(aSelPoint(iNumSelPoint)).isSelected = True
            SelectVOBJObject(ObjectSelected)
        Else
            If ObjectSelected <> RenderVertices(aSelPoint(iNumSelPoint)).vObjID Then
                aSelPoint(iNumSelPoint) = 0
                iNumSelPoint = iNumSelPoint - 1
            Else
                RenderVertices(aSelPoint(iNumSelPoint)).isSelected = True
            End If
        End If
    End Sub
#End Region
    ''' <summary>
    ''' objid is used both as the row index in VOBJListGrid and as the item index in VOBJList. An
    ''' unchanged selection returns early, which avoids rebuilding the color grid.
    ''' </summary>
    Friend Sub SelectVOBJObject(ByVal objid As Integer)
        'Select Object in ListView
        If SettingsGeneral.m_VOBJSelected = objid Then Exit Sub
        SettingsGeneral.VOBJListGrid.CurrentCell = SettingsGeneral.VOBJListGrid.Rows(objid).Cells(0)
        SettingsGeneral.VOBJListGrid.CurrentCell.Selected = True
        SettingsGeneral.oV = SettingsGeneral.VOBJList.Item(objid)
        SettingsGeneral.m_VOBJSelected = objid
        Sample.ColorGrid1.ClearColors()
        Sample.ColorGrid1.VOBJ(SettingsGeneral.oV)
        Dim i As Integer
        ' Rebuilds the color grid from the object's colors, indexes 0 to ColorCount-1. Each entry
        ' is cast to Base.Color to read its R, G and B values.
        For i = 0 To SettingsGeneral.oV.ColorCount - 1
            Sample.ColorGrid1.AddColor(SettingsGeneral.oV.Colors.Item(i, False).ID(False), CType(SettingsGeneral.oV.Colors.Item(i, False), VOBJClasses.Base.Color).R, CType(SettingsGeneral.oV.Colors.Item(i, False), VOBJClasses.Base.Color).G, CType(SettingsGeneral.oV.Colors.Item(i, False), VOBJClasses.Base.Color).B)
        Next
        Sample.ColorGrid1.Refresh()
        Messages.UpdateInfo()
    End Sub
#Region "GetFaceEdgeVertexBy Point"
    ''' <summary>
    ''' FaceDepth starts at 0, so the first hit is taken whatever its object. After that, a hit
    ''' replaces it only when its depth is larger and it belongs to ObjectSelected, or when nothing
    ''' is selected.
    ''' </summary>
    Friend Sub FaceEdgeVertexByPoint(ByVal Point As Point)
        Dim I As Integer, Dpt As Single
        Dim FaceDepth As Single
        Dim FaceOver As Integer = -1
        Dim Vtest() As Integer = New Integer() {-1, -1, -1}
        Dim ReturnVerts() As Integer = New Integer() {-1, -1, -1}
        Dim Face As RenderFace
        Dim IDtest As Integer = -1
        Dim objid As Integer = -1
        For I = 0 To NUM_POLY - 1
            Face = RenderFaces(VOBJClasses.Main.FaceOrder(I))
            If Not Face.isInvalid Then
                Vtest = PointIsInPolygon(Face, Point)
                If Vtest(0) = 1 Then
                    ' Depth is read by draw-order position I, while the face itself is found
                    ' through FaceOrder(I).
                    Dpt = VOBJClasses.Main.FaceDepth(I)
                    If FaceDepth = 0 Or (Dpt > FaceDepth And (ObjectSelected = -1 Or ObjectSelected = Face.ObjID)) Then
                        FaceDepth = Dpt : FaceOver = VOBJClasses.Main.FaceOrder(I) : objid = Face.ObjID : ReturnVerts(0) = Vtest(1) : ReturnVerts(1) = Vtest(2) : IDtest = Vtest(3)
                    End If
                End If
            End If
        Next
        RenderingGlobals.FaceOver = FaceOver
        ' An edge is looked up only when the point lay on an outline segment, and only within the
        ' owning object's edge range in m_EdgeOffsets.
        If ReturnVerts(0) <> -1 Then EdgeOver = GetEdgeByPoints(m_EdgeOffsets(objid), ReturnVerts(0), ReturnVerts(1)) Else EdgeOver = -1
        VertexOver = IDtest
    End Sub
    ''' <summary>
    ''' Scans the inclusive range offs.X to offs.Y. A match in the same direction ends the scan at
    ''' once. A reversed match is remembered, but a later match can replace it. Returns -1 when
    ''' nothing matches.
    ''' </summary>
    Friend Function GetEdgeByPoints(ByVal offs As Point, ByVal p1 As Integer, ByVal p2 As Integer) As Integer
        Dim I As Integer, Found As Integer = -1

        For I = offs.X To offs.Y
            If RenderEdges(I).p1 = p1 And RenderEdges(I).p2 = p2 Then
                'Same as the edge var, so finish (ignore inverse edges)
                Found = RenderEdges(I).ID
                Exit For
            ElseIf RenderEdges(I).p2 = p1 And RenderEdges(I).p1 = p2 Then
                'Is an inverse edge
                Found = RenderEdges(I).ID
            End If
        Next

        Return Found
    End Function
    Friend Function PointEqual(ByVal p1 As PointF, ByVal p2 As PointF) As Boolean
        ' Inclusive tolerance of 2 on each axis, so (10,10) against (12,8) is equal but (13,10) is
        ' not.
        If p1.X >= p2.X - 2 And p1.X <= p2.X + 2 And p1.Y >= p2.Y - 2 And p1.Y <= p2.Y + 2 Then Return True
        Return False
    End Function
    ''' <summary>
    ''' Returns four values: [0] is 1 when the point is inside or on the outline, [1] and [2] are
    ''' the vertex IDs of the edge under the point, and [3] is the vertex under it. A slot holds -1
    ''' when nothing was found.
    ''' </summary>
    Friend Function PointIsInPolygon(ByVal face As RenderFace, ByVal target_point As Point) As Integer()
        Dim i As Integer, p1 As Integer, p2 As Integer
        Dim points() As PointF, path As GraphicsPath
        points = face.dp
        path = New GraphicsPath()
        i = 0
        p2 = 0

        Dim ReturnVert() As Integer = New Integer() {0, -1, -1, -1}
        ' Add the polygon to the path.
        path.AddPolygon(points)

        If path.IsVisible(target_point) Then ReturnVert(0) = 1 Else ReturnVert(0) = 0
        ' The outline test uses the width of Pens.Red, so points just outside the fill still count
        ' as a hit and go on to edge and vertex detection.
        If path.IsOutlineVisible(target_point, Pens.Red) Then
            ReturnVert(0) = 1
            i = UBound(points)
            For p1 = 0 To i
                ' Mod closes the polygon, so with three points p1=2 pairs with p2=0.
                p2 = (p1 + 1) Mod (i + 1)
                If PointIsOnEdge(points(p1), points(p2), target_point) Then
                    ' Drawing-point indexes map to ps indexes through swappoints, which returns
                    ' 1-based positions.
                    ReturnVert(1) = face.ps(swappoints(p1, face.Swapped))
                    ReturnVert(2) = face.ps(swappoints(p2, face.Swapped))
                    Exit For
                End If
            Next
            ' Starts at 1, in line with the 1-based mapping. Later matches overwrite earlier ones,
            ' so the last vertex within tolerance wins.
            For i = 1 To face.ps.Length - 1
                If PointEqual(target_point, RenderVertices(face.ps(i)).dv) Then
                    'Point is a vertex, save as the vertex
                    ReturnVert(3) = face.ps(i)
                End If
            Next
        End If

        path.Dispose()
        Return ReturnVert
    End Function
    ''' <summary>
    ''' Unswapped, this adds 1 (0 becomes 1). Swapped, it maps 0 to 2, 1 to 1, 2 to 4 and 3 to 3.
    ''' Any other value falls through and returns the Integer default of 0.
    ''' </summary>
    Friend Function swappoints(ByVal p As Integer, ByVal swapped As Boolean) As Integer
        If swapped = True Then
            Select Case p
                Case 0 : Return 2
                Case 1 : Return 1
                Case 2 : Return 4
                Case 3 : Return 3
            End Select
        Else
            Return p + 1
        End If
    End Function
    ''' <summary>
    ''' Builds a one-segment path and uses the pen-width outline hit test. Using disposes the path
    ''' even on the early Return.
    ''' </summary>
    Friend Function PointIsOnEdge(ByVal P1 As PointF, ByVal p2 As PointF, ByVal target_point As Point) As Boolean
        ' See if target_point is on this line.
        Using outline_path As New GraphicsPath
        outline_path.AddLine(P1, p2)
        Return outline_path.IsOutlineVisible(target_point, Pens.Red)
        End Using
    End Function
#End Region
#End Region
#End Region
End Module
End Namespace
