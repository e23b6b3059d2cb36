' Holds a polygon with any number of corners as an ordered list of VVertex objects. It can be
' built from a ready list, from a comma-separated string of point ids, or from an id string plus a
' colour, and it can turn itself into triangles or quads in a PolyList. The constructors fill
' m_polys with the corners and, alongside it, m_Points (ids in corner order) and m_SortedPoints,
' whose sorted ids become the dash-joined key returned by SortedPointsStr. When a corner is taken
' from a PointList, its usage count is raised with AddPolyUsage; replacing that corner or
' disposing the polygon lowers it with RemovePolyUsage. Min and Max come from CalcMinMax through
' UpdatePoly, while the normal, flatness and winding are worked out from the current corner
' coordinates each time they are read.
Namespace Objects
 <Serializable()> _
  Public Class Anypolygon
    Implements System.IDisposable

#Region " Declarations "
    ''' <summary>
    ''' Each method sets these class, method and kind labels so that HandleException can say where a
    ''' failure happened.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "Polygon"
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_ID As Integer = 0
    ''' <summary>
    ''' Starts as an empty placeholder object, and the Color setter later overwrites it with the new
    ''' VColor.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Material As Object = New Object
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Color As New Objects.VColor(1, 255, 255, 255, "")
    ''' <summary>
    ''' The first two constructors leave this at 0. Only the colour constructor and the
    ''' parameterless one set it.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Alpha As Integer
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Comment As String = ""
    ''' <summary>
    ''' The bounding corners stay Nothing until UpdatePoly or Dispose assigns them.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Min As VOBJClasses.Base.Vertex
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Max As VOBJClasses.Base.Vertex
    ''' <summary>
    ''' The corners are kept in order in an untyped ArrayList, so member access such as .ID or .X on
    ''' its items is late-bound.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_polys As System.Collections.ArrayList = New System.Collections.ArrayList
    ''' <summary>
    ''' The constructors record corner ids here in insertion order, and Triangulate reads its 3- and
    ''' 4-corner cases from this list rather than from m_polys.
    ''' </summary>
    Private m_Points As New List(Of Integer)
    Private m_SortedPoints As New List(Of Integer)
    ''' <summary>
    ''' Holds the sorted ids joined with "-". The parameterized constructors leave it Nothing when
    ''' no corner was added.
    ''' </summary>
    Private m_Pointlist As String

#End Region

#Region " Properties "

    Public Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(ByVal value As Integer)
            ' A negative id is ignored, so the previous ID stays.
            If value >= 0 Then m_ID = value
        End Set
    End Property

    Public Property Material() As Object
        Get
            Return m_Material
        End Get
        Set(ByVal value As Object)
            If Not Equals(m_Material, value) Then m_Material = value
        End Set
    End Property

    Public Property Color() As Objects.VColor
        Get
            Return m_Color
        End Get
        Set(ByVal value As Objects.VColor)
            Dim eq As Boolean
            ' The colour is stored only when ColorCompare finds it different. Material is then set
            ' to the same VColor, so the two stay linked until Material is assigned again.
            eq = New VOBJClasses.Lists.ColorList.ColorCompare().Equals(m_Color, value)
            If Not eq Then
                m_Color = value
                m_Material = value
            End If
        End Set
    End Property

    Public Property Alpha() As Integer
        Get
            Return m_Alpha
        End Get
        Set(ByVal value As Integer)
            m_Alpha = value
        End Set
    End Property

    Public Property Comment() As String
        Get
            Return m_Comment
        End Get
        Set(ByVal value As String)
            m_Comment = value
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Return m_polys.Count
        End Get
    End Property
    ''' <summary>
    ''' Returns the same count as Count.
    ''' </summary>
    Public ReadOnly Property length() As Integer
        Get
            Return m_polys.Count
        End Get
    End Property

    Public ReadOnly Property isPolyClockwise() As Double
        Get
            Dim math As New VOBJClasses.Support.math3d
            ' math3d receives a fresh coordinate copy from toVertexList on every read, so the
            ' result always reflects the current corners.
            Return math.isPolyClockWise(toVertexList)
        End Get
    End Property

    Public ReadOnly Property isFlat() As Boolean
        Get
            Dim math As New VOBJClasses.Support.math3d
            Return math.isPolyFlat(toVertexList)
        End Get
    End Property

    Public ReadOnly Property FaceNormal() As VOBJClasses.Base.Vertex
        Get
            ' The normal is recalculated on each read and is not cached.
            Return fn_FaceNormal()
        End Get
    End Property

    Public ReadOnly Property toStringList() As String
        Get
            Dim tmp As String
            Dim i As Integer
            tmp = ""
            ' Builds the ids in corner order separated by commas. For example, corners 10, 11 and
            ' 12 give "10,11,12", and no corners give an empty string.
            For i = 0 To m_polys.Count - 1
                tmp = tmp & m_polys(i).ID
                If i < m_polys.Count - 1 Then tmp = tmp & ","
            Next
            Return tmp
        End Get
    End Property

    Public ReadOnly Property Min() As VOBJClasses.Base.Vertex
        Get
            Return m_Min
        End Get
    End Property

    Public ReadOnly Property Max() As VOBJClasses.Base.Vertex
        Get
            Return m_Max
        End Get
    End Property

    Default Public Property item(ByVal idx As Integer) As VVertex
        Get
            Return m_polys.Item(idx)
        End Get
        Set(ByVal value As VVertex)
            Dim id As Integer
            Dim movenext As Boolean
            movenext = False
            ' A replacement corner with a negative id is rejected without any message.
            If value.ID < 0 Then Exit Property
            id = value.ID
            Dim pt As VVertex
            pt = m_polys(idx)
            Dim eq As Boolean
            ' The swap only happens when VertexCompare reports a difference. The old corner then
            ' loses a usage, the new one gains one, and the bounds are recalculated. Only m_polys
            ' and Min/Max change here; m_Points, m_SortedPoints and SortedPointsStr keep the ids
            ' they had at construction.
            eq = New VOBJClasses.Lists.PointList.VertexCompare().Equals(pt, value)
            If Not eq Then
                movenext = True
            End If
            If movenext Then
                If Not m_polys.Item(idx) Is Nothing Then m_polys(idx).RemovePolyUsage()
                m_polys(idx) = value
                m_polys(idx).AddPolyUsage()
                UpdatePoly()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Follows the same replacement rules as the default item property.
    ''' </summary>
    Public Property point(ByVal idx As Integer) As VVertex
        Get
            Return m_polys.Item(idx)
        End Get
        Set(ByVal value As VVertex)
            Dim id As Integer
            Dim movenext As Boolean
            movenext = False
            If value.ID < 0 Then Exit Property
            id = value.ID
            Dim pt As VVertex
            pt = m_polys(idx)
            Dim eq As Boolean
            eq = New VOBJClasses.Lists.PointList.VertexCompare().Equals(pt, value)
            If Not eq Then
                movenext = True
            End If
            If movenext Then
                If Not m_polys.Item(idx) Is Nothing Then m_polys(idx).RemovePolyUsage()
                m_polys(idx) = value
                m_polys(idx).AddPolyUsage()
                UpdatePoly()
            End If
        End Set
    End Property

    Public ReadOnly Property Items() As System.Collections.ArrayList
        Get
            ' Returns the live list, so additions or removals through it skip the usage counts and
            ' the bounds.
            Return m_polys
        End Get
    End Property

    Public ReadOnly Property points() As System.Collections.ArrayList
        Get
            Return m_polys
        End Get
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' Takes over the caller's list of corners directly and records their ids. Usage counts are not
    ''' raised here, and bounds are not calculated.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByRef polypoints As System.Collections.ArrayList, Optional ByVal material As Object = Nothing, Optional ByVal comment As String = "")

        debugName = "New"
        debugType = "Method"
        Init()
        Dim i As Integer
        Try
            m_Comment = comment
            m_ID = ID
            m_Material = material
            ' The caller's ArrayList becomes the corner list itself, so later changes on either
            ' side are seen by both.
            m_polys = polypoints
            For i = 0 To polypoints.Count - 1
                m_Points.Add(polypoints.Item(i).id)
                m_SortedPoints.Add(polypoints.Item(i).id)
            Next
        Catch ex As Exception
            ' A failure while reading ids is logged, and the sort key is still built from whatever
            ' ids were collected before the failure.
            VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
        End Try
        ' Builds the order-independent key. For example, ids 7, 3, 5 sort to 3, 5, 7, giving
        ' "3-5-7-", and the trailing dash is then trimmed to "3-5-7".
        m_SortedPoints.Sort()
        For i = 0 To m_SortedPoints.Count - 1
            m_Pointlist = m_Pointlist & m_SortedPoints.Item(i) & "-"
        Next
        If Microsoft.VisualBasic.Right(m_Pointlist, 1) = "-" Then m_Pointlist = Microsoft.VisualBasic.Left(m_Pointlist, m_Pointlist.Length - 1)
    End Sub

    ''' <summary>
    ''' Parses a polygon line into corner ids. Each id is resolved through pointlist when one is
    ''' given. Ids that can't be resolved become placeholder vertices at the origin that carry only
    ''' the id.
    ''' </summary>
    Public Sub New(ByVal str As String, Optional ByRef pointlist As VOBJClasses.Lists.PointList = Nothing, Optional ByVal bFirstValueIsCount As Boolean = False, Optional ByVal ID As Integer = 0, Optional ByVal sep As String = ",", Optional ByVal keyw As String = "", Optional ByVal material As Object = Nothing)
        debugName = "New(2)"
        debugType = "Method"
        Dim polycount As Integer = 0
        Dim lastpoint As VVertex = Nothing
        Init()
        Try
            ' The comment is read from the raw string before StrInputPrep reshapes it.
            m_Comment = VOBJClasses.Support.StringFn.ParseComment(str, ";")
            str = VOBJClasses.Support.StringFn.StrInputPrep(str, keyw, sep, ";")
            m_ID = ID
            m_Material = material
            Dim ar() As Integer
            ar = VOBJClasses.Support.StringFn.MakeIArray(str, ",")
            Dim j As Integer
            For j = 0 To ar.Length - 1
                ' With bFirstValueIsCount, the first number must equal the number of ids after it.
                ' For example, "4,10,11,12,13" passes, while "3,10,11,12,13" logs an error and
                ' returns before any corner is added.
                If bFirstValueIsCount And j = 0 Then
                    polycount = ar(j)
                    If Not polycount = ar.Length - 1 Then
                        sysMessages.AddError(String.Format("Error creating Generic Anypolygon. Polygon Point Count does not match number of points in string. Count = {0}, num items {1}, Poly string: {2}", polycount, ar.Length - 1, str))
                        Exit Sub
                    End If
                Else
                    If Not pointlist Is Nothing Then
                        Try
                                ' If the lookup throws, or returns Nothing so that AddPolyUsage
                                ' fails, the catch below adds an origin placeholder with the id
                                ' and no usage count. The corner count therefore always matches
                                ' the id count.
                                lastpoint = pointlist.item(ar(j), True)
                                lastpoint.AddPolyUsage()
                                m_polys.Add(lastpoint)
                                m_Points.Add(ar(j))
                            m_SortedPoints.Add(ar(j))
                            Catch ex As Exception
                                Dim v As New VVertex(0, 0, 0, 0, "")
                                v.ID = ar(j)
                                m_polys.Add(v)
                                m_Points.Add(ar(j))
                                m_SortedPoints.Add(ar(j))
                            End Try
                    Else
                        Dim v As New VVertex(0, 0, 0, 0, "")
                        v.ID = ar(j)
                        m_polys.Add(v)
                        m_Points.Add(ar(j))
                        m_SortedPoints.Add(ar(j))
                    End If
                End If
            Next

            m_SortedPoints.Sort()
            For j = 0 To m_SortedPoints.Count - 1
                m_Pointlist = m_Pointlist & m_SortedPoints.Item(j) & "-"
            Next
            If Microsoft.VisualBasic.Right(m_Pointlist, 1) = "-" Then m_Pointlist = Microsoft.VisualBasic.Left(m_Pointlist, m_Pointlist.Length - 1)

            ' Bounds are calculated here, after all corners are in place. CalcMinMax needs at
            ' least one corner.
            UpdatePoly()

        Catch ex As Exception
            VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
        End Try

    End Sub

    ''' <summary>
    ''' Builds a coloured polygon from a comma-separated id string. Ids that pointlist can't resolve
    ''' are left out entirely, so the corner count can be smaller than the id count. Bounds are not
    ''' calculated here.
    ''' </summary>
    Public Sub New(ByVal str As String, ByRef color As Objects.VColor, ByVal Alpha As Integer, Optional ByRef pointlist As VOBJClasses.Lists.PointList = Nothing)

        Dim lastpoint As VVertex = Nothing
        Init()
        Dim arPts() As Integer
        arPts = VOBJClasses.Support.StringFn.MakeIArray(str, ",")
        Dim j As Integer
        For j = 0 To arPts.Length - 1
            If Not pointlist Is Nothing Then

                Try
                    ' A failed lookup skips the id in all three lists, so m_polys, m_Points and
                    ' m_SortedPoints stay the same length.
                    lastpoint = pointlist.item(arPts(j), True)
                    lastpoint.AddPolyUsage()
                    m_polys.Add(lastpoint)
                    m_Points.Add(arPts(j))
                    m_SortedPoints.Add(arPts(j))
                Catch ex As Exception
                    'failed to find point in pointlist. Do not add to poly
                End Try
            Else
                Dim v As New VVertex(0, 0, 0, 0, "")
                v.ID = arPts(j)
                m_polys.Add(v)
                m_Points.Add(arPts(j))
                m_SortedPoints.Add(arPts(j))
            End If
        Next
        ' Material is not touched here and keeps its placeholder object.
        m_Color = color
        m_Alpha = Alpha
        m_SortedPoints.Sort()
        For j = 0 To m_SortedPoints.Count - 1
            m_Pointlist = m_Pointlist & m_SortedPoints.Item(j) & "-"
        Next
        If Microsoft.VisualBasic.Right(m_Pointlist, 1) = "-" Then m_Pointlist = Microsoft.VisualBasic.Left(m_Pointlist, m_Pointlist.Length - 1)

    End Sub

    ''' <summary>
    ''' Does not call Init, so this path neither creates sysMessages nor sets the debug labels.
    ''' Alpha defaults to 255 only here.
    ''' </summary>
    Public Sub New()
        Me.m_ID = 0
        Me.m_Comment = ""
        Me.m_polys = New System.Collections.ArrayList
        Me.m_Alpha = 255
        Me.m_Color = New VColor(1, 255, 255, 255, "")
        Me.m_Points = New List(Of Integer)
        Me.m_SortedPoints = New List(Of Integer)
        Me.m_Pointlist = ""

    End Sub

    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
Private Sub Init()
        debugName = "Init"
        debugType = "Method"
        Try
            If sysMessages Is Nothing Then sysMessages = New Support.Messages()
            m_polys = New ArrayList
            m_Points = New List(Of Integer)
            m_SortedPoints = New List(Of Integer)
        Catch ex As Exception
            VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
        End Try
    End Sub

    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Sub CalcMinMax()
        ' The first corner seeds both bounds, and later corners only widen them. For example,
        ' (1,5,2) and (3,0,4) give Min (1,0,2) and Max (3,5,4). These seeding lines run outside
        ' the Try, so an empty corner list throws to the caller.
        m_Min = New VOBJClasses.Base.Vertex(m_polys(0).X, m_polys(0).Y, m_polys(0).Z)
        m_Max = New VOBJClasses.Base.Vertex(m_polys(0).X, m_polys(0).Y, m_polys(0).Z)
        Dim i As Integer
        debugName = "CalcMinMax"
        debugType = "Method"
        Try
            For i = 1 To m_polys.Count - 1
                If m_polys(i).X < m_Min.X Then m_Min.X = m_polys(i).X
                If m_polys(i).Y < m_Min.Y Then m_Min.Y = m_polys(i).Y
                If m_polys(i).Z < m_Min.Z Then m_Min.Z = m_polys(i).Z
                If m_polys(i).X > m_Max.X Then m_Max.X = m_polys(i).X
                If m_polys(i).Y > m_Max.Y Then m_Max.Y = m_polys(i).Y
                If m_polys(i).Z > m_Max.Z Then m_Max.Z = m_polys(i).Z
            Next
        Catch ex As Exception
            VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses Newell's method, summing over each edge from corner i to the next corner k, where Mod
    ''' wraps the last corner back to the first. For example, (0,0,0), (1,0,0), (0,1,0) adds only 1
    ''' to Z, on the edge from the second corner to the third, and the result normalizes to (0,0,1).
    ''' </summary>
    Function fn_FaceNormal() As VOBJClasses.Base.Vertex
        Dim i, j, k As Integer
        Dim v As New VOBJClasses.Base.Vertex(0, 0, 0)
        debugName = "fn_FaceNormal"
        debugType = "Private Function"
        Try
            j = m_polys.Count
            For i = 0 To j - 1
                k = (i + 1) Mod j
                v.X = v.X + ((m_polys(i).Y - m_polys(k).Y) * (m_polys(i).Z + m_polys(k).Z))
                v.Y = v.Y + ((m_polys(i).Z - m_polys(k).Z) * (m_polys(i).X + m_polys(k).X))
                v.Z = v.Z + ((m_polys(i).X - m_polys(k).X) * (m_polys(i).Y + m_polys(k).Y))
            Next
        Catch ex As Exception
            VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
        End Try
        ' The sum is normalized even when an exception cut the loop short.
        Return v.Normalized
    End Function

    Public ReadOnly Property SortedPointsStr() As String
        Get
            Return m_Pointlist
        End Get
    End Property

    ''' <summary>
    ''' Unlike SortedPointsStr, this drops repeated ids. For example, ids 5, 3, 5 sort to 3, 5, 5
    ''' and give "3-5", while SortedPointsStr gives "3-5-5". With no corners, Ar is empty and the
    ''' result is "".
    ''' </summary>
    Friend Function SortedPointsStrOld() As String
        'used to sort the points in a polygon.
        'this is required for one feature of the 
        'addpolygon method in the polylist.
        'to compare points in lists to check for other polys
        'in the poly list which consist of the same point id's
        Dim Ar() As Integer
        Dim i As Integer
        Dim txt As String = ""
        debugName = "SortedPointsStr"
        debugType = "Private Function"
        Try
            ReDim Ar(m_polys.Count - 1)
            For i = 0 To m_polys.Count - 1
                Ar(i) = m_polys(i).id
            Next
            Array.Sort(Ar)
            txt = ""
            For i = 0 To UBound(Ar)
                If i < UBound(Ar) Then
                    If Not Ar(i) = Ar(i + 1) Then txt = txt & "-" & Ar(i)
                Else
                    txt = txt & "-" & Ar(i)
                End If
            Next
            ' Removes the leading dash that each appended id brings with it.
            If Not txt = "" Then txt = Microsoft.VisualBasic.Right(txt, Microsoft.VisualBasic.Len(txt) - 1)
        Catch ex As Exception
            VOBJClasses.Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
        End Try
        Return txt
    End Function

    ''' <summary>
    ''' Copies the coordinates into new Vertex objects, so the geometry helpers cannot move the
    ''' corners.
    ''' </summary>
    Public Function toVertexList() As VOBJClasses.Base.Vertex()
        Dim i As Integer
        Dim vl(m_polys.Count) As VOBJClasses.Base.Vertex
        For i = 0 To m_polys.Count - 1
            vl(i) = New VOBJClasses.Base.Vertex(m_polys(i).X, m_polys(i).Y, m_polys(i).Z)
        Next
        Return vl
    End Function

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Both paths release corner usage; Dispose() passes True, which then also swaps in
    ''' empty lists and zero bounds.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not disposing Then
            Dim i As Integer
            For i = 0 To m_polys.Count - 1
                m_polys(i).RemovePolyUsage()
            Next
        Else
            Dim j As Integer
            For j = 0 To m_polys.Count - 1
                m_polys(j).RemovePolyUsage()
            Next
            ' Fresh lists detach this polygon from a list handed to the first constructor, and
            ' that list keeps its corners.
            m_polys = New System.Collections.ArrayList
            m_Points = New List(Of Integer)
            m_SortedPoints = New List(Of Integer)
            m_Min = New VOBJClasses.Base.Vertex(0, 0, 0)
            m_Max = New VOBJClasses.Base.Vertex(0, 0, 0)
        End If
    End Sub

    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private Sub UpdatePoly()
        CalcMinMax()
    End Sub

    ''' <summary>
    ''' Searches linearly and returns the first corner with a matching id, or Nothing if no corner
    ''' has it.
    ''' </summary>
    Public Function FindByVertexID(ByVal ID As Integer) As VVertex
        Dim i As Integer
        Dim bFound As Boolean = False
        i = 0
        For i = 0 To m_polys.Count - 1
            If m_polys(i).ID = ID Then
                bFound = True
                Exit For
            End If
        Next
        If Not bFound Then
            Return Nothing
        Else
            Return CType(m_polys(i), VVertex)
        End If
    End Function

    ''' <summary>
    ''' Matches on exact Double equality of all three coordinates, so values that differ by rounding
    ''' are not found.
    ''' </summary>
    Public Function FindByCoords(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As VVertex
        Dim i As Integer
        Dim bFound As Boolean = False
        i = 0
        For i = 0 To m_polys.Count - 1
            If m_polys(i).X = X And m_polys(i).Y = Y And m_polys(i).Z = Z Then
                bFound = True
                Exit For
            End If
        Next
        If Not bFound Then
            Return Nothing
        Else
            Return CType(m_polys(i), VVertex)
        End If
    End Function

    ''' <summary>
    ''' Adds this polygon to PolyList as Polygon objects, choosing the method by corner count. Fewer
    ''' than three corners only logs a debug note. Three or four corners become one Polygon
    ''' directly. Five or more are split into triangles. Every Polygon is created with ID 0 and the
    ''' given colour, alpha, shadow and this polygon's comment.
    ''' </summary>
    Public Sub Triangulate(ByRef PolyList As VOBJClasses.Lists.PolyList, ByRef pointlist As VOBJClasses.Lists.PointList, ByRef C As VColor, Optional ByVal alpha As Integer = 255, Optional ByVal shadow As Integer = 10)
        Dim i As Integer
        Dim pq As New Polygon()
        Dim pTriList As New VOBJClasses.Lists.TriList
        Dim t As VOBJClasses.Support.Triangulation
        Dim tl As System.Collections.ArrayList = New Collections.ArrayList
        i = 0
        Dim p1 As VVertex = Nothing
        Dim p2 As VVertex = Nothing
        Dim p3 As VVertex = Nothing
        Select Case m_polys.Count
            Case 0
                sysMessages.AddDebug("Triangulation. Poly has no Points.")
            Case 1
                sysMessages.AddDebug("Triangulation. Poly has only 1 Point.")
            Case 2
                sysMessages.AddDebug("Triangulation. Poly has only 2 Points.")
            Case 3
                Try
                    sysMessages.AddDebug("Triangulation. Poly is Triangle. No Triangulation Required.")
                    ' A triangle is stored in the four-corner Polygon by repeating the first point
                    ' as the fourth. The corners are fetched from pointlist by id, not taken from
                    ' m_polys.
                    pq = New Polygon(0, pointlist.item(m_points(0), True), pointlist.item(m_points(1), True), pointlist.item(m_points(2), True), pointlist.item(m_points(0), True), C, alpha, shadow, m_Comment)
                    PolyList.AddByRef(pq)
                Catch ex As Exception
                    sysMessages.AddError("Error During Conversion to Polygon: " & m_Points(0) & ", " & m_Points(1) & "," & m_Points(2) & " (" & pointlist.Count & ")")
                End Try
            Case 4
                Try
                    sysMessages.AddDebug("Triangulation. Poly is Quad. No Triangulation Required.")
                    pq = New Polygon(0, pointlist.item(m_points(0), True), pointlist.item(m_points(1), True), pointlist.item(m_points(2), True), pointlist.item(m_points(3), True), C, alpha, shadow, m_Comment)
                    PolyList.AddByRef(pq)
                Catch ex As Exception
                    sysMessages.AddError("Error During Conversion to Polygon: " & m_Points(0) & ", " & m_Points(1) & "," & m_Points(2) & "," & m_Points(3) & " (" & pointlist.Count & ")")
                End Try
            Case Else
                Try
                    sysMessages.AddDebug("Triangulation. Poly is N-Poly. " & m_polys.Count & " points. Triangulation Required.")
                    t = New VOBJClasses.Support.Triangulation
                    ' The triangulator works on a shallow copy, so any reordering or removal it
                    ' does leaves this polygon's corner list unchanged.
                    tl = CType(m_polys.Clone(), System.Collections.ArrayList)
                    pTriList = t.triangulate(tl)
                    For i = 0 To pTriList.Count - 1
                        p1 = pointlist.item(pTriList.Triangles(i).P1, True)
                        p2 = pointlist.item(pTriList.Triangles(i).P2, True)
                        p3 = pointlist.item(pTriList.Triangles(i).P3, True)
                        ' A triangle is skipped only when all three resolved points have id 0.
                        If p1.id = 0 And p2.id = 0 And p3.id = 0 Then
                            sysMessages.AddDebug("Triangulation. Triangle: " & i & " of " & pTriList.Count & ". All 3 points have ID = 0")
                        Else
                            pq = New Polygon(0, p1, p2, p3, p1, C, alpha, shadow, m_Comment)
                            PolyList.AddByRef(pq)
                        End If
                    Next
                    ' Triangles added before an exception stay in PolyList, and the catch below
                    ' only logs the error.
                    t.Terminate()
                    pTriList = Nothing
                    t = Nothing
                Catch ex As Exception
                    sysMessages.AddError("Error: Anypolygon. Triangulation")
                End Try
        End Select
    End Sub

#End Region

End Class
End Namespace
