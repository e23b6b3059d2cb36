' Keeps a list of 3D points and a bounding box that follows the points as they are added, moved or
' removed. Points enter through AddByRef or Add. With de-duplication on, a point whose coordinates
' match a stored one is counted and warned about instead of being stored again. AddByRef also
' records, in a parallel source list, which stored point each added point became. CheckMinMax
' widens the box corners point by point, and CalcGeneralProperties derives size, centre offset and
' extents from them; whole-list operations either move the corners directly or recompute them from
' every point. With AutoUpdate off none of this runs, so UpdateNow must be called before the box
' or the centring helpers are used.
Imports VOBJClasses.Objects
Imports VOBJClasses.Files
Imports VOBJClasses.Support
Imports VOBJClasses.Base
Imports System.Collections.Generic
Imports System.ComponentModel
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO

Namespace Lists
    <System.Serializable()> Public Class PointList : Implements ICollection(Of VVertex) : Implements System.ICloneable
        ''' <summary>
        ''' sysMessages is shared state and is only created when still unset, so an existing message
        ''' log is kept; both lists start empty with de-duplication and automatic box updates
        ''' switched on.
        ''' </summary>
        Sub New()
            '--> Init sysmessages if not set
            If sysMessages Is Nothing Then sysMessages = New Messages
            innerCol = New List(Of VVertex) 'Set Innercol
            innerColDup = New List(Of Integer) 'Set Innercol 2
            ClearMinMax() 'Clear Values
            m_NumDupes = 0 'Reset count
            AutoDeDupe = True 'set autodedupe
            AutoUpdate = True
        End Sub
#Region "VARIABLES"
        <EditorBrowsable(EditorBrowsableState.Never)> Private Shadows source As System.Collections.Generic.IEnumerable(Of VVertex)
        <EditorBrowsable(EditorBrowsableState.Never)> Private Shadows selector As System.Func(Of VVertex, Double)
        <EditorBrowsable(EditorBrowsableState.Never)> Private Shadows returnValue As Double
        ''' <summary>
        ''' Counts points turned away as duplicates by AddByRef or Add; Clear leaves it alone and
        ''' only ResetDupeCount zeroes it.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_NumDupes As Integer = 0
        <EditorBrowsable(EditorBrowsableState.Never)> Private debugClassName As String = "PointList"
        <EditorBrowsable(EditorBrowsableState.Never)> Private debugName As String = ""
        <EditorBrowsable(EditorBrowsableState.Never)> Private debugType As String = ""
        ''' <summary>
        ''' Derived values, rewritten by CalcGeneralProperties whenever the corners change: size is
        ''' max minus min per axis, and the centre offset is the shift that moves the box middle to
        ''' the origin.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_SizeV As Vertex
        ''' <summary>
        ''' The corners only hold real bounds once m_BoxEmpty is False; before that they are the
        ''' zeros set by ClearMinMax.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_MinV As Vertex
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_MaxV As Vertex
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_CenterOffV As Vertex
        ''' <summary>
        ''' Stays True until the first point reaches CheckMinMax after a clear, so that point seeds
        ''' both corners instead of being compared with the zero defaults, which would otherwise
        ''' stretch every box to include the origin.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_BoxEmpty As Boolean = True
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_MaxSize As Double = 0
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_MinSize As Double = 0
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_isVectorBall As Boolean = False
        ''' <summary>
        ''' Stored points, one per distinct position while de-duplication is on; each point's ID
        ''' equals its index here, which AddByRef, RemoveAt and the Item setter keep up.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> Private innerCol As List(Of VVertex)
        ''' <summary>
        ''' Source list: one entry per point passed to AddByRef, in call order, holding the index in
        ''' innerCol of the point it ended up as. Adding A, B and then a copy of A gives [0, 1, 0].
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> Private innerColDup As List(Of Integer)
        ''' <summary>
        ''' ID of the point last matched by Contains; AddByRef reads it straight after calling
        ''' Contains, so no other Contains call may come between the two.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_Org As Integer = -1
        <EditorBrowsable(EditorBrowsableState.Never)> Private isRO As Boolean = False
        Private m_AutoDeDupe As Boolean = True
        Private m_AutoUpdate As Boolean = True
        ''' <summary>
        ''' When off, every point is stored even if its coordinates repeat, and NumDupes does not
        ''' change.
        ''' </summary>
        Public Property AutoDeDupe() As Boolean
            Get
                Return m_AutoDeDupe
            End Get
            Set(ByVal value As Boolean)
                m_AutoDeDupe = value
            End Set
        End Property
        ''' <summary>
        ''' When off, adds, removals and transforms leave the box and derived sizes stale until
        ''' UpdateNow is called, and the centring and flip helpers then work from those stale
        ''' values.
        ''' </summary>
        Public Property AutoUpdate() As Boolean
            Get
                Return m_AutoUpdate
            End Get
            Set(ByVal value As Boolean)
                m_AutoUpdate = value
            End Set
        End Property
        ''' <summary>
        ''' Makes Contains, and so AddByRef's duplicate check, also compare Ball, Size and Alpha, so
        ''' two balls at one position that differ in look are both kept.
        ''' </summary>
        Public Property isVectorBall() As Boolean
            Get
                Return m_isVectorBall
            End Get
            Set(ByVal value As Boolean)
                m_isVectorBall = value
            End Set
        End Property
#End Region
#Region "GET PROPERTIES"
        Public ReadOnly Property SizeX() As Double
            Get
                Return m_SizeV.X
            End Get
        End Property
        Public ReadOnly Property SizeY() As Double
            Get
                Return m_SizeV.Y
            End Get
        End Property
        Public ReadOnly Property SizeZ() As Double
            Get
                Return m_SizeV.Z
            End Get
        End Property
        Public ReadOnly Property SizeV() As Vertex
            Get
                Return m_SizeV
            End Get
        End Property
        Public ReadOnly Property MinX() As Double
            Get
                Return m_MinV.X
            End Get
        End Property
        Public ReadOnly Property MinY() As Double
            Get
                Return m_MinV.Y
            End Get
        End Property
        Public ReadOnly Property MinZ() As Double
            Get
                Return m_MinV.Z
            End Get
        End Property
        Public ReadOnly Property MinV() As Vertex
            Get
                Return m_MinV
            End Get
        End Property
        Public ReadOnly Property MaxX() As Double
            Get
                Return m_MaxV.X
            End Get
        End Property
        Public ReadOnly Property MaxY() As Double
            Get
                Return m_MaxV.Y
            End Get
        End Property
        Public ReadOnly Property MaxZ() As Double
            Get
                Return m_MaxV.Z
            End Get
        End Property
        Public ReadOnly Property MaxV() As Vertex
            Get
                Return m_MaxV
            End Get
        End Property
        ''' <summary>
        ''' Negated midpoint of the box on X: with X running from 2 to 10 this is -6, the shift
        ''' CenterX applies.
        ''' </summary>
        Public ReadOnly Property CenterOffX() As Double
            Get
                Return m_CenterOffV.X
            End Get
        End Property
        Public ReadOnly Property CenterOffY() As Double
            Get
                Return m_CenterOffV.Y
            End Get
        End Property
        Public ReadOnly Property CenterOffZ() As Double
            Get
                Return m_CenterOffV.Z
            End Get
        End Property
        Public ReadOnly Property CenterOff() As Vertex
            Get
                Return m_CenterOffV
            End Get
        End Property
        ''' <summary>
        ''' Read by AutoScale and RenderScale; it is zero for an empty box.
        ''' </summary>
        Public ReadOnly Property MaxSize() As Double
            Get
                Return m_MaxSize
            End Get
        End Property
        Public ReadOnly Property MinSize() As Double
            Get
                Return m_MinSize
            End Get
        End Property
        ''' <summary>
        ''' Hands out the inner list itself, so changes made through it bypass ID upkeep,
        ''' de-duplication and box updates.
        ''' </summary>
        Public ReadOnly Property Items As List(Of VVertex)
            Get
                Return innerCol
            End Get
        End Property
        Public ReadOnly Property NumDupes As Integer
            Get
                Return m_NumDupes
            End Get
        End Property
        ''' <summary>
        ''' Sums AnimUsage over stored points only, so duplicates dropped by de-duplication add
        ''' nothing.
        ''' </summary>
        Public ReadOnly Property NumAnimated As Integer
            Get
                Dim ret As Integer = 0
                For Each vv As VVertex In innerCol
                    ret += vv.AnimUsage
                Next
                Return ret
            End Get
        End Property
        ''' <summary>
        ''' With org True the index is a position in the source list and is mapped through
        ''' innerColDup to the stored point; with the source list [0, 1, 0], Item(2, True) returns
        ''' the first stored point.
        ''' </summary>
        Default Public Property Item(ByVal index As Integer, Optional ByVal org As Boolean = False) As VVertex
            Get
                If org Then
                    Return innerCol.Item(innerColDup.Item(index))
                Else
                    Return innerCol.Item(index)
                End If
            End Get
            Set(ByVal Value As VVertex)
                ' An index past the end adds a new point built from the value's coordinates only.
                ' AddByRef then gives it its own ID, or the matching point's ID when
                ' de-duplication finds a match, so the index passed in is not kept.
                If index > innerCol.Count - 1 Then
                    Dim rr As New VVertex(index, Value.X, Value.Y, Value.Z, "")
                    AddByRef(rr)
                    Exit Property
                End If
                ' The write is skipped when the coordinates already match, and the new value takes
                ' the slot's ID to keep ID equal to index; the box is not widened here, so
                ' UpdateNow recomputes it.
                Dim u As New VertexCompare
                If Not u.Equals(innerCol.Item(index), Value) Then
                    Me.innerCol(index) = Value
                    innerCol.Item(index).ID = index
                End If
            End Set
        End Property

        ''' <summary>
        ''' Serialises the whole object, including both lists, the box and the flags, and hashes
        ''' those bytes with SHA-256; BitConverter.ToString joins the hex byte pairs with hyphens.
        ''' Because the flags are serialised too, two lists with the same points can hash
        ''' differently. On failure the exception goes to HandleException and Nothing is returned.
        ''' </summary>
        Public ReadOnly Property Hash As String
            Get
                debugName = "GetHash"
                debugType = "Property"
                Const FFF As String = ""
                Dim mStream As New MemoryStream()
                Dim formatter As New BinaryFormatter()
                Dim retval As String = ""
                '--> Serialize
                Try
                    formatter.Serialize(mStream, Me)
                    retval = BitConverter.ToString(System.Security.Cryptography.SHA256.Create().ComputeHash(mStream.ToArray()))
                Catch ex As Exception
                    HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, FFF)
                    Return Nothing
                End Try
                Return retval
            End Get
        End Property
        ''' <summary>
        ''' Factor that brings the largest extent to 5 units, rounded to ten decimals: a MaxSize of
        ''' 200 gives 0.025.
        ''' </summary>
        Public ReadOnly Property RenderScale As Double
            Get
                Return Math.Round(5 / m_MaxSize, 10)
            End Get
        End Property
#End Region
#Region "INTERFACE"
        ''' <summary>
        ''' Counts stored points only; the source list is longer when duplicates were mapped.
        ''' </summary>
        Public ReadOnly Property Count() As Integer Implements System.Collections.Generic.ICollection(Of VVertex).Count
            Get
                Return innerCol.Count
            End Get
        End Property
        Public ReadOnly Property IsReadOnly() As Boolean Implements System.Collections.Generic.ICollection(Of VVertex).IsReadOnly
            Get
                Return isRO
            End Get
        End Property
        Sub ResetDupeCount()
            m_NumDupes = 0
        End Sub
#End Region
#Region "INTERFACE - IMPLEMENTED SUBS"
        ''' <summary>
        ''' The enumerator reads through Item by index in stored order and re-reads Count on every
        ''' step.
        ''' </summary>
        Public Function GetEnumerator() As System.Collections.Generic.IEnumerator(Of VVertex) Implements System.Collections.Generic.IEnumerable(Of VVertex).GetEnumerator
            Return New VVertexEnumerator(Me)
        End Function
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private Function NonGenericGetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
        '--> Use this to recalc minmax values when "Auto-Update" is off
        Sub UpdateNow()
            ' RecalcMinMax only derives values inside its per-point loop, so this extra call is
            ' what sets them, to zeros, when the list is empty.
            RecalcMinMax()
            CalcGeneralProperties()
        End Sub
        ''' <summary>
        ''' Matches exact coordinates, plus ball data for vector balls, and stops at the first hit,
        ''' leaving that point's ID in m_Org for AddByRef.
        ''' </summary>
        Function Contains(ByVal item As VVertex) As Boolean Implements System.Collections.Generic.ICollection(Of VVertex).Contains
            Dim ret As Boolean = False
            For Each tt As VVertex In Me.innerCol
                If Me.m_isVectorBall Then   'Treat these slightly different
                    Dim u As New VectorBallCompare  'Check to see if item is in the list
                    If u.Equals(tt, item) Then ret = True
                Else
                    Dim u As New VertexCompare  'Check to see if item is in the list
                    If u.Equals(tt, item) Then ret = True
                End If
                If ret Then
                    m_Org = tt.ID
                    DebugWrite("Data Point Exists: " & item.hash & " (" & tt.ID & ") = " & tt.hash)
                    Exit For
                End If
            Next
            Return ret
        End Function
#End Region
#Region "FUNCTIONS/SUBS"
        ''' <summary>
        ''' Rebuilds the source list as 0 to Count-1, one entry per stored point, dropping every
        ''' duplicate mapping: [0, 1, 0] becomes [0, 1]. Points added through Add also get an entry
        ''' this way.
        ''' </summary>
        Public Sub ClearSourceReferenceList()
            innerColDup.Clear()
            For i As Integer = 0 To innerCol.Count - 1
                innerColDup.Add(i)
            Next
        End Sub
        ''' <summary>
        ''' Rotation can carry any point to a new extreme, so the box is recomputed from all points
        ''' rather than moved.
        ''' </summary>
        Public Sub Transform(ByVal xrot As Integer, ByVal yrot As Integer, ByVal zrot As Integer, ByVal xscale As Double, ByVal yscale As Double, ByVal zscale As Double, ByVal xtrans As Double, ByVal ytrans As Double, ByVal ztrans As Double)
            For Each tt As VVertex In Me.innerCol
                tt.Transform(xrot, yrot, zrot, xscale, yscale, zscale, xtrans, ytrans, ztrans)
            Next
            If Me.m_AutoUpdate Then RecalcMinMax()
        End Sub
        Public Sub Rotate(ByVal xrot As Integer, ByVal yrot As Integer, ByVal zrot As Integer)
            For Each tt As VVertex In Me.innerCol
                tt.Rotate(xrot, yrot, zrot)
            Next
            If Me.m_AutoUpdate Then RecalcMinMax()
        End Sub
        Public Sub Rotate(ByVal xrot As Double, ByVal yrot As Double, ByVal zrot As Double)
            For Each tt As VVertex In Me.innerCol
                tt.Rotate(xrot, yrot, zrot)
            Next
            If Me.m_AutoUpdate Then RecalcMinMax()
        End Sub
        ''' <summary>
        ''' A shift moves every point by the same amount, so moving the two corners keeps the box
        ''' right without another pass over the points.
        ''' </summary>
        Public Sub Translate(Optional ByVal xshift As Double = 0, Optional ByVal yshift As Double = 0, Optional ByVal zshift As Double = 0)
            For Each tt As VVertex In Me.innerCol
                tt.Translate(xshift, yshift, zshift)
            Next
            If Me.m_AutoUpdate Then
                m_MinV.Translate(xshift, yshift, zshift)
                m_MaxV.Translate(xshift, yshift, zshift)
                CalcGeneralProperties()
            End If
        End Sub
        ''' <summary>
        ''' The corners are scaled along with the points, so the box stays in step without another
        ''' pass.
        ''' </summary>
        Public Sub Scale(Optional ByVal xscale As Double = 0, Optional ByVal yscale As Double = 0, Optional ByVal zscale As Double = 0)
            For Each tt As VVertex In Me.innerCol
                tt.Scale(xscale, yscale, zscale)
            Next
            If Me.m_AutoUpdate Then
                m_MinV.Scale(xscale, yscale, zscale)
                m_MaxV.Scale(xscale, yscale, zscale)
                CalcGeneralProperties()
            End If
        End Sub
        Public Sub AutoScale()
            Dim ascale As Double = 1
            Dim amin As Double = Me.m_MinSize
            ' Objects wider than 1000 are first shrunk so their largest extent becomes 1000:
            ' MaxSize 4000 with MinSize 2000 gives 0.25 and a smallest extent of 500, which the
            ' next step leaves alone.
            If m_MaxSize > 1000 Then
                ascale = Math.Round(1000 / m_MaxSize, 6)
                amin = Me.m_MinSize * ascale
            End If
            ' A non-zero smallest extent under 255 (after that shrink) replaces the factor with
            ' one that brings the original smallest extent to 250. Example: MinSize 50 and MaxSize
            ' 500 give 5, so the object grows to 250 by 2500. A zero extent, as for a flat object,
            ' skips this step.
            If amin < 255 And amin <> 0 Then
                ascale = Math.Round(250 / Me.m_MinSize, 6)
            End If
            ' With AutoUpdate off, Scale leaves the corners as they are, so MinSize and MaxSize
            ' still show the values from before scaling.
            If ascale <> 1 Then Me.Scale(ascale, ascale, ascale)

        End Sub
        '--> Set the precision of the points in the list
        Public Sub Precision(Optional ByVal prec As Integer = -1)
            ' Negative values, including the default -1, leave every point unchanged.
            If Not prec > -1 Then Exit Sub
            For Each tt As VVertex In Me.innerCol
                tt.Precision(prec)
            Next
            If Me.m_AutoUpdate Then
                m_MinV.Precision(prec)
                m_MaxV.Precision(prec)
                CalcGeneralProperties()
            End If
        End Sub
        ''' <summary>
        ''' Shifts by the stored centre offset, so the box must be current: with X from 2 to 10 the
        ''' offset is -6 and the points end up from -4 to 4. With AutoUpdate off the offset is not
        ''' refreshed, so a second call shifts again by the same amount.
        ''' </summary>
        Public Sub CenterX()
            For Each tt As VVertex In Me.innerCol
                tt.Translate(m_CenterOffV.X, 0, 0)
            Next
            If Me.m_AutoUpdate Then
                m_MinV.Translate(m_CenterOffV.X, 0, 0)
                m_MaxV.Translate(m_CenterOffV.X, 0, 0)
                CalcGeneralProperties()
            End If
        End Sub
        Public Sub CenterY()
            For Each tt As VVertex In Me.innerCol
                tt.Translate(0, m_CenterOffV.Y, 0)
            Next
            If Me.m_AutoUpdate Then
                m_MinV.Translate(0, m_CenterOffV.Y, 0)
                m_MaxV.Translate(0, m_CenterOffV.Y, 0)
                CalcGeneralProperties()
            End If
        End Sub
        Public Sub CenterZ()
            For Each tt As VVertex In Me.innerCol
                tt.Translate(0, 0, m_CenterOffV.Z)
            Next
            If Me.m_AutoUpdate Then
                m_MinV.Translate(0, 0, m_CenterOffV.Z)
                m_MaxV.Translate(0, 0, m_CenterOffV.Z)
                CalcGeneralProperties()
            End If
        End Sub
        ''' <summary>
        ''' Acts like the three single-axis calls, but reads all three offsets before anything
        ''' moves.
        ''' </summary>
        Public Sub CenterAll()
            For Each tt As VVertex In Me.innerCol
                tt.Translate(m_CenterOffV.X, m_CenterOffV.Y, m_CenterOffV.Z)
            Next
            If Me.m_AutoUpdate Then
                m_MinV.Translate(m_CenterOffV.X, m_CenterOffV.Y, m_CenterOffV.Z)
                m_MaxV.Translate(m_CenterOffV.X, m_CenterOffV.Y, m_CenterOffV.Z)
                CalcGeneralProperties()
            End If
        End Sub
        '--> Flip on X axis
        Public Sub Flipx()
            For Each tt As VVertex In Me.innerCol
                tt.FlipX()
            Next
            If Me.m_AutoUpdate Then
                ' Mirroring swaps which corner holds each bound, so the new min X is the old max X
                ' negated; ptemp holds it while m_MaxV is rebuilt from the old min. X from 2 to 10
                ' becomes -10 to -2.
                Dim ptemp As New Vertex(m_MaxV.X * -1, m_MinV.Y, m_MinV.Z)
                m_MaxV = New Vertex(m_MinV.X * -1, m_MaxV.Y, m_MaxV.Z)
                m_MinV = New Vertex(ptemp.X, ptemp.Y, ptemp.Z)
                CalcGeneralProperties()
            End If
        End Sub
        '--> Flip on Y axis
        Public Sub Flipy()
            For Each tt As VVertex In Me.innerCol
                tt.FlipY()
            Next
            If Me.m_AutoUpdate Then
                Dim ptemp As New Vertex(m_MinV.X, m_MaxV.Y * -1, m_MinV.Z)
                m_MaxV = New Vertex(m_MaxV.X, m_MinV.Y * -1, m_MaxV.Z)
                m_MinV = New Vertex(ptemp.X, ptemp.Y, ptemp.Z)
                CalcGeneralProperties()
            End If
        End Sub
        ''' <summary>
        ''' Same corner swap as Flipx, on the Z axis.
        ''' </summary>
        Public Sub Flipz()
            For Each tt As VVertex In Me.innerCol
                tt.FlipZ()
            Next
            If Me.m_AutoUpdate Then
                Dim ptemp As New Vertex(m_MinV.X, m_MinV.Y, m_MaxV.Z * -1)
                m_MaxV = New Vertex(m_MaxV.X, m_MaxV.Y, m_MinV.Z * -1)
                m_MinV = New Vertex(ptemp.X, ptemp.Y, ptemp.Z)
                CalcGeneralProperties()
            End If
        End Sub
        ''' <summary>
        ''' Lets the caller pick the match rule; like the other overload it leaves the found ID in
        ''' m_Org.
        ''' </summary>
        Function Contains(ByVal item As VVertex, ByVal comp As EqualityComparer(Of VVertex)) As Boolean
            Dim ret As Boolean = False
            For Each tt As VVertex In Me.innerCol
                If comp.Equals(tt, item) Then
                    ret = True
                    m_Org = tt.ID
                    Exit For
                End If
            Next
            Return ret
        End Function
        '--> Add a VVertex Item into our List
        Public Sub AddByRef(ByRef item As VVertex)
            ' Every call adds exactly one source-list entry, whether the point is stored or
            ' mapped, so the source list mirrors the sequence of calls.
            If m_AutoDeDupe Then
                If Not Me.contains(item) Then
                    item.ID = innerCol.Count
                    innerCol.Add(item)
                    innerColDup.Add(item.ID)
                    If m_AutoUpdate Then
                        CheckMinMax(item.X, item.Y, item.Z)
                    End If
                Else
                    ' A duplicate is not stored: its ID and source entry point to the existing
                    ' point that Contains found, so a caller holding it can still reach the stored
                    ' position.
                    innerColDup.Add(m_Org)
                    item.ID = m_Org
                    m_NumDupes += 1
                    sysMessages.AddWarning(String.Format("A Data Point with X: {0} Y: {1} Z: {2} values was already added to the collection.", item.X.ToString, item.Y.ToString, item.Z.ToString))
                End If
            Else
                item.ID = innerCol.Count
                innerCol.Add(item)
                innerColDup.Add(item.ID)
                If m_AutoUpdate Then
                    CheckMinMax(item.X, item.Y, item.Z)
                End If
            End If
        End Sub
#End Region
#Region "INTERFACE - COLLECTION SUBS"
        ''' <summary>
        ''' Unlike AddByRef, a duplicate here must also match the ID the incoming point already
        ''' carries, so a point at a known position with another ID is stored again. Nothing is
        ''' written to the source list.
        ''' </summary>
        Public Sub Add(ByVal item As VVertex) Implements System.Collections.Generic.ICollection(Of VVertex).Add
            If m_AutoDeDupe Then    'Do we want to check for dupes
                Dim vc As New VertexObjectCompare()
                If Not Me.contains(item, vc) Then
                    item.ID = innerCol.Count
                    innerCol.Add(item)
                    If m_AutoUpdate Then
                        CheckMinMax(item.X, item.Y, item.Z)
                    End If
                Else
                    m_NumDupes += 1
                    sysMessages.AddWarning("A Data Point with X: " & item.X.ToString & " Y: " & item.Y.ToString & " Z: " & item.Z.ToString & " values was already added to the collection.")
                End If
            Else
                item.ID = innerCol.Count
                innerCol.Add(item)
                If m_AutoUpdate Then
                    CheckMinMax(item.X, item.Y, item.Z)
                End If
            End If
        End Sub
        ''' <summary>
        ''' Zeroes the box and derived values and marks the box empty, so the next CheckMinMax seeds
        ''' the corners.
        ''' </summary>
        Sub ClearMinMax()
            m_SizeV = New Vertex(0, 0, 0)
            m_MinV = New Vertex(0, 0, 0)
            m_MaxV = New Vertex(0, 0, 0)
            m_CenterOffV = New Vertex(0, 0, 0)
            m_BoxEmpty = True
            m_MaxSize = 0
            m_MinSize = 0
        End Sub
        ''' <summary>
        ''' Full pass over the stored points; an empty list leaves everything at the zeros from
        ''' ClearMinMax.
        ''' </summary>
        Sub RecalcMinMax()
            ClearMinMax()
            For Each tt As VVertex In Me.innerCol
                CheckMinMax(tt.X, tt.Y, tt.Z)
            Next
        End Sub
        ''' <summary>
        ''' The duplicate count survives; ResetDupeCount zeroes it.
        ''' </summary>
        Public Sub Clear() Implements System.Collections.Generic.ICollection(Of VVertex).Clear
            innerCol.Clear()
            innerColDup.Clear()
            ClearMinMax()
        End Sub
        ''' <summary>
        ''' Writes the stored points in order starting at arrayIndex; array.SetValue throws if the
        ''' array runs out of room.
        ''' </summary>
        Public Sub CopyTo(ByVal array As VVertex(), ByVal arrayIndex As Integer) Implements System.Collections.Generic.ICollection(Of VVertex).CopyTo
            Dim en As IEnumerator(Of VVertex) = Me.GetEnumerator
            en.Reset() 'Reset the list
            While (en.MoveNext()) 'move through list
                array.SetValue(en.Current, arrayIndex) 'Set the value to the array
                arrayIndex += 1 'Move the pointer up
            End While
        End Sub
        ''' <summary>
        ''' Removes the first point with matching coordinates, whatever its ID or ball data, and
        ''' returns False when none matches.
        ''' </summary>
        Function Remove(ByVal item As VVertex) As Boolean Implements System.Collections.Generic.ICollection(Of VVertex).Remove
            Dim i As Integer
            Dim ret As Boolean = False       'RetVal
            For i = 0 To innerCol.Count - 1 'For Each item in list
                Dim ct As VVertex = innerCol.Item(i)
                Dim u As New VertexCompare
                If u.Equals(ct, item) Then
                    RemoveAt(i)
                    ret = True
                    Exit For
                End If
            Next
            If ret Then
                If m_AutoUpdate Then
                    '--> Re-calculate Minimum and Maximum Values
                    RecalcMinMax()
                End If
            End If
            Return ret      'Return Value
        End Function
        ''' <summary>
        ''' Out-of-range indexes return False and change nothing.
        ''' </summary>
        Function RemoveAt(ByVal idx As Integer) As Boolean
            If idx >= 0 And idx < innerCol.Count Then
                innerCol.RemoveAt(idx)
                '--> Update ids
                For i As Integer = idx To innerCol.Count - 1
                    Dim tmp As VVertex = innerCol.Item(i)
                    tmp.ID -= 1
                Next
                '--> Source numbers of the points behind idx follow them
                For i As Integer = 0 To innerColDup.Count - 1
                    ' Removing index 1 turns the source list [0, 1, 2, 0] into [0, 1, 1, 0].
                    If innerColDup(i) > idx Then innerColDup(i) -= 1
                Next
                If m_AutoUpdate Then
                    '--> Re-calculate Minimum and Maximum Values
                    RecalcMinMax()
                End If
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Index of the first coordinate match, or -1; unlike Contains it ignores ball data and
        ''' leaves m_Org alone.
        ''' </summary>
        Public Function Find(ByVal item As VVertex) As Integer
            Dim i As Integer
            Dim ret As Integer = -1
            For i = 0 To innerCol.Count - 1
                Dim ct As VVertex = innerCol.Item(i)
                Dim u As New VertexCompare
                If u.Equals(ct, item) Then
                    ret = i
                    Exit For
                End If
            Next
            Return ret
        End Function


        ''' <summary>
        ''' Returns the stored instance at the same coordinates, or Nothing, so a caller can reach
        ''' the kept point when its own was a duplicate.
        ''' </summary>
        Public Function ItemByCoords(ByVal item As VVertex) As VVertex
            Dim i As Integer
            Dim ret As VVertex = Nothing
            For i = 0 To innerCol.Count - 1
                Dim ct As VVertex = innerCol.Item(i)
                Dim u As New VertexCompare
                If u.Equals(ct, item) Then
                    ret = innerCol.Item(i)
                    Exit For
                End If
            Next
            Return ret
        End Function

#End Region
#Region "Cloneable"
        ''' <summary>
        ''' Deep copy by a BinaryFormatter round trip, so every object reachable from the list must
        ''' be serialisable; on failure HandleException is called and Nothing is returned.
        ''' </summary>
        Function Clone() As Object Implements System.ICloneable.Clone
            debugName = "Clone"   'Set debug info
            debugType = "Method"
            Dim mStream As New MemoryStream()
            Dim formatter As New BinaryFormatter()
            Dim sClass As Object = Nothing
            '--> Serialize
            Try
                formatter.Serialize(mStream, Me)
                mStream.Position = 0
                sClass = formatter.Deserialize(mStream)
                mStream.Close()
            Catch ex As Exception
                HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
                Return Nothing
            End Try
            Return sClass
        End Function


#End Region
#Region "EMULATE PARSED COLLECTION"
        ''' <summary>
        ''' Widens the box from its current bounds; the first point after ClearMinMax is the whole
        ''' box, so points with X from 5 to 10 give MinX 5 and MaxX 10.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private Sub CheckMinMax(ByVal x As Double, ByVal y As Double, ByVal z As Double)
            If m_BoxEmpty Then
                m_MinV = New Vertex(x, y, z)
                m_MaxV = New Vertex(x, y, z)
                m_BoxEmpty = False
            End If
            ' Each axis is widened on its own, so the corners need not be points of the list: (0,
            ' 5, 0) and (5, 0, 0) give min (0, 0, 0) and max (5, 5, 0).
            If x > m_MaxV.X Then m_MaxV.X = x
            If x < m_MinV.X Then m_MinV.X = x
            If y > m_MaxV.Y Then m_MaxV.Y = y
            If y < m_MinV.Y Then m_MinV.Y = y
            If z > m_MaxV.Z Then m_MaxV.Z = z
            If z < m_MinV.Z Then m_MinV.Z = z
            ' Derived values are refreshed after every point, so they stay valid between adds.
            CalcGeneralProperties()
        End Sub

        ''' <summary>
        ''' Size is max minus min, and the centre offset is half the size minus max, which is the
        ''' midpoint negated. Min (2, 0, -4) and max (10, 6, 4) give size (8, 6, 8) and offset (-6,
        ''' -3, 0). Both start as fresh copies, so Subtract and Divide work on those copies and not
        ''' on the corners.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private Sub CalcGeneralProperties()
            '--> Calc additional data
            m_SizeV = New Vertex(m_MaxV.X, m_MaxV.Y, m_MaxV.Z)
            m_SizeV.Subtract(m_MinV)
            m_CenterOffV = New Vertex(m_SizeV.X, m_SizeV.Y, m_SizeV.Z)
            m_CenterOffV.Divide(2)
            m_CenterOffV.Subtract(m_MaxV)
            m_MinSize = Me.m_SizeV.GetMinValue
            m_MaxSize = Me.m_SizeV.GetMaxValue
        End Sub
#End Region
#Region "GENERIC ENUMERATOR IMP"
        ''' <summary>
        ''' Starts at index -1; MoveNext returns False once the index reaches Count, and Current
        ''' throws until the first successful MoveNext.
        ''' </summary>
        <Serializable()> Public Class VVertexEnumerator : Implements System.Collections.Generic.IEnumerator(Of VVertex)
            Sub New(ByVal collection As PointList)
                _collection = collection 'Set collection object
                curIndex = -1
                curVVertex = Nothing
            End Sub
            Private _collection As PointList 'Set collection class storage
            Private curIndex As Integer
            Private curVVertex As VVertex
            Private Property VVertex() As VVertex
                Get
                    Return curVVertex
                End Get
                Set(ByVal value As VVertex)
                    curVVertex = value
                End Set
            End Property
            Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
                curIndex += 1
                If curIndex = _collection.Count Then
                    Return False
                End If
                ' Passing org False reads stored order, not source order.
                curVVertex = _collection.item(curIndex, False)
                Return True
            End Function
            Public Sub Reset() Implements System.Collections.IEnumerator.Reset
                curIndex = -1
            End Sub
            Public Sub Dispose() Implements System.IDisposable.Dispose
            End Sub
            Public ReadOnly Property Current() As VVertex Implements System.Collections.Generic.IEnumerator(Of VVertex).Current
                Get
                    If curVVertex Is Nothing Then Throw New InvalidOperationException
                    Return VVertex
                End Get
            End Property
            Private ReadOnly Property NonGenericCurrent() As Object Implements System.Collections.IEnumerator.Current
                Get
                    Return Me.Current
                End Get
            End Property
        End Class
#End Region
#Region "COMPARE FUNCTIONS"
        ''' <summary>
        ''' Exact equality on X, Y and Z with no tolerance, so values that differ only by rounding
        ''' count as different points.
        ''' </summary>
        <System.Serializable()> Public Class VertexCompare : Inherits System.Collections.Generic.EqualityComparer(Of VVertex)
            Overloads Overrides Function Equals(ByVal b1 As VVertex, ByVal b2 As VVertex) As Boolean
                If b1.X = b2.X And b1.Y = b2.Y And b1.Z = b2.Z Then
                    Return True
                Else
                    Return False
                End If
            End Function
            Overloads Overrides Function GetHashCode(ByVal bx As VVertex) As Integer
                ' Hashes the coordinate product after conversion to Long, which rounds; equal
                ' points give equal products, and every point with a zero coordinate gets the same
                ' hash.
                Dim hs As Long = bx.X * bx.Y * bx.Z
                Return hs.GetHashCode
            End Function
        End Class
        ''' <summary>
        ''' Also requires matching IDs; Add uses it for its duplicate check.
        ''' </summary>
        <System.Serializable()> Public Class VertexObjectCompare : Inherits System.Collections.Generic.EqualityComparer(Of VVertex)
            Overloads Overrides Function Equals(ByVal b1 As VVertex, ByVal b2 As VVertex) As Boolean
                If b1.X = b2.X And b1.Y = b2.Y And b1.Z = b2.Z And b1.ID = b2.ID Then
                    Return True
                Else
                    Return False
                End If
            End Function
            Overloads Overrides Function GetHashCode(ByVal bx As VVertex) As Integer
                Dim hs As Long = bx.X * bx.Y * bx.Z * bx.ID
                Return hs.GetHashCode
            End Function
        End Class
        ''' <summary>
        ''' Also requires matching Ball, Size and Alpha; Contains uses it when isVectorBall is set.
        ''' </summary>
        <System.Serializable()> Public Class VectorBallCompare : Inherits System.Collections.Generic.EqualityComparer(Of VVertex)
            Overloads Overrides Function Equals(ByVal b1 As VVertex, ByVal b2 As VVertex) As Boolean
                If b1.X = b2.X And b1.Y = b2.Y And b1.Z = b2.Z And b1.Ball = b2.Ball And _
                b1.Size = b2.Size And b1.Alpha = b2.Alpha Then
                    Return True
                Else
                    Return False
                End If
            End Function
            Overloads Overrides Function GetHashCode(ByVal bx As VVertex) As Integer
                Dim hs As Long = bx.X * bx.Y * bx.Z * bx.Ball * bx.Size * bx.Alpha
                Return hs.GetHashCode
            End Function
        End Class
#End Region
    End Class
End Namespace
