#Region " Imports "

Imports System.ComponentModel
Imports System.Math
Imports System.Windows.Forms
Imports ComponentModel = System.ComponentModel
Imports VOBJClasses.Objects
Imports VOBJClasses.Structures
Imports VOBJClasses.Support

#End Region

Namespace PrimitivesCreator

    ''' <summary>
    ''' Builds a closed cylinder or truncated cone. Each face has a centre vertex and a ring of hull
    ''' points. Each pair of neighbouring points gets one side quad and two cap triangles, coloured
    ''' by ColorSchema 0 to 4.
    ''' </summary>
    <Serializable()> Public Class Cylinder
        Inherits VOBJClasses.Base.PrimitivesCreatorBase

        'IMPORTANT!!! Never use Microsoft Visual Basic command "Stop" because it screws up everything 

        Public Sub New()
            'This constructor is necessary to replace "activator.createinstance" method that does not work in .net 2003
            MyBase.New()
            MyBase.Name = "Cylinder"
            MyBase.ObjectName = "Cylinder"

            Dim obj As New VOBJClasses.Structures.NewObjGen
            ' obj starts from the current Extra settings, so fields not set here keep their
            ' values. The result is stored back into Extra at the end.
            obj = MyBase.Extra()
            obj.Rad1On = True
            obj.Rad2On = True
            obj.Seg1On = True
            obj.HeightOn = True
            obj.ColorSchemaOn = True

            obj.Rad1Lbl = "FRad"
            obj.Rad2Lbl = "BRad"
            obj.Seg1Lbl = "Segm"

            obj.Rad1Tip = "Radius of the front face of the Cylinder"
            obj.Rad2Tip = "Radius of the back face of the Cylinder"
            obj.Seg1Tip = "Number of Segments of the Cylinder Hull" & vbNewLine & _
            "for checker color pattern use always" & vbNewLine & "even number of segments to avoid dupes"
            obj.HeightTip = "Height of the Cylinder"

            obj.Rad1Def = 200
            obj.Rad2Def = 200
            obj.Seg1Def = 12
            obj.HeightDef = 400

            MyBase.Extra = obj
        End Sub

#Region " Name Definitions "

#Region " Debug names "

        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "Cylinder"
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

#End Region

#End Region

#Region " Mesh Generate "

        ''' <summary>
        ''' On an exception the error is reported, and the partly built mesh is still completed and
        ''' returned. Callers never see the exception.
        ''' </summary>
        Public Overrides Function Generate() As VOBJClasses.Objects.VOBJ
            'Returns the closed surface mesh
            Dim RcolorNum As Integer
            Dim UniqueFCol As Integer
            Dim CColNum As Integer
            Dim Alpha As Double
            Dim DbgTxt As String

            Dim SideCol1 As Integer
            Dim SideCol2 As Integer
            Dim AllDraw As Integer
            Dim HullCol1 As Double()
            Dim HullCol3 As Double()
            Dim HullRow2 As Double()
            Dim HullRow4 As Double()
            Dim i As Integer
            Dim VertNum As Integer
            Dim OddEven As Integer
            Dim ColDir As Integer
            Dim IsEven As Boolean
            Dim ColStep As Integer
            Dim HalfCol As Integer
            Dim CheckCol As Integer

            'Side parameters
            Dim Sides As Integer = MyBase.Extra.Seg1Def
            Dim Slant1 As Double = MyBase.Extra.Rad1Def
            Dim Slant2 As Double = MyBase.Extra.Rad2Def

            'Slant for the front face
            Dim FC1 As Double = 0
            Dim SideA As Integer
            Dim Row3, Col3, Row4, Col4 As Double
            Dim Z3, Z4 As Double
            Dim AStp As Double = 0
            Dim SideB As Integer

            'Slant for the back face
            Dim FC2 As Double = 0
            Dim RowC3, ColC3, RowC4, ColC4 As Double
            Dim ZC3, ZC4 As Double

            Dim UL As Integer = 0
            Dim UU As Integer = 1
            Dim LL As Integer = 2
            Dim LU As Integer = 3
            Dim Skip As Integer = 1
            DbgTxt = ""
            debugName = "Generate"
            debugType = "Method"

            'Color generation parameters
            OddEven = 0
            AllDraw = 0
            ColStep = 2
            ' Schema 0 uses a single colour step. Schemas 1 and 2 get 2 below, and schemas 3 and 4
            ' get one step per half of the hull.
            If MyBase.ColorSchema = 0 Then
                ColStep = 1
            End If

Step101:
            HalfCol = 0
            ' ReDim gives Sides + 1 slots, 0 to Sides, so reading i + 1 on the last pair stays in
            ' range. Slot Sides has the same angle as slot 0.
            ReDim HullCol1(Sides)
            ReDim HullRow2(Sides)
            ReDim HullCol3(Sides)
            ReDim HullRow4(Sides)

            Try

                VOBJ.FX = "Vector"
                VOBJ.Name = MyBase.Name

Step110:
                '***********************************
                HalfCol = 0
                If MyBase.ColorSchema = 1 Or MyBase.ColorSchema = 2 Then
                    ColStep = 2
                End If
                If MyBase.ColorSchema = 3 Or MyBase.ColorSchema = 4 Then
                    ' CInt rounds halves to even. 12 sides give 6 + 1 = 7 steps, 9 sides give 4 +
                    ' 1 = 5, and 11 sides give 6 + 1 = 7.
                    ColStep = CInt(Sides / 2) + 1
                End If

                'Generate the colors
                Select Case MyBase.ColorSchema

                    ' Schemas 1 and 3 are passed to GenerateColors as modes 5 and 1. Schemas 2 and
                    ' 4 pass through unchanged.
                    Case 0
                        Me.GenerateColors(ColStep, 0)

                    Case 1
                        Me.GenerateColors(ColStep, 5)

                    Case 3
                        Me.GenerateColors(ColStep, 1)

                    Case Else
                        Me.GenerateColors(ColStep, MyBase.ColorSchema)

                End Select

Step120:
                ' CheckCol starts at 1 because Step216, which sets it, is skipped for the first
                ' pair of points. Step220 still reads it there.
                CheckCol = 1
                ColDir = 1
                For i = 0 To Sides
                    ' Alpha covers a full turn in Sides steps, so 12 sides give 30 degrees per
                    ' step. The first coordinate takes the sine and the second the cosine, which
                    ' puts point 0 at (0, radius). A Sides of 0 gives NaN angles rather than an
                    ' exception, because the division is in Double.
                    Alpha = 2 * PI * i / Sides
                    HullCol1(i) = Sin(Alpha) * Slant1
                    HullRow2(i) = Cos(Alpha) * Slant1
                    HullCol3(i) = Sin(Alpha) * Slant2
                    HullRow4(i) = Cos(Alpha) * Slant2
                    ' DoEvents lets the form process pending messages while the loop runs.
                    Application.DoEvents()
                Next i

' SideB is the index of the back centre, the last vertex added. The front centre is 0, followed by
' 2 × Sides hull points, so 12 sides put it at 25.
Step130:
                '*************************************************************************0
                'Section of Drawing the Ring

                'Draw the front face of the Cylinder
                SideB = (Sides * 2) + 1

                ' SideA is the last even index a pass starts at. IsEven is true when Sides - 1 is
                ' even, which means an odd side count, and then the last pass holds only one
                ' point. With 12 sides SideA becomes 10 and every pass holds two points. With 5
                ' sides SideA stays 4, and the pass at 4 adds only point 4.
                SideA = Sides - 1
                ' This works as an odd test because CInt rounds halves to even: 5.5 becomes 6,
                ' which never equals 5.5.
                If SideA / 2 = CInt(SideA / 2) Then
Step140:
                    IsEven = True
                Else
Step145:
                    SideA = SideA - 1
                    IsEven = False
                End If

Step150:
                ' Vertex 0 is the front centre, and the front cap triangles fan out from it.
                AddData(0.0, 0.0, 0.0, "")

                ' Each pass adds front i, front i + 1, back i and back i + 1, in that order. The
                ' face loop below recomputes indices assuming exactly this order.
                For i = 0 To SideA Step 2

Step155:
                    'Vertices of the front face
                    Row3 = HullCol1(i)
                    Col3 = HullRow2(i)
                    Z3 = 0
                    AddData(Row3, Col3, Z3, "")
                    ' The second point is skipped only in the single-point last pass of an odd
                    ' side count.
                    If i < SideA Or (i = SideA And Not IsEven) Then
Step160:
                        Row4 = HullCol1(i + 1)
                        Col4 = HullRow2(i + 1)
                        Z4 = 0
                        AddData(Row4, Col4, Z4, "")
                    End If

Step175:
                    'Vertices of the back face
                    RowC3 = HullCol3(i)
                    ColC3 = HullRow4(i)
                    ZC3 = MyBase.Extra.HeightDef
                    AddData(RowC3, ColC3, ZC3, "")

                    If i < SideA Or (i = SideA And Not IsEven) Then
Step180:
                        RowC4 = HullCol3(i + 1)
                        ColC4 = HullRow4(i + 1)
                        ZC4 = MyBase.Extra.HeightDef
                        AddData(RowC4, ColC4, ZC4, "")
                    End If
                    Application.DoEvents()
                Next i

                ' The back centre is added last so that its index equals SideB.
                AddData(0, 0, MyBase.Extra.HeightDef, "")

                'Return Vertex Offset
                VertNum = 1

' VertNum starts at 1 to skip the front centre and walks the same order as the vertex loop. This
' makes UL, UU, LL and LU front i, front i + 1, back i and back i + 1.
Step200:
                'This is the polygon face creation loop.
                'UC is the current Upper Face Column
                'UU is the are the currentUpper Used Face Column
                'LC is the Current Lower Facce Column
                'LU is the currentLower Used Face Column
                For i = 0 To SideA Step 2
Step202:
                    UL = VertNum
                    VertNum = VertNum + 1
                    If i < SideA Or (i = SideA And Not IsEven) Then
Step204:
                        UU = VertNum
                        VertNum = VertNum + 1
                    End If

Step208:
                    LL = VertNum
                    VertNum = VertNum + 1
                    If i < SideA Or (i = SideA And Not IsEven) Then
Step210:
                        LU = VertNum
                        VertNum = VertNum + 1
                    End If
                    ' From the second pass on, the gap from point i - 1 to point i is closed
                    ' first. SideCol1 and SideCol2 are front and back i - 1 from the previous
                    ' pass.
                    If i > 0 Then
Step212:
                        If i < SideA Or (i = SideA And Not IsEven) Then
Step214:
                            ' In a two-point pass, UU - 4 and LU - 4 are the previous pass's
                            ' second front and back points.
                            SideCol1 = UU - 4
                            SideCol2 = LU - 4
                        Else
Step215:
                            ' A single-point pass has no UU or LU, but LL - 4 and UL - 1 reach the
                            ' same previous points. For example, UL 9 and LL 10 give 6 and 8.
                            SideCol1 = LL - 4
                            SideCol2 = UL - 1
                        End If
                        'Panel color generation
Step216:

                        ' Schema 0 has no case here; it is drawn below with colour 1 throughout.
                        Select Case MyBase.ColorSchema
                            'VOBJ color methods have to be 1-based in regard to color index.
                            Case 1 'Color Loop Method
                                'Build loops of colors with a segment per color
                                If i < SideA Or (i = SideA And Not IsEven) Then
                                    RcolorNum = 3
                                Else
                                    RcolorNum = 1
                                End If
                                UniqueFCol = 1
                                CColNum = 2

                            Case 2 'Solid Method
                                'Uses 2 solid colors one for the top face and one for the side
                                RcolorNum = 2
                                UniqueFCol = 1
                                CColNum = 1

                            ' HalfCol moves twice per pass. The first value is saved in CheckCol
                            ' for the panels inside this pair at Step220, and the second colours
                            ' this gap. HalfCol climbs to ColStep, then turns down. With 12 sides
                            ' and ColStep 7, passes 2 to 10 give 1/2, 3/4, 5/6, 7/6 and 5/4.
                            Case 3 'Checker Method
                                'Builds a checker pattern by using the color halfpoint cascade 
                                'by using the middlcol (SPLIT method) going down ward to 1 and then up
                                'to the next halfway point. Bottom end panels color are common with the 
                                'top end panels so 1 and getting into the 2nd half early
                                'Column luned up to use the same basic point and go up the color column
                                If HalfCol = ColStep Then
                                    ColDir = -1
                                End If

                                If ColDir = 1 Then
                                    HalfCol = HalfCol + 1
                                Else
                                    HalfCol = HalfCol - 1
                                End If

                                CheckCol = HalfCol

                                If HalfCol = ColStep Then
                                    ColDir = -1
                                End If
                                If ColDir = 1 Then
                                    HalfCol = HalfCol + 1
                                Else
                                    HalfCol = HalfCol - 1
                                End If

                                RcolorNum = HalfCol
                                UniqueFCol = HalfCol
                                CColNum = HalfCol
                            Case 4 'Split loop Method
                                'Builds a cascade of colors from the middle up to the top i.e. 6-7-8-9-10
                                '                                                             8-7-6-5-4
                                'in a loop that uses the same color for top and bottom face
                                If HalfCol = ColStep Then
                                    ColDir = -1
                                End If

                                If ColDir = 1 Then
                                    HalfCol = HalfCol + 1
                                Else
                                    HalfCol = HalfCol - 1
                                End If

                                RcolorNum = HalfCol
                                UniqueFCol = HalfCol
                                CColNum = HalfCol
                        End Select

                        'This adds the sides panels for the side (or the first empty and then draws!!!) 
                        If MyBase.ColorSchema = 0 Then
                            Addpoly(SideCol1, UL, LL, SideCol2, 1, "", False, 0, 0)
                            ' A cap is a quad with the centre vertex repeated, which makes it a
                            ' triangle.
                            Addpoly(0, SideCol1, UL, 0, 1, "", False, 0, 0)
                            Addpoly(SideB, SideCol2, LL, SideB, 1, "", False, 0, 0)
                        Else
                            Addpoly(SideCol1, UL, LL, SideCol2, RcolorNum, "", False, 0, 0)
                            Addpoly(0, SideCol1, UL, 0, UniqueFCol, "", False, 0, 0)
                            Addpoly(SideB, SideCol2, LL, SideB, CColNum, "", False, 0, 0)
                        End If
                    End If

Step218:
                    'At so the color give the Base Open Face Panel
                    If i < SideA Or (i = SideA And Not IsEven) Then

Step220:
                        'Draws the base on the bottom
                        Select Case MyBase.ColorSchema
                            'VOBJ color methods have to be 1-based in regard to color index.
                            Case 0 'Single color
                                RcolorNum = 1
                                UniqueFCol = 1
                                CColNum = 1

                            Case 1 'Color Loop Method
                                'Build loops of colors with a segment per color
                                RcolorNum = 1
                                UniqueFCol = 2
                                CColNum = 3

                            Case 2 'Solid Method
                                'Uses 2 solid colors one for the top face and one for the side
                                RcolorNum = 2
                                UniqueFCol = 1
                                CColNum = 1

                            Case 3 'Checker Method
                                'Builds a checker pattern by using the color halfpoint cascade 
                                'by using the middlcol (SPLIT method) going down ward to 1 and then up
                                'to the next halfway point. Bottom end panels color are common with the 
                                'top end panels so 1 and getting into the 2nd half early

                                RcolorNum = CheckCol
                                UniqueFCol = CheckCol
                                CColNum = CheckCol
                                ' CheckCol is cleared once used, which lets Step300 tell whether
                                ' the last pass drew panels inside its pair.
                                CheckCol = 0

                            ' The split loop advances HalfCol once more here, so each pass uses
                            ' two consecutive values.
                            Case 4 'Split loop Method
                                'Builds a cascade of colors from the middle up to the top i.e. 6-7-8-9-10
                                '                                                             8-7-6-5-4
                                'in a loop that uses the same color for top and bottom face
                                If HalfCol = ColStep Then
                                    ColDir = -1
                                End If

                                If ColDir = 1 Then
                                    HalfCol = HalfCol + 1
                                Else
                                    HalfCol = HalfCol - 1
                                End If

                                RcolorNum = HalfCol
                                UniqueFCol = HalfCol
                                CColNum = HalfCol
                        End Select

                        ' These are the panels inside the pair i to i + 1: the side quad, then the
                        ' front and back cap triangles.
                        Addpoly(UL, UU, LU, LL, RcolorNum, "", False, 0, 0)
                        Addpoly(0, UL, UU, 0, UniqueFCol, "", False, 0, 0)
                        Addpoly(SideB, LU, LL, SideB, CColNum, "", False, 0, 0)
                    End If
                Next i

' Closes the gap from the last point back to point 0 (vertex 1 front, 3 back). With an odd side
' count the last point is UL/LL, otherwise UU/LU. Indices 1 and 3 are front and back point 0 only
' when the first pass holds two points, which needs at least 2 sides.
Step300:
                Select Case MyBase.ColorSchema
                    'VOBJ color methods have to be 1-based in regard to color index.
                    Case 0 'Single color
                        RcolorNum = 1
                        UniqueFCol = 1
                        CColNum = 1

                    Case 1 'Color Loop Method
                        'Build loops of colors with a segment per color
                        If IsEven Then
                            RcolorNum = 1
                        Else
                            RcolorNum = 3
                        End If

                        UniqueFCol = 1
                        CColNum = 2

                    Case 2 'Solid Method
                        'Uses 2 solid colors one for the top face and one for the outer 
                        'liner of the sides. The inner liner uses a cascade of the 3 top colors.
                        RcolorNum = 2
                        UniqueFCol = 1
                        CColNum = 1

                    ' CheckCol 0 means the last pass already used its saved value, so a new one is
                    ' taken. Otherwise the single-point pass left the value unused, and it is
                    ' spent here. Turning back up at 1 keeps the value from dropping below 1.
                    Case 3 'Checker Method
                        'Builds a checker pattern by using the color halfpoint cascade

                        If CheckCol = 0 Then
                            If HalfCol = ColStep Then
                                ColDir = -1
                            End If
                            If HalfCol = 1 Then
                                ColDir = 1
                            End If
                            If ColDir = 1 Then
                                HalfCol = HalfCol + 1
                            Else
                                HalfCol = HalfCol - 1
                            End If
                        Else
                            HalfCol = CheckCol
                        End If
                        RcolorNum = HalfCol
                        UniqueFCol = HalfCol
                        CColNum = HalfCol

                    Case 4 'Split loop Method
                        'Builds a cascade of colors from the middle up to the top i.e. 6-7-8-9-10
                        '                                                             8-7-6-5-4
                        'in a loop that uses the same color for top and bottom face
                        If HalfCol = ColStep Then
                            ColDir = -1
                        End If

                        If ColDir = 1 Then
                            HalfCol = HalfCol + 1
                        Else
                            HalfCol = HalfCol - 1
                        End If

                        RcolorNum = HalfCol
                        UniqueFCol = HalfCol
                        CColNum = HalfCol
                End Select

                'Bottom - front C1
                If IsEven Then
Step304:
                    Addpoly(UL, 1, 3, LL, RcolorNum, "", False, 0, 0)
                    Addpoly(0, 1, UL, 0, UniqueFCol, "", False, 0, 0)
                    Addpoly(SideB, 3, LL, SideB, CColNum, "", False, 0, 0)
                    Exit Try
                Else
                    Addpoly(UU, 1, 3, LU, RcolorNum, "", False, 0, 0)
                    Addpoly(0, 1, UU, 0, UniqueFCol, "", False, 0, 0)
                    Addpoly(SideB, 3, LU, SideB, CColNum, "", False, 0, 0)

                End If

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
