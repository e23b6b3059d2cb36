' Builds a hexagonal prism from a single width: a hexagon with corners at (0, ±width/2) and
' (±√3·width/4, ±width/4), extruded between z = −width/4 and z = +width/4, with every coordinate
' rounded to whole units. Generate adds twelve fixed corner points, then six side quads and two
' ends, each end split into a triangle, a quad and a triangle. GenerateColors supplies three
' colours: one for each end and one for the sides.
Imports VOBJClasses.Base
Imports VOBJClasses.Support.VectorMath
Imports VOBJClasses.Support.OrientationMath
Imports VOBJClasses.Support.StringFn
Imports System.ComponentModel
Namespace PrimitivesCreator

    <Serializable()> _
    Public Class HexagonalPrism
        Inherits PrimitivesCreatorBase
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private debugClassName As String = "HexagonalPrism"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private debugName As String = ""
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private debugType As String = ""
#Region "Constructors"
        ''' <summary>
        ''' Switches on only the width input, with a default of 400.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.Name = "HexagonalPrism"
            Me.ObjectName = "Hexagonal Prism"
            Dim a As New Structures.NewObjGen
            a = Me.Extra
            a.WidthOn = True
            a.WidthDef = 400
            Me.Extra = a
        End Sub
#End Region
#Region "Output"
        Public Overrides Function Generate() As Objects.VOBJ
            Dim oX As Double = 0 'control points
            Dim oY As Double = 0 'control points
            Dim oZ As Double = 0 'control points
            Dim p1 As Integer = 0
            Dim p2 As Integer = 1
            Dim p3 As Integer = 2
            Dim p4 As Integer = 3
            Dim ColInt As Integer = 1
            Dim msg As String = ""
            debugName = "Generate"
            debugType = "Method"
            Dim polys As Integer = 0
            Dim pc As Integer = 2
            Dim vert As Integer = 0
            Dim v As Integer = 0
            Dim ringVerts As Integer = 0
            Dim A As Integer = 0
            Dim ctr As Integer = 0
            Dim B As Integer = 0
            Dim C As Double = 0
            Dim D As Double = 0
            Dim ipA As Integer = 0
            Dim inA As Integer = 0
            Dim ipC As Integer = 0
            Dim inC As Integer = 0

            Try
                VOBJ.FX = "Vector"
                VOBJ.Name = MyBase.Name
                vert = 0
                v = 0
                ringVerts = 0

                ' For width 400 this gives A = 200, B = −200, C ≈ 346.41 and D = 200, so ipA/inA =
                ' ±173 and ipC/inC = ±100. These yield hexagon corners at (0, ±200) and (±173,
                ' ±100) and end planes at z = ±100.
                A = CInt(Math.Round(MyBase.Extra.WidthDef / 2, 0))
                ctr = 0
                B = CInt(Math.Round(MyBase.Extra.WidthDef / 2, 0) * -1)
                C = Math.Sqrt(3) / 2 * MyBase.Extra.WidthDef
                D = (MyBase.Extra.WidthDef / 2)
                ipA = CInt(Math.Round(C / 2, 0))
                inA = CInt(Math.Round(C / 2, 0) * -1)
                ipC = CInt(Math.Round(D / 2, 0))
                inC = CInt(Math.Round(D / 2, 0) * -1)

                v = 12 'first ring 12 points
                ringVerts = 12

                pc = 3
                ' Schema 1 is passed whatever ColorSchema holds. Colour 3 is used for the sides, 1
                ' for the z = +100 end and 2 for the z = −100 end.
                GenerateColors(pc, 1)
                ' Points 1, 7, 11, 4, 3, 6 form the z = +100 hexagon clockwise from the top, and
                ' 8, 0, 10, 5, 9, 2 form the z = −100 one in the same order.
                AddData(ipA, ipC, inC, "")
                AddData(ctr, A, ipC, "")
                AddData(inA, ipC, inC, "")
                AddData(inA, inC, ipC, "")
                AddData(ctr, B, ipC, "")
                AddData(ctr, B, inC, "")
                AddData(inA, ipC, ipC, "")
                AddData(ipA, ipC, ipC, "")
                AddData(ctr, A, inC, "")
                AddData(inA, inC, inC, "")
                AddData(ipA, inC, inC, "")
                AddData(ipA, inC, ipC, "")

                ' Each side quad pairs an edge on one end with the matching edge on the other; for
                ' example, (0, 7, 11, 10) is the face at x = +173.
                Addpoly(0, 7, 11, 10, 3, "", False, 0, 0)
                Addpoly(1, 8, 0, 7, 3, "", False, 0, 0)
                Addpoly(2, 6, 1, 8, 3, "", False, 0, 0)
                Addpoly(3, 9, 2, 6, 3, "", False, 0, 0)
                Addpoly(4, 5, 9, 3, 3, "", False, 0, 0)
                Addpoly(5, 10, 11, 4, 3, "", False, 0, 0)
                ' Each end is a triangle, a middle quad and a triangle; a triangle repeats its
                ' first index as the fourth.
                Addpoly(6, 1, 3, 6, 1, "", False, 0, 0)
                Addpoly(1, 7, 4, 3, 1, "", False, 0, 0)
                Addpoly(7, 11, 4, 7, 1, "", False, 0, 0)
                Addpoly(2, 8, 9, 2, 2, "", False, 0, 0)
                Addpoly(8, 0, 5, 9, 2, "", False, 0, 0)
                Addpoly(0, 10, 5, 0, 2, "", False, 0, 0)

            Catch ex As Exception
                HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try
            VOBJ.MeshInputCompleted()
            Return VOBJ
        End Function
#End Region
    End Class

End Namespace
