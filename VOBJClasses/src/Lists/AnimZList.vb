Imports VOBJClasses.Objects

Namespace Lists
    ''' <summary>
    ''' The AnimZ definitions of a VOBJ. IDs are kept as given, because an animation's ID names
    ''' the point it moves. With AutoDeDupe, a definition for the same point with the same Size,
    ''' Add, Start and Type as a stored one is not stored again (see AnimList.AnimKey).
    ''' </summary>
    <Serializable()> Public Class AnimZList
        Inherits ListBase(Of AnimZ)

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Overrides Function DupeKey(ByVal item As AnimZ) As String
            Return AnimList.AnimKey(item)
        End Function

        Protected Overrides Sub OnDuplicate(ByVal item As AnimZ, ByVal stored As AnimZ)
            sysMessages.AddWarning(String.Format("An AnimZ for Point {0} with the same values was already added to the collection.", item.ID))
        End Sub
    End Class
End Namespace
