#Region "Imports"

Imports VRenderLib,Microsoft.DirectX,System.Math,System.Windows.Forms
Imports VOBJClasses

#End Region

Namespace Rendering

    <Serializable()> Friend Module EditFunctions

        Friend Function DegToRad(ByVal Deg As Double) As Single
            Return CSng(Deg * Math.PI / 180)
        End Function

        Friend Function RadToDeg(ByVal Rad As Single) As Double
            Return CDbl(Rad * 180 / Math.PI)
        End Function

        ''' <summary>
        ''' Wraps R in place and also returns it, giving a value from 0 to 360. 725 becomes 5 and
        ''' -30 becomes 330. Exactly 360 stays 360 because the loop only runs while R is above 360.
        ''' </summary>
        Friend Function CheckRotation(ByRef R As Single) As Single
            If R >= 360 Then
                While R > 360
                    R = R - 360
                End While
            End If
            If R < 0 Then
                While R < 0
                    R = R + 360
                End While
            End If
            Return R
        End Function

        ''' <summary>
        ''' Counts how many corners of Polya also appear among the corners of polyb, comparing
        ''' vertex indices, so the result is 0 to 3.
        ''' </summary>
        Friend Function NumberOfSharedPoints(ByVal Polya As RenderFace, ByVal polyb As RenderFace) As Integer
            Dim intCounter As Integer = 0

            If Polya.P1 = polyb.P1 Or Polya.P1 = polyb.P2 Or Polya.P1 = polyb.P3 Then
                intCounter = intCounter + 1
            End If

            If Polya.P2 = polyb.P1 Or Polya.P2 = polyb.P2 Or Polya.P2 = polyb.P3 Then
                intCounter = intCounter + 1
            End If

            If Polya.P3 = polyb.P1 Or Polya.P3 = polyb.P2 Or Polya.P3 = polyb.P3 Then
                intCounter = intCounter + 1
            End If

            Return intCounter

        End Function

        ''' <summary>
        ''' The mesh is recolored first, then the render data is rebuilt, then the color grid is
        ''' refilled from the mesh palette so grid IDs match oV.Colors. The alpha of both colors is
        ''' replaced by 255.
        ''' </summary>
        Friend Sub ApplyColorGradient(ByVal sender As System.Object, ByVal Gfrom As System.Drawing.Color, ByVal gto As System.Drawing.Color, ByVal Direct As MyControls.ColorGrid.GradientDirections)
            VectorMath.SetMeshColorGradient(oV, Direct, New Base.Color(Gfrom.R, Gfrom.G, Gfrom.B, 255), New Base.Color(gto.R, gto.G, gto.B, 255), 1)
            Meshloader(m_Volist, m_pict3d)
            Dim i As Integer
            Sample.ColorGrid1.ClearColors()
            For i = 0 To oV.ColorCount - 1
                Sample.ColorGrid1.AddColor(oV.Colors(i).ID, CType(oV.Colors(i), Base.Color).R, CType(oV.Colors(i), Base.Color).G, CType(oV.Colors(i), Base.Color).B)
            Next
            ' Selection goes back to the first palette entry after the grid is refilled.
            Sample.ColorGrid1.CurrentColorIndex = 0
        End Sub

        ''' <summary>
        ''' Same order as ApplyColorGradient: blend into the mesh, rebuild, then mirror the palette
        ''' into the grid. BlendC's alpha is ignored; Alpha and BlendRate are passed straight to
        ''' BlendMeshColor.
        ''' </summary>
        Friend Sub ApplyColorBlend(ByVal sender As System.Object, ByVal BlendC As System.Drawing.Color, ByVal Alpha As Integer, ByVal BlendRate As Double)
            VectorMath.BlendMeshColor(oV, New Base.Color(BlendC.R, BlendC.G, BlendC.B, 255), Alpha, BlendRate)
            Meshloader(m_Volist, m_pict3d)
            Dim i As Integer
            Sample.ColorGrid1.ClearColors()
            For i = 0 To oV.ColorCount - 1
                Sample.ColorGrid1.AddColor(oV.Colors(i).ID, CType(oV.Colors(i), Base.Color).R, CType(oV.Colors(i), Base.Color).G, CType(oV.Colors(i), Base.Color).B)
            Next
            Sample.ColorGrid1.CurrentColorIndex = 0
        End Sub

        Friend Sub DeletePolygons()
            Dim I As Integer
            ' aSelPoly is 1-based: entries 1 to iNumSelPoly hold render face indices.
            If iNumSelPoly > 0 Then
                m_meshloaded = False
                For I = 1 To iNumSelPoly
                    ' Each render face holds its surface, which is removed as itself: the
                    ' positions of the later surfaces move down with every removal.
                    m_Volist(RenderFaces(aSelPoly(I)).vObjID).Surfaces.Remove(RenderFaces(aSelPoly(I)).poly)
                    ' Each selection slot and the count are cleared so no selection refers to a
                    ' removed face.
                    aSelPoly(I) = 0
                Next
                iNumSelPoly = 0

                ' Render faces are rebuilt only after every removal, because the loop reads
                ' RenderFaces and needs it to still describe the mesh as it was before any
                ' removal.
                Meshloader(m_Volist, m_pict3d)

                TextFader.StartFader("Polygons Deleted")
            End If
        End Sub


#Region "Render conversion"

        ''' <summary>
        ''' Render vertices are the data of visible objects laid end to end in list order, with
        ''' hidden objects skipped. X is the object index and Y the vertex inside it; with visible
        ''' counts 10 then 5, idx 12 gives (1, 2).
        ''' </summary>
        Friend Function RenderVertexToVOBJVertexID(ByVal idx As Integer) As Point
            Dim I As Integer
            Dim V As Integer = 0
            V = idx
            For I = 0 To m_Volist.Count - 1
                If m_Volist(I).visible = True Then
                    ' Each passed object's count is subtracted; an index past all visible data
                    ' ends the loop and returns the default Point (0, 0).
                    If V >= m_Volist(I).DataCount Then
                        V = V - m_Volist(I).DataCount
                    Else
                        Return New Point(I, V)
                    End If
                End If
            Next
        End Function

        ''' <summary>
        ''' Same walk over visible objects as RenderVertexToVOBJVertexID, but by polygon count.
        ''' Returns the surface itself, or Nothing when idx is past every visible polygon.
        ''' </summary>
        Friend Function RenderPolyToVoBJPoly(ByVal idx As Integer) As VOBJClasses.Objects.Polygon
            Dim I As Integer
            Dim P As Integer = 0
            P = idx
            For I = 0 To m_Volist.Count - 1
                If m_Volist(I).visible = True Then
                    If P >= m_Volist(I).PolyCount Then
                        P = P - m_Volist(I).PolyCount
                    Else
                        Return m_Volist(I).Surfaces(P)
                    End If
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Returns (object index, polygon index inside it); an index past all visible polygons
        ''' gives the default Point (0, 0).
        ''' </summary>
        Friend Function RenderPolyToVOBJPolyID(ByVal idx As Integer) As Point
            Dim I As Integer
            Dim P As Integer
            P = idx
            For I = 0 To m_Volist.Count - 1
                If m_Volist(I).visible = True Then
                    If P >= m_Volist(I).PolyCount Then
                        P = P - m_Volist(I).PolyCount
                    Else
                        Return New Point(I, P)
                    End If
                End If
            Next
        End Function

#End Region



#Region "Collision Tests"

        ''' <summary>
        ''' True only for points strictly between the ends, so both endpoints and a zero-length
        ''' segment give False. For (0,0)-(4,2), the point (2,1) gives t = t2 = 0.5 and lies on the
        ''' segment.
        ''' </summary>
        Friend Function PointOnLineSegment2D(ByVal StartX As Double, ByVal StartY As Double, ByVal EndX As Double, ByVal EndY As Double, ByVal PointX As Double, ByVal PointY As Double) As Boolean
            'test if a point lies on a line segment
            Dim t As Double
            Dim t2 As Double
            Dim Verticies As Double
            Dim Horizontals As Double

            Verticies = EndX - StartX
            Horizontals = EndY - StartY

            PointOnLineSegment2D = False 'initialize the function

            If Verticies <> 0 Then
                If Horizontals <> 0 Then
                    t = (PointX - StartX) / Verticies
                    t2 = (PointY - StartY) / Horizontals

                    ' The two parameters are compared exactly, so a point off the line by any
                    ' rounding error is rejected.
                    If t = t2 Then
                        If t > 0 And t < 1 Then
                            'the point lies in the Line segment
                            PointOnLineSegment2D = True
                        End If
                    End If
                ElseIf PointY = StartY Then 'to prevent the possibility of a divition by zero we will assume certain things by checking to see if the y coords are the same
                    ' Horizontal segment: once the point's y matches, only the x range decides.
                    If StartX < EndX Then
                        If PointX > StartX And PointX < EndX Then
                            'the point lies in the line
                            PointOnLineSegment2D = True
                        End If
                    Else
                        If PointX > EndX And PointX < StartX Then
                            'the point lies in the line
                            PointOnLineSegment2D = True
                        End If
                    End If
                    t = (PointX - StartX) / Verticies
                    If t > 0 And t < 1 Then
                        'the point lies in the Line segment
                        PointOnLineSegment2D = True
                    End If
                End If
            ElseIf Horizontals <> 0 Then
                ' Vertical segment: once the point's x matches, only the y range decides.
                If PointX = StartX Then 'if the x coords are equal then assume
                    If StartY < EndY Then
                        If PointY > StartY And PointY < EndY Then
                            'the point lies in the line
                            PointOnLineSegment2D = True
                        End If
                    Else
                        If PointY > EndY And PointY < StartY Then
                            'the point lies in the line
                            PointOnLineSegment2D = True
                        End If
                    End If
                    t2 = (PointY - StartY) / Horizontals
                    If t2 > 0 And t2 < 1 Then
                        'the point lies in the Line segment
                        PointOnLineSegment2D = True
                    End If
                End If
            End If
            Exit Function
        End Function

        'used to check if a point lies within the face
        'Points() array must be defined, gets line segments of Face of Surface
        'used in collision detection with mouse to get face selection.
        Friend Function PointInPolygon(ByVal points() As PointF, ByVal X As Single, ByVal Y As Single) As Boolean
            Dim num_points As Integer
            Dim angle As Single
            Dim i As Integer

            ' Get the angle to the last point.
            num_points = points.Length
            ' Sums the signed angles seen from (X, Y) across each edge, starting with the closing
            ' last-to-first edge. Inside, the sum is about plus or minus 2π radians; outside, it
            ' cancels to about zero, so either winding works. An empty array throws here.
            angle = GetAngle(points(num_points - 1).X, points(num_points - 1).Y, X, Y, points(0).X, points(0).Y)

            ' Add the angle to the other points.
            For i = 0 To num_points - 2
                angle = angle + GetAngle(points(i).X, points(i).Y, X, Y, _
                    points(i + 1).X, points(i + 1).Y)
            Next i

            ' See if the total is +/- 360.
            Return (Abs(angle) > 0.000001)
        End Function
        ''' <summary>
        ''' Signed angle at B turning from BA to BC, in radians between -π and π; its sign follows
        ''' CrossProductLength.
        ''' </summary>
        Friend Function GetAngle(ByVal Ax As Single, ByVal Ay As Single, _
    ByVal Bx As Single, ByVal By As Single, ByVal Cx As Single, _
    ByVal Cy As Single) As Single
            Dim dot_product As Single
            Dim cross_product_length As Single

            ' Get the dot product.
            dot_product = DotProduct(Ax, Ay, Bx, By, Cx, Cy)

            ' Get the cross product length.
            cross_product_length = CrossProductLength(Ax, Ay, Bx, By, Cx, Cy)

            ' Calculate the angle.
            GetAngle = Atan2(cross_product_length, dot_product)
        End Function

        ' Return (BA X BC)
        Friend Function CrossProductLength(ByVal Ax As Single, ByVal Ay As Single, _
                ByVal Bx As Single, ByVal By As Single, ByVal Cx As Single, _
                ByVal Cy As Single) As Single
            ' Get the vectors' coordinates.
            Dim BAx As Single = Ax - Bx
            Dim BAy As Single = Ay - By
            ' The Z component is zero when A, B and C are collinear; its sign tells which way the
            ' path A to B to C turns.
            Dim BCx As Single = Cx - Bx
            Dim BCy As Single = Cy - By

            ' Calculate the Z coordinate of the cross product.
            Return (BAx * BCy - BAy * BCx)
        End Function

        ' Return P1.P2
        Friend Function DotProduct(ByVal Ax As Single, ByVal Ay As Single, _
                ByVal Bx As Single, ByVal By As Single, ByVal Cx As Single, _
                ByVal Cy As Single) As Single
            ' Get the vectors' coordinates.
            Dim BAx As Single = Ax - Bx
            Dim BAy As Single = Ay - By
            Dim BCx As Single = Cx - Bx
            Dim BCy As Single = Cy - By

            ' Calculate the dot product.
            Return (BAx * BCx + BAy * BCy)
        End Function
        ''' <summary>
        ''' True when all nonzero turns share one sign, so either orientation passes. Collinear
        ''' corners are ignored, and fewer than three points always return True.
        ''' </summary>
        Friend Function PolygonIsConvex(ByVal points() As PointF) As Boolean
            Dim lastPoint As Integer
            Dim nextPoint1 As Integer
            Dim num_points As Integer = points.Length
            lastPoint = num_points - 1
            Dim got_negative As Boolean = False
            Dim got_positive As Boolean = False
            Dim crossProduct_length As Single
            For pt As Integer = 0 To lastPoint
                ' Get the next points.
                nextPoint1 = pt + 1
                ' Indices wrap so the last two corners pair with the first.
                If nextPoint1 > lastPoint Then nextPoint1 = 0

                ' Get vectors to these points.
                Dim nextPoint2 As Integer = nextPoint1 + 1
                If nextPoint2 > lastPoint Then nextPoint2 = 0

                ' Get the cross product of the vectors.
                crossProduct_length = CrossProductLength( _
                        points(pt).X, points(pt).Y, _
                        points(nextPoint1).X, points(nextPoint1).Y, _
                        points(nextPoint2).X, points(nextPoint2).Y)

                ' Update got_positive and got_negative.
                If (crossProduct_length < 0) Then
                    got_negative = True
                ElseIf crossProduct_length > 0 Then
                    got_positive = True
                End If

                ' If we've gotten a positive and a negative cross product,
                ' then the polygon is not convex.
                If (got_negative And got_positive) Then Return False
            Next pt

            ' If we made it this far, the polygon is convex.
            Return True
        End Function

        Friend Function PolygonArea(ByVal points() As PointF) As Single
            Return Math.Abs(SignedPolygonArea(points))
        End Function
        ''' <summary>
        ''' Trapezoid sum of (x2 - x1) * (y2 + y1) / 2 over every edge. ReDim Preserve gives this
        ''' parameter a new array, so the caller's array is not extended. The square (0,0), (1,0),
        ''' (1,1), (0,1) gives -1.
        ''' </summary>
        Friend Function SignedPolygonArea(ByVal points() As PointF) As Single
            ' Add the first point to the end.

            ReDim Preserve points(points.Length)
            points(points.Length - 1) = points(0)

            ' Get the areas.
            Dim area As Single = 0

            Dim i As Integer
            For i = 0 To points.Length - 2
                Dim a1 As Single = points(i + 1).X - points(i).X
                Dim a2 As Single = points(i + 1).Y + points(i).Y
                area += a1 * a2 / 2
            Next i

            ' Return the result.
            Return area
        End Function
        ''' <summary>
        ''' With PointF y growing downward, a negative area is clockwise on screen; the square
        ''' above, top edge drawn left to right, returns True.
        ''' </summary>
        Friend Function PolygonIsOrientedClockwise(ByVal points() As PointF) As Boolean
            Return (SignedPolygonArea(points) < 0)
        End Function
        ''' <summary>
        ''' Reverses the caller's array in place. A zero-area polygon counts as not clockwise and is
        ''' reversed too.
        ''' </summary>
        Friend Sub OrientPolygonClockwise(ByVal points() As PointF)
            If PolygonIsOrientedClockwise(points) Then Return
            Array.Reverse(points)
        End Sub
#End Region

#Region "light color"
        ''' <summary>
        ''' angle is in radians, as getLineDirection returns, and the result lies between 0 and 1.
        ''' An angle of 3π/4 gives 0 and -π/4 gives 1.
        ''' </summary>
        Friend Function calculateBrightness(ByVal angle As Double) As Double

            Dim directionalFactor As Double
            Dim surfaceOrientation As Double

            ' Declare directional factor for 45-degree light source
            directionalFactor = (45 * Math.PI / 180)

            ' Calculate angle of surface relative to light source
            surfaceOrientation = directionalFactor + (90 * Math.PI / 180) - angle

            ' Return lighting factor (absolute value of sine of angle)
            Return System.Math.Abs(Math.Sin(-surfaceOrientation / 2))

        End Function


        ''' <summary>
        ''' Returns radians from -π to π in the Point axes; equal points give 0.
        ''' </summary>
        Friend Function getLineDirection(ByVal startPoint As Point, _
            ByVal endPoint As Point) As Double

            Dim horiz, vert As Double

            ' Get (x,y) length of line segment
            horiz = endPoint.X - startPoint.X
            vert = endPoint.Y - startPoint.Y

            ' Declare line's ±x or ±y direction
            Return System.Math.Atan2(vert, horiz)

        End Function

        ''' <summary>
        ''' Higher factors darken. The factor is halved, then each channel is scaled by 1 minus it,
        ''' so factors 0 to 1 keep 100% down to 50% of the color; a factor of 1 turns 200 into 100.
        ''' Alpha is kept.
        ''' </summary>
        Friend Function adjustBrightness(ByVal color As Color, ByVal brightnessFactor As Double) As Color

            Dim red, green, blue As Integer
            Dim ambientLighting As Double

            ' Get color components from existing color
            red = color.R
            green = color.G
            blue = color.B

            ' Set an ambient constant for subtle lighting
            ambientLighting = 0.5

            ' Modify brightness factor to include ambient value
            brightnessFactor *= 1 - ambientLighting

            ' Apply brightness factor to color components
            red = CInt(red * (1 - brightnessFactor))
            green = CInt(green * (1 - brightnessFactor))
            blue = CInt(blue * (1 - brightnessFactor))

            ' Check maximum color value and set if overflow
            If red > 255 Then
                red = 255
            ElseIf red < 0 Then
                red = 0
            End If

            If green > 255 Then
                green = 255
            ElseIf green < 0 Then
                green = 0
            End If

            If blue > 255 Then
                blue = 255
            ElseIf blue < 0 Then
                blue = 0
            End If

            ' Return new adjusted color
            Return Color.FromArgb(color.A, red, green, blue)

        End Function

#End Region

    End Module

End Namespace
