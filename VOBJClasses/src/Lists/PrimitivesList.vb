Imports VOBJClasses.Base
Imports VOBJClasses.PrimitivesCreator
Namespace Lists
    ''' <summary>
    ''' One instance of every primitive generator, in the order of the Create menu and the
    ''' generator list (by Name), with their settings saved and restored together.
    ''' </summary>
    <Serializable()> _
    Public Class PrimitivesList
        Inherits List(Of PrimitivesCreatorBase)

        ''' <summary>
        ''' Sorted orders the primitives by Name, as the Create menu lists them.
        ''' </summary>
        Public Sub New(Optional ByVal Sorted As Boolean = True)
            AddRange(New PrimitivesCreatorBase() {New Box, New CheckerCube, New Cog, New Cone, New Cube, New Cylinder, _
                New ElongatedRhombicDodecaHedron, New Gem_Octahedron, New Grid, New Hemisphere, New HexagonalPrism, _
                New LumpedTorus, New Pyramid, New RhombicDodecaHedron, New Sphere, New SpiralTorus, New Star, _
                New Tetrahedron, New Torus1, New Torus2, New TruncatedOctahedron, New TwistedTorus})
            If Sorted Then Sort(Function(a, b) String.CompareOrdinal(a.Name, b.Name))
        End Sub

        ''' <summary>
        ''' The primitives' ObjectNames, which are also the Create menu's texts.
        ''' </summary>
        Public ReadOnly Property List() As List(Of String)
            Get
                Return ConvertAll(Function(p) p.ObjectName)
            End Get
        End Property

        Public Sub SaveSettings()
            ForEach(Sub(p) p.SaveSettings())
        End Sub

        Public Sub RestoreSettings()
            ForEach(Sub(p) p.RestoreSettings())
        End Sub
    End Class
End Namespace
