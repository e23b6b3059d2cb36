#Region " Imports "

Imports System.ComponentModel
Imports System.Windows.Forms
Imports ComponentModel = System.ComponentModel
Imports VOBJClasses.Objects
Imports VOBJClasses.Structures
Imports VOBJClasses.Support

#End Region

Namespace PrimitivesCreator

    ''' <summary>
    ''' Builds a flat grid of Seg1Def × Seg2Def square cells of side WidthDef, centred on the origin
    ''' at height 0 and coloured as a checkerboard.
    ''' </summary>
    <Serializable()> Public Class Grid
        Inherits VOBJClasses.Base.PrimitivesCreatorBase

        'IMPORTANT!!! Never use Microsoft Visual Basic command "Stop" because it screws up everything 

        Public Sub New()
            'This constructor is necessary to replace "activator.createinstance" method that does not work in .net 2003
            MyBase.New()
            MyBase.Name = "Grid"
            MyBase.ObjectName = "Grid"

            Dim obj As New VOBJClasses.Structures.NewObjGen
            obj = MyBase.Extra()
            obj.Seg1On = True
            obj.Seg2On = True
            obj.WidthOn = True

            obj.Seg1Lbl = "#H"
            obj.Seg2Lbl = "#V"

            obj.Seg1Tip = "Number of Segments on the horizontal X-Axis"
            obj.Seg2Tip = "Number of Segments on the vertical Y-Axis"
            obj.WidthTip = "Width/Height of each Segment"

            obj.Seg1Def = 10
            obj.Seg2Def = 10
            obj.WidthDef = 100
            MyBase.Extra = obj
        End Sub

#Region " Name Definitions "

#Region " Debug names "

        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "Grid"
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

#End Region

#End Region

#Region " Mesh Generate "

        Public Overrides Function Generate() As VOBJClasses.Objects.VOBJ
            'Returns the closed surface mesh

            Dim N_Horizontal As Integer = MyBase.Extra.Seg1Def  'X/horizontal
            Dim N_Vertical As Integer = MyBase.Extra.Seg2Def    'Y/vertical

            Dim x As Integer
            Dim y As Integer
            Dim ys As Integer
            Dim C1 As Integer = 0
            Dim C2 As Integer = 1
            Dim C3 As Integer = 2
            Dim C4 As Integer = 3
            Dim CR As Integer = 1

            Dim DbgTxt As String = ""
            debugName = "Generate"
            debugType = "Method"

            Dim Ct As Integer = 0
            Dim Sides As Integer = 2
            Dim SCt As Integer = 0

            'Start all off by equaling in both x and y vertices as 0,0,0 for a start
            Dim xa As Double = 0
            Dim xmm As Double
            Dim xm As Double

            Dim ym As Double
            Dim ya As Double = 0

            Try

                VOBJ.FX = "Vector"
                VOBJ.Name = MyBase.Name


Step110:
                '***********************************
                SCt = 0

                'build up the color mesh
                Me.GenerateColors(Sides, 2)

                'Make both point to the beginning of the top left cornet of this grid
                xm = Math.Round(((N_Horizontal * MyBase.Extra.WidthDef) / 2), 2) * -1
                ' xm and ym start at minus half the grid size, so 10 cells of 100 run from -500 to
                ' +500. xmm keeps the row start for resetting xm.
                xmm = xm
                ym = Math.Round(((N_Vertical * MyBase.Extra.WidthDef) / 2), 2) * -1

                ' Vertices are added row by row, N_Horizontal + 1 per row, so column x of row y
                ' has index y × (N_Horizontal + 1) + x. Zero segments give a single row or column
                ' and no cells; negative counts give an empty mesh.
                For y = 0 To N_Vertical

                    ' ys starts at 0 on even rows and at 1 on odd rows.
                    If y / 2 = Int(y / 2) Then
                        ys = 0
                    Else
                        ys = 1
                    End If

                    For x = 0 To N_Horizontal
                        'Delaration of the current horizontal lined os vertices x,y - x+1,y
                        AddData(xm, ym, 0, "")

                        'Increment to the 2nd point in the quad
                        xm = xm + MyBase.Extra.WidthDef

                        'The abs is to switch from a odd/even after the 1st loop and provide the 
                        'unique face color
                        If x > 0 And y > 0 Then
                            ' A cell is added only after its lower-right vertex, so AddData must
                            ' stay above this. Column 0 and row 0 have no cell to the left or
                            ' above.
                            Addpoly(((y - 1) * (N_Horizontal + 1)) + x - 1, _
                            ((y - 1) * (N_Horizontal + 1)) + x, _
                            (y * (N_Horizontal + 1)) + x, _
                            (y * (N_Horizontal + 1)) + x - 1, ys + 1, "", False, 0, 0)
                        End If

                        ' After toggling, ys equals (x + y) mod 2 at each cell, giving colours 1
                        ' and 2 as a checkerboard. Cell (1,1) gets colour 1 and cell (2,1) gets
                        ' colour 2.
                        ys = Math.Abs(ys - 1)
                    Next x

                    'For the first of the new line of the loop
                    'increment the 2
                    ym = ym + MyBase.Extra.WidthDef
                    ' xm goes back to the row start while ym moves down one cell.
                    xm = xmm
                    Application.DoEvents()
                Next y
            Catch exc As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & _
                debugType & ")", exc, "")
            End Try

            'Returns a reference to the vobject class
            VOBJ.MeshInputCompleted()
            Return VOBJ

        End Function
#End Region

    End Class
End Namespace
