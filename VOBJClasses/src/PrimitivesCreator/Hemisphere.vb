' Builds a hemisphere mesh into the inherited VOBJ from a radius and two segment counts held in
' Extra, which the constructor fills with defaults. Generate, the override, adds a pole point,
' rings of points down to the base ring and a base centre through AddData. It then joins them with
' Addpoly as a top fan, quad bands and a base fan, choosing each face's colour index from
' ColorSchema after GenerateColors has built the palette. Generate2 is a separate builder that
' lays out a grid of (hh+1)·(vv+1) points from OrientationToVector and joins it with quads. Both
' end with VOBJ.MeshInputCompleted and return VOBJ.
Imports VOBJClasses.Base
Imports VOBJClasses.Support.VectorMath
Imports VOBJClasses.Support.OrientationMath
Imports VOBJClasses.Support.StringFn
Imports System.ComponentModel
Namespace PrimitivesCreator


    ''' <summary>
    ''' Extra comes from PrimitivesCreatorBase, and both generators read their sizes straight from
    ''' its Rad1Def, Seg1Def and Seg2Def fields.
    ''' </summary>
    <Serializable()> _
    Public Class Hemisphere
        Inherits PrimitivesCreatorBase
        ''' <summary>
        ''' debugClassName, debugName and debugType are joined into the HandleException label,
        ''' giving "Class: Hemisphere.Generate {Method)" once Generate has set the last two.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private debugClassName As String = "Hemisphere"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private debugName As String = ""
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private debugType As String = ""
#Region "Constructors"
        ''' <summary>
        ''' Switches on the radius, the two segment inputs and the colour schema, and gives each a
        ''' label, tip and default value.
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.Name = "Hemisphere"
            Me.ObjectName = "Hemisphere"
            ' The new NewObjGen is replaced at once by the current Extra, so edits start from the
            ' existing settings and are only stored by the write-back to Extra at the end.
            Dim a As New Structures.NewObjGen
            a = Me.Extra
            a.Rad1On = True
            a.Seg1On = True
            a.Seg2On = True
            a.ColorSchemaOn = True
            a.Rad1Lbl = "Rad"
            a.Seg1Lbl = "#V"
            a.Seg2Lbl = "#H"

            a.Rad1Tip = "Radius of the Hemishere"
            a.Seg1Tip = "Number of Segments from Top Peak to Round Base"
            a.Seg2Tip = "Number of Segments around the whole circular segment"

            ' With these defaults Generate builds 6 rings (half of Seg1Def) of 20 points each on a
            ' radius of 400.
            a.Rad1Def = 400
            a.Seg1Def = 12
            a.Seg2Def = 20
            Me.Extra = a
        End Sub
#End Region
#Region "Output"
        ''' <summary>
        ''' Builds a grid of hh+1 rows of vv+1 points, where the first and last point of a row share
        ''' the same angle, then one quad per cell: 21 × 13 = 273 points and 20 × 12 = 240 quads
        ''' with the defaults.
        ''' </summary>
        Public Function Generate2() As Objects.VOBJ
            VOBJ.FX = "Vector"
            VOBJ.Name = MyBase.Name
            Dim i, j, cnt As Integer
            Dim rad As Single
            Dim vv, hh As Integer
            Dim v, h As Double

            rad = MyBase.Extra.Rad1Def
            vv = MyBase.Extra.Seg1Def
            hh = MyBase.Extra.Seg2Def 'number of segs
            i = 0
            j = 0
            Dim incrV, incrH As Double
            Dim k, l, m, n As Integer
            k = 0 : l = 0 : m = 0 : n = 0
            ' Steps are rounded to six decimals by formatting and reparsing: incrV splits a full
            ' turn into vv steps (0.523599 for 12) and incrH splits π into hh − 4 steps (0.19635
            ' for 20).
            incrV = CDbl((2 * Math.PI / vv).ToString("F6"))
            incrH = CDbl((Math.PI / (CDbl(hh) - 4)).ToString("F6")) '-4 to account for poles
            h = 0 : v = 0
            Dim tempVx As New Structures.Vector(0, 0, 0)

            ' Schemas 1 and 4 ask GenerateColors for hh colours, and 2 and 3 for two; any other
            ' value leaves cnt at 0.
            Select Case ColorSchema
                Case 1
                    cnt = hh
                Case 2
                    cnt = 2
                Case 3
                    cnt = 2
                Case 4
                    cnt = hh
            End Select
            GenerateColors(cnt, ColorSchema)
            For i = 1 To hh + 1 + 0
                For j = 1 To vv + 1 'ring vertices loop
                    'V and H are angles
                    h = CDbl((-1.5707963267948966 + (CDbl(i) - 1) * incrH).ToString("F6"))
                    v = (CDbl(j) - 1) * incrV
                    ' Each point is the direction OrientationToVector returns for (0, h, v),
                    ' scaled to rad by VectorScale; rows are stored one after another, so point
                    ' (i, j) sits at index (i−1)(vv+1)+(j−1).
                    tempVx = VectorScale(OrientationToVector(OrientationInput(0, h, v)), rad)
                    AddData(tempVx.X, tempVx.Y, tempVx.Z, "")
                Next
            Next
            Dim tmp As Integer


            ' Faces join row i−1 to row i; the loops stop one short of the point counts so that
            ' j+1 and the next row always exist.
            For i = 1 To hh
                For j = 1 To vv  'ring vertices loop
                    tmp = 1
                    If i = 0 Then 'one point top row
                        tmp = 1
                        k = ((i - 1) * (vv + 1) + j - 1)
                        l = (i * (vv + 1) + j - 1)
                        m = (i * (vv + 1) + j + 1 - 1)

                        If k > VOBJ.DataCount - 1 Or l > VOBJ.DataCount - 1 Or m > VOBJ.DataCount - 1 Then
                            Main.sysMessages.AddError("")
                        Else
                            Addpoly(CInt(k), CInt(l), CInt(m), CInt(k), tmp, "", False, 0, 0)
                        End If

                        tmp = 2
                        k = ((i - 1) * (vv + 1) + j - 1)
                        l = (i * (vv + 1) + j + 1 - 1)
                        m = ((i - 1) * (vv + 1) + j + 1 - 1)

                        If k > VOBJ.DataCount - 1 Or l > VOBJ.DataCount - 1 Or m > VOBJ.DataCount - 1 Then
                            Main.sysMessages.AddError("")
                        Else
                            Addpoly(CInt(k), CInt(l), CInt(m), CInt(k), tmp, "", False, 0, 0)
                        End If
                    Else 'quad strip
                        ' Rows alternate colour 1 for odd i and colour 2 for even i.
                        If i Mod 2 = 0 Then
                            tmp = 2
                        Else
                            tmp = 1
                        End If
                        ' k, l, m and n go down, across and back up around one cell: for i = 1, j
                        ' = 1 with vv = 12 they are 0, 13, 14 and 1.
                        k = ((i - 1) * (vv + 1) + j - 1)
                        l = (i * (vv + 1) + j - 1)
                        m = (i * (vv + 1) + j + 1 - 1)
                        n = ((i - 1) * (vv + 1) + j + 1 - 1)
                        ' A corner past the last stored point is logged as an empty error and that
                        ' face is left out.
                        If k > VOBJ.DataCount - 1 Or l > VOBJ.DataCount - 1 Or m > VOBJ.DataCount - 1 Or n > VOBJ.DataCount - 1 Then
                            Main.sysMessages.AddError("")
                        Else
                            Addpoly(CInt(k), CInt(l), CInt(m), CInt(n), CInt(tmp), "", False, 0, 0)
                        End If
                    End If
                Next j
            Next i
            VOBJ.MeshInputCompleted()
            Return VOBJ
        End Function
        ''' <summary>
        ''' Builds the pole, then vHemMax rings of hh points each, then the base centre. After that
        ''' it adds the top fan, the bands and the base fan. Coordinates are rounded to two
        ''' decimals.
        ''' </summary>
        Public Overrides Function Generate() As Objects.VOBJ
            ' AngV and AngH hold whole degrees because each angle passes through CInt, so 360/14 =
            ' 25.71 becomes 26 for i = 1. AngV turns around the axis and uses incrAngH, while AngH
            ' measures down from the pole and uses incrAngV.
            Dim AngV, AngH As Integer 'Angle
            Dim i, j As Integer
            Dim vv As Integer = MyBase.Extra.Seg1Def
            Dim hh As Integer = MyBase.Extra.Seg2Def
            Dim radV As Double = MyBase.Extra.Rad1Def
            Dim px As Double = 0
            Dim vHemMax As Integer
            Dim incrAngV As Double 'incremental angle
            Dim py As Double = 0
            Dim incrAngH As Double 'incremental angle
            Dim pz As Double = 0

            Dim p1N As Integer = 0
            Dim p2N As Integer = 1
            Dim p3N As Integer = 2
            Dim p4N As Integer = 3
            Dim tempColInt As Integer = 1
            Dim msg As String = ""
            debugName = "Generate"
            debugType = "Method"
            Dim points As Integer = 0
            Dim polys As Integer = 0
            ' pc keeps this 2 when ColorSchema is none of 1 to 4.
            Dim pc As Integer = 2
            Dim vert As Integer = 0
            Dim even As Boolean = False
            Dim subcnt As Integer = 0
            Dim MeridPoints As Integer = 0 'number of vertices in one meridian outer loop
            Dim HemPoints As Integer = 0
            Dim vMax As Integer = 0
            Dim count As Integer = 0
            Dim HemisphereSizesH(,) As Integer
            Dim HemispherePoints(,) As Double
            Dim HemisphereSizesV(,) As Integer

            Try
                VOBJ.FX = "Vector"
                VOBJ.Name = MyBase.Name
                vert = 0
                ' Odd segment counts are raised by one with a warning, so vv = 13 becomes 14 and
                ' gives 7 rings.
                If vv Mod 2 <> 0 Then
                    even = False
                    vv += 1
                    Main.sysMessages.AddWarning(String.Format("Only use Even Segmentation for a Sphere. A-Segment Auto-Adjusted to {0}.", vv))
                Else
                    even = False
                End If
                If hh Mod 2 <> 0 Then
                    hh += 1
                    Main.sysMessages.AddWarning(String.Format("Only use Even Segmentation for a Sphere. B-Segment Auto-Adjusted to {0}.", hh))
                End If
                ' vHemMax is the number of rings from pole to base, half of the even vv: 6 for vv
                ' = 12.
                vHemMax = CInt(Int(vv / 2))
                polys = vHemMax * 2 * hh
                If even Then
                    pc += 1
                    polys += hh
                    points = polys - hh + 2
                Else
                    points = polys + 2
                End If
                ' Schemas 1 and 4 colour each band on its own and need vHemMax colours, while 2
                ' (checkerboard) and 3 (stripes) need two.
                Select Case ColorSchema
                    Case 1
                        pc = vHemMax
                    Case 2
                        pc = 2
                    Case 3
                        pc = 2
                    Case 4
                        pc = vHemMax
                End Select
                GenerateColors(pc, ColorSchema)
                ' In degrees, incrAngV = 180/vv (15 for 12) spaces the rings down from the pole,
                ' so ring vHemMax lands at 90° with the defaults; incrAngH = 360/hh (18 for 20)
                ' spaces the points around a ring.
                incrAngV = Math.Round(180 / vv, 2)
                incrAngH = Math.Round(360 / hh, 2)
                ReDim HemispherePoints(3, points)
                ReDim HemisphereSizesV(6, polys)
                ReDim HemisphereSizesH(2, pc)
                j = 0
                AngV = 0
                AngH = 0
                count = 0

                ' With both angles at 0 this is the pole, (0, 0, radV), stored at index 0 as the
                ' apex of the top fan.
                px = System.Math.Round(radV * Math.Sin(AngV / 180 * Math.PI) * Math.Sin(AngH / 180 * Math.PI), 2)
                py = System.Math.Round(radV * Math.Cos(AngV / 180 * Math.PI) * Math.Sin(AngH / 180 * Math.PI), 2)
                pz = System.Math.Round(radV * Math.Cos(AngH / 180 * Math.PI), 2)
                msg = ""
                AddData(px, py, pz, msg)
                Main.sysMessages.AddDebug(String.Format("Add Point:{0} = {1},{2},{3}.", count, px, py, pz))

                'outside loop that makes the concentric rings
                j = 1
                ' Ring 1 sits at AngH = incrAngV. Point i of ring j goes to index (j−1)·hh + i +
                ' 1, so ring 1 holds indices 1 to hh.
                For i = 0 To hh - 1
                    AngV = CInt(Math.Round(i * incrAngH, 2))
                    AngH = CInt(Math.Round(j * incrAngV, 2))
                    ' z is the axis, so ring 1's point 5 with the defaults has AngV = 90 and AngH
                    ' = 15, giving (103.53, 0, 386.37).
                    px = System.Math.Round(radV * Math.Sin(AngV / 180 * Math.PI) * Math.Sin(AngH / 180 * Math.PI), 2)
                    py = System.Math.Round(radV * Math.Cos(AngV / 180 * Math.PI) * Math.Sin(AngH / 180 * Math.PI), 2)
                    pz = System.Math.Round(radV * Math.Cos(AngH / 180 * Math.PI), 2)
                    msg = ""
                    count += 1
                    AddData(px, py, pz, msg)
                    Main.sysMessages.AddDebug(String.Format("Add Point:{0} = {1},{2},{3}.", count, px, py, pz))
                Next
                ' The remaining rings run down to the base; with the defaults ring 6 is at 90°, so
                ' its points all have z = 0.
                For j = 2 To vHemMax
                    For i = 0 To hh - 1
                        AngV = CInt(Math.Round(i * incrAngH, 2))
                        AngH = CInt(Math.Round(j * incrAngV, 2))
                        px = System.Math.Round(radV * Math.Sin(AngV / 180 * Math.PI) * Math.Sin(AngH / 180 * Math.PI), 2)
                        py = System.Math.Round(radV * Math.Cos(AngV / 180 * Math.PI) * Math.Sin(AngH / 180 * Math.PI), 2)
                        pz = System.Math.Round(radV * Math.Cos(AngH / 180 * Math.PI), 2)
                        msg = ""
                        count += 1
                        AddData(px, py, pz, msg)
                        Main.sysMessages.AddDebug(String.Format("Add Point:{0} = {1},{2},{3}.", count, px, py, pz))
                    Next i
                    ' DoEvents lets Windows Forms handle pending messages between rings of a long
                    ' build.
                    Application.DoEvents()
                Next j
                MeridPoints = count
                HemPoints = count + 1

                ' The centre of the round base, (0, 0, 0), is stored at index vHemMax·hh + 1, which
                ' is 121 with the defaults.
                px = 0
                py = 0
                pz = 0
                count += 1
                AddData(px, py, pz, "")
                Main.sysMessages.AddDebug(String.Format("Add Point:{0} = {1},{2},{3}.", count, px, py, pz))

                ' count is reused in the face pass as p1's index and walks the ring points in the
                ' order they were added.
                count = 0 'reset for latitude segs
                AngV = 0
                AngH = 0
                MeridPoints = 0
                j = 1
                ' Each top-fan face joins two neighbours on ring 1 to the pole; giving p3 and p4
                ' both the value 0 makes it a triangle.
                For i = 0 To hh - 1
                    AngV = CInt(i * incrAngH)
                    AngH = CInt(j * incrAngV)
                    count += 1
                    ' The last face wraps to index 1 to close the ring: (20, 1, 0, 0) for hh = 20.
                    If i = (hh - 1) Then
                        p1N = count
                        p2N = 1
                        p3N = 0
                        p4N = 0
                    Else
                        p1N = count
                        p2N = count + 1
                        p3N = 0
                        p4N = 0
                    End If
                    If ColorSchema = 1 Or ColorSchema = 4 Then
                        tempColInt = 1
                    End If
                    If ColorSchema = 2 Or ColorSchema = 3 Then
                        ' i / 2 is a floating division, so it equals CInt(i / 2) only for even i:
                        ' even faces get colour 1 and odd ones colour 2.
                        If i / 2 = CInt(i / 2) Then
                            tempColInt = 1
                        Else
                            tempColInt = 2
                        End If
                    End If
                    ' A failing Addpoly is logged with its indices, and the loop carries on with
                    ' the next face.
                    Try
                        Addpoly(p1N, p2N, p3N, p4N, tempColInt, "", False, 0, 0)
                        Main.sysMessages.AddDebug(String.Format("Add Poly: {0},{1},{2}, {3}, Color {4}.", p1N, p2N, p3N, p4N, tempColInt))
                    Catch ex As Exception
                        Main.sysMessages.AddError(String.Format("Error Adding Poly: {0},{1},{2}, {3}, Color {4}.", p1N, p2N, p3N, p4N, tempColInt))
                    End Try
                    Application.DoEvents()
                Next
                'Hemisphere Bands strips
                For j = 2 To vHemMax
                    ' Under schemas 1 and 4 the colour rises once per band, so the band between
                    ' rings j−1 and j uses colour j, up to vHemMax.
                    If ColorSchema = 1 Or ColorSchema = 4 Then
                        tempColInt += 1
                    End If
                    For i = 0 To hh - 1
                        AngV = CInt(i * incrAngH)
                        AngH = CInt(j * incrAngV)
                        count += 1
                        ' Each quad takes ring j at i and i+1, then ring j−1 at i+1 and i: j = 2,
                        ' i = 0 gives (21, 22, 2, 1). The last quad wraps to each ring's first
                        ' point: (40, 21, 1, 20) for hh = 20.
                        If i = (hh - 1) Then
                            p1N = count
                            p2N = count - hh + 1
                            p3N = count - hh + 1 - hh
                            p4N = count - hh
                        Else
                            p1N = count
                            p2N = count + 1
                            p3N = count - hh + 1
                            p4N = count - hh
                        End If

                        ' Schema 2 flips the i-parity pattern on every other band to make a
                        ' checkerboard; schema 3 uses i parity alone, giving stripes from pole to
                        ' base.
                        If ColorSchema = 2 Then
                            If j / 2 = CInt(j / 2) Then
                                If i / 2 = CInt(i / 2) Then
                                    tempColInt = 2
                                Else
                                    tempColInt = 1
                                End If
                            Else
                                If i / 2 = CInt(i / 2) Then
                                    tempColInt = 1
                                Else
                                    tempColInt = 2
                                End If
                            End If
                        End If
                        If ColorSchema = 3 Then
                            If i / 2 = CInt(i / 2) Then
                                tempColInt = 1
                            Else
                                tempColInt = 2
                            End If
                        End If
                        Try
                            Addpoly(p1N, p2N, p3N, p4N, tempColInt, "", False, 0, 0)
                            Main.sysMessages.AddDebug(String.Format("Add Poly: {0},{1},{2}, {3}, Color {4}.", p1N, p2N, p3N, p4N, tempColInt))
                        Catch ex As Exception
                            Main.sysMessages.AddError(String.Format("Error Adding Poly: {0},{1},{2}, {3}, Color {4}.", p1N, p2N, p3N, p4N, tempColInt))
                        End Try
                    Next i
                    Application.DoEvents()
                Next j
                ' This extra step is undone on the first base face, so under schemas 1 and 4 the
                ' base fan shares colour vHemMax with the last band.
                If ColorSchema = 1 Or ColorSchema = 4 Then
                    tempColInt += 1
                End If
                MeridPoints = count
                ' vMax turns to −1 on the first base face, so under schema 2 base faces with even
                ' subcnt get colour 1 and odd ones colour 2.
                vMax = 1
                If even Then
                    For subcnt = 0 To hh - 1
                        If subcnt <> (hh - 1) Then
                            p1N = count - subcnt
                            p2N = count - subcnt - 1
                            p3N = count + subcnt + 2
                            p4N = count + subcnt + 1
                        Else
                            p1N = count - hh + 1
                            p2N = count
                            p3N = count + hh
                            p4N = count + 1
                        End If
                        If ColorSchema = 2 Or ColorSchema = 3 Then
                            If subcnt / 2 = CInt(subcnt / 2) Then
                                tempColInt = 1
                            Else
                                tempColInt = 2
                            End If
                        End If
                        Try
                            Addpoly(p1N, p2N, p3N, p4N, tempColInt, "", False, 0, 0)
                            Main.sysMessages.AddDebug(String.Format("Add Poly: {0},{1},{2}, {3}, Color {4}.", p1N, p2N, p3N, p4N, tempColInt))
                        Catch ex As Exception
                            Main.sysMessages.AddError(String.Format("Error Adding Poly: {0},{1},{2}, {3}, Color {4}.", p1N, p2N, p3N, p4N, tempColInt))
                        End Try
                        Application.DoEvents()
                    Next
                    vMax = vMax * -1
                End If

                ' HemPoints now indexes the base centre added after the rings.
                HemPoints = count + 1
                ' The base is a fan of hh triangles from the last ring to the base centre. count
                ' walks the ring from its first point, and the last face (subcnt 1) closes back to it.
                count -= hh
                ' With the defaults count runs from 101 to 120 and HemPoints is 121, so each face
                ' is (count, count+1, 121, 121) and the last is (120, 101, 121, 121).
                For subcnt = hh To 1 Step -1
                    count += 1

                    If ColorSchema = 1 Or ColorSchema = 4 Then
                        ' subcnt Mod hh is 0 only on the first pass, where subcnt = hh.
                        If (subcnt Mod hh = 0) Then
                            tempColInt = tempColInt - 1
                        End If
                    End If
                    If ColorSchema = 2 Then
                        If (subcnt Mod hh = 0) Then : vMax = vMax * -1 : End If

                        If vMax = -1 Then
                            If subcnt / 2 = CInt(subcnt / 2) Then
                                tempColInt = 1
                            Else
                                tempColInt = 2
                            End If
                        Else
                            If subcnt / 2 = CInt(subcnt / 2) Then
                                tempColInt = 2
                            Else
                                tempColInt = 1
                            End If
                        End If
                    End If
                    If ColorSchema = 3 Then
                        If subcnt / 2 = CInt(subcnt / 2) Then
                            tempColInt = 1
                        Else
                            tempColInt = 2
                        End If
                    End If
                    If subcnt = 1 Then 'Add Cap
                        p1N = count
                        p2N = count - hh + 1
                        p3N = HemPoints
                        p4N = HemPoints
                    Else
                        p1N = count
                        p2N = count + 1
                        p3N = HemPoints
                        p4N = HemPoints
                    End If
                    Try
                        Addpoly(p1N, p2N, p3N, p4N, tempColInt, "", False, 0, 0)
                        Main.sysMessages.AddDebug(String.Format("Add Poly: {0},{1},{2}, {3}, Color {4}.", p1N, p2N, p3N, p4N, tempColInt))
                    Catch ex As Exception
                        Main.sysMessages.AddError(String.Format("Error Adding Poly: {0},{1},{2}, {3}, Color {4}.", p1N, p2N, p3N, p4N, tempColInt))
                    End Try
                Next
            Catch ex As Exception
                ' An exception ends the build and is passed to HandleException with the class and
                ' method label; MeshInputCompleted below still runs on whatever was added.
                HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try

            VOBJ.MeshInputCompleted()
            Return VOBJ
        End Function
#End Region
    End Class

End Namespace
