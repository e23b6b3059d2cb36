Imports VOBJClasses.Objects

Namespace Lists
    ''' <summary>
    ''' Polygons with any number of corners, as the importers read them before PostProcessing
    ''' triangulates them into the surfaces. An Anypolygon's ID is its position. With AutoDeDupe, a
    ''' polygon over the same corner IDs as a stored one (Anypolygon.SortedPointsStr) is not stored
    ''' again; its source number then resolves to the stored one, so Item(n, True) still addresses
    ''' the n-th face read from the file.
    ''' </summary>
    <Serializable()> Public Class AnyPolygonList
        Inherits ListBase(Of Anypolygon)

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Overrides Function DupeKey(ByVal item As Anypolygon) As String
            Return item.SortedPointsStr
        End Function

        Protected Overrides Sub OnStored(ByVal item As Anypolygon, ByVal idx As Integer)
            item.ID = idx
        End Sub

        Protected Overrides Sub OnDuplicate(ByVal item As Anypolygon, ByVal stored As Anypolygon)
            item.ID = stored.ID
            sysMessages.AddWarning(String.Format("A Polygon with Points {0} was already added to the collection.", item.toStringList))
        End Sub
    End Class
End Namespace
