Imports VOBJClasses.Structures

Namespace Support
    ''' <summary>
    ''' Cuts a polygon with any number of corners into triangles by ear clipping. The corners
    ''' (VVertex, in ring order) are projected onto the plane the polygon faces most, so bent or
    ''' tilted polygons work as long as their projection does not overlap itself. Each triangle
    ''' keeps the polygon's winding and names its corners by VVertex.ID. An N-gon gives N - 2
    ''' triangles; corners repeated next to each other count once.
    ''' </summary>
    Public Class Triangulation
        Private m_ID As List(Of Integer)
        Private m_U As List(Of Double)
        Private m_V As List(Of Double)

        Public Sub New()
            m_ID = New List(Of Integer)
            m_U = New List(Of Double)
            m_V = New List(Of Double)
        End Sub

        ''' <summary>
        ''' points holds the corners as VVertex objects (anything with X, Y, Z and ID). Fewer than
        ''' three distinct corners give an empty list.
        ''' </summary>
        Public Function triangulate(ByVal points As ArrayList) As Lists.TriList
            Dim result As New Lists.TriList
            m_ID.Clear()
            m_U.Clear()
            m_V.Clear()
            If points Is Nothing OrElse points.Count < 3 Then Return result

            ' Corners, without neighbours that repeat the previous one (or the first, at the end).
            Dim ids As New List(Of Integer)
            Dim xs As New List(Of Double), ys As New List(Of Double), zs As New List(Of Double)
            For Each o As Object In points
                Dim id As Integer = CInt(o.ID)
                Dim x As Double = CDbl(o.X), y As Double = CDbl(o.Y), z As Double = CDbl(o.Z)
                If ids.Count > 0 AndAlso SameCorner(id, x, y, z, ids.Count - 1, ids, xs, ys, zs) Then Continue For
                ids.Add(id) : xs.Add(x) : ys.Add(y) : zs.Add(z)
            Next
            While ids.Count > 1 AndAlso SameCorner(ids(ids.Count - 1), xs(xs.Count - 1), ys(ys.Count - 1), zs(zs.Count - 1), 0, ids, xs, ys, zs)
                ids.RemoveAt(ids.Count - 1) : xs.RemoveAt(xs.Count - 1) : ys.RemoveAt(ys.Count - 1) : zs.RemoveAt(zs.Count - 1)
            End While
            Dim n As Integer = ids.Count
            If n < 3 Then Return result

            ' Newell normal; the projection drops its largest component.
            Dim nx, ny, nz As Double
            For i As Integer = 0 To n - 1
                Dim k As Integer = (i + 1) Mod n
                nx += (ys(i) - ys(k)) * (zs(i) + zs(k))
                ny += (zs(i) - zs(k)) * (xs(i) + xs(k))
                nz += (xs(i) - xs(k)) * (ys(i) + ys(k))
            Next
            For i As Integer = 0 To n - 1
                m_ID.Add(ids(i))
                If Math.Abs(nx) >= Math.Abs(ny) And Math.Abs(nx) >= Math.Abs(nz) Then
                    m_U.Add(ys(i)) : m_V.Add(zs(i))
                ElseIf Math.Abs(ny) >= Math.Abs(nz) Then
                    m_U.Add(zs(i)) : m_V.Add(xs(i))
                Else
                    m_U.Add(xs(i)) : m_V.Add(ys(i))
                End If
            Next

            ' Winding of the projected ring: +1 counter-clockwise, -1 clockwise.
            Dim area As Double = 0
            For i As Integer = 0 To n - 1
                Dim k As Integer = (i + 1) Mod n
                area += m_U(i) * m_V(k) - m_U(k) * m_V(i)
            Next
            Dim orient As Double = If(area < 0, -1.0, 1.0)

            Dim ring As New List(Of Integer)
            For i As Integer = 0 To n - 1
                ring.Add(i)
            Next
            While ring.Count > 3
                Dim m As Integer = ring.Count
                Dim ear As Integer = -1
                For j As Integer = 0 To m - 1
                    If IsEar(ring, j, orient) Then
                        ear = j
                        Exit For
                    End If
                Next
                ' No clean ear (overlapping or degenerate outline): cut the first convex corner,
                ' or failing that the first corner, so the loop always ends.
                If ear = -1 Then
                    For j As Integer = 0 To m - 1
                        If Cross(ring((j + m - 1) Mod m), ring(j), ring((j + 1) Mod m)) * orient > 0 Then
                            ear = j
                            Exit For
                        End If
                    Next
                    If ear = -1 Then ear = 0
                End If
                AddTri(result, ring((ear + m - 1) Mod m), ring(ear), ring((ear + 1) Mod m))
                ring.RemoveAt(ear)
            End While
            AddTri(result, ring(0), ring(1), ring(2))
            Return result
        End Function

        ''' <summary>
        ''' Releases the working lists.
        ''' </summary>
        Public Sub Terminate()
            m_ID.Clear()
            m_U.Clear()
            m_V.Clear()
        End Sub

        Private Shared Function SameCorner(ByVal id As Integer, ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal j As Integer, ByVal ids As List(Of Integer), ByVal xs As List(Of Double), ByVal ys As List(Of Double), ByVal zs As List(Of Double)) As Boolean
            Return ids(j) = id OrElse (xs(j) = x AndAlso ys(j) = y AndAlso zs(j) = z)
        End Function

        ''' <summary>
        ''' Twice the signed area of triangle a, b, c in the projection.
        ''' </summary>
        Private Function Cross(ByVal a As Integer, ByVal b As Integer, ByVal c As Integer) As Double
            Return (m_U(b) - m_U(a)) * (m_V(c) - m_V(a)) - (m_V(b) - m_V(a)) * (m_U(c) - m_U(a))
        End Function

        ''' <summary>
        ''' Corner j of the ring is an ear when it turns the same way as the whole ring and no
        ''' other remaining corner lies inside or on its triangle.
        ''' </summary>
        Private Function IsEar(ByVal ring As List(Of Integer), ByVal j As Integer, ByVal orient As Double) As Boolean
            Dim m As Integer = ring.Count
            Dim a As Integer = ring((j + m - 1) Mod m)
            Dim b As Integer = ring(j)
            Dim c As Integer = ring((j + 1) Mod m)
            If Cross(a, b, c) * orient <= 0 Then Return False
            For k As Integer = 0 To m - 1
                Dim p As Integer = ring(k)
                If p = a Or p = b Or p = c Then Continue For
                ' A corner at the same spot as a triangle corner (a bridged hole) does not block.
                If SamePos(p, a) Or SamePos(p, b) Or SamePos(p, c) Then Continue For
                If Cross(a, b, p) * orient >= 0 AndAlso Cross(b, c, p) * orient >= 0 AndAlso Cross(c, a, p) * orient >= 0 Then Return False
            Next
            Return True
        End Function

        Private Function SamePos(ByVal p As Integer, ByVal q As Integer) As Boolean
            Return m_U(p) = m_U(q) AndAlso m_V(p) = m_V(q)
        End Function

        Private Sub AddTri(ByVal list As Lists.TriList, ByVal a As Integer, ByVal b As Integer, ByVal c As Integer)
            Dim t As New Tri
            t.P1 = m_ID(a)
            t.P2 = m_ID(b)
            t.P3 = m_ID(c)
            list.Add(t)
        End Sub
    End Class
End Namespace
