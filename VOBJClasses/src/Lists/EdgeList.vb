' Holds a list of Edge objects that can refuse duplicates, keeps each edge's ID equal to its
' position, and looks edges up by their point numbers. Edges come in through Add, which rebuilds
' each edge from the PointList given to SetPointList and matches duplicates by vertex ID, or
' through AddByRef, which stores the caller's own edge and matches duplicates with
' PointList.VertexCompare. Rejected duplicates raise NumDupes and post a warning to sysMessages,
' which the constructor creates when it is absent. Removal renumbers later IDs, but sorting
' reorders without renumbering, so IDs and positions agree only until a sort. Hash and Clone both
' work by binary serialization of the whole list.
Imports VOBJClasses.Objects
Imports VOBJClasses.Support
Namespace Lists
<Serializable()> _
Public Class EdgeList
    Implements System.Collections.Generic.ICollection(Of Edge), ICloneable

    ''' <summary>
    ''' Backing store; its positions are what the indexer, the enumerator and RemoveAt use.
    ''' </summary>
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private innerCol As New List(Of Edge)()


    ''' <summary>
    ''' debugClassName, debugName and debugType only feed the text passed to
    ''' StringFn.HandleException; each guarded member sets the latter two before its Try.
    ''' </summary>
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private debugClassName As String = "EdgeList"
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private debugName As String = ""
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private debugType As String = ""

    ''' <summary>
    ''' Counts edges rejected as duplicates since construction or the last ResetDupeCount; Clear
    ''' leaves it unchanged.
    ''' </summary>
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_NumDupes As Integer = 0

    ''' <summary>
    ''' Backs IsReadOnly; no member here assigns it after initialization, so the collection reports
    ''' itself writable.
    ''' </summary>
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private isRO As Boolean = False
    ''' <summary>
    ''' When True, Add and AddByRef reject an edge matching one already stored instead of appending
    ''' it.
    ''' </summary>
    Private m_AutoDeDupe As Boolean = True
    ''' <summary>
    ''' Only stored and returned through the AutoUpdate property in this class.
    ''' </summary>
    Private m_AutoUpdate As Boolean = True
    ''' <summary>
    ''' Vertex source for Add, which looks up both endpoints in it; it stays Nothing until
    ''' SetPointList runs.
    ''' </summary>
    Private pointslst As PointList = Nothing

    Public Sub New()

        ' Initialize the sys message object if it hasn't already
        If sysMessages Is Nothing Then
            ' sysMessages is not declared in this class, so it is created here only if nothing has
            ' set it yet; Contains and both add methods write to it.
            sysMessages = New Support.Messages()
        End If

        ' These repeat the field initializers, so a new list always starts empty with
        ' de-duplication on.
        innerCol = New List(Of Edge)()
        m_NumDupes = 0
        m_AutoDeDupe = True
        m_AutoUpdate = True
    End Sub
    ''' <summary>
    ''' Must run before Add, which indexes this PointList for both endpoints and has no error
    ''' handling of its own.
    ''' </summary>
    Public Sub SetPointList(ByRef plist As PointList)
        pointslst = plist
    End Sub

    Public Property AutoDeDupe() As Boolean
        Get
            Return m_AutoDeDupe
        End Get
        Set(ByVal value As Boolean)
            m_AutoDeDupe = value
        End Set
    End Property

    Public Property AutoUpdate() As Boolean
        Get
            Return m_AutoUpdate
        End Get
        Set(ByVal value As Boolean)
            m_AutoUpdate = value
        End Set
    End Property

    ''' <summary>
    ''' Exposes the live inner list, so edits made through it bypass de-duplication, ID numbering
    ''' and NumDupes.
    ''' </summary>
    Public ReadOnly Property Items() As List(Of Edge)
        Get
            Return innerCol
        End Get
    End Property

    Public ReadOnly Property NumDupes() As Integer
        Get
            Return m_NumDupes
        End Get
    End Property

    Default Public Property Item(ByVal index As Integer) As Edge
        Get
            Return innerCol(index)
        End Get
        Set(ByVal value As Edge)
            ' The setter replaces the stored edge only when EdgeCompare finds it different in both
            ' orientations; an equal edge leaves the original object and its ID in place. The new
            ' edge's ID is not set here.
            Dim tSet As New EdgeCompare()
            If (Not tSet.Equals(innerCol(index), value)) Then
                innerCol(index) = value
            End If
        End Set
    End Property

    Public ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of Edge).Count
        Get
            Return innerCol.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of Edge).IsReadOnly
        Get
            Return isRO
        End Get
    End Property

    ''' <summary>
    ''' Serializes the whole list, including the PointList field, and returns the Base64 text of the
    ''' SHA-256 of those bytes; any failure goes to HandleException and yields Nothing.
    ''' </summary>
    Public ReadOnly Property Hash() As String
        Get
            ' Set before serializing, so these debug strings are part of the hashed bytes along
            ' with the edges.
            debugName = "GetHash"
            debugType = "Property"
            Dim ms As New System.IO.MemoryStream()
            Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter()
            Dim sret As String = ""
            Try
                bf.Serialize(ms, Me)
                sret = Convert.ToBase64String(System.Security.Cryptography.SHA256.Create().ComputeHash(ms.ToArray()))
            Catch ex As Exception
                Dim errstr As String = "Class: " + debugClassName + "." + debugName + " {" + debugType + ")"
                StringFn.HandleException(errstr, ex, "")
                Return Nothing
            End Try
            Return sret
        End Get
    End Property
    Public Sub ResetDupeCount()
        m_NumDupes = 0
    End Sub


    ''' <summary>
    ''' Returns an EdgeEnumerator that walks this list by position through the Item indexer.
    ''' </summary>
    Public Function GetEnumerator() As IEnumerator(Of Edge) Implements System.Collections.Generic.IEnumerable(Of Edge).GetEnumerator
        Return New EdgeEnumerator(Me)
    End Function

    ''' <summary>
    ''' Reorders the inner list only; edge IDs keep their old values, yet FindIndex returns IDs and
    ''' RemoveAt decrements IDs by position, both assuming the two agree.
    ''' </summary>
    Public Sub Sort(ByVal sorter As IComparer(Of Edge))
        innerCol.Sort(sorter)
    End Sub

    Public Sub SortByP1Asc()
        Me.Sort(New EdgeSorterByP1Asc())
    End Sub
    Public Sub SortByP1Desc()
        Me.Sort(New EdgeSorterByP1Desc())
    End Sub

    Public Sub SortByP2Asc()
        Me.Sort(New EdgeSorterByP2Asc())
    End Sub
    Public Sub SortByP2Desc()
        Me.Sort(New EdgeSorterByP2Desc())
    End Sub

    ''' <summary>
    ''' Matches the P1/P2 point numbers in either order and returns the matching edge's ID, not its
    ''' list position, or -1 when none matches. Searching P1=7, P2=4 finds a stored edge with P1=4,
    ''' P2=7.
    ''' </summary>
    Public Function FindIndex(ByVal edg As Edge) As Integer

        Dim idx As Integer = -1
        For i As Integer = 0 To innerCol.Count - 1
            If (innerCol(i).P1 = edg.P1 And innerCol(i).P2 = edg.P2) Or _
                (innerCol(i).P2 = edg.P1 And innerCol(i).P1 = edg.P2) Then
                idx = innerCol(i).ID
                Return idx
            End If
        Next
        Return idx
    End Function
    ''' <summary>
    ''' Same orientation-free match as FindIndex, returning the edge itself or Nothing; VB's And
    ''' binds tighter than Or, so the unparenthesised first pair still groups correctly.
    ''' </summary>
    Public Function FindByPoints(ByVal p1 As Integer, ByVal p2 As Integer) As Edge

        Dim tedge As Edge = Nothing
        For i As Integer = 0 To innerCol.Count - 1
            If innerCol(i).P1 = p1 And innerCol(i).P2 = p2 Or _
                (innerCol(i).P2 = p1 And innerCol(i).P1 = p2) Then

                tedge = innerCol(i)
                Return tedge
            End If
        Next
        Return tedge
    End Function

    ''' <summary>
    ''' Asks each entry of polys for a polygon holding this edge's ID and collects the non-Nothing
    ''' answers, so the result depends on edg.ID; with no matches the ArrayList is empty.
    ''' </summary>
    Public Function FindPolysByEdge(ByVal edg As Edge, ByRef polys As PolyList) As ArrayList
        Dim polyary As New ArrayList
        For i As Integer = 0 To polys.Count - 1
            Dim tpoly As Polygon = polys(i).FindByEdgeID(edg.ID)
            If tpoly IsNot Nothing Then polyary.Add(tpoly)

        Next

        Return polyary
    End Function

    ''' <summary>
    ''' Compares with EdgeCompare, so orientation does not matter; on the first match it posts a
    ''' debug message with both edges' vertex IDs and stops. AddByRef uses this overload.
    ''' </summary>
    Public Function Contains(ByVal item As Edge) As Boolean Implements System.Collections.Generic.ICollection(Of Edge).Contains
        Dim ret As Boolean = False
        Dim edge2 As Edge
        For Each edge2 In innerCol
            Dim ecomp2 As New EdgeCompare()
            If ecomp2.Equals(edge2, item) Then
                sysMessages.AddDebug("Dupe Poly: '" + edge2.P1V.ID.ToString() + "," + _
                                     edge2.P2V.ID.ToString() + "' = '" + _
                                     item.P1V.ID.ToString() + "," + item.P2V.ID.ToString() + "'")
                ret = True
                Return ret
            End If

        Next

        Return ret
    End Function

    ''' <summary>
    ''' Scans with the supplied comparer; Add passes EdgeObjectCompare here. A comparer exception is
    ''' reported through HandleException and treated as not found.
    ''' </summary>
    Public Function Contains(ByVal item As Edge, ByVal comp As System.Collections.Generic.EqualityComparer(Of Edge)) As Boolean
        debugName = "Contains"
        debugType = "Method"
        Try
            Dim e2 As Edge

            Dim ret As Boolean = False
            For Each e2 In innerCol

                If comp.Equals(e2, item) Then
                    ret = True
                    Exit For
                End If
            Next
            Return ret

        Catch ex As Exception
            Dim errstr As String = "Class: " + debugClassName + "." + debugName + " {" + debugType + ")"
            StringFn.HandleException(errstr, ex, "")
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Stores the caller's edge object itself and overwrites its ID with its new position. With
    ''' de-duplication on, a match by EdgeCompare leaves the list unchanged, bumps NumDupes and
    ''' posts a warning. Exceptions are reported through HandleException, not thrown.
    ''' </summary>
    Public Sub AddByRef(ByRef item As Edge)
        debugName = "AddByRef"
        debugType = "Method"
        Try
            If m_AutoDeDupe Then
                ' if we added this edge already, just return
                If (Not Contains(item)) Then
                    ' The ID is the index the edge takes: 3 when three edges are already stored.
                    item.ID = Me.innerCol.Count

                    innerCol.Add(item)
                Else
                    m_NumDupes += 1
                    sysMessages.AddWarning(String.Format("An Edge with Points P1: {0} P2: {1} values was already added to the collection.",
                                                             item.P1.ToString(), item.P2.ToString()))
                End If

            Else
                item.ID = Me.innerCol.Count

                innerCol.Add(item)
            End If

        Catch ex As Exception
            Dim errstr As String = "Class: " + debugClassName + "." + debugName + " {" + debugType + ")"
            StringFn.HandleException(errstr, ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Never stores the argument: it builds a new edge with ID 0 from the pointslst vertices at
    ''' item.P1 and item.P2 and works on that, so the caller's edge keeps its ID. Duplicates are
    ''' judged by EdgeObjectCompare, that is, by vertex IDs in either order.
    ''' </summary>
    Public Sub Add(ByVal item As Edge) Implements System.Collections.Generic.ICollection(Of Edge).Add
        Dim tempedge As New Edge(0, pointslst(item.P1, True), pointslst(item.P2, True), "")
        ' Only the local parameter is replaced, since item is ByVal.
        item = tempedge
        If m_AutoDeDupe Then

            ' if we added this edge already, just return
            If (Not Contains(item, New EdgeObjectCompare())) Then

                ' As in AddByRef, the ID equals the new index; with an edge on vertex IDs 4 and 7
                ' already stored, adding one on 7 and 4 takes the Else branch instead.
                item.ID = Me.innerCol.Count
                innerCol.Add(item)
            Else
                m_NumDupes += 1
                sysMessages.AddWarning(String.Format("An Edge with Points P1: {0} P2: {1} values was already added to the collection.",
                                                         item.P1.ToString(), item.P2.ToString()))
            End If

        Else
            item.ID = Me.innerCol.Count

            innerCol.Add(item)
        End If
    End Sub

    ''' <summary>
    ''' Leaves NumDupes and the PointList field untouched.
    ''' </summary>
    Public Sub Clear() Implements System.Collections.Generic.ICollection(Of Edge).Clear
        innerCol.Clear()
    End Sub

    ''' <summary>
    ''' Copies in enumeration order starting at arrayIndex; SetValue throws once the array runs out
    ''' of room.
    ''' </summary>
    Public Sub CopyTo(ByVal array() As Edge, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of Edge).CopyTo
        Dim enumer As IEnumerator(Of Edge) = Me.GetEnumerator()
        enumer.Reset()
        While enumer.MoveNext()
            array.SetValue(enumer.Current, arrayIndex)
            arrayIndex += 1
        End While
    End Sub

    ''' <summary>
    ''' Removes only the first edge EdgeCompare calls equal, in either orientation, and goes through
    ''' RemoveAt so later IDs are renumbered; returns False when nothing matches.
    ''' </summary>
    Public Function Remove(ByVal item As Edge) As Boolean Implements System.Collections.Generic.ICollection(Of Edge).Remove
        Dim retval As Boolean = False
        Dim ecomp2 As New EdgeCompare()

        Dim tedge As Edge

        For i As Integer = 0 To Me.innerCol.Count - 1
            tedge = Me.innerCol(i)

            If ecomp2.Equals(tedge, item) Then
                Me.RemoveAt(i)
                retval = True
                ' Leaving is needed because RemoveAt shortens the list while the loop bound stays
                ' fixed, so continuing would index past the new end.
                Exit For
            End If
        Next


        Return retval

    End Function

    ''' <summary>
    ''' Returns False for an out-of-range index instead of throwing. Each following edge's ID then
    ''' drops by one: IDs 0 to 4 with index 2 removed become 0, 1, 2, 3.
    ''' </summary>
    Public Function RemoveAt(ByVal idx As Integer) As Boolean

        If idx >= 0 And idx < Me.innerCol.Count Then

            Me.innerCol.RemoveAt(idx)
            For i As Integer = idx To Me.innerCol.Count - 1
                Dim tp As Edge = Me.innerCol(i)
                tp.ID -= 1
            Next

            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Deep copy by a serialize and deserialize round trip, so the clone shares no edges with this
    ''' list; any failure, such as a field that cannot be serialized, is reported and returns
    ''' Nothing.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        debugName = "Clone"
        debugType = "Method"

        Dim ms As New System.IO.MemoryStream

        Dim bf As New System.Runtime.Serialization.Formatters.Binary.BinaryFormatter

        Dim obj As Object = Nothing

        Try

            bf.Serialize(ms, Me)
            ms.Position = 0
            obj = bf.Deserialize(ms)
            ms.Close()
        Catch ex As Exception
            Dim errstr As String = "Class: " + debugClassName + "." + debugName + " {" + debugType + ")"
            StringFn.HandleException(errstr, ex, "")
            Return Nothing
        End Try

        Return obj

    End Function


#Region "IENumerable"
    ' this is to ensure that COM users have access to this
    ' so that you can do a "for each x in..."
    <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.GetEnumerator()
    End Function

#End Region

#Region "Enumerator"
    ''' <summary>
    ''' Reads the owning list live through its indexer by position and keeps no snapshot, starting
    ''' just before the first item.
    ''' </summary>
    <Serializable()> _
Public Class EdgeEnumerator
        Implements IEnumerator(Of Edge)

        Private _collection As EdgeList
        Private curIndex As Integer
        Private curEdge As Edge

        Public Sub New(ByVal collection As EdgeList)
            _collection = collection
            ' Starts at -1 so the first MoveNext lands on index 0.
            curIndex = -1
            curEdge = Nothing
        End Sub
        Private Property Edge() As Edge
            Get
                Return curEdge
            End Get
            Set(ByVal value As Edge)
                curEdge = value
            End Set
        End Property

        Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
            'Avoids going beyond the end of the collection.
            curIndex += 1
            ' Stops exactly when the index reaches Count; on an empty list the first call returns
            ' False.
            If curIndex = _collection.Count Then
                Return False
            Else
                ' Set current edge to next item in collection.
                Me.curEdge = _collection.Item(curIndex)
            End If
            Return True

        End Function

        Public Sub Reset() Implements System.Collections.IEnumerator.Reset
            curIndex = -1
        End Sub

        Public Sub Dispose() Implements System.IDisposable.Dispose
            ' do nothing
        End Sub

        Public ReadOnly Property Current() As Edge Implements IEnumerator(Of Edge).Current
            Get
                ' Throws before the first successful MoveNext, when no edge has been read yet.
                If curEdge Is Nothing Then
                    Throw New InvalidOperationException
                Else
                    Return Edge
                End If
            End Get

        End Property


        ' this is to ensure that COM users have access to this
        ' so that you can do a "for each x in..."
        Private ReadOnly Property Current1() As Object Implements System.Collections.IEnumerator.Current
            Get
                Return Me.Current
            End Get
        End Property
    End Class
#End Region

#Region "Edge Sorter PropertyComparer IComparers"

#Region "Compares"

    ''' <summary>
    ''' Treats two edges as equal when PointList.VertexCompare matches their vertices end to end or
    ''' crosswise, so direction is ignored.
    ''' </summary>
    <Serializable()> _
    Public Class EdgeCompare
        Inherits EqualityComparer(Of Edge)

        Public Overrides Overloads Function Equals(ByVal x As Edge, ByVal y As Edge) As Boolean

            Dim vcomp As EqualityComparer(Of VVertex) = New PointList.VertexCompare()
            If (vcomp.Equals(x.P1V, y.P1V) And vcomp.Equals(x.P2V, y.P2V) _
                Or (vcomp.Equals(x.P1V, y.P2V) And vcomp.Equals(x.P2V, y.P1V))) Then
                Return True
            Else
                Return False

            End If
        End Function

        Public Overrides Overloads Function GetHashCode(ByVal obj As Edge) As Integer
            ' Adds the X*Y*Z products of both vertices, a sum that is the same in either
            ' orientation, as Equals requires; vertices (1,2,3) and (2,2,2) give 6+8=14 whichever
            ' is P1.
            Return CLng((obj.P1V.X * obj.P1V.Y * obj.P1V.Z + (obj.P2V.X * obj.P2V.Y * obj.P2V.Z))).GetHashCode()
        End Function

    End Class

    ''' <summary>
    ''' Equality by vertex ID alone, in either orientation; Add uses this comparer.
    ''' </summary>
    <Serializable()> _
    Public Class EdgeObjectCompare
        Inherits EqualityComparer(Of Edge)

        Public Overrides Overloads Function Equals(ByVal x As Edge, ByVal y As Edge) As Boolean

            If (x.P1V.ID = y.P1V.ID And x.P2V.ID = y.P2V.ID Or _
                (x.P1V.ID = y.P2V.ID And x.P2V.ID = y.P1V.ID)) Then
                Return True
            Else
                Return False

            End If
        End Function

        Public Overrides Overloads Function GetHashCode(ByVal obj As Edge) As Integer
            ' Product of the two vertex IDs, unchanged by swapping ends; IDs 4 and 7 give 28
            ' either way.
            Return CType((obj.P1V.ID * obj.P2V.ID), Long).GetHashCode()
        End Function

    End Class
#End Region


#Region "P1 Sorters"
    ''' <summary>
    ''' Orders by P1 ascending; Compare1 is the interface implementation and only forwards to
    ''' Compare. Ties keep no guaranteed order because List.Sort is not stable.
    ''' </summary>
    <Serializable()> _
    Public Class EdgeSorterByP1Asc
        Implements IComparer(Of Edge)

        Public Function Compare(ByVal p1 As Edge, ByVal p2 As Edge) As Integer
            Return p1.P1.CompareTo(p2.P1)
        End Function
        Public Overloads Function Compare1(ByVal x As Edge, ByVal y As Edge) As Integer Implements System.Collections.Generic.IComparer(Of Edge).Compare

            Return Compare(x, y)
        End Function
    End Class

    ''' <summary>
    ''' Swaps the arguments to reverse the P1 order.
    ''' </summary>
    <Serializable()> _
Public Class EdgeSorterByP1Desc
        Implements IComparer(Of Edge)

        Public Function Compare(ByVal p1 As Edge, ByVal p2 As Edge) As Integer
            Return (p2.P1.CompareTo(p1.P1))
        End Function
        Public Overloads Function Compare1(ByVal x As Edge, ByVal y As Edge) As Integer Implements System.Collections.Generic.IComparer(Of Edge).Compare
            Return Compare(x, y)
        End Function
    End Class
#End Region

#Region "P2 Sorters"
    ''' <summary>
    ''' Same as the P1 ascending sorter but keyed on P2.
    ''' </summary>
    <Serializable()> _
    Public Class EdgeSorterByP2Asc
        Implements IComparer(Of Edge)

        Public Function Compare(ByVal p1 As Edge, ByVal p2 As Edge) As Integer
            Return p1.P2.CompareTo(p2.P2)
        End Function
        Public Overloads Function Compare1(ByVal x As Edge, ByVal y As Edge) As Integer Implements System.Collections.Generic.IComparer(Of Edge).Compare
            Return Compare(x, y)
        End Function
    End Class

    ''' <summary>
    ''' Descending on P2 by swapping the arguments.
    ''' </summary>
    <Serializable()> _
Public Class EdgeSorterByP2Desc
        Implements IComparer(Of Edge)

        Public Function Compare(ByVal p1 As Edge, ByVal p2 As Edge) As Integer
            Return p2.P2.CompareTo(p1.P2)
        End Function
        Public Overloads Function Compare1(ByVal x As Edge, ByVal y As Edge) As Integer Implements System.Collections.Generic.IComparer(Of Edge).Compare
            Return Compare(x, y)
        End Function
    End Class
#End Region
#End Region

End Class
End Namespace
