Imports VOBJClasses.Objects

Namespace Lists
    ''' <summary>
    ''' The surfaces of a VOBJ. A polygon's ID is its position in the list: AddByRef, Remove and
    ''' Sort renumber, so Surfaces(p.ID) is p. With AutoDeDupe, a polygon over the same corner IDs
    ''' as a stored one (in any order, see Polygon.SortedPointsStr) is not stored again.
    ''' </summary>
    <Serializable()> Public Class PolyList
        Inherits ListBase(Of Polygon)

        ''' <summary>
        ''' Edge list kept in step with the polygons, see addEdgeList.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_Edges As EdgeList = Nothing

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Number of surfaces that are triangles (P1 = P4).
        ''' </summary>
        Public ReadOnly Property Numtriangles() As Integer
            Get
                Dim n As Integer = 0
                For Each p As Polygon In innerCol
                    If p.isTriangle Then n += 1
                Next
                Return n
            End Get
        End Property

        ''' <summary>
        ''' Links the object's edge list. From then on, when a stored polygon turns from triangle
        ''' to quad or back (its TriQuadChanged event), its sides are registered in that edge list
        ''' and linked back as E1V..E4V, as long as AutoUpdate is on and the edge list has been
        ''' built (is not empty).
        ''' </summary>
        Public Sub addEdgeList(ByVal edges As EdgeList)
            m_Edges = edges
        End Sub

        ''' <summary>
        ''' Reorders the surfaces and renumbers their IDs to the new positions. The exporters sort
        ''' with PolygonMaterialComparer so that each material forms one run.
        ''' </summary>
        Public Sub Sort(ByVal sorter As IComparer(Of Polygon))
            SortItems(sorter)
        End Sub

        ''' <summary>
        ''' The stored polygons that have a side between the edge's two points (by point ID, in
        ''' either direction).
        ''' </summary>
        Public Function FindPolysByEdge(ByVal edg As Edge) As ArrayList
            Dim ret As New ArrayList
            For Each p As Polygon In innerCol
                Dim c() As Integer = {p.P1, p.P2, p.P3, p.P4}
                For x As Integer = 0 To 3
                    Dim a As Integer = c(x), b As Integer = c((x + 1) Mod 4)
                    If a <> b And ((a = edg.P1 And b = edg.P2) Or (a = edg.P2 And b = edg.P1)) Then
                        ret.Add(p)
                        Exit For
                    End If
                Next
            Next
            Return ret
        End Function

        ''' <summary>
        ''' The stored polygons that have the point (by VVertex.ID) as a corner.
        ''' </summary>
        Public Function FindPolysByVertex(ByVal v As VVertex) As ArrayList
            Dim ret As New ArrayList
            For Each p As Polygon In innerCol
                If p.P1 = v.ID Or p.P2 = v.ID Or p.P3 = v.ID Or p.P4 = v.ID Then ret.Add(p)
            Next
            Return ret
        End Function

        Protected Overrides Function DupeKey(ByVal item As Polygon) As String
            Return item.SortedPointsStr()
        End Function

        Protected Overrides Sub OnStored(ByVal item As Polygon, ByVal idx As Integer)
            item.ID = idx
            ' Listen for triangle/quad changes; removing first keeps a single subscription when
            ' the polygon only moved.
            RemoveHandler item.TriQuadChanged, AddressOf PolyTriQuadChanged
            AddHandler item.TriQuadChanged, AddressOf PolyTriQuadChanged
        End Sub

        Protected Overrides Sub OnDuplicate(ByVal item As Polygon, ByVal stored As Polygon)
            item.ID = stored.ID
            sysMessages.AddWarning(String.Format("A Polygon with Points {0}, {1}, {2}, {3} was already added to the collection.", item.P1, item.P2, item.P3, item.P4))
        End Sub

        ''' <summary>
        ''' A removed polygon gives back its corner and colour usages (Polygon.Destroy) and is no
        ''' longer watched.
        ''' </summary>
        Protected Overrides Sub OnRemoved(ByVal item As Polygon)
            RemoveHandler item.TriQuadChanged, AddressOf PolyTriQuadChanged
            item.Destroy()
        End Sub

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private Sub PolyTriQuadChanged(ByVal myself As Object, ByVal bIsTriangle As Boolean)
            If Not AutoUpdate OrElse m_Edges Is Nothing OrElse m_Edges.Count = 0 Then Return
            Dim p As Polygon = CType(myself, Polygon)
            Dim corners() As VVertex = {p.P1V, p.P2V, p.P3V, p.P4V}
            For x As Integer = 0 To 3
                Dim a As VVertex = corners(x)
                Dim b As VVertex = corners((x + 1) Mod 4)
                ' The closing side of a triangle (P4 back to P1) has no length.
                If a.ID = b.ID Then Continue For
                Dim e As New Edge(0, a, b)
                Dim before As Integer = m_Edges.Count
                m_Edges.AddByRef(e)
                If m_Edges.Count = before Then
                    Dim found As Edge = m_Edges.FindByPoints(e.P1, e.P2)
                    If found IsNot Nothing Then e = found
                End If
                Select Case x
                    Case 0 : p.E1V = e
                    Case 1 : p.E2V = e
                    Case 2 : p.E3V = e
                    Case 3 : p.E4V = e
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Orders by material: colour ID, then RGB, then alpha, then polygon ID (which keeps the
        ''' original order within a material). Equals is True for the same colour ID, RGB and
        ''' alpha, which is what the exporters test to start a new material block.
        ''' </summary>
        <Serializable()> Public Class PolygonMaterialComparer
            Inherits EqualityComparer(Of Polygon)
            Implements IComparer(Of Polygon)

            Public Function Compare(ByVal p1 As Polygon, ByVal p2 As Polygon) As Integer Implements IComparer(Of Polygon).Compare
                Dim r As Integer = p1.ColorID.CompareTo(p2.ColorID)
                If r = 0 Then r = p1.Color.RGB.CompareTo(p2.Color.RGB)
                If r = 0 Then r = p1.Alpha.CompareTo(p2.Alpha)
                If r = 0 Then r = p1.ID.CompareTo(p2.ID)
                Return r
            End Function

            Public Overloads Overrides Function Equals(ByVal p1 As Polygon, ByVal p2 As Polygon) As Boolean
                Return p1.ColorID = p2.ColorID AndAlso p1.Color.RGB = p2.Color.RGB AndAlso p1.Alpha = p2.Alpha
            End Function

            Public Overloads Overrides Function GetHashCode(ByVal p As Polygon) As Integer
                Return p.ColorID Xor p.Color.RGB.GetHashCode Xor (p.Alpha << 24)
            End Function
        End Class

        ''' <summary>
        ''' Member-wise comparison of what a polygon is made of: ID, the four corner IDs, colour
        ''' ID, alpha and shadow, in that order. Nothing sorts first and equals only Nothing.
        ''' RenderFace uses Equals to skip reloading a polygon it already shows.
        ''' </summary>
        <Serializable()> Public Class PolygonBinaryComparer
            Inherits EqualityComparer(Of Polygon)
            Implements IComparer(Of Polygon)

            Public Function Compare(ByVal p1 As Polygon, ByVal p2 As Polygon) As Integer Implements IComparer(Of Polygon).Compare
                If p1 Is Nothing Or p2 Is Nothing Then
                    If p1 Is Nothing And p2 Is Nothing Then Return 0
                    If p1 Is Nothing Then Return -1
                    Return 1
                End If
                Dim a() As Integer = {p1.ID, p1.P1, p1.P2, p1.P3, p1.P4, p1.ColorID, p1.Alpha, p1.Shadow}
                Dim b() As Integer = {p2.ID, p2.P1, p2.P2, p2.P3, p2.P4, p2.ColorID, p2.Alpha, p2.Shadow}
                For i As Integer = 0 To a.Length - 1
                    If a(i) <> b(i) Then Return a(i).CompareTo(b(i))
                Next
                Return 0
            End Function

            Public Overloads Overrides Function Equals(ByVal p1 As Polygon, ByVal p2 As Polygon) As Boolean
                Return Compare(p1, p2) = 0
            End Function

            Public Overloads Overrides Function GetHashCode(ByVal p As Polygon) As Integer
                If p Is Nothing Then Return 0
                Return p.ID Xor (p.P1 << 8) Xor (p.P2 << 16) Xor (p.P3 << 24) Xor p.P4
            End Function
        End Class
    End Class
End Namespace
