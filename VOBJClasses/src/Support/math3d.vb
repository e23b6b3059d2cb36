Imports VOBJClasses.Objects


Namespace Support
<Serializable()> Public Class math3d

    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_arrsin(360) As Double
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
     Private m_arrcos(360) As Double

    ''' <summary>
    ''' The tables are declared with upper bound 360, so they hold 361 entries for 0 to 360 degrees
    ''' inclusive.
    ''' </summary>
    Public Sub New()
        'Lokaler Cache für Kreisfunktionen
        If sysMessages Is Nothing Then
            sysMessages = New Messages
        End If
        For i As Integer = 0 To 360
            m_arrsin(i) = Math.Sin(i * Math.PI / 180)
            m_arrcos(i) = Math.Cos(i * Math.PI / 180)
        Next
    End Sub

    ''' <summary>
    ''' Computed on each call, so any integer angle works, including negatives and values above 360.
    ''' </summary>
    Default Public ReadOnly Property arrsin(ByVal angle As Integer) As Double
        Get
            Return Math.Sin(angle * Math.PI / 180)
        End Get
    End Property
    Public ReadOnly Property arrcos(ByVal angle As Integer) As Double
        Get
            Return Math.Cos(angle * Math.PI / 180)
        End Get
    End Property

    ''' <summary>
    ''' Atan(-X / Sqrt(1 - X²)) + π/2 equals the arc cosine. The ends ±1 are handled separately
    ''' because Sqrt(0) would divide by zero. Input outside -1 to 1 returns 0. Example: X = 0 gives
    ''' π/2.
    ''' </summary>
    Public Function invCos(ByVal X As Double) As Double
        ' Invers Cos function
        Dim tmpacos As Double
        If (X > 1 Or X < -1) Then
        ElseIf (X = 1) Then
            tmpacos = 0
        ElseIf (X = -1) Then
            tmpacos = Math.PI
        Else
            tmpacos = Math.Atan((-X) / Math.Sqrt(-X * X + 1)) + 2 * Math.Atan(1)
        End If
        Return tmpacos
    End Function
    Public Shared ReadOnly Property PI() As Double
        Get
            Return Math.PI
        End Get
    End Property
    Public ReadOnly Property constant() As Double
        Get
            Return 360 * Math.Sqrt(Math.PI)
        End Get
    End Property
    Public Function PolyLineLength(ByVal p1 As VOBJClasses.Structures.Point2d, ByVal P2 As VOBJClasses.Structures.Point2d) As Double
        'Calculates the length of the line or the magnitude of a vector

        Dim dx As Double = P2.x - p1.x
        Dim dy As Double = P2.y - p1.y

        Return Math.Sqrt(dx * dx + dy * dy)
    End Function
    ''' <summary>
    ''' Rounding 1 - x² to six places turns |x| within about 1e-6 of 1 into z = 0, which returns 0
    ''' instead of dividing by zero. For |x| &gt; 1, z is negative and Math.Sqrt gives NaN.
    ''' </summary>
    Public Function ArcCos(ByVal x As Double) As Double
        ' inverse cos function. the correct angle could be calculated only by two arguments arcos = Atan2(x, sqr(ii - x * x))
        x = CDbl(x)
        Dim z As Double
        z = Math.Round(CDbl(-x * x) + 1, 6)
        If z <> 0 Then
            ArcCos = Math.Atan(-x / Math.Sqrt(z)) + 2 * Math.Atan(1)
        Else
            ArcCos = 0
        End If
    End Function

    Public Function RadianToDegree(ByVal AngleRadian As Double) As Double
        ' Radian to Degree conversion

        Return AngleRadian * 180 / Math.PI

    End Function

    Public Function DegreeToRadian(ByVal AngleDegree As Double) As Double
        ' Degree to radian conversion

        Return AngleDegree * Math.PI / 180
    End Function

    ''' <summary>
    ''' Example: "1,2,3" gives "3,2,1". Spaces stay with their index, so "1, 2" gives " 2,1"; an
    ''' empty string stays empty.
    ''' </summary>
    Public Function RevertPolygonOrder(ByVal str As String) As String
        'Reverts the order of the comma separated indices in a polygon string
        Dim helpStr As String = ""
        Dim temparray() As String 'Temporay array to collect the single indices
        'Revert the order by collecting the strings from the end of the list
        temparray = Split(str, ",")
        For i As Integer = temparray.Length - 1 To 0 Step -1
            helpStr += temparray(i)
            If i > 0 Then helpStr += ","
        Next
        Return helpStr
    End Function
    ''' <summary>
    ''' Exact Double equality on NZ with no tolerance, over elements 0 to UBound-1; fewer than two
    ''' elements return True.
    ''' </summary>
    Public Function isPolyFlat(ByVal aCoords() As VOBJClasses.Base.Vertex) As Boolean

        'Returns True if polygon is orientated in one plane, false if not.

        Dim z As Double = Nothing
        Dim v As Integer = 0
        For v = 0 To UBound(aCoords) - 1
            If v = 0 Then
                z = aCoords(v).NZ
            ElseIf z <> aCoords(v).NZ Then
                Return False
            End If
        Next v
        Return True

    End Function
    ''' <summary>
    ''' Non-precise mode multiplies the mean of opposite sides. A 2 by 1 rectangle gives 2 either
    ''' way. The precise formula uses the diagonals: e² = f² = 5, so 0.25 * Sqrt(100 - 36) = 2. A
    ''' negative radicand gives NaN.
    ''' </summary>
    Public Function PolySurface(ByVal P1 As VVertex, ByVal P2 As VVertex, ByVal P3 As VVertex, ByVal p4 As VVertex, Optional ByVal precise As Boolean = False) As Double
        'Berechnet die Fläche eines beliebigen Vierecks 
        'precise - Flächeninhalt exakt berechnen

        Dim a, b, c, d As Double ' Strecken
        Dim e, f As Double ' Vierecksdiagonalen
        Dim resBExakt As Double = 0 ' Berechnete Fläche
        a = 0
        b = 0
        c = 0
        d = 0
        e = 0
        f = 0

        a = VectorLength(P1, P2)
        b = VectorLength(P2, P3)
        c = VectorLength(P3, p4)
        d = VectorLength(p4, P1)
        If precise Then
            'Exakte Variante
            e = VectorLength(P1, P3)
            f = VectorLength(P2, p4)

            resBExakt = 0.25 * Math.Sqrt(4 * e ^ 2 * f ^ 2 - (b ^ 2 + d ^ 2 - a ^ 2 - c ^ 2) ^ 2)
        Else
            'Alte, implizite Variante
            resBExakt = ((a + c) / 2) * ((b + d) / 2)
        End If
        Return resBExakt

    End Function

    Public Function VectorLength(ByVal v1 As Objects.VVertex, ByVal v2 As Objects.VVertex) As Double
        'Pythagorean theorem a^2=b^2+c^2
        'Length of a vector: a=Sqrt(b^2+c^2+d^2)
        'Therefore the length of the vector is:
        Return Math.Sqrt(Math.Pow((v2.X - v1.X), 2) + Math.Pow((v2.Y - v1.Y), 2) + Math.Pow((v2.Z - v1.Z), 2))
    End Function

    ''' <summary>
    ''' Shoelace sum over NX and NY of elements 0 to UBound-1; the last array element is not part of
    ''' the ring, and the step at UBound-1 closes back to element 0. Example:
    ''' (0,0),(1,0),(1,1),(0,1) sum to 2, so 1 is returned; the reversed order gives -1.
    ''' </summary>
    Public Function isPolyClockWise(ByVal aCoords() As VOBJClasses.Base.Vertex) As Double
        ' Checks polygon vertex ordering (clockwise or anti - clockwise)
        ' the sign of the returned area gives the orientation
        Dim tempResult As Double = 0
        Dim resVecCrossProduct As Double = 0
        Dim v As Integer = 0
        For v = 0 To (UBound(aCoords) - 1)
            If v = UBound(aCoords) - 1 Then
                resVecCrossProduct = aCoords(v).NX * aCoords(0).NY - aCoords(0).NX * aCoords(v).NY
            Else
                resVecCrossProduct = aCoords(v).NX * aCoords(v + 1).NY - aCoords(v + 1).NX * aCoords(v).NY
            End If
            tempResult += resVecCrossProduct
        Next v

        Return tempResult * 0.5
    End Function

    ''' <summary>
    ''' Newell normal over elements 0 to UBound-1, wrapping back to 0, so it stays usable for
    ''' non-planar rings; the last array element is not read.
    ''' </summary>
    Public Function FaceNormal(ByVal aCoords() As VOBJClasses.Base.Vertex) As VOBJClasses.Base.Vertex
        ' Computes normal to plane

        Dim vaReturnVal As New VOBJClasses.Base.Vertex(0, 0, 0)
        Dim PVIndex1, PVIndex2 As Integer
        Dim vertexIndex As Integer
        'Total x, y, and z contributions from all edges gets Newell normal
        PVIndex1 = UBound(aCoords) - 1
        For vertexIndex = 0 To PVIndex1
            'computation of one edge of the normal
            PVIndex2 = (vertexIndex + 1) Mod (PVIndex1 + 1)
            vaReturnVal.X = vaReturnVal.X + (aCoords(vertexIndex).Y - aCoords(PVIndex2).Y) * (aCoords(vertexIndex).Z + aCoords(PVIndex2).Z)
            vaReturnVal.Y = vaReturnVal.Y + (aCoords(vertexIndex).Z - aCoords(PVIndex2).Z) * (aCoords(vertexIndex).X + aCoords(PVIndex2).X)
            vaReturnVal.Z = vaReturnVal.Z + (aCoords(vertexIndex).X - aCoords(PVIndex2).X) * (aCoords(vertexIndex).Y + aCoords(PVIndex2).Y)
        Next
        ' normalized new vector
        Return vaReturnVal.Normalized()

    End Function

    ''' <summary>
    ''' Even-odd crossing test. Returns -1 (odd number of crossings, inside) or 0, because Not on an
    ''' Integer flips 0 and -1.
    ''' </summary>
    Public Function PointInsidePoly(ByVal poly As Polygon, ByVal point As VOBJClasses.Structures.Point2d) As Integer
        ' Checks whether the point lies inside the polygon (crossing test)
        Dim c As Integer
        Dim j As Integer

        c = 0
        For i As Integer = 0 To poly.Items.Count - 1
            j = (i + 1) Mod poly.Items.Count
            ' The half-open Y test skips horizontal edges, so the division below never has a zero
            ' divisor, and a vertex shared by two edges is counted once.
            If (((poly.Item(i).Y <= point.y) And (point.y < poly.Item(j).Y)) Or
                  ((poly.Item(j).Y <= point.y) And (point.y < poly.Item(i).Y))) And
               (point.x < (poly.Item(j).X - poly.Item(i).X) * (point.y - poly.Item(i).Y) /
              (poly.Item(j).Y - poly.Item(i).Y) + poly.Item(i).X) Then
                c = Not c
            End If
        Next
        Return c
    End Function

    ''' <summary>
    ''' Example: (1,0,0) × (0,1,0) gives (0,0,1); swapping the operands flips the sign.
    ''' </summary>
    Public Function VectorCrossProduct(ByVal A As VOBJClasses.Base.Vertex, ByVal B As VOBJClasses.Base.Vertex) As VOBJClasses.Base.Vertex
        ' Cross product of two vetors


        ' The cross product of two vectors is  a vector perpendicular to both
        Dim returnVector As New VOBJClasses.Base.Vertex(0, 0, 0)
        returnVector.X = Matrix2By2Determinant(A.Y, A.Z, B.Y, B.Z)
        returnVector.Y = -1 * Matrix2By2Determinant(A.X, A.Z, B.X, B.Z)
        returnVector.Z = Matrix2By2Determinant(A.X, A.Y, B.X, B.Y)
        VectorCrossProduct = returnVector
    End Function

    Public Function Matrix2By2Determinant(ByVal A As Double,
                                                             ByVal B As Double,
                                                             ByVal C As Double,
                                                             ByVal D As Double) As Double
        '   Returns the determinat of the following matrix:

        '                    A  B
        '                    C  D

        Matrix2By2Determinant = ((A * D) - (B * C))

    End Function

    Public Function VectorDotProduct(ByVal A As VOBJClasses.Base.Vertex, ByVal B As VOBJClasses.Base.Vertex) As Double
        ' Returns the dot product of two vectors
        Return A.X * B.X + A.Y * B.Y + A.Z * B.Z
    End Function

    ''' <summary>
    ''' Parameter order is X1, X2, Y1, Y2, for the vectors (X1,Y1) and (X2,Y2).
    ''' </summary>
    Public Function Points2DCrossProduct(ByVal X1 As Double,
                                    ByVal X2 As Double,
                                    ByVal Y1 As Double,
                                    ByVal Y2 As Double) As Double

        ' cross product of two 2D vectors

        Return X1 * Y2 - X2 * Y1
    End Function

    ''' <summary>
    ''' A1 to A3 are the x and B1 to B3 the y of three points; this is the cross product of edge 1→2
    ''' with edge 2→3. Example: (0,0),(1,0),(1,1) gives 1, a left turn.
    ''' </summary>
    Public Function CrossProduct(ByVal A1 As Double,
                                    ByVal A2 As Double,
                                    ByVal A3 As Double,
                                    ByVal B1 As Double,
                                    ByVal B2 As Double,
                                    ByVal B3 As Double) As Double
        ' Another approach for cross product
        Return (A2 - A1) * (B3 - B2) - (B2 - B1) * (A3 - A2)
    End Function

    Public Function VectorInput(ByVal x As Double,
                                    ByVal y As Double,
                                    ByVal z As Double) As VOBJClasses.Base.Vertex
        'Erzeugt einen Vertex aus den 3 Koordinaten

        Dim returnVector As VOBJClasses.Base.Vertex = New VOBJClasses.Base.Vertex(0, 0, 0)
        returnVector.X = x
        returnVector.Y = y
        returnVector.Z = z
        Return returnVector
    End Function
    Public Function isQuadClockWise(ByVal x1 As Double,
                                      ByVal x2 As Double,
                                      ByVal x3 As Double,
                                      ByVal x4 As Double,
                                      ByVal y1 As Double,
                                      ByVal y2 As Double,
                                      ByVal y3 As Double,
                                      ByVal y4 As Double) As Double
        ' Checks quad vertex ordering (clockwise or anti - clockwise)
        ' = (x1 * y2 - x2 * y1 + x2 * y3 - x3 * y2 + x3 * y4 - x4 * y3 + x4 * y1 - x1 * y4) * 0.5
        Return (x1 * y2 - x2 * y1 + x2 * y3 - x3 * y2 + x3 * y4 - x4 * y3 + x4 * y1 - x1 * y4) * 0.5
    End Function
    ''' <summary>
    ''' cz is zero for collinear points, which returns False, the default Boolean, the same as for
    ''' counter-clockwise.
    ''' </summary>
    Public Function IsTriangleClockwise(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Boolean
        'Fast clockwise check results for a single triangle
        Dim ox As Double = x2 - x1
        Dim oy As Double = y2 - y1
        Dim tx As Double = x3 - x1
        Dim ty As Double = y3 - y1
        Dim cz As Double = VectorCrossProduct(Me.VectorInput(ox, oy, 0), Me.VectorInput(tx, ty, 0)).Z
        If cz < 0 Then Return True
    End Function
    ''' <summary>
    ''' Angle at (commonX, commonY) between the rays to point 1 and point 2, in whole degrees from 0
    ''' to 180. Example: common (0,0), (1,0) and (0,1) give 90. When any two points coincide, 0 is
    ''' returned with no division by zero.
    ''' </summary>
    Public Function getAngleBetweenLinesVect(ByVal commonX As Double,
                                                                    ByVal commonY As Double,
                                                                    ByVal X1 As Double,
                                                                    ByVal Y1 As Double,
                                                                    ByVal X2 As Double,
                                                                    ByVal Y2 As Double) As Double
        ' This function will return the angle between two lines in 2D-space
        ' AngleCor = (xK-x1)*(xK-x2) + (yK-y1)*(yK-y2)
        '                / sqrt((xK-x1)^2 + (yK-y1)^2) * sqrt((xK-x2)^2 + (yK-y2)^2)
        '
        ' function derived from:
        ' (u,v) = ||u|| * ||v|| *cos(a)     -> cos(a) = (u,v) / ||u|| * ||v||
        ' the angel gets calculated by using the arcus cosinus function "invCos(ByVal X#) As Double" wich is
        ' writen likewise the vb Atan (cos = ankathete / hypotenuse)
        ' Atan(-X# / Sqr(-X# * X# + 1)) + 2 * Atan(1) = invcos
        Dim X1commonX As Double
        Dim X2commonX As Double
        Dim Y1commonY As Double
        Dim Y2commonY As Double
        Dim returnValue As Double = Nothing
        ' And binds tighter than Or, so this tests the three point pairs.
        If commonY = Y1 And commonX = X1 Or commonY = Y2 And commonX = X2 Or Y1 = Y2 And X1 = X2 Then
            ' Error: two of the points are identical
        Else
            X1commonX = CDbl(commonX - X1)
            Y1commonY = CDbl(commonY - Y1)
            X2commonX = CDbl(commonX - X2)
            Y2commonY = CDbl(commonY - Y2)
            ' Rounding may push the quotient just past ±1; invCos then returns 0.
            returnValue = Math.Round(RadianToDegree(invCos((X1commonX * X2commonX +
                  Y1commonY * Y2commonY) /
                 (Math.Sqrt(X1commonX ^ 2 + Y1commonY ^ 2) * Math.Sqrt(X2commonX ^ 2 + Y2commonY ^ 2)))), 0)
        End If

        Return returnValue
    End Function
    'Rotation order X,Y,Z !!!
    Public Function CalcXTransRot(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal anglex As Integer, ByVal angley As Integer, ByVal anglez As Integer, ByVal scalex As Double, ByVal scaley As Double, ByVal scalez As Double, ByVal xoff As Double) As Double
        ' calculates the rotated and scaled x coordinate

        Dim rotationangleX As Double = anglex * Math.PI / 180
        Dim rotationangleY As Double = angley * Math.PI / 180
        Dim rotationangleZ As Double = anglez * Math.PI / 180
        Dim x1 As Double
        Dim y1 As Double
        Dim z1 As Double
        Dim sinx As Double = Math.Sin(rotationangleX)
        Dim siny As Double = Math.Sin(rotationangleY)
        Dim sinz As Double = Math.Sin(rotationangleZ)
        y1 = Math.Cos(rotationangleY)
        z1 = Math.Cos(rotationangleZ)
        Dim part1 As Double = y1 * z1 * x * scalex
        Dim part2 As Double = y1 * sinz * y * scaley
        Dim part3 As Double = siny * z * scalez

        x1 = part1 - part2 + part3 + xoff

        Return x1

    End Function

    Public Function CalcYTransRot(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal anglex As Integer, ByVal angley As Integer, ByVal anglez As Integer, ByVal scalex As Double, ByVal scaley As Double, ByVal scalez As Double, ByVal yoff As Double) As Double
        ' calculates the rotated and scaled y coordinate

        Dim rotationangleX As Double = anglex * Math.PI / 180
        Dim rotationangleY As Double = angley * Math.PI / 180
        Dim rotationangleZ As Double = anglez * Math.PI / 180
        Dim x1 As Double
        Dim y1 As Double
        Dim z1 As Double
        Dim sinx As Double = Math.Sin(rotationangleX)
        Dim siny As Double = Math.Sin(rotationangleY)
        Dim sinz As Double = Math.Sin(rotationangleZ)
        x1 = Math.Cos(rotationangleX)
        y1 = Math.Cos(rotationangleY)
        z1 = Math.Cos(rotationangleZ)
        Dim part1 As Double = (x1 * sinz + sinx * siny * z1) * (x * scalex)
        Dim part2 As Double = (x1 * z1 - sinx * siny * sinz) * (y * scaley)
        Dim part3 As Double = sinx * y1 * (z * scalez)
        Dim y2 As Double = part1 + part2 - part3 + yoff

        Return y2

    End Function

    Public Function CalcZTransRot(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal anglex As Integer, ByVal angley As Integer, ByVal anglez As Integer, ByVal scalex As Double, ByVal scaley As Double, ByVal scalez As Double, ByVal Zoff As Double) As Double
        ' calculates the rotated and scaled z coordinate

        Dim rotationangleX As Double = anglex * Math.PI / 180
        Dim rotationangleY As Double = angley * Math.PI / 180
        Dim rotationangleZ As Double = anglez * Math.PI / 180
        Dim x1 As Double
        Dim y1 As Double
        Dim z1 As Double
        Dim z2 As Double
        Dim sinx As Double = Math.Sin(rotationangleX)
        Dim siny As Double = Math.Sin(rotationangleY)
        Dim sinz As Double = Math.Sin(rotationangleZ)
        x1 = Math.Cos(rotationangleX)
        y1 = Math.Cos(rotationangleY)
        z1 = Math.Cos(rotationangleZ)

        Dim part1 As Double = (sinx * sinz - x1 * siny * z1) * (x * scalex)
        Dim part2 As Double = (sinx * z1 + x1 * siny * sinz) * (y * scaley)
        Dim part3 As Double = x1 * y1 * (z * scalez)
        z2 = part1 + part2 + part3 + Zoff

        Return z2

    End Function
    ''' <summary>
    ''' constant is 360 * Sqrt(π), about 638.1, so depth moves a point by one pixel per 638.1 units
    ''' of z. Example: vx = 100, vz = 638.1, width 800 gives 499. Math.Round rounds halves to even,
    ''' so width 801 adds 400.
    ''' </summary>
    Public Function Calc2DX(ByVal vx As Double, ByVal vz As Double, ByVal CanvasWidth As Integer) As Integer
        'Returns a horitontal screen coordinate from world coordinates
        Dim vnx As Integer
        vnx = CInt(Math.Round(vx - vz / (constant), 0) + Math.Round(CanvasWidth / 2, 0))
        Return vnx

    End Function
    Public Function Calc2DY(ByVal vy As Double, ByVal vz As Double, ByVal CanvasHeight As Integer) As Integer
        'Returns a vertical screen coordinate from world coordinates
        Dim vny As Integer
        vny = CInt(Math.Round(vy - vz / (constant), 0) + Math.Round(CanvasHeight / 2, 0))
        Return vny
    End Function

    'Returns the sign of a value
    Public Shared Function vorzeichen(ByVal val As Double) As Integer
        If val = 0 Then Return 0
        If val > 0 Then Return 1
        Return -1
    End Function

    ''' <summary>
    ''' Sums the corner angles of the closed polyline in each projection. Each angle is rounded to
    ''' whole degrees, so the window allows one degree per corner: 4 points give 356 to 364.
    ''' </summary>
    Public Function QuadPolyIntersects(ByVal m_polys As ArrayList) As Boolean
        'Sums the angles of the polyline in the XY, YZ and XZ projections

        Dim i, i2, i3 As Integer
        Dim MinDegree As Double = Nothing, MaxDegree As Double = Nothing
        Dim res, resYZ, resXZ As Double

        res = 0
        resYZ = 0
        resXZ = 0

        MinDegree = CInt(360 - m_polys.Count)
        MaxDegree = CInt(360 + m_polys.Count)
        For i = 0 To m_polys.Count - 1
            'Start from 0...lenght to close polyline
            i2 = (i + 1) Mod m_polys.Count
            i3 = (i + 2) Mod m_polys.Count

            res += getAngleBetweenLinesVect(m_polys(i2).X, m_polys(i2).Y, m_polys(i).X,
              m_polys(i).Y, m_polys(i3).X, m_polys(i3).Y)

            resYZ += getAngleBetweenLinesVect(m_polys(i2).Y, m_polys(i2).Z, m_polys(i).Y,
            m_polys(i).Z, m_polys(i3).Y, m_polys(i3).Z)

            resXZ += getAngleBetweenLinesVect(m_polys(i2).X, m_polys(i2).Z, m_polys(i).X,
             m_polys(i).Z, m_polys(i3).X, m_polys(i3).Z)
        Next i

        StringFn.DebugWrite(String.Format("QuadPolyIntersects Determ. resXY: {0}, resYZ: " & resYZ & _
                            ", resXZ: " & resXZ, res, resYZ, resXZ))

        ' And binds tighter than Or, so each projection counts only when its sum is outside the
        ' window and non-zero; a zero sum means every corner in that projection was skipped or
        ' came out as 0.
        If ((res < MinDegree) Or (res > MaxDegree)) And res <> 0 Or ((resYZ < MinDegree) Or (resYZ > MaxDegree)) _
             And resYZ <> 0 Or ((resXZ < MinDegree) Or (resXZ > MaxDegree)) And resXZ <> 0 Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Lines are treated as infinite, so the point may lie outside both segments. Example:
    ''' (0,0)-(2,2) and (0,2)-(2,0) give CalcU = -8 and point (1,1).
    ''' </summary>
    Public Function IntersectionPoint(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double, _
                            ByVal X3 As Double, ByVal Y3 As Double, ByVal X4 As Double, ByVal Y4 As Double) As Object

        ' This function will compute the intersection point

        'This function will return nothing if the lines are on the same line or if
        '        the two lines are parallel

        'Declaring variables

        Dim CalcU As Double
        Dim IntReturn As Structures.Point2d = Nothing

        CalcU = ((X1 - X2) * (Y3 - Y4)) - ((Y1 - Y2) * (X3 - X4))

        Dim iPointX As Double = ((X2 - X1) * (X3 * Y4 - X4 * Y3) - (X4 - X3) * _
                (X1 * Y2 - X2 * Y1))
        Dim iPointY As Double = ((Y3 - Y4) * (X1 * Y2 - X2 * Y1) - (Y1 - Y2) * _
                (X3 * Y4 - X4 * Y3))
        ' CalcU is zero for parallel or identical lines; IntReturn then keeps its initial Nothing
        ' value.
        If CalcU <> 0 Then
            IntReturn = New Structures.Point2d()
            IntReturn.x = iPointX / CalcU
            IntReturn.y = iPointY / CalcU
        End If
        Return IntReturn
    End Function

    ''' <summary>
    ''' First and Last are inclusive indices valid in both arrays; ArrayPointer is swapped in step
    ''' with ArrayKey at every move. Ranges of one element or fewer return at once.
    ''' </summary>
    Public Sub SingleSort(ByVal ArrayKey() As Single, ByVal ArrayPointer() As Integer, ByVal First As Integer, ByVal Last As Integer)

        Dim LowPointer As Integer
        Dim HighPointer As Integer
        Dim Pointer As Integer
        Dim Key As Single

        If First >= Last Then Exit Sub
        If (Last - First) = 1 Then
            If ArrayKey(First) > ArrayKey(Last) Then
                SingleSwap(ArrayKey(First), ArrayKey(Last))
                IntegerSwap(ArrayPointer(First), ArrayPointer(Last))
            End If
            Exit Sub
        End If

        ' The random pivot is moved to Last so the partition loop can scan First to Last against
        ' Key.
        Pointer = IntegerRandom(First, Last)

        SingleSwap(ArrayKey(Last), ArrayKey(Pointer))
        IntegerSwap(ArrayPointer(Last), ArrayPointer(Pointer))
        Key = ArrayKey(Last)

        Do
            LowPointer = First
            HighPointer = Last

            ' Low stops at the first key above Key, high at the first key below it; equal keys are
            ' passed on both sides.
            Do While (LowPointer < HighPointer) And (ArrayKey(LowPointer) <= Key)
                LowPointer = LowPointer + 1
            Loop

            Do While (HighPointer > LowPointer) And (ArrayKey(HighPointer) >= Key)
                HighPointer = HighPointer - 1
            Loop

            If LowPointer < HighPointer Then
                SingleSwap(ArrayKey(LowPointer), ArrayKey(HighPointer))
                IntegerSwap(ArrayPointer(LowPointer), ArrayPointer(HighPointer))
            End If
        Loop While LowPointer < HighPointer


        SingleSwap(ArrayKey(LowPointer), ArrayKey(Last))
        IntegerSwap(ArrayPointer(LowPointer), ArrayPointer(Last))

        If (LowPointer - First) < (Last - LowPointer) Then
            SingleSort(ArrayKey, ArrayPointer, First, LowPointer - 1)
            SingleSort(ArrayKey, ArrayPointer, LowPointer + 1, Last)
        Else
            SingleSort(ArrayKey, ArrayPointer, LowPointer + 1, Last)
            SingleSort(ArrayKey, ArrayPointer, First, LowPointer - 1)
        End If

    End Sub

    Public Sub IntegerSwap(ByRef A As Integer, ByRef B As Integer)
        Dim Temp As Integer
        Temp = A
        A = B
        B = Temp
    End Sub

    Public Sub SingleSwap(ByRef A As Single, ByRef B As Single)
        Dim Temp As Single
        Temp = A
        A = B
        B = Temp
    End Sub

    ''' <summary>
    ''' Rnd is in [0, 1), so the result is Lower to Upper inclusive: 3 and 7 give 3 to 7. Randomize
    ''' reseeds from the system timer on every call.
    ''' </summary>
    Public Function IntegerRandom(ByVal Lower As Integer, ByVal Upper As Integer) As Integer
        Randomize()
        IntegerRandom = Int(Rnd() * (Upper - Lower + 1)) + Lower
    End Function

End Class


End Namespace
