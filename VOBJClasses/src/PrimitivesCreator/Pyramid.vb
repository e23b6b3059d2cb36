' Builds a square pyramid centred on the origin from a width and a height: the apex is at (0,
' height/2, 0) and the square base of side width lies in the plane y = −height/2. Generate adds
' five labelled points, then five faces, each with its own colour from a five-colour palette.
Imports VOBJClasses.Base
Imports VOBJClasses.Support.VectorMath
Imports VOBJClasses.Support.OrientationMath
Imports VOBJClasses.Support.StringFn
Imports System.ComponentModel
Namespace PrimitivesCreator

    <Serializable()> _
    Public Class Pyramid
        Inherits PrimitivesCreatorBase
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private debugClassName As String = "Pyramid"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private debugName As String = ""
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private debugType As String = ""
#Region "Constructors"
        Public Sub New()
            MyBase.New()
            Me.Name = "Pyramid"
            Me.ObjectName = "Pyramid"
            Dim a As New Structures.NewObjGen
            a = Me.Extra
            a.WidthOn = True
            a.HeightOn = True

            a.WidthTip = "Width/Depth of the Pyramid Base"
            a.HeightTip = "Height of the Pyramid from Base to single point peak"

            a.WidthDef = 200
            a.HeightDef = 400
            Me.Extra = a
        End Sub
#End Region
#Region "Output"
        Public Overrides Function Generate() As Objects.VOBJ
            Dim HRad As Double
            Dim VRad As Double
            Dim DRad As Double
            Dim Height As Double
            Dim Vx As Double = 0
            Dim Vy As Double = 0
            Dim Vz As Double = 0
            Dim pt1N As Integer = 0
            Dim pt2N As Integer = 1
            Dim pt3N As Integer = 2
            Dim pt4N As Integer = 3
            Dim tempColInt As Integer = 1
            Dim msg As String = ""
            debugName = "Generate"
            debugType = "Method"
            Dim polys As Integer = 0
            Dim pc As Integer = 2
            Dim vert As Integer = 0

            Try
                VOBJ.FX = "Vector"
                VOBJ.Name = MyBase.Name
                vert = 0 'init to zero
                ' pc = 5 gives each face its own colour, 1 to 4 for the sides and 5 for the base;
                ' schema 1 is fixed, so ColorSchema has no effect here.
                pc = 5

                GenerateColors(pc, 1)
                ' With the defaults HRad = 100 and VRad = 200, so the base corners are (±100,
                ' −200, ±100) and the apex is (0, 200, 0).
                HRad = System.Math.Round(MyBase.Extra.WidthDef / 2, 2)
                DRad = HRad * -1
                VRad = System.Math.Round(MyBase.Extra.HeightDef / 2, 2)
                Height = VRad * -1

                AddData(0, VRad, 0, "Top")
                AddData(DRad, Height, HRad, "Left/Front")
                AddData(HRad, Height, HRad, "Right/Front")
                AddData(DRad, Height, DRad, "Left/Back")
                AddData(HRad, Height, DRad, "Right/Back")

                ' The base quad visits the corners in order 3, 4, 2, 1 around the square; each
                ' side repeats index 0 as its fourth point to form a triangle.
                Addpoly(3, 4, 2, 1, 5, "Base", False, 0, 0)
                Addpoly(0, 2, 1, 0, 1, "Front", False, 0, 0)
                Addpoly(0, 1, 3, 0, 2, "Left", False, 0, 0)
                Addpoly(0, 4, 2, 0, 3, "Right", False, 0, 0)
                Addpoly(0, 4, 3, 0, 4, "Back", False, 0, 0)

            Catch ex As Exception
                HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try

            VOBJ.MeshInputCompleted()
            Return VOBJ
        End Function
#End Region
    End Class

End Namespace
