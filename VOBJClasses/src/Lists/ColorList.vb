' Keeps an ordered list of VColor entries plus a 500-slot map that turns a source color number (0
' to 499) into a 1-based position in that list, so colors read from input can be deduplicated and
' capped at 99 while their source numbers still resolve. AddByRef fills both: it calls Contains,
' which leaves the matched entry's ID in m_org, and then points the source slot at that entry, at
' the closest stored color once 99 exist, or at the new color, which it appends and renumbers to
' its position. The indexer with org set reads through the map, RemoveAt shifts IDs and map values
' to keep positions aligned, and Sort reorders only the list. Hash and Clone both binary-serialize
' the whole object, map and counters included.
Imports System.Collections.Generic
Imports VOBJClasses.Objects
Imports VOBJClasses.Support
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports VOBJClasses.Managers


Namespace Lists
''' <summary>
''' Marked serializable because Hash and Clone both pass Me to BinaryFormatter.
''' </summary>
<Serializable()> Public Class ColorList : Implements ICollection(Of VColor), ICloneable
    ''' <summary>
    ''' These three fields only build the context text handed to HandleException; Hash and Clone set
    ''' the last two before doing their work.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "ColorList"
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

    ''' <summary>
    ''' Counts colors turned away as duplicates by AddByRef or Add; ResetDupeCount and
    ''' ClearSourceReferenceList set it back to zero.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_NumDupes As Integer = 0

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private innerCol As List(Of VColor)
    ''' <summary>
    ''' The slot index is a source color number and the value is a 1-based position in innerCol. The
    ''' constructor fills all 500 slots with 1, so a number that was never added resolves to the
    ''' first stored color.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private innerColDup As List(Of Integer)

    ''' <summary>
    ''' Holds the ID of the entry last matched by either Contains overload. AddByRef reads it right
    ''' after Contains returns True, so no other Contains call may come in between.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_org As Integer = -1
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private isRO As Boolean = False
    Private m_AutoDeDupe As Boolean = True
    Private m_AutoUpdate As Boolean = True

    ''' <summary>
    ''' When True, AddByRef skips colors whose RGB is already stored and Add skips colors equal in
    ''' ID, R, G and B. When False, both append, though AddByRef still applies the 99-color cap.
    ''' </summary>
    Property AutoDeDupe() As Boolean
        Get
            Return m_AutoDeDupe
        End Get
        Set(ByVal value As Boolean)
            m_AutoDeDupe = value
        End Set
    End Property

    Property AutoUpdate() As Boolean
        Get
            Return m_AutoUpdate
        End Get
        Set(ByVal value As Boolean)
            m_AutoUpdate = value
        End Set
    End Property

    Public Sub New()
        If sysMessages Is Nothing Then sysMessages = New Support.Messages()
        innerCol = New List(Of VColor)
        innerColDup = New List(Of Integer)
        For idx As Integer = 1 To 500
            innerColDup.Add(1)
        Next
        m_NumDupes = 0
        m_AutoDeDupe = True
        m_AutoUpdate = True
    End Sub

    ''' <summary>
    ''' Returns the inner list itself, so changes made through it bypass the map, the dedupe rules
    ''' and the ID renumbering.
    ''' </summary>
    ReadOnly Property Items() As List(Of VColor)
        Get
            Return innerCol
        End Get
    End Property

    ReadOnly Property NumDupes() As Integer
        Get
            Return m_NumDupes
        End Get
    End Property

    ReadOnly Property Count() As Integer Implements ICollection(Of VColor).Count
        Get
            Return innerCol.Count
        End Get
    End Property

    ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of VColor).IsReadOnly
        Get
            Return isRO
        End Get
    End Property

    ''' <summary>
    ''' SHA-256 over the binary serialization of the whole object, written as dash-separated hex
    ''' pairs. Because the map, dupe count and debug fields are serialized too, two lists holding
    ''' the same colors can hash differently. On failure it reports through HandleException and
    ''' returns Nothing.
    ''' </summary>
    ReadOnly Property Hash() As String

        Get
            ' Set before serializing, so the hashed bytes always carry these same values.
            debugName = "GetHash"
            debugType = "Property"

            Dim objMemory As New MemoryStream()
            Dim objSerializer As New BinaryFormatter()

            Dim sHashCode As String = ""

            Try
                objSerializer.Serialize(objMemory, Me)
                sHashCode = BitConverter.ToString(System.Security.Cryptography.SHA256.Create().ComputeHash(objMemory.ToArray()))

            Catch objException As Exception
                Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", objException, "")
                Return Nothing
            End Try

            Return sHashCode

        End Get

    End Property

    Public Sub ResetDupeCount()
        m_NumDupes = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the map so each source number n below Count points to position n+1, which reads
    ''' innerCol(n), and every other number points to position 1. With 3 stored colors, slots 0, 1
    ''' and 2 get 1, 2 and 3, and slots 3 to 499 get 1.
    ''' </summary>
    Public Sub ClearSourceReferenceList()
        innerColDup.Clear()
        For idx As Integer = 1 To 500
            If idx > 0 And idx <= innerCol.Count Then
                innerColDup.Add(idx)
            Else
                innerColDup.Add(1)
            End If

        Next
        m_NumDupes = 0
    End Sub

    ''' <summary>
    ''' With org False, index is a 0-based list position. With org True, index is a source number:
    ''' the 1-based position stored in its map slot, minus one, selects the entry. For example, if
    ''' slot 7 holds 3, Item(7, True) returns innerCol(2).
    ''' </summary>
    Default Overloads Property Item(ByVal index As Integer, Optional ByVal org As Boolean = False) As VColor
        Get
            If org Then
                ' A source number outside the map's slots falls back to the first stored color instead of
                ' throwing.
                If index > innerColDup.Count - 1 Or index < 0 Then
                    Return innerCol(0)
                Else
                    Return innerCol(innerColDup(index) - 1)
                End If
            End If
            Return innerCol(index)
        End Get
        Set(ByVal value As VColor)
            If org Then
                ' A source number past the map's last slot writes through slot 499 instead.
                If index > innerColDup.Count - 1 Then
                    innerCol(innerColDup(innerColDup.Count - 1) - 1) = value
                Else
                    innerCol(innerColDup(index) - 1) = value
                End If

            Else
                ' An index past the end overwrites the last element rather than adding one.
                If index > innerCol.Count - 1 Then
                    innerCol(innerCol.Count - 1) = value
                Else
                    innerCol(index) = value
                End If
            End If


        End Set
    End Property

    Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of VColor) Implements System.Collections.Generic.IEnumerable(Of VColor).GetEnumerator
        Return New VColorEnumerator(Me)
    End Function

    ''' <summary>
    ''' Walks the list by index through Item, starting at -1 before the first element, and stops
    ''' when the index reaches Count as read at that step.
    ''' </summary>
    <Serializable()> Public Class VColorEnumerator _
        : Implements IEnumerator(Of VColor)

        Private _collection As ColorList
        Private curIndex As Integer
        Private curVColor As VColor

        Public Sub New(ByVal collection As ColorList)
            _collection = collection
            curIndex = -1
            curVColor = Nothing
        End Sub

        Private Property VColor() As VColor
            Get
                Return curVColor
            End Get

            Set(ByVal value As VColor)
                curVColor = value
            End Set
        End Property

        Public Function MoveNext() As Boolean _
            Implements IEnumerator.MoveNext
            curIndex = curIndex + 1
            If (curIndex = _collection.Count) Then
                Return False
            End If
            curVColor = _collection.Item(curIndex)
            Return True
        End Function

        Public Sub Reset() Implements IEnumerator.Reset
            curIndex = -1
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub

        Public ReadOnly Property Current() As VColor _
            Implements IEnumerator(Of VColor).Current
            Get
                ' Throws until MoveNext has stored a color, so reading Current before the first
                ' MoveNext fails.
                If (curVColor Is Nothing) Then
                    Throw New InvalidOperationException()
                End If
                Return Me.VColor
            End Get
        End Property

        Private ReadOnly Property IEnumerator_Current() As Object _
            Implements IEnumerator.Current
            Get
                Return Me.Current
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Reorders innerCol in place without renumbering IDs or the map. After a sort, map values and
    ''' m_org values select whatever color now sits at that position.
    ''' </summary>
    Public Sub Sort(ByVal sorter As IComparer(Of VColor))
        innerCol.Sort(sorter)
    End Sub

    Public Sub SortByIDAsc()
        Sort(New ColorSorterByIDAsc())
    End Sub

    Public Sub SortByIDDesc()
        Sort(New ColorSorterByIDDesc())
    End Sub

    Public Sub SortByValueAsc()
        Sort(New ColorSorterByValueAsc())
    End Sub

    Public Sub SortByValueDesc()
        Sort(New ColorSorterByValueDesc())
    End Sub

    Public Sub SortByAvgAsc()
        Sort(New ColorSorterByAvgAsc())
    End Sub

    Public Sub SortByAvgDesc()
        Sort(New ColorSorterByAvgDesc())
    End Sub

    ''' <summary>
    ''' Returns the first stored entry whose RGB equals item's. With no match, it returns a new
    ''' VColor carrying item's ID, R, G, B and Alpha.
    ''' </summary>
    Public Function Find(ByVal item As VColor) As VColor
        Dim rt As VColor = New VColor(1, 255, 255, 255, "")
        rt.ID = item.ID
        rt.R = item.R
        rt.G = item.G
        rt.B = item.B
        rt.Alpha = item.Alpha

        For Each i As VColor In Me.innerCol
            If New ColorCompare().Equals(i, item) Then
                ' The matching stored entry i itself is returned.
                rt = i
                Exit For
            End If
        Next

        Return rt
    End Function


    ''' <summary>
    ''' Matches on RGB only. As a side effect it records the matched entry's ID in m_org for
    ''' AddByRef.
    ''' </summary>
    Public Function Contains(ByVal item As VColor) As Boolean _
               Implements ICollection(Of VColor).Contains
        ' The Contains method uses a comparer for VColor objects
        ' to test for containment in the list.

        Dim returnValue As Boolean = False
        For Each i As VColor In Me.innerCol
            If New ColorCompare().Equals(i, item) Then
                returnValue = True
                m_org = i.ID
                Exit For
            End If
        Next
        Return returnValue
    End Function

    ''' <summary>
    ''' Lets the caller choose the equality rule; Add passes ColorObjectCompare. This overload also
    ''' records the match in m_org.
    ''' </summary>
    Public Function Contains(ByVal item As VColor, ByVal comp As System.Collections.Generic.EqualityComparer(Of VColor)) As Boolean
        ' The Contains method uses a comparer for VColor objects
        ' to test for containment in the list.

        Dim returnValue As Boolean = False
        For Each i As VColor In Me.innerCol
            If comp.Equals(i, item) Then
                returnValue = True
                m_org = i.ID
                Exit For
            End If
        Next
        Return returnValue
    End Function

    ''' <summary>
    ''' On entry, item.ID is the source number. When the color is appended, that ID is overwritten
    ''' with its new 1-based position, and the caller sees the change through item.
    ''' </summary>
    Public Sub AddByRef(ByRef item As VColor)

        ' IDs outside 0 to 499 are rejected with a warning because they index the 500-slot
        ' source-number map.
        If item.ID > innerColDup.Count - 1 Or item.ID < 0 Then
            sysMessages.AddWarning(String.Format("Color ID: {0} is too large or too small and cannot be processed.", item.ID))
            Exit Sub
        End If

        If m_AutoDeDupe Then
            If Not Contains(item) Then
                ' The cap fires at exactly 99 stored colors. The new color is not stored, and its
                ' source slot takes the ID of the nearest stored color: source 150 with nearest
                ' stored ID 12 leaves slot 150 holding 12.
                If innerCol.Count = 99 Then
                    Dim newRect As VColor = GetClosestExistingRGBColor(item)
                    innerColDup(item.ID) = newRect.ID
                    sysMessages.AddWarning(String.Format("There are already 99 Color Definitions. Closest Matching Color for {0}, {1}, {2} was selected ({3},{4},{5}).", item.R.ToString, item.G.ToString, item.B.ToString, newRect.R.ToString, newRect.G.ToString, newRect.B.ToString))
                Else
                    ' Both the map slot and the new ID get Count+1 before Add, because after Add
                    ' that is the entry's 1-based position. With 4 colors stored, source 37 sets
                    ' slot 37 to 5, item.ID to 5, and lands at innerCol(4).
                    innerColDup(item.ID) = innerCol.Count + 1
                    item.ID = innerCol.Count + 1
                    innerCol.Add(item)
                End If
            Else
                ' The source slot points at m_org, the ID of the stored entry that Contains just
                ' matched.
                innerColDup(item.ID) = m_org
                m_NumDupes = m_NumDupes + 1
                sysMessages.AddWarning(String.Format("A Color with R: {0} G: {1} B: {2} values was already added to the collection.", item.R.ToString, item.G.ToString, item.B.ToString))
            End If
        Else
            If innerCol.Count = 99 Then
                Dim newRect As VColor = GetClosestExistingRGBColor(item)
                innerColDup(item.ID) = newRect.ID
                sysMessages.AddWarning(String.Format("There are already 99 Color Definitions. Closest Matching Color for {0}, {1}, {2} was selected ({3},{4},{5}).", item.R.ToString, item.G.ToString, item.B.ToString, newRect.R.ToString, newRect.G.ToString, newRect.B.ToString))
            Else
                innerColDup(item.ID) = innerCol.Count + 1
                item.ID = innerCol.Count + 1
                innerCol.Add(item)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The ICollection path. It leaves the map and item.ID untouched and has no 99-color cap.
    ''' Dedupe here compares ID as well as R, G and B, so a color with the same values but a
    ''' different ID is still added.
    ''' </summary>
    Public Sub Add(ByVal item As VColor) _
        Implements ICollection(Of VColor).Add

        If m_AutoDeDupe Then
            If Not Contains(item, New ColorObjectCompare()) Then
                innerCol.Add(item)
            Else
                m_NumDupes = m_NumDupes + 1
                sysMessages.AddWarning(String.Format("A Color with R: {0} G: {1} B: {2} values was already added to the collection.", item.R.ToString, item.G.ToString, item.B.ToString))
            End If
        Else
            innerCol.Add(item)
        End If
    End Sub

    ''' <summary>
    ''' Empties only the colors; the map, dupe count and m_org keep their values.
    ''' ClearSourceReferenceList is what resets the map and the count.
    ''' </summary>
    Public Sub Clear() Implements ICollection(Of VColor).Clear
        innerCol.Clear()
        Return
    End Sub

    Public Sub CopyTo(ByVal array() As VColor, ByVal arrayIndex As Integer) Implements ICollection(Of VColor).CopyTo
        ' This method copies the inner collection to the varying array.
        Dim colorEnumerator As IEnumerator(Of VColor) = GetEnumerator()
        ' Copies each color in list order, starting at arrayIndex; SetValue throws if the array
        ' runs out of room.
        colorEnumerator.Reset()
        Do While colorEnumerator.MoveNext
            array.SetValue(colorEnumerator.Current, arrayIndex)
            arrayIndex = arrayIndex + 1
        Loop
        Return
    End Sub

    ''' <summary>
    ''' Returns False when no stored color has the same RGB as item.
    ''' </summary>
    Public Function Remove(ByVal item As VColor) As Boolean Implements ICollection(Of VColor).Remove
        Dim returnValue As Boolean = False

        For idx As Integer = 0 To innerCol.Count - 1
            Dim currColor As VColor = innerCol(idx)
            ' Matching uses RGB only, and only the first match is removed, through RemoveAt.
            If New ColorCompare().Equals(currColor, item) Then
                RemoveAt(idx)
                returnValue = True
                Exit For
            End If
        Next

        Return returnValue
    End Function


    ''' <summary>
    ''' After the removal, every later entry's ID drops by one and every map value above idx+1 drops
    ''' by one, so 1-based positions stay in step. Removing idx 1 from five colors turns IDs 3, 4, 5
    ''' into 2, 3, 4 and map values 3 to 5 into 2 to 4. Map values equal to 2 are left as they are.
    ''' An out-of-range idx returns False and changes nothing.
    ''' </summary>
    Public Function RemoveAt(ByVal idx As Integer) As Boolean
        If idx >= 0 And idx < innerCol.Count Then
            innerCol.RemoveAt(idx)

            For counter As Integer = idx To innerCol.Count - 1
                innerCol(counter).ID = innerCol(counter).ID - 1
            Next
            ' Source numbers of the colors behind it follow them.
            For counter As Integer = 0 To innerColDup.Count - 1
                If innerColDup(counter) > idx + 1 Then innerColDup(counter) -= 1
            Next
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' Builds a Base.Color from 255 in all four constructor arguments, then assigns the three given
    ''' Double values to dR, dG and dB.
    ''' </summary>
    Public Function ColorInputDBl(ByVal R As Double, ByVal G As Double, ByVal B As Double) As Base.Color
        ColorInputDBl = New Base.Color(255, 255, 255, 255)
        ColorInputDBl.dR = R
        ColorInputDBl.dG = G
        ColorInputDBl.dB = B
    End Function

    ''' <summary>
    ''' GetClosestExistingRGBColor returns this when the list is empty.
    ''' </summary>
    Public Function ColorNull() As Base.Color
        Return ColorInput(0, 0, 0)
    End Function

    Public Function ColorInput(ByVal R As Integer, ByVal G As Integer, ByVal B As Integer) As Base.Color
        ColorInput = New Base.Color(255, 255, 255, 255)
        ColorInput.R = R
        ColorInput.G = G
        ColorInput.B = B
        Return ColorInput
    End Function

    ''' <summary>
    ''' Deep copy made by serializing to memory, rewinding to position 0 and deserializing, so the
    ''' copy gets its own list, map and counters. Every object reachable from the list must be
    ''' serializable; on failure it reports through HandleException and returns Nothing.
    ''' </summary>
    Public Function Clone() As Object Implements System.ICloneable.Clone
        debugName = "Clone"
        debugType = "Method"

        Dim objMemory As New MemoryStream()
        Dim objSerializer As New BinaryFormatter()

        Dim flatClone As Object = Nothing
        Try

            objSerializer.Serialize(objMemory, Me)
            objMemory.Position = 0
            flatClone = objSerializer.Deserialize(objMemory)
            objMemory.Close()
        Catch objException As Exception
            Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", objException, "")
            Return Nothing
        End Try

        Return flatClone

    End Function


    ''' <summary>
    ''' Starts with the first entry as the candidate and replaces it whenever TestColorCloser
    ''' reports another entry at least as close, so ties go to the later entry. For target
    ''' (10,10,10), stored (0,0,0) and (20,20,20) both score 300, and (20,20,20) wins.
    ''' </summary>
    Public Function GetClosestExistingRGBColor(ByVal ColorI As VColor) As VColor
        Dim newColor As VColor = New VColor(1, 255, 255, 255, "")

        If Me.Count = 0 Then
            Return CType(CObj(ColorNull()), VColor)
        End If

        Dim idx As Integer
        For idx = 0 To innerCol.Count - 1
            If idx = 0 Then
                newColor = innerCol(idx)
                Continue For
            End If

            If TestColorCloser(innerCol(idx), newColor, ColorI) Then
                newColor = innerCol(idx)
            End If

        Next

        Return newColor
    End Function

    ''' <summary>
    ''' Compares squared distances over R, G and B. The root is not taken because it does not change
    ''' which value is smaller. Returns True when Color1 is at least as close to CompColor as
    ''' CurrNearCol.
    ''' </summary>
    Function TestColorCloser(ByVal Color1 As VColor, ByVal CurrNearCol As VColor, ByVal CompColor As VColor) As Boolean

        Dim d1 As Double = (CurrNearCol.R - CompColor.R) ^ 2 + (CurrNearCol.G - CompColor.G) ^ 2 + (CurrNearCol.B - CompColor.B) ^ 2
        Dim d2 As Double = (Color1.R - CompColor.R) ^ 2 + (Color1.G - CompColor.G) ^ 2 + (Color1.B - CompColor.B) ^ 2

        If d2 <= d1 Then
            Return True
        Else
            Return False
        End If
    End Function


    ''' <summary>
    ''' The non-generic IEnumerable path hands out the same VColorEnumerator.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        Return Me.GetEnumerator()
    End Function


    'Define the various compare classes
    <Serializable()> Public Class ColorCompare : Inherits EqualityComparer(Of VColor)

        ' Compare two VColors for equality.
        Public Overrides Function Equals(ByVal b1 As VColor, ByVal b2 As VColor) As Boolean
            ' Equality rests on the RGB property alone and ignores ID. GetHashCode uses the same
            ' property, so equal colors hash alike.
            If b1.RGB = b2.RGB Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function GetHashCode(ByVal bx As VColor) As Integer
            Return bx.RGB.GetHashCode()
        End Function
    End Class

    <Serializable()> Public Class ColorObjectCompare : Inherits EqualityComparer(Of VColor)

        ' Compare two VColors for equality.
        ' If the ID, R,G,B values of the two objects are equal, they are considered the same
        Public Overrides Function Equals(ByVal b1 As VColor, ByVal b2 As VColor) As Boolean
            ' Equal only when ID, R, G and B all match. The hash below mixes RGB with ID.
            If b1.ID = b2.ID And b1.R = b2.R And b1.G = b2.G And b1.B = b2.B Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function GetHashCode(ByVal bx As VColor) As Integer
            Return (bx.RGB * bx.ID).GetHashCode()
        End Function
    End Class

    <Serializable()> Public Class ColorSorterByIDAsc
        Implements IComparer(Of VColor)
        ''' <summary>
        ''' Compare1 is the interface method and forwards here, so either name gives the same order
        ''' by ascending ID.
        ''' </summary>
        Public Function Compare(ByVal p1 As VColor, ByVal p2 As VColor) As Integer
            Return p1.ID.CompareTo(p2.ID)
        End Function

        Public Function Compare1(ByVal x As VColor, ByVal y As VColor) As Integer Implements IComparer(Of VColor).Compare
            Return Compare(x, y)
        End Function
    End Class

    <Serializable()> Public Class ColorSorterByIDDesc
        Implements IComparer(Of VColor)
        Public Function Compare(ByVal p1 As VColor, ByVal p2 As VColor) As Integer
            ' Operands are swapped to give descending ID order.
            Return p2.ID.CompareTo(p1.ID)
        End Function

        Public Function Compare1(ByVal x As VColor, ByVal y As VColor) As Integer Implements IComparer(Of VColor).Compare
            Return Compare(x, y)
        End Function
    End Class

    <Serializable()> Public Class ColorSorterByValueAsc
        Implements IComparer(Of VColor)
        Public Function Compare(ByVal p1 As VColor, ByVal p2 As VColor) As Integer
            ' Orders by the RGB property value, smallest first.
            Return p1.RGB.CompareTo(p2.RGB)
        End Function

        Public Function Compare1(ByVal x As VColor, ByVal y As VColor) As Integer Implements IComparer(Of VColor).Compare
            Return Compare(x, y)
        End Function
    End Class

    <Serializable()> Public Class ColorSorterByValueDesc
        Implements IComparer(Of VColor)
        Public Function Compare(ByVal p1 As VColor, ByVal p2 As VColor) As Integer
            ' Operands are swapped to order by descending RGB.
            Return p2.RGB.CompareTo(p1.RGB)
        End Function

        Public Function Compare1(ByVal x As VColor, ByVal y As VColor) As Integer Implements IComparer(Of VColor).Compare
            Return Compare(x, y)
        End Function
    End Class

    <Serializable()> Public Class ColorSorterByAvgAsc
        Implements IComparer(Of VColor)
        Public Function Compare(ByVal p1 As VColor, ByVal p2 As VColor) As Integer
            ' Returns 0 when p1.Compare(p2) is True, 1 when p1.gt(p2) is True, and -1 otherwise.
            If p1.Compare(p2) Then
                Return 0
            ElseIf p1.gt(p2) Then
                Return 1
            Else
                Return -1
            End If
        End Function

        Public Function Compare1(ByVal x As VColor, ByVal y As VColor) As Integer Implements IComparer(Of VColor).Compare
            Return Compare(x, y)
        End Function
    End Class

    <Serializable()> Public Class ColorSorterByAvgDesc
        Implements IComparer(Of VColor)
        Public Function Compare(ByVal p1 As VColor, ByVal p2 As VColor) As Integer
            ' The same tests as the ascending sorter, with 1 and -1 swapped to reverse the order.
            If p1.Compare(p2) Then
                Return 0
            ElseIf p1.gt(p2) Then
                Return -1
            Else
                Return 1
            End If
        End Function

        Public Function Compare1(ByVal x As VColor, ByVal y As VColor) As Integer Implements IComparer(Of VColor).Compare
            Return Compare(x, y)
        End Function
    End Class
End Class
End Namespace
