' Builds a solid with 18 vertices and 20 faces, sized from one width setting. The constructor
' turns on only the width input, with a default of 400. Generate reads WidthDef and derives a
' half-width plus two offsets along the third axis. It adds the vertices with AddData, then joins
' them by zero-based index with Addpoly, using the color indices 1 to 4 prepared by
' GenerateColors. It closes the VOBJ with MeshInputCompleted and returns it.
#Region " Imports "

Imports System.ComponentModel
Imports VOBJClasses.Objects
Imports VOBJClasses.Structures
Imports VOBJClasses.Support

#End Region

Namespace PrimitivesCreator

    <Serializable()> Public Class ElongatedRhombicDodecaHedron
        Inherits VOBJClasses.Base.PrimitivesCreatorBase

        'IMPORTANT!!! Never use Microsoft Visual Basic command "Stop" because it screws up everything 

        Public Sub New()
            'This constructor is necessary to replace "activator.createinstance" method that does not work in .net 2003

            MyBase.New()
            MyBase.Name = "ElongatedRhombicDodecaHedron"
            MyBase.ObjectName = "Elongated Rhombic DodecaHedron"

            Dim obj As New VOBJClasses.Structures.NewObjGen
            ' obj starts from the inherited settings, so only the width fields change before the
            ' result is stored back into Extra, where Generate reads WidthDef.
            obj = MyBase.Extra()
            obj.WidthOn = True
            obj.WidthDef = 400
            MyBase.Extra = obj
        End Sub

#Region " Name Definitions "

#Region " Debug names "

        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "ElongatedRhombicDodecaHedron"
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

#End Region

#End Region

#Region " Mesh Generate "

        ''' <summary>
        ''' Width W gives a half-width of W/2, an inner offset of W/4 and a tip offset of 3W/4, each
        ''' rounded to whole units; with W = 400 these are 200, 100 and 300, so the solid spans 400
        ''' across and 600 along the third coordinate.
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

            Dim VertCt As Integer
            Dim PolyCt As Integer
            Dim HW1 As Integer
            Dim Ctr As Integer
            Dim HW2 As Integer
            Dim L1 As Double
            Dim L2 As Double
            Dim L11 As Integer
            Dim L12 As Integer
            Dim L21 As Integer
            Dim L22 As Integer

Step101:
            VertCt = 0
            PolyCt = 0
            HW1 = 0
            Ctr = 0
            HW2 = 0
            L1 = 0
            L2 = 0
            L11 = 0
            L12 = 0
            L21 = 0
            L22 = 0

            Try

                VOBJ.FX = "Vector"
                VOBJ.Name = MyBase.Name

Step110:
                '***********************************
                Ct = 0
                VertCt = 0
                PolyCt = 0
                ' Math.Round rounds halves to even, so W = 401 gives 200.5, which becomes 200;
                ' negating after rounding keeps HW2 exactly -HW1, and L12 and L22 mirror L11 and
                ' L21 the same way.
                HW1 = CInt(Math.Round(MyBase.Extra.WidthDef / 2, 0))
                Ctr = 0
                HW2 = CInt(Math.Round(MyBase.Extra.WidthDef / 2, 0) * -1)
                L1 = MyBase.Extra.WidthDef / 2
                L2 = 1.5 * MyBase.Extra.WidthDef

                L11 = CInt(Math.Round(L1 / 2, 0))
                L12 = CInt(Math.Round(L1 / 2, 0) * -1)
                L21 = CInt(Math.Round(L2 / 2, 0))
                L22 = CInt(Math.Round(L2 / 2, 0) * -1)

                ' These counts match the 18 AddData and 20 Addpoly calls below.
                VertCt = 18
                PolyCt = 20
                Sides = 4

' The faces below use color indices 1 to 4, the count passed here.
Step130:
                'Build up the colors
                Me.GenerateColors(Sides, 1)


                'Step140 build up the off verticies
                AddData(HW1, Ctr, L12, "")
                ' Counting the call above as index 0, vertices get zero-based indices in call
                ' order; index 2 is (0, 0, L21) and index 3 is (0, 0, L22), the two tips on the
                ' third axis.
                AddData(HW1, Ctr, L11, "")
                AddData(Ctr, Ctr, L21, "")
                AddData(Ctr, Ctr, L22, "")
                AddData(Ctr, HW2, L11, "")
                AddData(Ctr, HW1, L11, "")
                AddData(Ctr, HW2, L12, "")
                AddData(Ctr, HW1, L12, "")
                AddData(L12, L12, HW1, "")
                AddData(L12, L12, HW2, "")
                AddData(L12, L11, HW1, "")
                AddData(L12, L11, HW2, "")
                AddData(L11, L11, HW1, "")
                AddData(L11, L11, HW2, "")
                AddData(L11, L12, HW1, "")
                AddData(L11, L12, HW2, "")
                AddData(HW2, Ctr, L12, "")
                AddData(HW2, Ctr, L11, "")

                'Step150 create the drawing order
                Addpoly(0, 13, 3, 15, 1, "0", False, 0, 0)
                ' With the call above, these eight quadrilaterals each contain tip 2 or tip 3,
                ' carry the labels 0 to 7 and alternate between colors 1 and 2.
                Addpoly(1, 14, 2, 12, 2, "1", False, 0, 0)
                Addpoly(2, 8, 17, 10, 1, "2", False, 0, 0)
                Addpoly(3, 11, 16, 9, 2, "3", False, 0, 0)
                Addpoly(4, 8, 2, 14, 1, "4", False, 0, 0)
                Addpoly(5, 12, 2, 10, 2, "5", False, 0, 0)
                Addpoly(6, 15, 3, 9, 1, "6", False, 0, 0)
                Addpoly(7, 11, 3, 13, 2, "7", False, 0, 0)
                ' The other twelve faces use colors 3 and 4; where the fourth index repeats the
                ' first, as in 16, 6, 9, 16, the face has only three distinct corners.
                Addpoly(16, 6, 9, 16, 3, "", False, 0, 0)
                Addpoly(4, 6, 16, 17, 3, "", False, 0, 0)
                Addpoly(8, 17, 4, 8, 3, "", False, 0, 0)
                Addpoly(5, 10, 17, 5, 4, "", False, 0, 0)
                Addpoly(16, 17, 5, 7, 4, "", False, 0, 0)
                Addpoly(16, 11, 7, 16, 4, "", False, 0, 0)
                Addpoly(1, 5, 12, 1, 3, "", False, 0, 0)
                Addpoly(1, 5, 7, 0, 3, "", False, 0, 0)
                Addpoly(7, 0, 13, 7, 3, "", False, 0, 0)
                Addpoly(0, 6, 15, 0, 4, "", False, 0, 0)
                Addpoly(1, 0, 6, 4, 4, "", False, 0, 0)
                Addpoly(1, 14, 4, 1, 4, "", False, 0, 0)

            Catch exc As Exception
                ' If the handler returns, MeshInputCompleted below still runs on whatever was
                ' added before the exception.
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
