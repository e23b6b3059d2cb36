Imports VOBJClasses.Objects

Namespace Lists
    ''' <summary>
    ''' The AnimX definitions of a VOBJ. IDs are kept as given, because an animation's ID names
    ''' the point it moves. With AutoDeDupe, a definition for the same point with the same Size,
    ''' Add, Start and Type as a stored one is not stored again (see AnimList.AnimKey).
    ''' </summary>
    <Serializable()> Public Class AnimXList
        Inherits ListBase(Of AnimX)

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Overrides Function DupeKey(ByVal item As AnimX) As String
            Return AnimList.AnimKey(item)
        End Function

        Protected Overrides Sub OnDuplicate(ByVal item As AnimX, ByVal stored As AnimX)
            sysMessages.AddWarning(String.Format("An AnimX for Point {0} with the same values was already added to the collection.", item.ID))
        End Sub
    End Class
End Namespace
