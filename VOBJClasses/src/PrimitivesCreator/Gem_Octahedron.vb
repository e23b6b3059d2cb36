' Builds an eight-face double pyramid: four vertices form a square, and two tips lie on the axis
' through its center. The constructor exposes width and height inputs, with defaults of 400 and
' 300. Generate reads them, adds six vertices, and joins them by zero-based index into triangles
' with two alternating color indices, so no two faces that share an edge have the same color.
#Region " Imports "

Imports System.ComponentModel
Imports VOBJClasses.Objects
Imports VOBJClasses.Structures
Imports VOBJClasses.Support

#End Region

Namespace PrimitivesCreator

    <Serializable()> Public Class Gem_Octahedron
        Inherits VOBJClasses.Base.PrimitivesCreatorBase

        'IMPORTANT!!! Never use Microsoft Visual Basic command "Stop" because it screws up everything 

        Public Sub New()
            'necessary constructor for older vb versions under .net
            MyBase.New()
            MyBase.Name = "Gem_Octahedron"
            MyBase.ObjectName = "Gem (Octahedron)"

            Dim obj As New VOBJClasses.Structures.NewObjGen
            obj = MyBase.Extra()
            obj.WidthOn = True
            obj.HeightOn = True
            obj.WidthTip = "Full Width/Length of the Square Base of the Gem"
            obj.HeightTip = "Total Height of the Gem from Tip to Tip"
            obj.WidthDef = 400
            obj.HeightDef = 300
            MyBase.Extra = obj

        End Sub


#Region " Name Definitions "

#Region " Debug names "

        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "Gem_Octahedron"
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

#End Region

#End Region

#Region " Mesh Generate "

        ''' <summary>
        ''' With W = 400 and H = 300, the corners have a first coordinate of 0 and ±200 in the other
        ''' two, and the tips are at (-150, 0, 0) and (150, 0, 0); so Width is the full base edge
        ''' and Height is the distance from tip to tip.
        ''' </summary>
        Public Overrides Function Generate() As VOBJClasses.Objects.VOBJ
            'Returns the closed surface mesh
            Dim L As Double = 0
            Dim W As Double = 0
            Dim H As Double = 0

            Dim C1 As Integer = 0
            Dim C2 As Integer = 1
            Dim C3 As Integer = 2
            Dim C4 As Integer = 3
            Dim CR As Integer = 1

            Dim DbgTxt As String = ""
            debugName = "Generate"
            debugType = "Method"

            Dim SCt As Integer = 0
            Dim Sides As Integer = 2
            Dim Ct As Integer = 0

            Try
                VOBJ.FX = "Vector"
                VOBJ.Name = MyBase.Name


Step110:
                '***********************************
                Ct = 0

                'build up the color mesh
                Me.GenerateColors(Sides, 2)

                'build up the os array
                'step 120
                AddData(0, MyBase.Extra.WidthDef / 2, MyBase.Extra.WidthDef / 2 * -1, "")
                ' With the call above, the corners take indices 0 to 3 in order around the square,
                ' and indices 4 and 5 are the tips.
                AddData(0, (MyBase.Extra.WidthDef) / 2, (MyBase.Extra.WidthDef) / 2, "")
                AddData(0, MyBase.Extra.WidthDef / 2 * -1, MyBase.Extra.WidthDef / 2, "")
                AddData(0, MyBase.Extra.WidthDef / 2 * -1, MyBase.Extra.WidthDef / 2 * -1, "")

                'add the 2 vertices for the 3 faces
                AddData(MyBase.Extra.HeightDef / 2 * -1, 0, 0, "")
                AddData(MyBase.Extra.HeightDef / 2, 0, 0, "")

                'This part of the code generates the poly equals to the number of sides
                'that form the lighting mesh.
                Addpoly(4, 0, 1, 4, 1, "", False, 0, 0)
                ' Each face repeats its tip as the first and fourth index, which makes a triangle;
                ' around tip 4 the colors run 1, 2, 1, 2.
                Addpoly(4, 1, 2, 4, 2, "", False, 0, 0)
                Addpoly(4, 2, 3, 4, 1, "", False, 0, 0)
                Addpoly(4, 3, 0, 4, 2, "", False, 0, 0)
                ' Tip 5 faces list each base edge in reverse, so the mirrored half keeps an
                ' outward winding, and each takes the color opposite to the tip-4 face across that
                ' edge.
                Addpoly(5, 1, 0, 5, 2, "", False, 0, 0)
                Addpoly(5, 2, 1, 5, 1, "", False, 0, 0)
                Addpoly(5, 3, 2, 5, 2, "", False, 0, 0)
                Addpoly(5, 0, 3, 5, 1, "", False, 0, 0)

            Catch exc As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & _
                debugType & ")", exc, "")
            End Try

            VOBJ.MeshInputCompleted()
            'Returns a reference to the vobject class
            Return VOBJ
        End Function

#End Region

    End Class
End Namespace
