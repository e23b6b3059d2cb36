' Builds four mesh primitives into the shared VOBJ model: a rhombic dodecahedron, a
' latitude/longitude sphere, a spiral torus and a spiked star. Each constructor sets Name and
' ObjectName, then enables, labels and gives defaults to the input fields in Extra, which Generate
' reads later. Generate adds vertices with AddData, and their call order fixes each vertex index.
' It then adds faces with Addpoly, which refer back to those indices and pick a colour slot
' prepared by GenerateColors, and finishes with VOBJ.MeshInputCompleted before returning VOBJ. The
' spiral torus hands its generation to its Torus2 base.
Imports System
Imports System.Windows.Forms
Imports System.drawing
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports VOBJClasses.Support

Namespace PrimitivesCreator

    ''' <summary>
    ''' Rhombic dodecahedron sized by WidthDef alone: 14 vertices (6 on the axes, 8 cube corners)
    ''' joined into 12 four-sided rhombic faces.
    ''' </summary>
    <System.Serializable()> Public Class RhombicDodecaHedron : Inherits Base.PrimitivesCreatorBase

        ''' <summary>
        ''' These three strings are used only to build the label passed to StringFn.HandleException
        ''' when Generate fails.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "RhombicDodecaHedron"
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

        Public Sub New()
            MyBase.New()
            MyClass.Name = "RhombicDodecaHedron"
            MyClass.ObjectName = "Rhombic Dodeca Hedron"
            ' Extra is read into a local, given the width settings and assigned back, so width is
            ' the only input this shape enables, with a default of 400.
            Dim myNewObjGen As New Structures.NewObjGen
            myNewObjGen = MyClass.Extra
            myNewObjGen.WidthOn = True
            myNewObjGen.WidthDef = 400
            MyClass.Extra = myNewObjGen
        End Sub

        ''' <summary>
        ''' Axis vertices sit at twice the distance of the cube corners, the ratio that makes every
        ''' face a flat rhombus.
        ''' </summary>
        Public Overrides Function Generate() As Objects.VOBJ
            Dim dX, dy, dZ As Double
            Dim iX, iY, iZ As Integer
            Dim dX1, dY1 As Double
            Dim iX1, iX2, iY1, iY2 As Integer
            dX = 0
            dy = 0
            dZ = 0
            Dim iAxisX As Integer = 0
            Dim iAxisY As Integer = 1
            Dim iAxisZ As Integer = 2
            Dim iPlanXY As Integer = 3
            Dim ic As Integer = 1
            Dim strTmp As String = ""
            debugName = "Generate"
            debugType = "Method"
            Dim VertCount As Integer = 0
            Dim colorCount As Integer = 2
            Dim Bone1 As Integer = 0
            Dim Bone2 As Integer = 0
            Dim Bone3 As Integer = 0

            iX = 0
            iY = 0
            iZ = 0
            dX1 = 0
            dY1 = 0
            iX1 = 0
            iY1 = 0
            iX2 = 0
            iY2 = 0


            ' Any exception while adding points or faces is reported, and Generate still completes
            ' and returns whatever was added before the failure.
            Try
                VOBJ.FX = "Vector"
                VOBJ.Name = MyClass.Name
                VertCount = 0
                Bone1 = 0
                Bone2 = 0

                ' Math.Round on a Double rounds halves to even. iX1 is twice the rounded quarter
                ' width, so WidthDef 402 gives 200 and 100, which is exactly 2:1.
                iX1 = Math.Round(MyClass.Extra.WidthDef / 4, 0) * 2
                ' iX2 mirrors iX1, placing the axis points at -X, -Y and -Z.
                iX2 = Math.Round(MyClass.Extra.WidthDef / 4, 0) * 2 * -1

                ' dX1 is half the width, so iY1 is about a quarter of it; with WidthDef 400, iX1
                ' is 200 and iY1 is 100, giving axis points at ±200 and cube corners at ±100.
                dX1 = MyClass.Extra.WidthDef / 2
                iY1 = Math.Round(dX1 / 2, 0)

                iY2 = Math.Round(dX1 / 2, 0) * -1

                VertCount = 14
                Bone1 = 12
                colorCount = 4
                ' Prepares four colour slots with schema 1; the faces below cycle through slots 1
                ' to 4.
                GenerateColors(colorCount, 1)

                ' Index order: 0 is +X, 1 is +Z, 2 is -Z, 3 is +Y, 4 is -Y, 5 to 12 are the eight
                ' (±iY1, ±iY1, ±iY1) corners, and 13 is -X. The face lists below depend on exactly
                ' this order.
                AddData(iX1, 0, 0, "")
                AddData(0, 0, iX1, "")
                AddData(0, 0, iX2, "")
                AddData(0, iX1, 0, "")
                AddData(0, iX2, 0, "")
                AddData(iY1, iY1, iY2, "")
                AddData(iY1, iY2, iY1, "")
                AddData(iY2, iY2, iY1, "")
                AddData(iY2, iY1, iY2, "")
                AddData(iY1, iY1, iY1, "")
                AddData(iY2, iY1, iY1, "")
                AddData(iY2, iY2, iY2, "")
                AddData(iY1, iY2, iY2, "")
                AddData(iX2, 0, 0, "")

                'Front
                Addpoly(0, 5, 2, 12, 1, "", False, 0, 0)

                ' Each face joins two axis vertices and the two cube corners between them. With
                ' WidthDef 400, the face above, 0,5,2,12, runs from (200,0,0) to (100,100,-100) to
                ' (0,0,-200) to (100,-100,-100).
                Addpoly(0, 6, 1, 9, 2, "", False, 0, 0)
                Addpoly(1, 7, 13, 10, 3, "", False, 0, 0)
                Addpoly(2, 8, 13, 11, 4, "", False, 0, 0)
                Addpoly(3, 5, 0, 9, 1, "", False, 0, 0)
                Addpoly(3, 9, 1, 10, 2, "", False, 0, 0)
                Addpoly(3, 10, 13, 8, 3, "", False, 0, 0)
                Addpoly(3, 8, 2, 5, 4, "", False, 0, 0)
                Addpoly(4, 11, 13, 7, 1, "", False, 0, 0)
                Addpoly(4, 12, 2, 11, 2, "", False, 0, 0)
                Addpoly(4, 6, 0, 12, 3, "", False, 0, 0)
                Addpoly(4, 7, 1, 6, 4, "", False, 0, 0)

            Catch ex As Exception

                ' Produces a label such as "Class: RhombicDodecaHedron.Generate {Method)" for the
                ' exception report.
                StringFn.HandleException("Class: " + debugClassName + "." + debugName + " {" + debugType + ")", ex, "")

            End Try

            ' Runs even after a caught exception, so a partly built mesh is still finalised.
            VOBJ.MeshInputCompleted()

            Return VOBJ

        End Function


    End Class

    ''' <summary>
    ''' Sphere of radius Rad1Def with Seg1Def faces from pole to pole and Seg2Def faces around each
    ''' ring. Only the top half is computed; the bottom half copies it with Z negated.
    ''' </summary>
    <System.Serializable()> Public Class Sphere : Inherits Base.PrimitivesCreatorBase

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "Sphere"
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

        Public Sub New()
            MyBase.New()

            MyClass.Name = "Sphere"
            MyClass.ObjectName = "Sphere"
            Dim myNewObjGen As New Structures.NewObjGen
            myNewObjGen = MyClass.Extra
            myNewObjGen.Rad1On = True
            myNewObjGen.Seg1On = True
            myNewObjGen.Seg2On = True
            myNewObjGen.ColorSchemaOn = True

            myNewObjGen.Rad1Lbl = "Rad"
            myNewObjGen.Seg1Lbl = "#H"
            myNewObjGen.Seg2Lbl = "#V"

            myNewObjGen.Rad1Tip = "Radius of the sphere"
            myNewObjGen.Seg1Tip = "Number of Faces on X-Axis (Half Sphere on 180 degrees)" & vbCrLf & "Using odd numbers is highly recommended"
            myNewObjGen.Seg2Tip = "Number of Faces on Y-Axis (Full Sphere on 360 degrees)"

            myNewObjGen.Rad1Def = 400
            myNewObjGen.Seg1Def = 12
            myNewObjGen.Seg2Def = 20

            MyClass.Extra = myNewObjGen

        End Sub

        ''' <summary>
        ''' Vertices come first: the top pole, SegCount1 rings of DefSeg2 points, then a Z-mirrored
        ''' copy of all of these in reverse order. Faces follow in this order: the top cap
        ''' triangles, the top bands, then one reverse pass building the bottom bands and bottom
        ''' cap.
        ''' </summary>
        Public Overrides Function Generate() As Objects.VOBJ
            Dim UOps, BotVert, LastBotVert As Integer
            Dim Vert(,) As Integer
            Dim Points(,) As Double
            Dim CPoly(,) As Integer
            Dim i, j As Integer
            Dim iSeg, iPt As Integer
            Dim strTmp As String
            Dim V1, v2, v3, V4 As Integer
            Dim CpolyDir As Integer
            Dim stepX, stepY As Double
            Dim I1, SegCount1 As Integer
            Dim DefRad As Double
            Dim DefSeg1 As Integer
            Dim DefSeg2 As Integer
            DefSeg1 = MyClass.Extra.Seg1Def
            DefSeg2 = MyClass.Extra.Seg2Def
            DefRad = MyClass.Extra.Rad1Def

            Dim RadA As Double = 0
            Dim RadB1 As Double = 0
            Dim RadC As Double = 0

            strTmp = ""

            debugName = "Generate"
            debugType = "Method"
            Dim Vcount As Integer = 0
            Dim cCount As Integer = 1
            Dim Bcount As Integer = 2
            Dim MaxloopCount As Integer = 0
            Dim blnEvenSegment As Boolean = False

            VOBJ.FX = "Vector"
            VOBJ.Name = MyClass.Name

            'Check for even or odd sphegments
            MaxloopCount = 0
            ' Each half gets DefSeg1/2 bands, so an odd value is raised by one (13 becomes 14),
            ' and 0 becomes 2.
            If (DefSeg1 Mod 2) <> 0 Then 'if it not an even number
                blnEvenSegment = False

                DefSeg1 = DefSeg1 + 1
                Main.sysMessages.AddWarning(String.Format("Only use Even Segmentation for a Sphere. A-Segment Auto-Adjusted to {0}.", DefSeg1))
            Else
                blnEvenSegment = False
                If DefSeg1 = 0 Then
                    DefSeg1 = 2
                    Main.sysMessages.AddWarning(String.Format("A-Segment cannot be zero for a Sphere. A-Segment Auto-Adjusted to {0}.", DefSeg1))
                End If
            End If

            ' An even DefSeg2 also means the colour alternation of schemas 2 and 3 meets without a
            ' clash where each ring wraps around.
            If (DefSeg2 Mod 2) <> 0 Then 'if it not an even number
                DefSeg2 = DefSeg2 + 1
                Main.sysMessages.AddWarning(String.Format("Only use Even Segmentation for a Sphere. B-Segment Auto-Adjusted to {0}.", DefSeg2))
            End If

            ' SegCount1 is the number of bands in each half. With the defaults 12 and 20 it is 6,
            ' and MaxloopCount is 240, the number of faces passed to Addpoly.
            SegCount1 = Int(DefSeg1 / 2)
            MaxloopCount = (SegCount1 * 2) * DefSeg2

            If blnEvenSegment Then
                Bcount = Bcount + 1
                MaxloopCount = MaxloopCount + DefSeg2
                UOps = MaxloopCount - DefSeg2 + 2
            Else
                UOps = MaxloopCount + 2
            End If

            ' Number of colour slots: none for schema 0, one per band for schemas 1 and 4, and two
            ' alternating slots for schemas 2 and 3.
            Select Case ColorSchema
                Case 0
                    'Num of faces don't lend well to equal quadrants, so extend faces a bit for Equal shading
                    Bcount = 0
                Case 1
                    Bcount = SegCount1
                Case 2
                    Bcount = 2
                Case 3
                    Bcount = 2
                Case 4
                    Bcount = SegCount1
            End Select

            GenerateColors(Bcount, ColorSchema)

            ' A DefSeg1 of 0 is raised to 2 above, so stepX stays finite when it is put into the
            ' Integer I1 at the first ring.
            stepX = Math.Round(180 / DefSeg1, 2)
            ' With the defaults, stepX is 15 degrees of polar angle per band and stepY is 18
            ' degrees of azimuth per face.
            stepY = Math.Round(360 / DefSeg2, 2)

            ReDim Points(3, UOps)
            ReDim CPoly(6, MaxloopCount)
            ReDim Vert(2, Bcount)

            j = 0
            i = 0
            I1 = 0
            Vcount = 0

            ' Spherical coordinates with azimuth i and polar angle I1 measured from +Z. At 0 and 0
            ' this gives the top pole (0,0,DefRad), which becomes vertex 0.
            RadA = Math.Round(DefRad * Math.Sin(i / 180 * Math.PI) * Math.Sin(I1 / 180 * Math.PI), 2)
            RadB1 = Math.Round(DefRad * Math.Cos(i / 180 * Math.PI) * Math.Sin(I1 / 180 * Math.PI), 2)
            RadC = Math.Round(DefRad * Math.Cos(I1 / 180 * Math.PI), 2)
            strTmp = ""

            AddData(RadA, RadB1, RadC, strTmp)
            StringFn.DebugWrite(String.Format("Add Point:{0} = {1},{2},{3}.", Vcount, RadA, RadB1, RadC))

            j = 1
            ' First ring at polar angle stepX, giving indices 1 to DefSeg2. Because i and I1 are
            ' Integers, angles are rounded to whole degrees; with DefSeg2 14, stepY is 25.71 and
            ' iSeg 1 uses 26 degrees.
            For iSeg = 0 To (DefSeg2 - 1)
                i = Math.Round(iSeg * stepY, 2)
                I1 = Math.Round(j * stepX, 2)

                RadA = Math.Round(DefRad * Math.Sin(i / 180 * Math.PI) * Math.Sin(I1 / 180 * Math.PI), 2)
                RadB1 = Math.Round(DefRad * Math.Cos(i / 180 * Math.PI) * Math.Sin(I1 / 180 * Math.PI), 2)
                RadC = Math.Round(DefRad * Math.Cos(I1 / 180 * Math.PI), 2)
                strTmp = ""

                Vcount = Vcount + 1

                AddData(RadA, RadB1, RadC, strTmp)
                StringFn.DebugWrite(String.Format("Add Point:{0} = {1},{2},{3}.", Vcount, RadA, RadB1, RadC))

            Next

            'second loop to cover most of first half of sphere on x-axis
            For j = 2 To SegCount1

                ' Ring j holds indices (j-1)*DefSeg2+1 to j*DefSeg2. With the defaults, the last
                ' ring, 6, sits at 90 degrees, where RadC rounds to 0.
                For iSeg = 0 To (DefSeg2 - 1)
                    i = Math.Round(iSeg * stepY, 2)
                    I1 = Math.Round(j * stepX, 2)

                    RadA = Math.Round(DefRad * Math.Sin(i / 180 * Math.PI) * Math.Sin(I1 / 180 * Math.PI), 2)
                    RadB1 = Math.Round(DefRad * Math.Cos(i / 180 * Math.PI) * Math.Sin(I1 / 180 * Math.PI), 2)
                    RadC = Math.Round(DefRad * Math.Cos(I1 / 180 * Math.PI), 2)
                    strTmp = ""

                    Vcount = Vcount + 1

                    AddData(RadA, RadB1, RadC, strTmp)
                    StringFn.DebugWrite(String.Format("Add Point:{0} = {1},{2},{3}.", Vcount, RadA, RadB1, RadC))
                Next
                ' Lets the UI process messages between rings while a large sphere is built.
                Application.DoEvents()
            Next

            ' Index of the last top-half vertex: 120 with the defaults.
            BotVert = Vcount

            LastBotVert = Vcount + BotVert + 1

            ' Invert the Z to create the second half
            ' can use countdown loop to rebuild the data but points will
            ' be defined very slightly differently. Some may fall right in correct
            ' position others will be slightly off (and might misalign during rotation)
            For iPt = BotVert To 0 Step -1
                ' Offsets are removed from each stored point before Z is negated. New index
                ' BotVert+1+k copies index BotVert-k, so 121 copies 120 and 241 copies the top
                ' pole, which makes 241 the bottom pole. The equator ring is duplicated, so the
                ' two halves meet there without extra faces.
                RadA = VOBJ.Points(iPt, False).X - OffX
                RadB1 = VOBJ.Points(iPt, False).Y - OffY
                RadC = (VOBJ.Points(iPt, False).Z - OffZ) * -1
                Vcount = Vcount + 1
                AddData(RadA, RadB1, RadC, "")
                StringFn.DebugWrite(String.Format("Add Point:{0} = {1},{2},{3}.", Vcount, RadA, RadB1, RadC))
            Next

            '-----------------------------------------------------------------------------------------

            ' Initialization here. 
            Vcount = 0 ' mark point to start with top polos


            i = 0
            I1 = 0
            BotVert = 0
            j = 1
            ' Top cap: each triangle is passed as a quad with the pole, vertex 0, repeated. With
            ' DefSeg2 20 the faces run from (1,2,0,0) to (20,1,0,0), and the last one wraps back
            ' to vertex 1.
            For iSeg = 0 To (DefSeg2 - 1)
                i = Math.Round(iSeg * stepY)

                I1 = Math.Round(j * stepX)
                Vcount = Vcount + 1

                If (iSeg = (DefSeg2 - 1)) Then
                    V1 = Vcount
                    v2 = 1
                    v3 = 0
                    V4 = 0
                Else
                    V1 = Vcount
                    v2 = Vcount + 1
                    v3 = 0 ' 0
                    V4 = 0 ' 0
                End If

                'end of segment color logic
                If ColorSchema = 0 Then cCount = 1
                If (ColorSchema = 1 Or ColorSchema = 4) Then cCount = 1
                If (ColorSchema = 2 Or ColorSchema = 3) Then
                    ' iSeg/2 equals CInt(iSeg/2) only when iSeg is even, so even faces get slot 1
                    ' and odd faces get slot 2.
                    If ((iSeg / 2) = CInt(iSeg / 2)) Then cCount = 1 Else cCount = 2
                End If

                ' A failing Addpoly is only logged and the loop carries on, so one bad face does
                ' not stop the sphere.
                Try
                    Addpoly(V1, v2, v3, V4, cCount, "", False, 0, 0)
                    StringFn.DebugWrite(String.Format("Add Poly: {0},{1},{2}, {3}, Color {4}.", V1, v2, v3, V4, cCount))
                Catch ex As Exception
                    StringFn.DebugWrite(String.Format("Error Adding Poly: {0},{1},{2}, {3}, Color {4}.", V1, v2, v3, V4, cCount))
                End Try

                Application.DoEvents()

            Next


            ' For schemas 1 and 4 each band moves to the next slot: the cap uses 1 and band j uses
            ' j, up to SegCount1, which matches Bcount.
            For j = 2 To (SegCount1) ' last loop should be = SegCount1 
                If ColorSchema = 1 Or ColorSchema = 4 Then cCount = cCount + 1

                For iSeg = 0 To (DefSeg2 - 1)
                    i = Math.Round(iSeg * stepY)

                    I1 = Math.Round(j * stepX)
                    Vcount = Vcount + 1

                    If (iSeg = (DefSeg2 - 1)) Then
                        V1 = Vcount
                        ' Wrap quad for the last face of a band. With DefSeg2 20 and j 2, iSeg 0
                        ' gives (21,22,2,1) and iSeg 19 gives (40,21,1,20), which joins ring 2
                        ' back to its start.
                        v2 = Vcount - (DefSeg2) + 1
                        v3 = (Vcount - (DefSeg2) + 1) - (DefSeg2)
                        V4 = Vcount - (DefSeg2)
                    Else

                        V1 = Vcount
                        v2 = Vcount + 1
                        v3 = Vcount - (DefSeg2) + 1
                        V4 = Vcount - (DefSeg2)


                        '2     14 5
                        '1     13 4
                        '0-    12 3-
                        '     13-4
                    End If

                    ' Schema 2 flips the parity test on alternate bands, which gives a
                    ' checkerboard.
                    If ColorSchema = 2 Then
                        If ((j / 2) = CInt(j / 2)) Then
                            If ((iSeg / 2) = CInt(iSeg / 2)) Then cCount = 2 Else cCount = 1
                        Else
                            If ((iSeg / 2) = CInt(iSeg / 2)) Then cCount = 1 Else cCount = 2
                        End If
                    End If

                    ' Schema 3 uses only the position around the ring, which gives stripes running
                    ' pole to pole.
                    If ColorSchema = 3 Then
                        If ((iSeg / 2) = CInt(iSeg / 2)) Then cCount = 1 Else cCount = 2
                    End If

                    Try
                        Addpoly(V1, v2, v3, V4, cCount, "", False, 0, 0)
                        StringFn.DebugWrite(String.Format("Add Poly: {0},{1},{2}, {3}, Color {4}.", V1, v2, v3, V4, cCount))
                    Catch ex As Exception
                        StringFn.DebugWrite(String.Format("Error Adding Poly: {0},{1},{2}, {3}, Color {4}.", V1, v2, v3, V4, cCount))
                    End Try

                Next
                Application.DoEvents()
            Next

            ' Puts cCount one above the last band, so the first decrement in the bottom loop lands
            ' on SegCount1 again.
            If ColorSchema = 1 Or ColorSchema = 4 Then cCount = cCount + 1

            ' Vcount is back at SegCount1*DefSeg2, the last top-half vertex.
            BotVert = Vcount
            ' CpolyDir sets the schema 2 parity in the bottom loop; it starts at 1 and flips at
            ' the start of each band.
            CpolyDir = 1

            If blnEvenSegment Then
                For iPt = 0 To (DefSeg2 - 1)
                    If (iPt <> (DefSeg2 - 1)) Then
                        V1 = Vcount - iPt
                        v2 = Vcount - iPt - 1
                        v3 = Vcount + iPt + 2
                        V4 = Vcount + iPt + 1
                    Else
                        V1 = (Vcount - ((DefSeg2 - 1)))
                        v2 = Vcount
                        v3 = Vcount + 1
                        V4 = Vcount + (DefSeg2)


                        '2    13  4       1  
                        '1    12  3      15(16)  
                        '0-   11  2-    13(13)
                        '     10-1-

                    End If

                    If ColorSchema = 2 Or ColorSchema = 3 Then
                        If ((iPt / 2) = CInt(iPt / 2)) Then cCount = 1 Else cCount = 2
                    End If

                    Try
                        Addpoly(V1, v2, v3, V4, cCount, "", False, 0, 0)
                        StringFn.DebugWrite(String.Format("Add Poly: {0},{1},{2}, {3}, Color {4}.", V1, v2, v3, V4, cCount))
                    Catch ex As Exception
                        StringFn.DebugWrite(String.Format("Error Adding Poly: {0},{1},{2}, {3}, Color {4}.", V1, v2, v3, V4, cCount))
                    End Try

                    Application.DoEvents()
                Next
                CpolyDir = CpolyDir * -1
            End If


            ' 2*BotVert+1 is the bottom pole's index: 241 with the defaults.
            LastBotVert = Vcount + BotVert + 1

            ' Vcount here equals 2*BotVert+1-iPt, the mirror copy of vertex iPt, so each bottom
            ' face mirrors the top face anchored at iPt.
            For iPt = BotVert To 0 Step -1


                Vcount = Vcount + 1

                If ColorSchema = 1 Or ColorSchema = 4 Then
                    ' The slot drops at each multiple of DefSeg2. With the defaults, iPt 120 gives
                    ' 6 and iPt 100 gives 5, so the bottom bands repeat the top colours in mirror
                    ' order.
                    If ((iPt Mod DefSeg2) = 0) Then cCount = cCount - 1
                End If

                If ColorSchema = 2 Then
                    If (iPt Mod DefSeg2) = 0 Then
                        ' Flipping at each band start keeps the checkerboard alternating across
                        ' the bottom bands.
                        CpolyDir = CpolyDir * -1
                    End If
                    If CpolyDir = -1 Then
                        If ((iPt / 2) = CInt(iPt / 2)) Then cCount = 1 Else cCount = 2
                    Else
                        If ((iPt / 2) = CInt(iPt / 2)) Then cCount = 2 Else cCount = 1
                    End If
                End If

                If ColorSchema = 3 Then
                    If ((iPt / 2) = CInt(iPt / 2)) Then cCount = 1 Else cCount = 2
                End If

                ' iPt 0 maps to the bottom pole itself, so it starts no face.
                If (iPt <> 0) Then
                    ' iPt 1 to DefSeg2 are mirrors of the first ring and form the bottom cap, with
                    ' the pole as the repeated vertex. iPt 1 wraps: Vcount 240 with v2 221, the
                    ' mirror of vertex 20.
                    If (iPt <= DefSeg2) Then

                        If iPt = 1 Then
                            V1 = Vcount
                            v2 = Vcount - DefSeg2 + 1
                        Else
                            V1 = Vcount
                            v2 = Vcount + 1
                        End If

                        v3 = LastBotVert
                        V4 = LastBotVert

                        '2     8 4
                        '1     7 3
                        '0-    6 2-
                        '      5-1-
                    Else
                        ' First vertex of a mirrored ring. iPt 21 gives Vcount 220 and
                        ' (220,201,221,240), the mirrors of 21, 40, 20 and 1, which closes the
                        ' band.
                        If ((iPt - 1) Mod DefSeg2) = 0 Then

                            V1 = Vcount
                            v2 = Vcount - DefSeg2 + 1
                            v3 = Vcount + 1
                            V4 = Vcount + DefSeg2
                            '2    10  5
                            '1    9  4    
                            '0-   8-3-
                        Else
                            ' Ordinary quad. iPt 22 gives (219,220,240,239), the mirrors of 22,
                            ' 21, 1 and 2.
                            V1 = Vcount
                            v2 = Vcount + 1
                            v3 = Vcount + DefSeg2 + 1
                            V4 = Vcount + DefSeg2
                            '2    14 5
                            '1    13 4
                            '0-   12-3-
                        End If
                    End If


                    Try
                        Addpoly(V1, v2, v3, V4, cCount, "", False, 0, 0)
                        StringFn.DebugWrite(String.Format("Add Poly: {0},{1},{2}, {3}, Color {4}.", V1, v2, v3, V4, cCount))
                    Catch ex As Exception
                        StringFn.DebugWrite(String.Format("Error Adding Poly: {0},{1},{2}, {3}, Color {4}.", V1, v2, v3, V4, cCount))
                    End Try

                End If

                Application.DoEvents()

            Next

            ' Finalises the mesh after all faces are added.
            VOBJ.MeshInputCompleted()

            Return VOBJ

        End Function

    End Class

    ''' <summary>
    ''' Torus2 preset that enables a loop radius and a loop count on top of the two radii and
    ''' segment counts.
    ''' </summary>
    <System.Serializable()> Public Class SpiralTorus : Inherits Torus2

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "SpiralTorus"
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

        Public Sub New()
            MyBase.new()

            MyClass.Name = "SpiralTorus"
            MyClass.ObjectName = "Spiral Torus"
            ' The defaults are major radius 1, minor radius 0.4, loop radius 0.5, 40 by 12 faces
            ' and 8 loops, with amplitude and Seg3 set to 0.
            Dim myNewObjGen As New Structures.NewObjGen
            myNewObjGen = MyClass.Extra
            myNewObjGen.Rad1On = True
            myNewObjGen.Rad2On = True

            myNewObjGen.LoopOn = True
            myNewObjGen.Seg1On = True
            myNewObjGen.Seg2On = True

            myNewObjGen.Seg4On = True
            myNewObjGen.ColorSchemaOn = True


            myNewObjGen.Rad1Lbl = "MX"
            myNewObjGen.Rad2Lbl = "MN"

            myNewObjGen.LoopLbl = "Rad"
            myNewObjGen.Seg1Lbl = "#U"
            myNewObjGen.Seg2Lbl = "#V"
            myNewObjGen.Seg4Lbl = "Loops"

            myNewObjGen.Rad1Tip = "Major Radius of outer loop"
            myNewObjGen.Rad2Tip = "Minor Radius of inner loop"

            myNewObjGen.LoopTip = "Radius of those spins"
            myNewObjGen.Seg1Tip = "Number of faces along the major radius"
            myNewObjGen.Seg2Tip = "Number of faces along the minor radius"

            myNewObjGen.Seg4Tip = "Number of spins/twists in the torus"

            myNewObjGen.Rad1Def = 1
            myNewObjGen.Rad2Def = 0.4

            myNewObjGen.AmpDef = 0
            myNewObjGen.LoopDef = 0.5

            myNewObjGen.Seg1Def = 40
            myNewObjGen.Seg2Def = 12
            myNewObjGen.Seg3Def = 0
            myNewObjGen.Seg4Def = 8

            MyClass.Extra = myNewObjGen


        End Sub

        ''' <summary>
        ''' Runs the inherited generation, ignores the value it returns and hands back this object's
        ''' VOBJ.
        ''' </summary>
        Public Overrides Function Generate() As Objects.VOBJ
            MyBase.Generate()
            Return VOBJ
        End Function

    End Class

    ''' <summary>
    ''' Cube of edge WidthDef with a four-sided spike of length HeightDef rising from the centre of
    ''' each face.
    ''' </summary>
    <System.Serializable()> Public Class Star : Inherits Base.PrimitivesCreatorBase

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "Star"
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

        Public Sub New()
            MyBase.new()
            MyClass.Name = "Star"
            MyClass.ObjectName = "Star"
            Dim myNewObjGen As New Structures.NewObjGen
            myNewObjGen = MyClass.Extra
            myNewObjGen.WidthOn = True
            myNewObjGen.HeightOn = True
            myNewObjGen.WidthTip = "Size of the square base of the star"
            myNewObjGen.HeightTip = "length of the spikes of each individual star spike "
            myNewObjGen.WidthDef = 400
            myNewObjGen.HeightDef = 300
            MyClass.Extra = myNewObjGen
        End Sub

        ''' <summary>
        ''' Builds 8 cube corners and 6 spike tips, then 24 triangles, four for each face of the
        ''' cube.
        ''' </summary>
        Public Overrides Function Generate() As Objects.VOBJ
            Dim dX, dy, dZ As Double
            dX = 0
            dy = 0
            dZ = 0
            Dim iAxisX As Integer = 0
            Dim iAxisY As Integer = 1
            Dim iAxisZ As Integer = 2
            Dim iPlanXY As Integer = 3
            Dim ic As Integer = 1
            Dim strTmp As String = ""
            debugName = "Generate"
            debugType = "Method"
            Dim VertCount As Integer = 0
            Dim colorCount As Integer = 2
            Dim Bone1 As Integer = 0

            Try
                VOBJ.FX = "Vector"
                VOBJ.Name = MyClass.Name
                VertCount = 0
                VertCount = 14
                Bone1 = 24
                colorCount = 2
                ' Two colour slots, used alternately by neighbouring triangles.
                GenerateColors(colorCount, 2)

                ' Corners 0 to 3 lie at z = -W/2 and corners 4 to 7 at z = +W/2; with WidthDef 400
                ' every coordinate is ±200.
                AddData((MyClass.Extra.WidthDef / 2) * -1, (MyClass.Extra.WidthDef / 2), (MyClass.Extra.WidthDef / 2) * -1, "")
                AddData((MyClass.Extra.WidthDef / 2), (MyClass.Extra.WidthDef / 2), (MyClass.Extra.WidthDef / 2) * -1, "")
                AddData((MyClass.Extra.WidthDef / 2), (MyClass.Extra.WidthDef / 2) * -1, (MyClass.Extra.WidthDef / 2) * -1, "")
                AddData((MyClass.Extra.WidthDef / 2) * -1, (MyClass.Extra.WidthDef / 2) * -1, (MyClass.Extra.WidthDef / 2) * -1, "")

                AddData((MyClass.Extra.WidthDef / 2) * -1, (MyClass.Extra.WidthDef / 2), (MyClass.Extra.WidthDef / 2), "")
                AddData((MyClass.Extra.WidthDef / 2), (MyClass.Extra.WidthDef / 2), (MyClass.Extra.WidthDef / 2), "")
                AddData((MyClass.Extra.WidthDef / 2), (MyClass.Extra.WidthDef / 2) * -1, (MyClass.Extra.WidthDef / 2), "")
                AddData((MyClass.Extra.WidthDef / 2) * -1, (MyClass.Extra.WidthDef / 2) * -1, (MyClass.Extra.WidthDef / 2), "")


                ' Tips 8 to 13 lie on -X, +X, -Y, +Y, -Z and +Z at HeightDef+W/2, which is 500
                ' with the defaults. A HeightDef of 0 puts each tip at its face centre, so the
                ' cube stays flat.
                AddData((MyClass.Extra.HeightDef + MyClass.Extra.WidthDef / 2) * -1, 0, 0, "")
                AddData(MyClass.Extra.HeightDef + MyClass.Extra.WidthDef / 2, 0, 0, "")
                AddData(0, (MyClass.Extra.HeightDef + MyClass.Extra.WidthDef / 2) * -1, 0, "")
                AddData(0, MyClass.Extra.HeightDef + MyClass.Extra.WidthDef / 2, 0, "")
                AddData(0, 0, (MyClass.Extra.HeightDef + MyClass.Extra.WidthDef / 2) * -1, "")
                AddData(0, 0, MyClass.Extra.HeightDef + MyClass.Extra.WidthDef / 2, "")

                'Front
                Addpoly(8, 0, 4, 8, 1, "", False, 0, 0)
                ' Each triangle is passed as a quad with the tip first and last. The group above
                ' uses tip 8 with corners 0, 4, 7 and 3, all at x = -W/2, so it covers the -X
                ' face.
                Addpoly(8, 4, 7, 8, 2, "", False, 0, 0)
                Addpoly(8, 7, 3, 8, 1, "", False, 0, 0)
                Addpoly(8, 3, 0, 8, 2, "", False, 0, 0)

                'back
                Addpoly(9, 5, 1, 9, 1, "", False, 0, 0)
                ' Tip 9 with corners 5, 1, 2 and 6 covers the +X face.
                Addpoly(9, 1, 2, 9, 2, "", False, 0, 0)
                Addpoly(9, 2, 6, 9, 1, "", False, 0, 0)
                Addpoly(9, 6, 5, 9, 2, "", False, 0, 0)

                'left 
                Addpoly(10, 2, 6, 10, 2, "", False, 0, 0)
                ' Tip 10 with corners at y = -W/2 covers the -Y face.
                Addpoly(10, 6, 7, 10, 1, "", False, 0, 0)
                Addpoly(10, 7, 3, 10, 2, "", False, 0, 0)
                Addpoly(10, 3, 2, 10, 1, "", False, 0, 0)

                'Right
                Addpoly(11, 0, 1, 11, 1, "", False, 0, 0)
                ' Tip 11 with corners at y = +W/2 covers the +Y face.
                Addpoly(11, 1, 5, 11, 2, "", False, 0, 0)
                Addpoly(11, 5, 4, 11, 1, "", False, 0, 0)
                Addpoly(11, 4, 0, 11, 2, "", False, 0, 0)


                'top
                Addpoly(12, 0, 1, 12, 2, "", False, 0, 0)
                ' Tip 12 with corners 0 to 3 covers the -Z face.
                Addpoly(12, 1, 2, 12, 1, "", False, 0, 0)
                Addpoly(12, 2, 3, 12, 2, "", False, 0, 0)
                Addpoly(12, 3, 0, 12, 1, "", False, 0, 0)

                'bottom
                Addpoly(13, 4, 5, 13, 2, "", False, 0, 0)
                ' Tip 13 with corners 4 to 7 covers the +Z face.
                Addpoly(13, 5, 6, 13, 1, "", False, 0, 0)
                Addpoly(13, 6, 7, 13, 2, "", False, 0, 0)
                Addpoly(13, 7, 4, 13, 1, "", False, 0, 0)

            Catch ex As Exception

                ' Reports the failure under the label "Class: Star.Generate", and generation
                ' continues to the finalising step.
                StringFn.HandleException("Class: " + debugClassName + "." + debugName + " {" + debugType + ")", ex, "")

            End Try

            ' Runs even after a caught exception, so the returned VOBJ holds whatever was added
            ' before the failure.
            VOBJ.MeshInputCompleted()

            Return VOBJ

        End Function


    End Class

End Namespace
