Imports VOBJClasses.Structures

Namespace Lists
    ''' <summary>
    ''' The triangles Triangulation cuts a polygon into; P1..P3 hold point IDs. Never de-duplicated.
    ''' </summary>
    <Serializable()> Public Class TriList
        Inherits ListBase(Of Tri)

        Public Sub New()
            MyBase.New()
        End Sub

        Public ReadOnly Property Triangles(ByVal index As Integer) As Tri
            Get
                Return innerCol(index)
            End Get
        End Property

        Protected Overrides Function DupeKey(ByVal item As Tri) As String
            Return Nothing
        End Function
    End Class
End Namespace
