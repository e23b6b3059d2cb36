' Four parametric mesh generators that share one pattern. Each constructor enables and labels
' inputs in the inherited Extra settings. Each Generate reads those values, builds a color table
' and appends every vertex with AddData, then appends faces with Addpoly, whose four indices refer
' to that vertex order, before calling MeshInputCompleted. Torus1 builds its ring from separate
' grid patches, Torus2 builds one wrapped grid with optional envelopes, TruncatedOctahedron writes
' fixed points scaled by a width, and TwistedTorus reuses the Torus1 generator with a nonzero
' twist.
Option Explicit On
Option Strict On

Namespace PrimitivesCreator
<System.Serializable()> Public Class Torus1
    Inherits Base.PrimitivesCreatorBase

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "Torus1"
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

    Public Sub New()
        MyBase.New()
        Me.Name = "Torus1"
        Me.ObjectName = "Torus 1"
        'set needed properties
        Dim myext As New Structures.NewObjGen
        myext = Extra

        myext.Rad1On = True
        myext.LoopOn = True
        myext.Seg1On = True
        myext.Seg2On = True
        myext.Seg3On = True
        myext.Seg4On = True
        myext.ColorSchemaOn = True

        myext.Rad1Lbl = "T"
        myext.LoopLbl = "SF"
        myext.Seg1Lbl = "A"
        myext.Seg2Lbl = "B"
        myext.Seg3Lbl = "C"
        myext.Seg4Lbl = "D"

        myext.Rad1Tip = "Thickness of the hole in the torus. T > 1"
        myext.LoopTip = "Scale down factor to reduce the size of the object." & vbCrLf & _
           "The larger the factor, the smaller the object"
        myext.Seg1Tip = "Segmentation of the Torus Vertical 1"
        myext.Seg2Tip = "Segmentation of the Torus Horizontal 1"
        myext.Seg3Tip = "Segmentation of the Torus Vertical 2"
        myext.Seg4Tip = "Segmentation of the Torus Horizontal 2"

        myext.Rad1Def = 2
        ' AmpDef is set to 0 without enabling its input, so Torus1 produces an untwisted surface
        ' unless Extra is changed elsewhere.
        myext.AmpDef = 0
        myext.LoopDef = 2
        myext.Seg1Def = 8
        myext.Seg2Def = 8
        myext.Seg3Def = 2
        myext.Seg4Def = 2
        Extra = myext
    End Sub

    ''' <summary>
    ''' Vertices come in Seg1 × Seg2 patches, each a (Seg3+1) × (Seg4+1) grid of points. A patch
    ''' edge is stored again by the neighbouring patch, so faces never share vertices across
    ''' patches.
    ''' </summary>
    Public Overrides Function Generate() As Objects.VOBJ
        Dim Seg1 As Integer = Extra.Seg1Def
        Dim Seg2 As Integer = Extra.Seg2Def
        Dim Seg3 As Integer = Extra.Seg3Def
        Dim Seg4 As Integer = Extra.Seg4Def

        Dim Rad1 As Double = Extra.Rad1Def
        Dim Loop1 As Double = Extra.LoopDef
        Dim Amp1 As Double = Extra.AmpDef

        Dim y1, x1, z As Double
        Dim w1, w2, u2, v2 As Integer
        Dim x, z1 As Double
        Dim na1 As Integer = 0
        Dim na2 As Integer = 1
        Dim na3 As Integer = 2
        Dim na4 As Integer = 3

        Dim ColorFormat As Integer = 1
        Dim FX As String = ""

        debugName = "Generate"
        debugType = "Method"

        Dim numDP As Integer = 0
        Dim PolyFacesAmount As Integer = 0
        Dim numColors As Integer = 2
        Dim numFX As Integer = 0

        Try
            VOBJ.FX = "Vector"
            VOBJ.Name = Me.Name
            numFX = 0
            ' With the defaults 8, 8, 2 and 2 this gives 8·8·3·3 = 576 points and 8·8·2·2 = 256
            ' faces.
            numDP = (Seg1) * (Seg2) * (Seg3 + 1) * (Seg4 + 1)
            PolyFacesAmount = (Seg1) * (Seg2) * (Seg3) * (Seg4)
            ' Schemes 1 and 2 get one color per point position inside a patch (9 at defaults), and
            ' schemes 3 and 4 one per patch (64 at defaults); any other scheme keeps 2 colors.
            If ColorSchema = 1 Or ColorSchema = 2 Then numColors = (Seg3 + 1) * (Seg4 + 1)
            If ColorSchema = 3 Or ColorSchema = 4 Then numColors = (Seg1) * (Seg2)
            GenerateColors(numColors, 1) 'generate color table
            For w1 = 0 To Seg1 - 1
                For w2 = 0 To Seg2 - 1
                    For u2 = 0 To Seg3
                        For v2 = 0 To Seg4
                            ' y1 is the angle around the tube and z the angle around the ring.
                            ' u2/Seg3 and v2/Seg4 are Double divisions, so each patch covers a
                            ' 2π/Seg1 by 2π/Seg2 slice, and u2 = Seg3 lands on the start of the
                            ' next patch.
                            y1 = (w1 + u2 / Seg3) * 2 * Math.PI / Seg1
                            z = (w2 + v2 / Seg4) * 2 * Math.PI / Seg2
                            ' With Amp1 = 0 this is a torus with ring radius Rad1 and tube radius
                            ' 1, lying in the plane of the first two coordinates and scaled by
                            ' 1000/Loop1. At defaults the outer radius is (2+1)·500 = 1500 and the
                            ' inner radius 500, and Rad1 ≤ 1 makes the tube reach the axis. A
                            ' nonzero Amp1 shifts the tube angle by z·Amp1. Values are rounded to
                            ' 2 decimals.
                            x1 = Math.Round((Rad1 + Math.Cos(y1 + z * Amp1)) * Math.Cos(z) / Loop1 * 1000, 2)
                            x = Math.Round((Rad1 + Math.Cos(y1 + z * Amp1)) * Math.Sin(z) / Loop1 * 1000, 2)
                            z1 = Math.Round(Math.Sin(y1 + z * Amp1) / Loop1 * 1000, 2)
                            AddData(x1, x, z1, "")
                        Next
                    Next
                Next
                ' Lets pending window messages run once per outer step, so long generations do not
                ' freeze the UI.
                Application.DoEvents()
            Next
            ' x5 is the index of the quad's (u2, v2) corner. Within a patch, a point's index is
            ' the patch start + u2·(Seg4+1) + v2, which matches the order the points were added
            ' above.
            Dim x5 As Integer = 0
            For w1 = 0 To Seg1 - 1
                For w2 = 0 To Seg2 - 1
                    For u2 = 0 To Seg3 - 1
                        For v2 = 0 To Seg4 - 1
                            ' The corners run (u2,v2), (u2,v2+1), (u2+1,v2+1), (u2+1,v2), so each
                            ' quad stays inside one patch grid.
                            na1 = x5
                            na4 = x5 + Seg4 + 1
                            na3 = x5 + Seg4 + 2
                            na2 = x5 + 1
                            ' Schemes 1 and 2 color by the quad's position inside its patch
                            ' (values 1, 2, 4 and 5 at defaults). Schemes 3 and 4 color by patch,
                            ' from 1 to Seg1·Seg2. For any other scheme ColorFormat stays 1.
                            If ColorSchema = 1 Or ColorSchema = 2 Then ColorFormat = u2 * (Seg4 + 1) + v2 + 1
                            If ColorSchema = 3 Or ColorSchema = 4 Then ColorFormat = w1 * (Seg2) + w2 + 1
                            Addpoly(na1, na2, na3, na4, ColorFormat, "", False, 0, 0) 'polygon
                            ' At the end of a row x5 skips the last column, and at the end of a
                            ' patch it also skips the whole last row. At defaults x5 goes 0, 1, 3,
                            ' 4, then 4 + 2 + 3 = 9, which is the first point of the next patch.
                            If u2 = Seg3 - 1 And v2 = Seg4 - 1 Then
                                x5 = x5 + 2 + (Seg4 + 1)
                            ElseIf v2 = Seg4 - 1 Then
                                x5 = x5 + 2
                            Else
                                x5 = x5 + 1
                            End If
                        Next
                    Next
                Next
                Application.DoEvents()
            Next

        Catch ex As Exception
            Call Support.StringFn.HandleException("Class: " + debugClassName + "." + debugName + " {" + debugType + ")", ex, "")
        End Try
        Call VOBJ.MeshInputCompleted()
        Return VOBJ
    End Function
End Class

<System.Serializable()> Public Class Torus2
    Inherits Base.PrimitivesCreatorBase

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "Torus2"
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""
    Public Sub New()
        MyBase.New()
        Me.Name = "Torus2"
        Me.ObjectName = "Torus 2"
        'set needed properties
        Dim myext As New Structures.NewObjGen
        myext = Extra

        myext.Rad1On = True
        myext.Rad2On = True
        myext.Seg1On = True
        myext.Seg2On = True
        myext.ColorSchemaOn = True

        myext.Rad1Lbl = "MX"
        myext.Rad2Lbl = "MN"
        myext.Seg1Lbl = "U"
        myext.Seg2Lbl = "V"

        myext.Rad1Tip = "Major Radius of outer loop"
        myext.Rad2Tip = "Minor Radius of inner loop"
        myext.Seg1Tip = "Number of faces along the major radius"
        myext.Seg2Tip = "Number of faces along the minor radius"

        myext.Rad1Def = 1
        myext.Rad2Def = 0.4
        myext.AmpDef = 0
        ' The envelope slots Seg3, Seg4, Amp and Loop are zeroed here but not switched on, which
        ' makes Generate take the plain-torus branch by default.
        myext.LoopDef = 0
        myext.Seg1Def = 40
        myext.Seg2Def = 12
        myext.Seg3Def = 0
        myext.Seg4Def = 0
        Extra = myext
    End Sub

    ''' <summary>
    ''' Generate builds one FacesMajorRadius × FacesMinorRadius grid whose indices wrap in both
    ''' directions, so the torus is closed and neighbouring faces share vertices.
    ''' </summary>
    Public Overrides Function Generate() As Objects.VOBJ
        Dim MajorRadius As Double = Extra.Rad1Def
        Dim MinorRadius As Double = Extra.Rad2Def
        Dim FacesMajorRadius As Integer = Extra.Seg1Def
        Dim FacesMinorRadius As Integer = Extra.Seg2Def
        ' The generic slots are reused: Seg3 is the number of radius envelopes, Seg4 the number of
        ' height envelopes, Amp the depth of the radius modulation and Loop the size of the height
        ' offset.
        Dim Env_Radius As Integer = Extra.Seg3Def
        Dim Env_Height As Integer = Extra.Seg4Def
        Dim PhaseDisplacement As Double = Extra.AmpDef
        Dim Env_Factor As Double = Extra.LoopDef
        Dim r, s As Double

        Dim tx As Double = 0
        Dim ty As Double = 0
        Dim tz As Double = 0
        Dim na1 As Integer = 0
        Dim na2 As Integer = 1
        Dim na3 As Integer = 2
        Dim na4 As Integer = 3
        Dim ColorFormat As Integer = 1
        Dim FX As String = ""
        debugName = "Generate"
        debugType = "Method"

        Dim numDP As Integer = 0
        Dim numColors As Integer = 2

        Try

            VOBJ.FX = "Vector"
            VOBJ.Name = Me.Name

            ' The vertex at index i·FacesMinorRadius + j is the point at major step i and minor
            ' step j; the defaults give 40·12 = 480 points.
            numDP = FacesMajorRadius * FacesMinorRadius
            ' Any scheme outside 1 to 4 leaves numColors at 2.
            Select Case ColorSchema
                Case 1 'by major radius
                    numColors = FacesMajorRadius
                Case 2 'by minor radius
                    numColors = FacesMinorRadius
                Case 3 '4 Quadrants
                    numColors = 4
                Case 4 'none
                    numColors = 1
            End Select
            GenerateColors(numColors, 1) 'generate color table
            r = (2.0 * Math.PI) / FacesMajorRadius
            s = (2.0 * Math.PI) / FacesMinorRadius
            For i = 0 To FacesMajorRadius - 1
                For j = 0 To FacesMinorRadius - 1
                    If Env_Radius = 0 And Env_Height = 0 Then
                        ' A plain torus in the x–z plane, scaled by 200 with y negated. The
                        ' defaults give an outer radius of (1+0.4)·200 = 280, an inner radius of
                        ' 120 and a tube half-height of 80.
                        tx = Math.Round(((MajorRadius + MinorRadius * Math.Cos(j * s)) * Math.Cos(i * r)) * 200, 2)
                        ty = Math.Round(-(MinorRadius * Math.Sin(j * s)) * 200, 2)
                        tz = Math.Round(((MajorRadius + MinorRadius * Math.Cos(j * s)) * Math.Sin(i * r)) * 200, 2)
                    End If
                    If Env_Radius > 0 Then
                        ' Multiplies the tube radius by 1 +
                        ' cos(Env_Radius·angle)·PhaseDisplacement, which gives Env_Radius bulges
                        ' around the ring; with PhaseDisplacement 0 the result equals the plain
                        ' torus.
                        tx = Math.Round(((MajorRadius + MinorRadius * Math.Cos(j * s) * (1 + Math.Cos(i * r * Env_Radius) * PhaseDisplacement)) * Math.Cos(i * r)) * 200, 2)
                        ty = Math.Round(-(MinorRadius * Math.Sin(j * s) * (1 + Math.Cos(i * r * Env_Radius) * PhaseDisplacement)) * 200, 2)
                        tz = Math.Round(((MajorRadius + MinorRadius * Math.Cos(j * s) * (1 + Math.Cos(i * r * Env_Radius) * PhaseDisplacement)) * Math.Sin(i * r)) * 200, 2)
                    End If
                    If Env_Height > 0 Then
                        ' Moves each tube circle outward by sin(Env_Height·angle)·Env_Factor and
                        ' vertically by the matching cosine. When both counts are positive this
                        ' branch runs last and replaces the radius-envelope result. A negative
                        ' count with the other count at zero matches no branch, so the point
                        ' repeats the previous tx, ty and tz (0 for the first point).
                        tx = Math.Round(((MajorRadius + MinorRadius * Math.Cos(j * s) + Math.Sin(i * r * Env_Height) * Env_Factor) * Math.Cos(i * r)) * 200, 2)
                        ty = Math.Round(-((MinorRadius * Math.Sin(j * s) + Math.Cos(i * r * Env_Height) * Env_Factor)) * 200, 2)
                        tz = Math.Round(((MajorRadius + MinorRadius * Math.Cos(j * s) + Math.Sin(i * r * Env_Height) * Env_Factor) * Math.Sin(i * r)) * 200, 2)
                    End If
                    AddData(tx, ty, tz, "")
                Next
                Application.DoEvents()
            Next
            Dim numFX As Integer = 0
            For i = 0 To FacesMajorRadius - 1
                For j = 0 To FacesMinorRadius - 1
                    ' The corners are (i,j), (i+1,j), (i+1,j+1), (i,j+1), with Mod wrapping. For a
                    ' 40 × 12 grid with i = 39 and j = 11 the indices are 479, 11, 0 and 468,
                    ' which closes both seams.
                    na1 = j + i * FacesMinorRadius
                    na2 = j + (((i + 1) Mod FacesMajorRadius) * FacesMinorRadius)
                    na3 = ((j + 1) Mod FacesMinorRadius) + (((i + 1) Mod FacesMajorRadius) * FacesMinorRadius)
                    na4 = ((j + 1) Mod FacesMinorRadius) + (i * FacesMinorRadius)
                    Select Case ColorSchema
                        Case 1
                            ColorFormat = i + 1
                        Case 2
                            ColorFormat = j + 1
                        Case 3
                            ' i/2 = Int(i/2) tests whether i is even, so scheme 3 colors by the
                            ' parity of i and j: even/even 1, even/odd 2, odd/even 3, odd/odd 4.
                            If i / 2 = Int(i / 2) Then
                                If j / 2 = Int(j / 2) Then
                                    ColorFormat = 1
                                Else
                                    ColorFormat = 2
                                End If
                            Else
                                If j / 2 = Int(j / 2) Then
                                    ColorFormat = 3
                                Else
                                    ColorFormat = 4
                                End If
                            End If
                        Case 4
                            ColorFormat = 1
                    End Select
                    Addpoly(na1, na2, na3, na4, ColorFormat, "", False, 0, 0) 'polygon
                    numFX = numFX + 1
                Next
                Application.DoEvents()
            Next
        Catch ex As Exception
            Call Support.StringFn.HandleException("Class: " + debugClassName + "." + debugName + " {" + debugType + ")", ex, "")
        End Try
        Call VOBJ.MeshInputCompleted()
        Return VOBJ
    End Function
End Class

<System.Serializable()> Public Class TruncatedOctahedron
    Inherits Base.PrimitivesCreatorBase

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "TruncatedOctahedron"
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

    Public Sub New()
        MyBase.New()
        Me.Name = "TruncatedOctahedron"
        Me.ObjectName = "Truncated Octahedron"
        'set needed properties
        Dim myext As New Structures.NewObjGen
        myext = Extra

        myext.WidthOn = True 'setting width enabled.
        myext.WidthDef = 400 'setting default width to 400

        Extra = myext
    End Sub

    Public Overrides Function Generate() As Objects.VOBJ

        Dim CW As Double = 0
        Dim CH As Double = 0
        Dim CD As Double = 0
        Dim na1 As Integer = 0
        Dim na2 As Integer = 1
        Dim na3 As Integer = 2
        Dim na4 As Integer = 3
        Dim ColorSchema As Integer = 1
        Dim FX As String = ""
        debugName = "Generate"
        debugType = "Method"

        Dim PolyFacesAmount As Integer = 0
        Dim numColors As Integer = 2
        Dim numFX As Integer = 0

        Dim GS As Integer = 0
        Dim numDP As Integer = 0
        Dim xab, yab As Double
        Dim XP, YP, ZP As Integer
        Dim XM, YM, ZM As Integer
        Try


            VOBJ.FX = "Vector"
            VOBJ.Name = Me.Name
            numFX = 0
            GS = 0
            numDP = 0

            ' With width W = 400: XP = 200, XM = -200, ZP = 100, YM = -100 and YP = 0, so every
            ' point is a permutation of 0, ±W/4 and ±W/2. Math.Round rounds halves to even, so W =
            ' 50 gives ZP = 12.
            XP = CInt(Math.Round(Extra.WidthDef / 2, 0))
            YP = 0
            XM = CInt(Math.Round(Extra.WidthDef / 2, 0) * -1)

            xab = Extra.WidthDef / 2
            ZP = CInt(Math.Round(xab / 2, 0))
            YM = CInt(Math.Round(xab / 2, 0) * -1)

            ' The 24 AddData calls below define points 0 to 23 in call order, and the Addpoly
            ' indices refer to them by that position.
            GS = 24
            numDP = 30

            numColors = 4
            ' Colors 3 and 4 go to the six square faces, and colors 1 and 2 to the pieces of the
            ' eight hexagons.
            GenerateColors(numColors, 1)

            'DP0-23
            AddData(XP, YP, YM, "")
            AddData(XM, YM, YP, "")
            AddData(YP, ZP, XM, "")
            AddData(YM, YP, XP, "")
            AddData(ZP, XP, YP, "")
            AddData(YP, XM, ZP, "")
            AddData(YM, XM, YP, "")
            AddData(YM, XP, YP, "")
            AddData(YP, ZP, XP, "")
            AddData(XP, ZP, YP, "")
            AddData(ZP, YP, XP, "")
            AddData(ZP, XM, YP, "")
            AddData(YM, YP, XM, "")
            AddData(ZP, YP, XM, "")
            AddData(XP, YM, YP, "")
            AddData(XM, YP, ZP, "")
            AddData(YP, YM, XP, "")
            AddData(YP, XP, ZP, "")
            AddData(XM, ZP, YP, "")
            AddData(XP, YP, ZP, "")
            AddData(YP, YM, XM, "")
            AddData(YP, XM, YM, "")
            AddData(XM, YP, YM, "")
            AddData(YP, XP, YM, "")
            ' Polys 0 to 5 are the squares, each lying where one coordinate equals ±W/2; poly 0
            ' uses only points with x = W/2.
            Addpoly(0, 14, 19, 9, 3, "", False, 0, 0) '0
            Addpoly(1, 15, 18, 22, 4, "", False, 0, 0) '1
            Addpoly(2, 12, 20, 13, 3, "", False, 0, 0) '2
            Addpoly(3, 16, 10, 8, 4, "", False, 0, 0) '3
            Addpoly(4, 17, 7, 23, 3, "", False, 0, 0) '4
            Addpoly(5, 6, 21, 11, 4, "", False, 0, 0) '5
            ' Each hexagon is split into a triangle, a quad and a triangle that share one color,
            ' with each triangle written as four indices that repeat its first vertex. Polys 6 to
            ' 8 together cover the hexagon 3, 16, 5, 6, 1, 15.
            Addpoly(3, 16, 5, 3, 1, "", False, 0, 0) '6
            Addpoly(3, 5, 6, 15, 1, "", False, 0, 0) '7
            Addpoly(6, 1, 15, 6, 1, "", False, 0, 0) '8
            Addpoly(3, 15, 18, 3, 2, "", False, 0, 0) '9
            Addpoly(3, 18, 7, 8, 2, "", False, 0, 0) '10
            Addpoly(7, 17, 8, 7, 2, "", False, 0, 0) '11
            Addpoly(8, 17, 4, 8, 1, "", False, 0, 0) '12
            Addpoly(8, 4, 9, 10, 1, "", False, 0, 0) '13
            Addpoly(9, 19, 10, 9, 1, "", False, 0, 0) '14
            Addpoly(10, 19, 14, 10, 2, "", False, 0, 0) '15
            Addpoly(10, 14, 11, 16, 2, "", False, 0, 0) '16
            Addpoly(11, 5, 16, 11, 2, "", False, 0, 0) '17
            Addpoly(12, 20, 21, 12, 1, "", False, 0, 0) '18
            Addpoly(12, 21, 6, 22, 1, "", False, 0, 0) '19
            Addpoly(6, 1, 22, 6, 1, "", False, 0, 0) '20
            Addpoly(12, 22, 18, 12, 2, "", False, 0, 0) '21
            Addpoly(12, 18, 7, 2, 2, "", False, 0, 0) '22
            Addpoly(7, 23, 2, 7, 2, "", False, 0, 0) '23
            Addpoly(2, 23, 4, 2, 1, "", False, 0, 0) '24
            Addpoly(2, 4, 9, 13, 1, "", False, 0, 0) '25
            Addpoly(9, 0, 13, 9, 1, "", False, 0, 0) '26
            Addpoly(13, 0, 14, 13, 2, "", False, 0, 0) '27
            Addpoly(13, 14, 11, 20, 2, "", False, 0, 0) '28
            Addpoly(11, 21, 20, 11, 2, "", False, 0, 0) '29

        Catch ex As Exception
            Call Support.StringFn.HandleException("Class: " + debugClassName + "." + debugName + " {" + debugType + ")", ex, "")
        End Try
        Call VOBJ.MeshInputCompleted()
        Return VOBJ
    End Function
End Class

<System.Serializable()> Public Class TwistedTorus
    Inherits Torus1

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "TwistedTorus"
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""
    ''' <summary>
    ''' The Torus1 constructor runs first; this one then enables the twist input TW and sets its own
    ''' labels and defaults on top.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.Name = "TwistedTorus"
        Me.ObjectName = "Twisted Torus"
        'set needed properties
        Dim myext As New Structures.NewObjGen
        myext = Extra

        myext.Rad1On = True
        myext.AmpOn = True
        myext.LoopOn = True
        myext.Seg1On = True
        myext.Seg2On = True
        myext.Seg3On = True
        myext.Seg4On = True
        myext.ColorSchemaOn = True

        myext.Rad1Lbl = "T"
        myext.AmpLbl = "TW"
        myext.LoopLbl = "SF"
        myext.Seg1Lbl = "A"
        myext.Seg2Lbl = "B"
        myext.Seg3Lbl = "C"
        myext.Seg4Lbl = "D"

        myext.Rad1Tip = "Thickness of the hole in the torus. T > 1"
        myext.AmpTip = "The Twist added to the torus"
        myext.LoopTip = "Scale down factor to reduce the size of the object." & vbCrLf & _
           "The larger the factor, the smaller the object"
        myext.Seg1Tip = "Segmentation of the Torus Vertical 1"
        myext.Seg2Tip = "Segmentation of the Torus Horizontal 1"
        myext.Seg3Tip = "Segmentation of the Torus Vertical 2"
        myext.Seg4Tip = "Segmentation of the Torus Horizontal 2"

        myext.Rad1Def = 2
        ' With Amp1 = 1 the tube angle gains z, so going once around the ring turns the
        ' cross-section through one full revolution.
        myext.AmpDef = 1
        myext.LoopDef = 2
        myext.Seg1Def = 8
        myext.Seg2Def = 8
        myext.Seg3Def = 2
        myext.Seg4Def = 2
        Extra = myext
    End Sub

    Public Overrides Function Generate() As Objects.VOBJ
        'code is same as in torus1 bc twisted torus is a torus w in effect a 3rd parameter (the twist).
        MyBase.Generate()
        Return VOBJ
    End Function
End Class

End Namespace
