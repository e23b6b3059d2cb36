Imports VOBJClasses.Objects

Namespace Lists
    ''' <summary>
    ''' The welded animations of a VOBJ (read only for callers): one AnimGroup per point, in point
    ''' order, so Animations(pointID) is the group of that point and hasAnim tells whether any of
    ''' its X, Y or Z animations exists.
    ''' </summary>
    <Serializable()> Public Class AnimList
        Inherits ListBase(Of AnimGroup)

        Public Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Builds a group for every point of points, with the AnimX, AnimY and AnimZ that move it
        ''' (matched by the anim's Point, or by its ID while no Point is set; for several anims on
        ''' one axis of a point the last one wins). Animated groups are prepared for rendering at
        ''' the point list's RenderScale, the scale the renderer draws these points at.
        ''' </summary>
        Public Sub New(ByVal points As PointList, ByVal ax As AnimXList, ByVal ay As AnimYList, ByVal az As AnimZList)
            MyBase.New()
            Dim pos As New Dictionary(Of Integer, Integer)
            For i As Integer = 0 To points.Count - 1
                Store(New AnimGroup(points(i).ID))
                If Not pos.ContainsKey(points(i).ID) Then pos.Add(points(i).ID, i)
            Next
            Dim p As Integer
            For Each a As AnimX In ax
                If pos.TryGetValue(AnimPointID(a), p) Then innerCol(p).AnimX = a
            Next
            For Each a As AnimY In ay
                If pos.TryGetValue(AnimPointID(a), p) Then innerCol(p).AnimY = a
            Next
            For Each a As AnimZ In az
                If pos.TryGetValue(AnimPointID(a), p) Then innerCol(p).AnimZ = a
            Next
            Dim scale As Double = points.RenderScale
            If Double.IsNaN(scale) Or Double.IsInfinity(scale) Or scale <= 0 Then scale = 1
            For Each g As AnimGroup In innerCol
                If g.hasAnim Then g.PrepareRendering(scale)
            Next
        End Sub

        Protected Overrides Function DupeKey(ByVal item As AnimGroup) As String
            Return CStr(item.ID)
        End Function

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private Shared Function AnimPointID(ByVal a As Base.Anim) As Integer
            If a.Point IsNot Nothing Then Return a.Point.ID
            Return a.ID
        End Function

        ''' <summary>
        ''' Identity of an axis animation for AnimXList, AnimYList and AnimZList: point, Size, Add,
        ''' Start and Type.
        ''' </summary>
        Friend Shared Function AnimKey(ByVal a As Base.Anim) As String
            Return AnimPointID(a) & "|" & a.Size.ToString("R") & "|" & a.Add.ToString("R") & "|" & a.Start.ToString("R") & "|" & a.Type
        End Function
    End Class
End Namespace
