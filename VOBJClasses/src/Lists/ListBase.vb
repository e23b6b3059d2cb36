Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports VOBJClasses.Support

Namespace Lists
    ''' <summary>
    ''' Shared core of PolyList, AnyPolygonList, AnimXList, AnimYList, AnimZList, AnimList and
    ''' TriList. It keeps the items in insertion order plus a source-number map (innerColDup) with
    ''' one entry per AddByRef call, as PointList does: a duplicate is not stored again, but its
    ''' source number then points at the entry it duplicates, so Item(n, True) still finds it.
    ''' Duplicates are found through DupeKey; equal keys mean equal items.
    ''' </summary>
    <Serializable()> Public MustInherit Class ListBase(Of T As Class)
        Implements ICollection(Of T), ICloneable

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Protected innerCol As New List(Of T)
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Protected innerColDup As New List(Of Integer)
        ''' <summary>
        ''' DupeKey -> position in innerCol. Items can change after they were added, so a hit is
        ''' checked against the stored item before it is trusted (see FindDupe).
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_Keys As New Dictionary(Of String, Integer)
        ''' <summary>
        ''' Set when positions moved (RemoveAt, Sort); the key map is rebuilt on the next lookup.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_KeysDirty As Boolean = False
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_NumDupes As Integer = 0
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = ""
        Private m_AutoDeDupe As Boolean = True
        Private m_AutoUpdate As Boolean = True

        Protected Sub New()
            If sysMessages Is Nothing Then sysMessages = New Messages
            debugClassName = Me.GetType.Name
        End Sub

        ''' <summary>
        ''' Identity of an item for de-duplication. Nothing or "" means the item is never treated
        ''' as a duplicate.
        ''' </summary>
        Protected MustOverride Function DupeKey(ByVal item As T) As String

        ''' <summary>
        ''' Called when an item is stored at position idx (AddByRef) or moves to idx (RemoveAt,
        ''' Sort). Lists whose items carry their position as ID renumber them here.
        ''' </summary>
        Protected Overridable Sub OnStored(ByVal item As T, ByVal idx As Integer)
        End Sub

        ''' <summary>
        ''' Called when AddByRef rejects item as a duplicate of the stored entry.
        ''' </summary>
        Protected Overridable Sub OnDuplicate(ByVal item As T, ByVal stored As T)
        End Sub

        ''' <summary>
        ''' Called after item has left the list (Remove, RemoveAt, Clear).
        ''' </summary>
        Protected Overridable Sub OnRemoved(ByVal item As T)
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
        ''' The inner list itself; changes made through it skip de-duplication and renumbering.
        ''' </summary>
        Public ReadOnly Property Items() As List(Of T)
            Get
                Return innerCol
            End Get
        End Property

        ''' <summary>
        ''' Rejected adds since construction or the last ResetDupeCount.
        ''' </summary>
        Public ReadOnly Property NumDupes() As Integer
            Get
                Return m_NumDupes
            End Get
        End Property

        Public Sub ResetDupeCount()
            m_NumDupes = 0
        End Sub

        Public ReadOnly Property Count() As Integer Implements ICollection(Of T).Count
            Get
                Return innerCol.Count
            End Get
        End Property

        Public ReadOnly Property IsReadOnly() As Boolean Implements ICollection(Of T).IsReadOnly
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' With org set, index is the source number (the n-th AddByRef call, duplicates included)
        ''' and resolves to the stored entry. Example: adding A, B, A gives Item(2, True) = A.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal index As Integer, Optional ByVal org As Boolean = False) As T
            Get
                If org Then Return innerCol(innerColDup(index))
                Return innerCol(index)
            End Get
        End Property

        Public Sub AddByRef(ByRef item As T)
            If m_AutoDeDupe Then
                Dim dup As Integer = FindDupe(item)
                If dup >= 0 Then
                    innerColDup.Add(dup)
                    m_NumDupes += 1
                    OnDuplicate(item, innerCol(dup))
                    Return
                End If
            End If
            Store(item)
        End Sub

        ''' <summary>
        ''' Same as AddByRef.
        ''' </summary>
        Public Sub Add(ByVal item As T) Implements ICollection(Of T).Add
            AddByRef(item)
        End Sub

        ''' <summary>
        ''' Appends without a duplicate check and records the source number.
        ''' </summary>
        Protected Sub Store(ByVal item As T)
            Dim idx As Integer = innerCol.Count
            innerCol.Add(item)
            innerColDup.Add(idx)
            If Not m_KeysDirty Then
                Dim key As String = DupeKey(item)
                If Not String.IsNullOrEmpty(key) AndAlso Not m_Keys.ContainsKey(key) Then m_Keys.Add(key, idx)
            End If
            OnStored(item, idx)
        End Sub

        ''' <summary>
        ''' Position of a stored item with the same DupeKey, or -1.
        ''' </summary>
        Protected Function FindDupe(ByVal item As T) As Integer
            Dim key As String = DupeKey(item)
            If String.IsNullOrEmpty(key) Then Return -1
            If m_KeysDirty Then RebuildKeys()
            Dim idx As Integer
            If m_Keys.TryGetValue(key, idx) Then
                If idx < innerCol.Count AndAlso DupeKey(innerCol(idx)) = key Then Return idx
                ' A stored item changed since its key was taken: rebuild and look again.
                RebuildKeys()
                If m_Keys.TryGetValue(key, idx) Then Return idx
            End If
            Return -1
        End Function

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private Sub RebuildKeys()
            m_KeysDirty = False
            m_Keys.Clear()
            For i As Integer = 0 To innerCol.Count - 1
                Dim key As String = DupeKey(innerCol(i))
                If Not String.IsNullOrEmpty(key) AndAlso Not m_Keys.ContainsKey(key) Then m_Keys.Add(key, i)
            Next
        End Sub

        Public Sub Clear() Implements ICollection(Of T).Clear
            Dim old As New List(Of T)(innerCol)
            innerCol.Clear()
            innerColDup.Clear()
            m_Keys.Clear()
            m_KeysDirty = False
            For Each it As T In old
                OnRemoved(it)
            Next
        End Sub

        ''' <summary>
        ''' True when the object itself is stored (reference comparison).
        ''' </summary>
        Public Function Contains(ByVal item As T) As Boolean Implements ICollection(Of T).Contains
            Return IndexOfRef(item) >= 0
        End Function

        Public Sub CopyTo(ByVal array() As T, ByVal arrayIndex As Integer) Implements ICollection(Of T).CopyTo
            innerCol.CopyTo(array, arrayIndex)
        End Sub

        ''' <summary>
        ''' Removes the object itself (reference comparison) through RemoveAt.
        ''' </summary>
        Public Function Remove(ByVal item As T) As Boolean Implements ICollection(Of T).Remove
            Return RemoveAt(IndexOfRef(item))
        End Function

        ''' <summary>
        ''' Later entries move down one place and are passed to OnStored with their new position.
        ''' Source numbers that pointed behind idx follow their entry; those that pointed at the
        ''' removed entry now resolve to its successor. An index out of range returns False.
        ''' </summary>
        Public Function RemoveAt(ByVal idx As Integer) As Boolean
            If idx < 0 Or idx >= innerCol.Count Then Return False
            Dim it As T = innerCol(idx)
            innerCol.RemoveAt(idx)
            ' Removing the last entry, as a backwards loop does, leaves nothing to shift.
            If idx < innerCol.Count Then
                For i As Integer = 0 To innerColDup.Count - 1
                    If innerColDup(i) > idx Then innerColDup(i) -= 1
                Next
                For i As Integer = idx To innerCol.Count - 1
                    OnStored(innerCol(i), i)
                Next
            End If
            m_KeysDirty = True
            OnRemoved(it)
            Return True
        End Function

        ''' <summary>
        ''' Sorts the entries and passes each to OnStored with its new position. The source-number
        ''' map is reset to the new order, since it cannot follow a reorder.
        ''' </summary>
        Protected Sub SortItems(ByVal sorter As IComparer(Of T))
            innerCol.Sort(sorter)
            innerColDup.Clear()
            For i As Integer = 0 To innerCol.Count - 1
                innerColDup.Add(i)
                OnStored(innerCol(i), i)
            Next
            m_KeysDirty = True
        End Sub

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private Function IndexOfRef(ByVal item As T) As Integer
            For i As Integer = 0 To innerCol.Count - 1
                If innerCol(i) Is item Then Return i
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Reads through the index on each step, so entries removed during a For Each end the
        ''' loop early instead of throwing.
        ''' </summary>
        Public Iterator Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Dim i As Integer = 0
            While i < innerCol.Count
                Yield innerCol(i)
                i += 1
            End While
        End Function

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private Function NonGenericGetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function

        ''' <summary>
        ''' Deep copy through BinaryFormatter, so everything reachable from the list must be
        ''' serializable. On failure the error is reported and Nothing is returned.
        ''' </summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim ms As New MemoryStream()
            Dim bf As New BinaryFormatter()
            Try
                bf.Serialize(ms, Me)
                ms.Position = 0
                Clone = bf.Deserialize(ms)
                ms.Close()
            Catch ex As Exception
                StringFn.HandleException("Class: " & debugClassName & ".Clone {Method)", ex, "")
                Return Nothing
            End Try
        End Function
    End Class
End Namespace
