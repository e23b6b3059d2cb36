Namespace Support
    ''' <summary>
    ''' Vector, Vectrix and colour math as module functions. The degree-based transforms, the
    ''' projection and the polygon tests forward to a shared math3d instance.
    ''' </summary>
    Public Module VectorMath

        Private m_Math3d As New math3d()
        Private m_Random As New Random()

#Region "Forwarders to math3d"
        Public Function CalcXTransRot(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal anglex As Integer, ByVal angley As Integer, ByVal anglez As Integer, ByVal scalex As Double, ByVal scaley As Double, ByVal scalez As Double, ByVal xoff As Double) As Double
            Return m_Math3d.CalcXTransRot(x, y, z, anglex, angley, anglez, scalex, scaley, scalez, xoff)
        End Function

        Public Function CalcYTransRot(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal anglex As Integer, ByVal angley As Integer, ByVal anglez As Integer, ByVal scalex As Double, ByVal scaley As Double, ByVal scalez As Double, ByVal yoff As Double) As Double
            Return m_Math3d.CalcYTransRot(x, y, z, anglex, angley, anglez, scalex, scaley, scalez, yoff)
        End Function

        Public Function CalcZTransRot(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal anglex As Integer, ByVal angley As Integer, ByVal anglez As Integer, ByVal scalex As Double, ByVal scaley As Double, ByVal scalez As Double, ByVal zoff As Double) As Double
            Return m_Math3d.CalcZTransRot(x, y, z, anglex, angley, anglez, scalex, scaley, scalez, zoff)
        End Function

        Public Function Calc2DX(ByVal vx As Double, ByVal vz As Double, ByVal CanvasWidth As Integer) As Integer
            Return m_Math3d.Calc2DX(vx, vz, CanvasWidth)
        End Function

        Public Function Calc2DY(ByVal vy As Double, ByVal vz As Double, ByVal CanvasHeight As Integer) As Integer
            Return m_Math3d.Calc2DY(vy, vz, CanvasHeight)
        End Function

        Public Function VectorLength(ByVal v1 As Objects.VVertex, ByVal v2 As Objects.VVertex) As Double
            Return m_Math3d.VectorLength(v1, v2)
        End Function

        Public Function isPolyFlat(ByVal aCoords() As Base.Vertex) As Boolean
            Return m_Math3d.isPolyFlat(aCoords)
        End Function

        ''' <summary>
        ''' Accepts any collection of points (a polygon passes its List(Of VVertex)).
        ''' </summary>
        Public Function QuadPolyIntersects(ByVal Points As ICollection) As Boolean
            Return m_Math3d.QuadPolyIntersects(New ArrayList(Points))
        End Function
#End Region

#Region "Radian transforms"
        ''' <summary>
        ''' The point scaled by scale and rotated about X, Y and Z by angles in radians, the same
        ''' rotation as math3d.CalcXTransRot with whole degrees; element 0..2 is x, y, z.
        ''' </summary>
        Private Function RotateRad(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal ax As Double, ByVal ay As Double, ByVal az As Double, ByVal scale As Double) As Double()
            Dim sx As Double = Math.Sin(ax), cx As Double = Math.Cos(ax)
            Dim sy As Double = Math.Sin(ay), cy As Double = Math.Cos(ay)
            Dim sz As Double = Math.Sin(az), cz As Double = Math.Cos(az)
            x *= scale : y *= scale : z *= scale
            Return New Double() { _
                cy * cz * x - cy * sz * y + sy * z, _
                (cx * sz + sx * sy * cz) * x + (cx * cz - sx * sy * sz) * y - sx * cy * z, _
                (sx * sz - cx * sy * cz) * x + (sx * cz + cx * sy * sz) * y + cx * cy * z}
        End Function

        ''' <summary>
        ''' Rotated and uniformly scaled x coordinate plus xoff; angles in radians.
        ''' </summary>
        Public Function CalcXTransRotRad(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal anglex As Double, ByVal angley As Double, ByVal anglez As Double, ByVal scale As Double, ByVal xoff As Double) As Double
            Return RotateRad(x, y, z, anglex, angley, anglez, scale)(0) + xoff
        End Function

        Public Function CalcYTransRotRad(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal anglex As Double, ByVal angley As Double, ByVal anglez As Double, ByVal scale As Double, ByVal yoff As Double) As Double
            Return RotateRad(x, y, z, anglex, angley, anglez, scale)(1) + yoff
        End Function

        Public Function CalcZTransRotRad(ByVal x As Double, ByVal y As Double, ByVal z As Double, ByVal anglex As Double, ByVal angley As Double, ByVal anglez As Double, ByVal scale As Double, ByVal zoff As Double) As Double
            Return RotateRad(x, y, z, anglex, angley, anglez, scale)(2) + zoff
        End Function
#End Region

#Region "Vector"
        Public Function VectorScale(ByVal a As Structures.Vector, ByVal b As Single) As Structures.Vector
            Return New Structures.Vector(a.X * b, a.Y * b, a.Z * b)
        End Function

        ''' <summary>
        ''' Inverse of OrientationMath.OrientationToVector, which turns Pitch and Yaw into
        ''' (cos P sin Y, -sin P, cos P cos Y). Roll is 0; the zero vector gives the null orientation.
        ''' </summary>
        Public Function VectorToOrientation(ByVal a As Structures.Vector) As Structures.Orientation
            If a.X = 0 And a.Y = 0 And a.Z = 0 Then Return New Structures.Orientation(0, 0, 0)
            Dim pitch As Double = Math.Atan2(-a.Y, Math.Sqrt(a.X * a.X + a.Z * a.Z))
            Dim yaw As Double = Math.Atan2(a.X, a.Z)
            Return New Structures.Orientation(0, CSng(pitch), CSng(yaw))
        End Function

        ''' <summary>
        ''' Angle between the two directions in radians, 0 to π; 0 if either is the zero vector.
        ''' </summary>
        Public Function VectorAngle(ByVal a As Structures.Vector, ByVal b As Structures.Vector) As Single
            Dim cx As Double = CDbl(a.Y) * b.Z - CDbl(a.Z) * b.Y
            Dim cy As Double = CDbl(a.Z) * b.X - CDbl(a.X) * b.Z
            Dim cz As Double = CDbl(a.X) * b.Y - CDbl(a.Y) * b.X
            Dim dot As Double = CDbl(a.X) * b.X + CDbl(a.Y) * b.Y + CDbl(a.Z) * b.Z
            Dim cross As Double = Math.Sqrt(cx * cx + cy * cy + cz * cz)
            If cross = 0 And dot = 0 Then Return 0
            Return CSng(Math.Atan2(cross, dot))
        End Function

        ''' <summary>
        ''' The point a as row vector (x, y, z, 1) times b, the convention of
        ''' MatrixMath.TransformationRotate; the fourth component of the result is dropped.
        ''' </summary>
        Public Function VectorMatrixDotProductToVector(ByVal a As Structures.Vector, ByVal b As Structures.Matrix) As Structures.Vector
            Dim v As New Structures.Vectrix(a.X, a.Y, a.Z, 1)
            Dim c As New Structures.Vectrix(b.a.X, b.b.X, b.c.X, b.d.X)
            Dim d As New Structures.Vectrix(b.a.Y, b.b.Y, b.c.Y, b.d.Y)
            Dim e As New Structures.Vectrix(b.a.Z, b.b.Z, b.c.Z, b.d.Z)
            Return New Structures.Vector(VectrixDotProduct(v, c), VectrixDotProduct(v, d), VectrixDotProduct(v, e))
        End Function
#End Region

#Region "Vectrix"
        ''' <summary>
        ''' Exact equality of all four components.
        ''' </summary>
        Public Function VectrixCompare(ByVal a As Structures.Vectrix, ByVal b As Structures.Vectrix) As Boolean
            Return a.X = b.X And a.Y = b.Y And a.Z = b.Z And a.s = b.s
        End Function

        ''' <summary>
        ''' Each component uniformly random in [-1, 1).
        ''' </summary>
        Public Function VectrixRandom() As Structures.Vectrix
            Return New Structures.Vectrix(CSng(2 * m_Random.NextDouble() - 1), CSng(2 * m_Random.NextDouble() - 1), CSng(2 * m_Random.NextDouble() - 1), CSng(2 * m_Random.NextDouble() - 1))
        End Function

        ''' <summary>
        ''' A new (1, 1, 1, 1) on each call.
        ''' </summary>
        Public Function VectrixUnit() As Structures.Vectrix
            Return New Structures.Vectrix(1, 1, 1, 1)
        End Function

        Public Function VectrixScale(ByVal a As Structures.Vectrix, ByVal b As Single) As Structures.Vectrix
            Return New Structures.Vectrix(a.X * b, a.Y * b, a.Z * b, a.s * b)
        End Function

        ''' <summary>
        ''' Sum of the products of all four components.
        ''' </summary>
        Public Function VectrixDotProduct(ByVal a As Structures.Vectrix, ByVal b As Structures.Vectrix) As Single
            Return a.X * b.X + a.Y * b.Y + a.Z * b.Z + a.s * b.s
        End Function

        ''' <summary>
        ''' Component-wise product.
        ''' </summary>
        Public Function VectrixMultiply(ByVal a As Structures.Vectrix, ByVal b As Structures.Vectrix) As Structures.Vectrix
            Return New Structures.Vectrix(a.X * b.X, a.Y * b.Y, a.Z * b.Z, a.s * b.s)
        End Function

        Public Function VectrixAdd(ByVal a As Structures.Vectrix, ByVal b As Structures.Vectrix) As Structures.Vectrix
            Return New Structures.Vectrix(a.X + b.X, a.Y + b.Y, a.Z + b.Z, a.s + b.s)
        End Function

        Public Function VectrixSubtract(ByVal a As Structures.Vectrix, ByVal b As Structures.Vectrix) As Structures.Vectrix
            Return New Structures.Vectrix(a.X - b.X, a.Y - b.Y, a.Z - b.Z, a.s - b.s)
        End Function

        ''' <summary>
        ''' a + (b - a) * Alpha: Alpha 0 gives a, 1 gives b.
        ''' </summary>
        Public Function VectrixInterpolate(ByVal a As Structures.Vectrix, ByVal b As Structures.Vectrix, ByVal Alpha As Single) As Structures.Vectrix
            Return New Structures.Vectrix(a.X + (b.X - a.X) * Alpha, a.Y + (b.Y - a.Y) * Alpha, a.Z + (b.Z - a.Z) * Alpha, a.s + (b.s - a.s) * Alpha)
        End Function
#End Region

#Region "Colours"
        ''' <summary>
        ''' The colour Alpha of the way from a to b (all four channels, rounded and kept in 0..255):
        ''' 0 gives a, 1 gives b, 0.5 the middle.
        ''' </summary>
        Public Function ColorInterpolate(ByVal a As Base.Color, ByVal b As Base.Color, ByVal Alpha As Single) As Base.Color
            Return New Base.Color(Mix(a.R, b.R, Alpha), Mix(a.G, b.G, Alpha), Mix(a.B, b.B, Alpha), Mix(a.Alpha, b.Alpha, Alpha))
        End Function

        Private Function Mix(ByVal a As Integer, ByVal b As Integer, ByVal t As Double) As Integer
            Return Math.Max(0, Math.Min(255, CInt(Math.Round(a + (b - a) * t))))
        End Function

        ''' <summary>
        ''' Recolours the polygons of oV with a gradient from ColorFrom to ColorTo along an axis
        ''' (Direction 1 = X, 2 = Y, 3 = Z, as ColorGrid.GradientDirections), placing each polygon
        ''' by its centre between the lowest and highest centre. Exponent shapes the ramp (1 is
        ''' linear, above 1 stays near ColorFrom longer). The palette is replaced by the gradient
        ''' colours, at most 99 steps. 3DBall objects have no palette and are refused.
        ''' </summary>
        Public Sub SetMeshColorGradient(ByVal oV As Objects.VOBJ, ByVal Direction As Integer, ByVal ColorFrom As Base.Color, ByVal ColorTo As Base.Color, ByVal Exponent As Double)
            If oV Is Nothing OrElse oV.Surfaces.Count = 0 Then Return
            If StrComp(oV.FX, "3DBall", CompareMethod.Text) = 0 Then
                Main.sysMessages.AddError("Color gradients cannot be applied to 3DBall Objects, because they do not have Color Definitions.")
                Return
            End If
            If Exponent <= 0 Then Exponent = 1

            Dim polys As List(Of Objects.Polygon) = oV.Surfaces.Items
            Dim pos(polys.Count - 1) As Double
            Dim lo As Double = Double.MaxValue, hi As Double = Double.MinValue
            For i As Integer = 0 To polys.Count - 1
                Dim c As Objects.VVertex = polys(i).PolyCenter()
                Select Case Direction
                    Case 2 : pos(i) = c.Y
                    Case 3 : pos(i) = c.Z
                    Case Else : pos(i) = c.X
                End Select
                lo = Math.Min(lo, pos(i))
                hi = Math.Max(hi, pos(i))
            Next

            Dim steps As Integer = Math.Min(99, polys.Count)
            Dim palette As New Dictionary(Of Integer, Objects.VColor)
            oV.Colors.Clear()
            For i As Integer = 0 To polys.Count - 1
                Dim t As Double = 0
                If hi > lo Then t = ((pos(i) - lo) / (hi - lo)) ^ Exponent
                Dim stp As Integer = 0
                If steps > 1 Then stp = CInt(Math.Round(t * (steps - 1)))
                Dim col As Base.Color = ColorInterpolate(ColorFrom, ColorTo, CSng(If(steps > 1, stp / (steps - 1), 0)))
                Dim key As Integer = (col.R << 16) Or (col.G << 8) Or col.B
                Dim vc As Objects.VColor = Nothing
                If Not palette.TryGetValue(key, vc) Then
                    vc = New Objects.VColor(1, col.R, col.G, col.B)
                    oV.Colors.AddByRef(vc)
                    palette.Add(key, vc)
                End If
                SetPolygonColor(polys(i), vc)
            Next
            oV.Colors.ClearSourceReferenceList()
            oV.Modified = True
        End Sub

        ''' <summary>
        ''' Polygon.Color ignores a new colour with the same RGB as the old one, which would leave
        ''' the polygon on an object that is no longer in the palette; such a polygon is switched
        ''' through a different colour first.
        ''' </summary>
        Private Sub SetPolygonColor(ByVal p As Objects.Polygon, ByVal vc As Objects.VColor)
            p.Color = vc
            If p.Color IsNot vc Then
                p.Color = New Objects.VColor(1, (vc.R + 1) Mod 256, vc.G, vc.B)
                p.Color = vc
            End If
        End Sub

        ''' <summary>
        ''' Moves every palette colour of oV BlendRate of the way towards BlendColor, and every
        ''' polygon's alpha the same way towards Alpha. BlendRate is limited to 0 (no change)
        ''' through 1 (all BlendColor and Alpha).
        ''' </summary>
        Public Sub BlendMeshColor(ByVal oV As Objects.VOBJ, ByVal BlendColor As Base.Color, ByVal Alpha As Integer, ByVal BlendRate As Double)
            If oV Is Nothing Then Return
            Dim rate As Double = Math.Max(0, Math.Min(1, BlendRate))
            For Each vc As Objects.VColor In oV.Colors.Items
                Dim col As Base.Color = ColorInterpolate(vc, BlendColor, CSng(rate))
                vc.R = col.R
                vc.G = col.G
                vc.B = col.B
            Next
            For Each p As Objects.Polygon In oV.Surfaces.Items
                p.Alpha = Mix(p.Alpha, Alpha, rate)
            Next
            oV.Modified = True
        End Sub
#End Region

    End Module
End Namespace
