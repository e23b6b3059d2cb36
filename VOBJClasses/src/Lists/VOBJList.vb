' Keeps an ordered list of VOBJ vector objects with a parallel list of generated text codes, one
' code per item at the same index. It also keeps values derived from the visible items: a shared
' bounding-box center offset, a uniform scale factor capped by UniscaleMax, and a visible count.
' Items enter through Add or AddByRef, which can reject an item whose Key matches one already
' held. Accepted items get the list's AutoDeDupe and AutoUpdate flags, have ReCalcUni subscribed
' to their change events, and receive a fresh code. Remove and RemoveAt unhook those handlers,
' drop the item and its code at the same index, and rescan the bounds, while Sort keeps the codes
' aligned. The custom ItemCountChanged event reports the count after adds, removals and Clear, and
' the whole list can be hashed, deep-cloned through binary serialization, or written as one
' multi-object file of length-prefixed item outputs.
Option Explicit On
Option Strict Off
Option Infer Off
Imports VOBJClasses.Objects
Imports System.ComponentModel
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary

Namespace Lists
    ''' <summary>
    ''' Serializable so hash and Clone can run the whole list through BinaryFormatter; fields marked
    ''' NonSerialized are rebuilt in OnDeserializedList. Items live in innerCol rather than in the
    ''' CollectionBase store, which is why Count shadows the base count.
    ''' </summary>
    <System.Serializable()> _
    Public Class VOBJList
        Inherits CollectionBase
        Implements ICollection(Of VOBJ)
        Implements IBindingList
        Implements ICloneable

        ''' <summary>
        ''' debugName and debugType are overwritten on entry to most members and are read only when
        ''' building the text passed to HandleException, so they name the member entered last.
        ''' </summary>
        Dim debugClassName As String = "VOBJList"
        Dim debugName As String = ""
        Dim debugType As String = ""

        ''' <summary>
        ''' Takes the dedupe flag, update flag and scale cap from the Global settings, replacing the
        ''' field initializers. The uniscale values start at scale 1 and a zero offset until a
        ''' visible item is added.
        ''' </summary>
        Public Sub New()
            debugName = "New"
            debugType = "Property"
            'Make sure the system messages object exists
            If Main.sysMessages Is Nothing Then

                Main.sysMessages = New VOBJClasses.Support.Messages

            End If
            'Create a new instance of the inner collection
            innerCol = New List(Of VOBJ)
            innerCodes = New List(Of String)
            'First, initialize values
            m_NumDupes = 0
            m_UniScaleFactor = 1
            m_UniCenterOffV = New VOBJClasses.Base.Vertex(0, 0, 0)
            m_VisibleCount = 0
            m_AutoDeDupe = GlobalAutoDeDupe
            m_AutoUpdate = GlobalAutoUpdate
            m_UniscaleMax = GlobalUniscaleMax

        End Sub

        ''' <summary>
        ''' Same setup as the parameterless constructor, but the scale cap and both flags come from
        ''' the caller instead of the Global settings.
        ''' </summary>
        Public Sub New(ByVal UniscaleMax As Double, ByVal AutoDeDupe As Boolean, ByVal AutoUpdate As Boolean)
            debugName = "New"
            debugType = "Property"
            'Make sure the system messages object exists
            If Main.sysMessages Is Nothing Then

                Main.sysMessages = New VOBJClasses.Support.Messages

            End If
            'Create a new instance of the inner collection
            innerCol = New List(Of VOBJ)
            innerCodes = New List(Of String)

            'First, initialize values
            m_NumDupes = 0
            m_UniScaleFactor = 1
            m_UniCenterOffV = New VOBJClasses.Base.Vertex(0, 0, 0)
            m_VisibleCount = 0
            m_UniscaleMax = UniscaleMax
            m_AutoDeDupe = AutoDeDupe
            m_AutoUpdate = AutoUpdate

        End Sub
#Region "Properties"
        Private m_AutoDeDupe As Boolean = True
        Public Property AutoDeDupe() As Boolean
            Get
                Return m_AutoDeDupe
            End Get
            Set(ByVal value As Boolean)
                ' Only a real change is pushed down. Every held item then gets the same flag that
                ' Add copies onto new items, so the list and its items agree.
                If m_AutoDeDupe <> value Then
                    m_AutoDeDupe = value
                    For i As Integer = 0 To innerCol.Count - 1
                        innerCol(i).AutoDeDupe = value
                    Next
                End If
            End Set
        End Property

        Private m_AutoUpdate As Boolean = True
        Public Property AutoUpdate() As Boolean
            Get
                Return m_AutoUpdate
            End Get
            Set(ByVal value As Boolean)
                ' Besides being copied to the items, this flag decides whether a visible new item
                ' triggers a rescan in Add, and whether ReCalcUni calls Points.UpdateNow before
                ' reading each item's bounds.
                If m_AutoUpdate <> value Then
                    m_AutoUpdate = value
                    For i As Integer = 0 To innerCol.Count - 1
                        innerCol(i).AutoUpdate = value
                    Next
                End If
            End Set
        End Property

        Private m_UniscaleMax As Double = 5
        Public Property UniscaleMax() As Double
            Get
                Return m_UniscaleMax
            End Get
            Set(ByVal value As Double)
                ' A new cap has no effect until the next ReCalcUni, for example through
                ' RecalculateUniversalTransf.
                m_UniscaleMax = value
            End Set
        End Property


        ''' <summary>
        ''' The item store. innerCodes holds one code per entry at the same index, and each add,
        ''' remove, sort and clear here leaves the two lists the same length and order once the call
        ''' finishes.
        ''' </summary>
        Private innerCol As List(Of VOBJ)
        ''' <summary>
        ''' Returns the internal collection
        ''' </summary>
        ''' <value>Returns the internal collection as a List(Of VOBJ)</value>
        ''' <returns>List(Of VOBJ)</returns>
        ''' <remarks>This is provided in case the underlying 'Items collection 
        ''' has needed properties that are not already 'exposed by this class
        ''' </remarks>
        Public ReadOnly Property Items() As List(Of VOBJ)
            Get
                ' Changes made through this live list bypass innerCodes, the item handlers and
                ' ReCalcUni, so keeping the index alignment is then up to the caller.
                Return innerCol
            End Get
        End Property

#Region "Uniscale"
        ''' <summary>
        ''' Set by ReCalcUni to the negative of the midpoint of the visible bounds; it stays at the
        ''' origin while no item is visible.
        ''' </summary>
        Private m_UniCenterOffV As VOBJClasses.Base.Vertex
        ''' <summary>
        ''' Universal Center Offset Vertex >>> (-)(center of all objects in this collection)
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property UniCenterOffV() As VOBJClasses.Base.Vertex
            Get
                Return m_UniCenterOffV
            End Get
        End Property

        ''' <summary>
        ''' Set by ReCalcUni to UniscaleMax divided by the largest extent value, rounded to six
        ''' places. It is 1 after construction or Clear, and whenever the extent is zero.
        ''' </summary>
        Private m_UniScaleFactor As Double
        ''' <summary>
        ''' Universal (largest) scale factor for all objects in this collection
        ''' </summary>
        ''' <remarks></remarks>
        Public ReadOnly Property UniScaleFactor() As Double
            Get
                Return m_UniScaleFactor
            End Get
        End Property
#End Region

        ''' <summary>
        ''' Counts the duplicates rejected by Add and AddByRef since construction or the last Clear;
        ''' removals do not lower it.
        ''' </summary>
        Private m_NumDupes As Integer = 0
        Public ReadOnly Property NumDupes() As Integer
            Get
                Return m_NumDupes
            End Get
        End Property

        ''' <summary>
        ''' Recounted from zero on every ReCalcUni pass, and set to 0 by Clear.
        ''' </summary>
        Private m_VisibleCount As Integer
        ''' <summary>
        ''' Keep track of the number of visible VOBJs and store that number
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property VisibleCount() As Integer
            Get
                Return m_VisibleCount
            End Get
        End Property

        Default Public Property Item(ByVal index As Integer) As VOBJ

            Get
                ' An index of -1, which FindIDbyCode returns for an unknown code, yields Nothing
                ' instead of an exception. Any other out-of-range index throws from List.
                If index <> -1 Then
                    Return TryCast(innerCol(index), VOBJ)
                Else
                    Return Nothing
                End If
            End Get

            Set(ByVal value As VOBJ)
                ' Replaces the entry only. The code at this index stays, so the new item takes
                ' over the old item's code; no handlers are moved and no rescan is run.
                innerCol(index) = value

            End Set

        End Property

        Public ReadOnly Property ItemByCode(ByVal code As String) As VOBJ

            Get
                Dim ret As VOBJ = Nothing
                ' Linear scan of innerCodes. The first matching index selects the item at the same
                ' position in innerCol, and an unknown code gives Nothing.
                For i As Integer = 0 To innerCodes.Count - 1
                    If innerCodes(i) = code Then
                        ret = innerCol(i)
                        Return ret
                    End If
                Next
                Return ret

            End Get

        End Property

        Public ReadOnly Property FindIDbyCode(ByVal code As String) As Integer
            Get
                Dim ret As Integer = -1
                ' Returns the first matching index, or -1. For example, Item(FindIDbyCode("x"))
                ' gives Nothing when no item has the code "x".
                For i As Integer = 0 To innerCodes.Count - 1
                    If innerCodes(i) = code Then
                        ret = i
                        Return ret
                    End If
                Next
                Return ret
            End Get
        End Property



        ''' <summary>
        ''' Get the internal code at a specified index in the VOBJList collection
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property GetItemCode(ByVal idx As Integer) As String
            Get
                ' Throws from List when idx is outside 0 to Count - 1.
                Return innerCodes(idx)
            End Get
        End Property

        ''' <summary>
        ''' The name (could also be the path and filename) of a specified item by index in the collection
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property Name(ByVal idx As Integer) As String
            Get
                Return innerCol(idx).Name
            End Get
        End Property

        Public ReadOnly Property hash(ByVal idx As Integer) As String
            Get
                ' The item's own Hash, which is separate from the parameterless hash of the whole
                ' list.
                Return innerCol(idx).Hash
            End Get
        End Property

        ''' <summary>
        ''' Shadows the CollectionBase count, which measures the base class's inner store rather
        ''' than innerCol.
        ''' </summary>
        Public Shadows ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of VOBJ).Count
            Get
                Return innerCol.Count
            End Get
        End Property

        Public ReadOnly Property BriefSummary(ByVal idx As Integer) As String
            Get
                ' Joins six item counts, the first three with dashes and the three animation
                ' counts with slashes. For example, counts 3, 120, 40, 0, 0, 0 give
                ' "3-120-40-0/0/0".
                Return CStr(innerCol(idx).ColorCount) & "-" & CStr(innerCol(idx).DataCount) & "-" & CStr(innerCol(idx).PolyCount) & "-" & CStr(innerCol(idx).AnimXCount) & "/" & CStr(innerCol(idx).AnimYCount) & "/" & CStr(innerCol(idx).AnimZCount)
            End Get
        End Property

        ''' <summary>
        ''' No member here changes isRO, so IsReadOnly reports False.
        ''' </summary>
        Dim isRO As Boolean = False
        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of VOBJ).IsReadOnly
            Get
                Return isRO
            End Get
        End Property

        Public ReadOnly Property UnsavedChanges() As Boolean
            Get
                ' True as soon as one item is Modified or did not come from a VOBJ file. A list
                ' built from other sources therefore counts as unsaved before any edit, and an
                ' empty list gives False.
                Dim bRet As Boolean = False
                If innerCol.Count > 0 Then
                    For Each oV As VOBJ In innerCol
                        If oV.Modified Then
                            bRet = True
                            Exit For
                        End If
                        If oV.VOBJOrigin <> VOBJClasses.Enums.VOBJOrigin.From_VOBJ_File Then
                            bRet = True
                            Exit For
                        End If
                    Next
                End If
                Return bRet
            End Get
        End Property

        ''' <summary>
        ''' Ordering goes through Sort with an IComparer. The IBindingList sort and search members
        ''' throw NotSupportedException, and the matching Supports flags report False.
        ''' </summary>
        Public ReadOnly Property SortDirection() As System.ComponentModel.ListSortDirection Implements System.ComponentModel.IBindingList.SortDirection
            Get
                Throw New NotSupportedException

            End Get

        End Property

        Public ReadOnly Property SortProperty() As System.ComponentModel.PropertyDescriptor Implements System.ComponentModel.IBindingList.SortProperty
            Get
                Throw New NotSupportedException

            End Get

        End Property

        Public ReadOnly Property SupportsChangeNotification() As Boolean Implements System.ComponentModel.IBindingList.SupportsChangeNotification
            Get
                Return False

            End Get

        End Property

        Public ReadOnly Property SupportsSearching() As Boolean Implements System.ComponentModel.IBindingList.SupportsSearching
            Get
                Return False

            End Get

        End Property

        Public ReadOnly Property SupportsSorting() As Boolean Implements System.ComponentModel.IBindingList.SupportsSorting
            Get
                Return False

            End Get

        End Property

        Public ReadOnly Property AllowEdit() As Boolean Implements System.ComponentModel.IBindingList.AllowEdit
            Get
                Return True

            End Get

        End Property

        Public ReadOnly Property AllowNew() As Boolean Implements System.ComponentModel.IBindingList.AllowNew
            Get
                Return True

            End Get

        End Property

        Public ReadOnly Property AllowRemove() As Boolean Implements System.ComponentModel.IBindingList.AllowRemove
            Get
                Return True

            End Get

        End Property

        Public ReadOnly Property IsSorted() As Boolean Implements System.ComponentModel.IBindingList.IsSorted
            Get
                Return False

            End Get

        End Property

    Public ReadOnly Property hash() As String
        Get
            debugName = "GetHash"
            debugType = "Property"
            Dim ms As New IO.MemoryStream
            Dim bf As New BinaryFormatter
            Dim sRet As String = ""
            Try

                ' Serializes the entire list, codes and uniscale fields included, so two lists
                ' with equal items but different generated codes hash differently. The 32-byte
                ' SHA-256 digest comes out of BitConverter as dash-separated hex pairs, 95
                ' characters; any failure returns Nothing.
                bf.Serialize(ms, Me)
                sRet = BitConverter.ToString(System.Security.Cryptography.SHA256.Create().ComputeHash(ms.ToArray()))

            Catch ex As Exception

                VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
                Return Nothing

            End Try
            Return sRet

        End Get

    End Property

#End Region

#Region "Events"

        ''' <summary>
        ''' Declared to satisfy IBindingList. OnListChanged notifies through the listChangedHandler
        ''' field, not through this event.
        ''' </summary>
        Public Event ListChanged _
        As ListChangedEventHandler Implements IBindingList.ListChanged

#End Region

#Region "Methods"

        Public Function Contains(ByVal item As VOBJ) As Boolean Implements System.Collections.Generic.ICollection(Of VOBJ).Contains
            Dim bRet As Boolean = False
            debugName = "Contains"
            debugType = "Method"
            Try
                ' Matches on Key through VOBJCompare, so a different instance with the same Key
                ' counts as contained. Any exception is reported and the result stays False.
                For Each oV As VOBJ In innerCol
                    If New VOBJCompare().Equals(oV, item) = True Then
                        sysMessages.AddDebug("Dupe VOBJ: ")
                        bRet = True
                        Exit For
                    End If
                Next
            Catch ex As Exception

                VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try
            Return bRet

        End Function

        ''' <summary>
        ''' Same scan with a comparer chosen by the caller; returns False when nothing matches or
        ''' when the comparer throws.
        ''' </summary>
        Public Function Contains(ByVal item As VOBJ, ByVal comp As EqualityComparer(Of VOBJ)) As Boolean
            Dim bRet As Boolean
            debugName = "Contains"
            debugType = "Method"
            Try
                Dim ov As VOBJ
                Dim bVOBJCompDupe As Boolean = False
                For Each ov In innerCol
                    If comp.Equals(ov, item) = True Then
                        bVOBJCompDupe = True
                        Exit For
                    End If
                Next
                bRet = bVOBJCompDupe

            Catch ex As Exception

                VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try
            Return bRet

        End Function
        ''' <summary>
        ''' Holds one GenerateCode value per item, parallel to innerCol.
        ''' </summary>
        Dim innerCodes As List(Of String)
        ''' <summary>
        ''' One generator for every code: Random objects made in close succession take the same
        ''' clock seed on .NET Framework and would give the same letters.
        ''' </summary>
        Private Shared rnd As New System.Random
        ''' <summary>
        ''' Builds a 19-character code: the four-digit year, then month, day, hour, minute and
        ''' second each padded to two digits, then five random characters. Codes made within the
        ''' same second share the 14-digit prefix and differ only in the random suffix, which is not
        ''' checked against existing codes.
        ''' </summary>
        Private Function GenerateCode() As String
            Dim sRet As String = ""
            Dim iRand As Integer
            Dim iCount As Integer
            debugName = "GenerateCode"
            debugType = "Method"

            sRet &= Year(Now)
            sRet &= Right("0" & CStr(Month(Now)), 2)
            sRet &= Right("0" & CStr(DatePart(DateInterval.Day, Now)), 2)
            sRet &= Right("0" & CStr(Hour(Now)), 2)
            sRet &= Right("0" & CStr(Minute(Now)), 2)
            sRet &= Right("0" & CStr(Second(Now)), 2)

            For iCount = 1 To 5
                ' Random.Next excludes its upper bound, so each character code falls between 97
                ' and 121.
                iRand = rnd.Next(97, 122)
                sRet &= Chr(iRand)
            Next

            Return sRet

        End Function

        ''' <summary>
        ''' Add a Vector Object to this existing Multi-Object
        ''' </summary>
        ''' <remarks>This version of ADD is optimized for memory use. It passes the 
        ''' VOBJ by reference rather than by value. This improves efficiency 
        ''' when a VOBJ has a large number of vertices.</remarks>
        Public Sub AddByRef(ByRef item As VOBJ)
            debugName = "AddByRef"
            debugType = "Method"
            Try
                ' With AutoDeDupe on, Contains rejects any item whose Key matches a held one; the
                ' rejection is counted in NumDupes and logged as a warning. A rejected item gets
                ' no handlers, flags or code.
                If m_AutoDeDupe = True Then
                    If Contains(item) = False Then
                        'What is 4 bytes if we have a 20-meg VOBJ??????????
                        item.AutoDeDupe = m_AutoDeDupe
                        item.AutoUpdate = m_AutoUpdate
                        ' ReCalcUni is hooked to both item events so visibility or content changes
                        ' rescan the list bounds; Remove and RemoveAt unhook the same pair.
                        AddHandler item.VisibilityChanged, AddressOf Me.ReCalcUni
                        AddHandler item.VOBJObjectChanged, AddressOf Me.ReCalcUni
                        ' The item goes into innerCol first so that the rescan and the
                        ' ItemCountChanged handlers see it. Unlike Add, this path rescans for a
                        ' visible item even when AutoUpdate is off.
                        innerCol.Add(item)
                        RaiseEvent ItemCountChanged(Me, innerCol.Count)
                        'Recalcuate universal transformations based on the new VOBJ
                        If item.visible = True Then
                            ReCalcUni(item, True)
                        End If
                        ' The code is appended last, so innerCodes is one entry short while
                        ' ItemCountChanged handlers and ReCalcUni run. GetItemCode on the new
                        ' index would throw during that window.
                        innerCodes.Add(GenerateCode)
                    Else
                        m_NumDupes += 1
                        Main.sysMessages.AddWarning(String.Format("A VOBJ like this already exists in the collection."))
                    End If

                Else
                    ' Without dedupe the same steps run with no Key check, so several items may
                    ' share a Key; Remove then takes only the first of them.
                    item.AutoDeDupe = m_AutoDeDupe
                    item.AutoUpdate = m_AutoUpdate
                    AddHandler item.VisibilityChanged, AddressOf Me.ReCalcUni
                    AddHandler item.VOBJObjectChanged, AddressOf Me.ReCalcUni
                    innerCol.Add(item)
                    RaiseEvent ItemCountChanged(Me, innerCol.Count)
                    'Recalcuate universal transformations based on the new VOBJ
                    If item.visible = True Then
                        ReCalcUni(item, True)
                    End If
                    innerCodes.Add(GenerateCode)

                End If
            Catch ex As Exception

                VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

        End Sub

        Public Sub Add(ByVal item As VOBJ) Implements System.Collections.Generic.ICollection(Of VOBJ).Add
            debugName = "Add"
            debugType = "Method"
            Try
                ' Same flow as AddByRef, except that the Key test goes through VOBJObjectCompare,
                ' which skips the debug message. A visible item also triggers a rescan only while
                ' AutoUpdate is on.
                If m_AutoDeDupe = True Then
                    Dim comp As VOBJList.VOBJObjectCompare = New VOBJObjectCompare
                    If Contains(item, comp) = False Then
                        'What is 4 bytes if we have a 20-meg VOBJ??????????
                        AddHandler item.VisibilityChanged, AddressOf Me.ReCalcUni
                        AddHandler item.VOBJObjectChanged, AddressOf Me.ReCalcUni
                        item.AutoDeDupe = m_AutoDeDupe
                        item.AutoUpdate = m_AutoUpdate
                        innerCol.Add(item)
                        RaiseEvent ItemCountChanged(Me, innerCol.Count)
                        'Recalcuate universal transformations based on the new VOBJ
                        If item.visible = True And m_AutoUpdate = True Then
                            ' With AutoUpdate off, the new item's bounds count only after the next
                            ' rescan, for example a call to RecalculateUniversalTransf.
                            ReCalcUni(item, True)
                        End If
                        innerCodes.Add(GenerateCode)
                    Else
                        m_NumDupes += 1
                        Main.sysMessages.AddWarning(String.Format("A VOBJ like this already exists in this collection."))
                    End If

                Else
                    AddHandler item.VisibilityChanged, AddressOf Me.ReCalcUni
                    AddHandler item.VOBJObjectChanged, AddressOf Me.ReCalcUni
                    item.AutoDeDupe = m_AutoDeDupe
                    item.AutoUpdate = m_AutoUpdate
                    innerCol.Add(item)
                    RaiseEvent ItemCountChanged(Me, innerCol.Count)
                    'Recalcuate universal transformations based on the new VOBJ
                    If item.visible = True And m_AutoUpdate = True Then
                        ReCalcUni(item, True)
                    End If
                    innerCodes.Add(GenerateCode)

                End If
            Catch ex As Exception

                VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

        End Sub

        ''' <summary>
        ''' Resets the items, codes and all derived values, then raises ItemCountChanged with 0.
        ''' Items dropped here keep whatever handlers they had.
        ''' </summary>
        Public Sub Clear() Implements System.Collections.Generic.ICollection(Of VOBJ).Clear
            debugName = "Clear"
            debugType = "Method"
            innerCol.Clear()
            innerCodes.Clear()
            m_NumDupes = 0
            m_UniScaleFactor = 1
            m_UniCenterOffV = New VOBJClasses.Base.Vertex(0, 0, 0)
            m_VisibleCount = 0
            RaiseEvent ItemCountChanged(Me, innerCol.Count)
        End Sub


        ''' <summary>
        ''' Returns a VOBJEnumerator that reads the live list by index on each step and does not
        ''' detect changes made during a loop.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of VOBJ) Implements System.Collections.Generic.IEnumerable(Of VOBJ).GetEnumerator
            Return New VOBJEnumerator(Me)

        End Function

        ''' <summary>
        ''' Index-based cursor over a VOBJList that starts before the first item and fetches each
        ''' item through the list's default Item property.
        ''' </summary>
        <System.Serializable()> _
        Public Class VOBJEnumerator
            Implements IEnumerator(Of VOBJ)

            Private _collection As VOBJList
            Private curIndex As Integer
            Private curVOBJ As VOBJ = Nothing

            Sub New(ByVal collection As VOBJList)
                _collection = collection
                curIndex = -1
                curVOBJ = Nothing
            End Sub

            Public ReadOnly Property Current() As VOBJ Implements IEnumerator(Of VOBJ).Current
                Get
                    ' Throws until MoveNext has returned True at least once, because curVOBJ
                    ' starts as Nothing.
                    If curVOBJ Is Nothing Then
                        Throw New InvalidOperationException()
                    End If
                    Return curVOBJ
                End Get
            End Property

            Private Property Edge() As VOBJ
                Get
                    Edge = curVOBJ
                End Get
                Set(ByVal Value As VOBJ)
                    curVOBJ = Value
                End Set
            End Property

            Private ReadOnly Property Current1() As Object Implements _
              IEnumerator.Current
                Get
                    Return Current
                End Get
            End Property

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                curIndex += 1
                ' The loop ends when the index reaches Count, which is read fresh on each call.
                If curIndex = _collection.Count Then
                    'we ran out of items
                    Return False
                Else
                    curVOBJ = CType(_collection(curIndex), VOBJ)
                End If
                Return True
            End Function

            Public Sub Reset() Implements IEnumerator.Reset
                curIndex = -1
            End Sub

            Public Sub Dispose() Implements IDisposable.Dispose
                'Nothing in this minimal enumerator
            End Sub


        End Class

        ''' <summary>
        ''' Sorts the items with the given comparer, then moves each code to its item's new
        ''' position.
        ''' </summary>
        Public Sub Sort(ByVal sorter As System.Collections.Generic.IComparer(Of VOBJ))
            Dim oldCol As New List(Of VOBJ)(innerCol)
            Dim oldCodes As New List(Of String)(innerCodes)
            innerCol.Sort(sorter)
            ' Each code follows its item, so innerCodes stays parallel to innerCol.
            For i As Integer = 0 To innerCol.Count - 1
                ' IndexOf finds the item's position before the sort, and clearing that slot means
                ' an item present twice maps to two distinct old codes. Example: items A, B with
                ' codes c1, c2 sorted to B, A give j = 1, then j = 0, so the codes become c2, c1.
                Dim j As Integer = oldCol.IndexOf(innerCol(i))
                innerCodes(i) = oldCodes(j)
                oldCol(j) = Nothing
            Next

        End Sub

        ''' <summary>
        ''' Treats two VOBJs as equal when their Key values are equal. GetHashCode uses the same
        ''' Key, so equal items also hash alike in hashed collections.
        ''' </summary>
        <System.Serializable()> _
        Public Class VOBJCompare
            Inherits EqualityComparer(Of VOBJ)
            Public Overrides Function Equals(ByVal x As VOBJClasses.Objects.VOBJ, ByVal y As VOBJClasses.Objects.VOBJ) As Boolean
                If x.Key = y.Key Then
                    Return True
                Else
                    Return False
                End If

            End Function

            Public Overloads Overrides Function GetHashCode(ByVal obj As VOBJClasses.Objects.VOBJ) As Integer
                Return obj.Key.GetHashCode

            End Function
        End Class

        ''' <summary>
        ''' Applies the same Key rule as VOBJCompare. Add uses this comparer, while Contains(item)
        ''' and Remove use VOBJCompare.
        ''' </summary>
        <System.Serializable()> _
        Public Class VOBJObjectCompare
            Inherits EqualityComparer(Of VOBJ)
            Public Overrides Function Equals(ByVal x As VOBJClasses.Objects.VOBJ, ByVal y As VOBJClasses.Objects.VOBJ) As Boolean
                If x.Key = y.Key Then
                    Return True
                Else
                    Return False
                End If

            End Function
            Public Overloads Overrides Function GetHashCode(ByVal obj As VOBJClasses.Objects.VOBJ) As Integer
                Return obj.Key.GetHashCode

            End Function
        End Class


        ''' <summary>
        ''' Copies items in enumeration order starting at arrayIndex. If the array runs out of room,
        ''' SetValue throws, the error is reported, and the items already copied stay in the array.
        ''' </summary>
        Public Sub CopyTo(ByVal array() As VOBJ, ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of VOBJ).CopyTo
            debugName = "CopyTo"
            debugType = "Method"

            Try
                Dim en As IEnumerator(Of VOBJ) = GetEnumerator()
                en.Reset()

                While (en.MoveNext)

                    array.SetValue(en.Current, arrayIndex)

                    arrayIndex += 1

                End While

            Catch ex As Exception

                VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try


        End Sub

        ''' <summary>
        ''' CollectionBase calls this after an insert through its own IList members, which store
        ''' into its InnerList; it reports ItemAdded and the innerCol count. Add and AddByRef here
        ''' do not pass through it.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> _
    Protected Overrides Sub OnInsertComplete(ByVal index As Integer, ByVal value As Object)

            Dim item As VOBJ
            item = CType(value, VOBJ)

            OnListChanged(New ListChangedEventArgs( _
                ListChangedType.ItemAdded, index))
            'Raise item count changed event

            RaiseEvent ItemCountChanged(Me, innerCol.Count)

        End Sub

        ''' <summary>
        ''' As with OnInsertComplete, only CollectionBase's own removal members reach this; Remove
        ''' and RemoveAt here raise ItemCountChanged themselves.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Protected Overrides Sub OnRemoveComplete( _
    ByVal index As Integer, ByVal value As Object)

            Dim item As VOBJ
            item = CType(value, VOBJ)

            OnListChanged(New ListChangedEventArgs( _
                ListChangedType.ItemDeleted, index))

            'Raise item count changed event

            RaiseEvent ItemCountChanged(Me, innerCol.Count)

        End Sub

        ''' <summary>
        ''' Reports a replacement only when the old and new values differ. It runs only for sets
        ''' made through CollectionBase's IList indexer, not for the Item property here.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Protected Overrides Sub OnSetComplete(ByVal index As Integer, _
    ByVal oldValue As Object, ByVal newValue As Object)

            ' You could use this event to keep track of all the
            ' changes in a list. For now, just raise the ListChanged 
            ' event.
            If oldValue <> newValue Then
                Dim oldItem As VOBJ
                Dim newItem As VOBJ
                oldItem = CType(oldValue, VOBJ)
                newItem = CType(newValue, VOBJ)

                OnListChanged(New ListChangedEventArgs( _
                    ListChangedType.ItemAdded, index))

            End If

        End Sub


        ''' <summary>
        ''' Removes only the first item whose Key matches, which need not be the same instance. Its
        ''' handlers are unhooked, its code is removed at the same index, and the bounds are
        ''' rescanned. Returns False when nothing matches or an error is reported.
        ''' </summary>
        Public Function Remove(ByVal item As VOBJ) As Boolean Implements System.Collections.Generic.ICollection(Of VOBJ).Remove
            debugName = "Remove"
            debugType = "Method"
            Dim bRet As Boolean = False
            Try

                Dim idx As Integer
                Dim ioV As VOBJClasses.Objects.VOBJ
                For idx = 0 To innerCol.Count - 1

                    ioV = innerCol.Item(idx)
                    If New VOBJList.VOBJCompare().Equals(ioV, item) Then
                        RemoveHandler innerCol(idx).VisibilityChanged, AddressOf Me.ReCalcUni
                        RemoveHandler innerCol(idx).VOBJObjectChanged, AddressOf Me.ReCalcUni
                        innerCol.RemoveAt(idx)
                        innerCodes.RemoveAt(idx)
                        ' ReCalcUni ignores its arguments and rescans every item, so passing
                        ' Nothing is enough here and in RemoveAt.
                        ReCalcUni(Nothing, False)
                        bRet = True
                        RaiseEvent ItemCountChanged(Me, innerCol.Count)
                        Exit For

                    End If

                Next

            Catch ex As Exception

                VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try
            Return bRet

        End Function

        Public Function RemoveAt(ByVal idx As Integer) As Boolean
            Dim bRet As Boolean
            debugName = "RemoveAt"
            debugType = "Method"
            Try
                ' Out-of-range indexes, negatives included, return False instead of throwing.
                If idx >= 0 And idx < innerCol.Count Then
                    RemoveHandler innerCol(idx).VisibilityChanged, AddressOf Me.ReCalcUni
                    RemoveHandler innerCol(idx).VOBJObjectChanged, AddressOf Me.ReCalcUni
                    innerCol.RemoveAt(idx)
                    innerCodes.RemoveAt(idx)
                    ReCalcUni(Nothing, False)
                    RaiseEvent ItemCountChanged(Me, innerCol.Count)
                    bRet = True
                Else
                    bRet = False

                End If
            Catch ex As Exception

                VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
                bRet = False

            End Try
            Return bRet

        End Function


        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private Shadows Function GetEnumerator1() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator

            ' Non-generic enumeration goes through the same VOBJEnumerator.
            Return GetEnumerator()

        End Function

#Region "IBindingList member"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Sub AddIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements IBindingList.AddIndex

            Throw New NotSupportedException

        End Sub

        <EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Function AddNew() As Object Implements System.ComponentModel.IBindingList.AddNew

            Throw New NotSupportedException

        End Function

        <EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Sub ApplySort( _
                    ByVal [property] As System.ComponentModel.PropertyDescriptor, _
                    ByVal direction As System.ComponentModel.ListSortDirection) Implements System.ComponentModel.IBindingList.ApplySort

            Throw New NotSupportedException

        End Sub

        <EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Function Find( _
                    ByVal [property] As System.ComponentModel.PropertyDescriptor, _
                    ByVal key As Object) As Integer Implements System.ComponentModel.IBindingList.Find

            Throw New NotSupportedException

        End Function

        <EditorBrowsable(EditorBrowsableState.Never)> _
        Protected Overridable Overloads Sub OnListChanged( _
                ByVal ev As System.ComponentModel.ListChangedEventArgs)

            ' Notifies through the listChangedHandler field when it is set; with no handler set,
            ' the call does nothing.
            If listChangedHandler IsNot Nothing Then
                listChangedHandler.Invoke(Me, ev)
            End If

        End Sub
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Sub RemoveIndex(ByVal [property] As System.ComponentModel.PropertyDescriptor) Implements System.ComponentModel.IBindingList.RemoveIndex

            Throw New NotSupportedException

        End Sub

        <EditorBrowsable(EditorBrowsableState.Never)> _
        Public Shadows Sub RemoveSort() Implements System.ComponentModel.IBindingList.RemoveSort

            Throw New NotSupportedException

        End Sub

        ''' <summary>
        ''' Sends the cached Reset arguments, which tell binding clients to reload the whole list.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Protected Overrides Sub OnClearComplete()
            OnListChanged(resetEvent)

        End Sub
        ''' <summary>
        ''' CollectionBase.Clear calls this before clearing its own store. It resets the same state
        ''' as Clear here but raises no ItemCountChanged.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Protected Overrides Sub OnClear()

            innerCol.Clear()
            innerCodes.Clear()
            m_NumDupes = 0
            m_UniScaleFactor = 1
            m_UniCenterOffV = New VOBJClasses.Base.Vertex(0, 0, 0)
            m_VisibleCount = 0

        End Sub

#End Region

#Region "ICloneable Member"

        ''' <summary>
        ''' Deep copy through binary serialization. The ItemCountChanged handlers are not copied.
        ''' </summary>
        Public Function Clone() As Object Implements System.ICloneable.Clone
            debugName = "Clone"
            debugType = "Method"
            Dim ms As New MemoryStream
            Dim bf As New BinaryFormatter
            Dim oClone As Object = Nothing
            Try

                bf.Serialize(ms, Me)
                ' Rewinds to the start after writing; Deserialize reads from the current position,
                ' which would otherwise be the end of the stream.
                ms.Position = 0
                oClone = bf.Deserialize(ms)
                ms.Close()


            Catch ex As Exception

                VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
                ' Any serialization failure gives Nothing, so callers must check the result before
                ' casting it to VOBJList.
                Return Nothing

            End Try
            Return oClone

        End Function


#End Region


#End Region
        ''' <summary>
        ''' Saves a VOBJList as A Multi-Object file
        ''' </summary>
        ''' <param name="sFileName">specifies the path, filename, and extension of the file to be saved</param>
        ''' <param name="overw">Specifies how to deal with an existing file: overwrite, increment or request (user prompt)</param>
        ''' <param name="forceoverw">Set to true to disable overwrite warning and manually force overwrite of existing file</param>
        ''' <remarks></remarks>
        Public Sub SaveAsMultiObject(ByVal sFileName As String, Optional ByVal overw As VOBJClasses.Enums.OverwriteOptions = VOBJClasses.Enums.OverwriteOptions.Ask, Optional ByVal forceoverw As Boolean = False)
            ' Builds the whole file in memory as a length prefix followed by the item's Output
            ' text for each item in list order, then hands the bytes to WriteFile. An empty list
            ' only logs an error.
            Dim bfs As MemoryStream
            Dim aBuffer() As Byte
            Dim aWorkBuffer() As Byte
            Dim oV As VOBJ
            Dim sVOBJMulti As String = ""
            debugName = "SaveAsMultiObject"
            debugType = "Method"
            'First make sure there are vector objects in the list
            If innerCol.Count > 0 Then
                'if there are objects to save
                'First, see if there is an existing file
                'does the file already exist? If so, delete when it is to be overwritten; any
                'other option is dealt with by WriteFile below
                If File.Exists(sFileName) And (forceoverw Or overw = VOBJClasses.Enums.OverwriteOptions.Overwrite) Then
                    ' forceoverw is checked first, so a forced overwrite is logged as manual even
                    ' when the setting also says Overwrite.
                    If forceoverw = False Then
                        'the program setting is what tells us to overwrite
                        sysMessages.AddInfo(String.Format("Program Setting '[i]Overwrite Existing Output Files[/i]'. Overwriting existing output file"))

                    Else
                        ' the manual 'are you sure' question has already been answered 
                        sysMessages.AddInfo(String.Format("Manually overwrite of existing file forced. Overwriting existing output file"))
                    End If

                    sysMessages.AddInfo(String.Format("at: [b]{0}[/b]", sFileName))

                    ' Deleting here means WriteFile finds no existing file in the overwrite cases;
                    ' every other option reaches WriteFile with the file still present.
                    File.Delete(sFileName)
                End If
                'the objects are gathered in memory and written out in one go below
                bfs = New MemoryStream


                'Outer For Each
                For Each oV In innerCol

                    sVOBJMulti = oV.Output()
                    ' The prefix encodes this item's character count through Dec2ChunkSize and
                    ' HexStringToByteArray.
                    aBuffer = VOBJClasses.Support.StringFn.HexStringToByteArray(VOBJClasses.Support.StringFn.Dec2ChunkSize(sVOBJMulti.Length()))
                    bfs.Write(aBuffer, 0, aBuffer.Length)
                    ' ASCII encoding writes one byte per character and replaces characters outside
                    ' ASCII, so the byte count matches the prefix taken from Length.
                    aWorkBuffer = System.Text.ASCIIEncoding.ASCII.GetBytes(sVOBJMulti)

                    'write the characters to the buffer
                    bfs.Write(aWorkBuffer, 0, aWorkBuffer.Length)

                Next

                'write the buffer out to disk; an existing file is handled as overw says (Ask asks
                'the user), as VOBJ.Output does
                Dim OutFInfo() As String = VOBJClasses.Support.StringFn.WriteFile(sFileName, bfs.ToArray(), forceoverw, overw, False, True)
                ' The WriteFile status values -4, 5 and 3 suppress the success message; any other
                ' status reports the file name returned in OutFInfo(1).
                If (OutFInfo(0) <> "-4") And (OutFInfo(0) <> "5") And (OutFInfo(0) <> "3") Then
                    sysMessages.AddInfo("Multi-Object File: [i]" & OutFInfo(1) & "[/i] written.")
                End If
                sysMessages.AddInfo("")
                bfs.Close()
            Else
                sysMessages.AddError("There are no vector objects to save.")
            End If

        End Sub

        ''' <summary>
        ''' Re-Calculates the bounds of the MultiObject collection 
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub RecalculateUniversalTransf()
            ' Public entry to the same full rescan that the item events trigger. It is needed
            ' after changing UniscaleMax, or after adding items to Add while AutoUpdate is off.
            ReCalcUni(Nothing, False)
        End Sub

        ''' <summary>
        ''' Keep track of Universal Object scaling - even 
        ''' if some VOBJs are later removed from the collection 
        ''' or have visibility set to false
        ''' </summary>
        ''' <remarks>Dynamically recalculate UniScaling and Uni Center Offset 
        ''' </remarks>
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private Sub ReCalcUni(ByVal sender As Object, ByVal bvisible As Boolean)
            ' Ignores sender and bvisible and recomputes everything from the list, so every event
            ' or caller gets the same result regardless of the arguments.
            debugName = "ReCalcUni"
            debugType = "Method"
            Try

                Dim iV As VOBJClasses.Base.Vertex, tV As VOBJClasses.Base.Vertex
                Dim tempUnisF As Double

                tV = New VOBJClasses.Base.Vertex(0, 0, 0)
                iV = New VOBJClasses.Base.Vertex(0, 0, 0)

                Dim firstfound As Boolean = True

                m_VisibleCount = 0
                For i As Integer = 0 To innerCol.Count - 1
                    ' With AutoUpdate off, each item's points are refreshed here, invisible items
                    ' included, so that the bounds read below are current.
                    If m_AutoUpdate = False Then
                        innerCol(i).Points.UpdateNow()
                    End If
                    If innerCol(i).visible = True Then
                        m_VisibleCount += 1
                        ' The first visible item seeds the box and later ones widen it through
                        ' SetMax and SetMin. A box lying wholly away from the origin is therefore
                        ' not stretched toward the zero vertices the corners start with.
                        If firstfound = True Then
                            tV = New VOBJClasses.Base.Vertex(innerCol(i).MaxV.X, innerCol(i).MaxV.Y, innerCol(i).MaxV.Z)
                            iV = New VOBJClasses.Base.Vertex(innerCol(i).MinV.X, innerCol(i).MinV.Y, innerCol(i).MinV.Z)
                            firstfound = False
                        Else
                            tV.SetMax(innerCol(i).MaxV)
                            iV.SetMin(innerCol(i).MinV)
                        End If
                    Else
                        'do not calculate for invisible objs 
                        '(assume that the user does not want these included in calcs such as overall bounds
                    End If

                Next

                Dim resultVOx3 As VOBJClasses.Base.Vertex
                resultVOx3 = New VOBJClasses.Base.Vertex(tV.X, tV.Y, tV.Z)
                ' resultVOx3 becomes the box extent, maximum corner minus minimum corner.
                resultVOx3.Subtract(iV)

                m_UniCenterOffV = New VOBJClasses.Base.Vertex(resultVOx3.X, resultVOx3.Y, resultVOx3.Z)
                m_UniCenterOffV.Divide(2)
                ' The offset is extent / 2 - max, the negative of the box midpoint. Example: min
                ' (0,0,0) and max (10,4,2) give extent (10,4,2) and offset (5,2,1) - (10,4,2) =
                ' (-5,-2,-1). With no visible item, both corners stay at the origin and the offset
                ' is zero.
                m_UniCenterOffV.Subtract(tV)

                tempUnisF = resultVOx3.GetMinValue
                ' The scale uses the extent value from GetMaxValue. With UniscaleMax 5 and a
                ' largest extent of 10, the factor is 0.5.
                tempUnisF = resultVOx3.GetMaxValue
                If tempUnisF <> 0 Then
                    m_UniScaleFactor = Math.Round(m_UniscaleMax / tempUnisF, 6)
                    ' Rounding to six places can give 0 for a very large extent; for example 5 /
                    ' 20000000 is 0.00000025, which rounds to 0. The factor is then set to
                    ' 0.000000001, so it is never left at zero.
                    If m_UniScaleFactor = 0 Then
                        m_UniScaleFactor = 0.000000001
                    End If
                Else
                    'always avoid divide by zero error
                    m_UniScaleFactor = 1
                End If

            Catch ex As Exception

                VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

        End Sub

        Private listChangedHandler As System.ComponentModel.ListChangedEventHandler

        ''' <summary>
        ''' Cached Reset arguments with index -1, reused for each clear notification.
        ''' </summary>
        <NonSerialized()> Dim resetEvent As ComponentModel.ListChangedEventArgs = _
                New ComponentModel.ListChangedEventArgs(ComponentModel.ListChangedType.Reset, -1)


        ''' <summary>
        ''' Signature of ItemCountChanged handlers: the list and its new item count.
        ''' </summary>
        Public Delegate Sub ItemCountChange( _
                    ByVal source As Object, _
                    ByVal count As Integer)


        ''' <summary>
        ''' Handler store for the custom ItemCountChanged event, kept out of serialization so that
        ''' clones and hashes carry no subscribers.
        ''' </summary>
        <NonSerialized()> Dim ItemCountChangedeventshandlers As New Collections.ArrayList

        ' Neither field can be serialized: a copy gets them new, and so no handlers of its own.
        <System.Runtime.Serialization.OnDeserialized()> _
        Private Sub OnDeserializedList(ByVal context As System.Runtime.Serialization.StreamingContext)
            resetEvent = New ComponentModel.ListChangedEventArgs(ComponentModel.ListChangedType.Reset, -1)
            ItemCountChangedeventshandlers = New Collections.ArrayList
        End Sub

        ''' <summary>
        ''' Handlers are kept in an ArrayList in subscription order. Adding the same delegate twice
        ''' means it is called twice, and RemoveHandler takes out one matching entry.
        ''' </summary>
        Public Custom Event ItemCountChanged As ItemCountChange
            AddHandler(ByVal value As ItemCountChange)
                ItemCountChangedeventshandlers.Add(value)
            End AddHandler

            RemoveHandler(ByVal value As ItemCountChange)
                ItemCountChangedeventshandlers.Remove(value)
            End RemoveHandler

            RaiseEvent( _
                          ByVal myself As Object, _
                          ByVal newcount As Integer)

                Dim myitemcountchanged As ItemCountChange

                ' Each handler receives Me as its source, whatever the raiser passes as myself.
                For Each myitemcountchanged In ItemCountChangedeventshandlers
                    myitemcountchanged.Invoke( _
                        Me, _
                        newcount)
                Next

            End RaiseEvent
        End Event

    End Class

End Namespace
