' Stand-in for Managed DirectX 1.1, core namespace Microsoft.DirectX (Vector3, Matrix,
' GraphicsStream, DirectXException), written for this project because the real library cannot be
' had on this platform. Only the members the program calls are here. Vector3 and Matrix compute
' real results in Direct3D's left-handed, row-vector convention: a point is a row (x, y, z, 1)
' multiplied on the left of a matrix, so A * B applies A first and then B.

Namespace Microsoft.DirectX

    Public Structure Vector3
        Public X As Single
        Public Y As Single
        Public Z As Single

        Public Sub New(ByVal valueX As Single, ByVal valueY As Single, ByVal valueZ As Single)
            X = valueX
            Y = valueY
            Z = valueZ
        End Sub

        ''' <summary>
        ''' Transforms the point (X, Y, Z, 1) by the matrix and divides by the resulting w.
        ''' </summary>
        Public Shared Function TransformCoordinate(ByVal source As Vector3, ByVal sourceMatrix As Matrix) As Vector3
            Dim m As Matrix = sourceMatrix
            Dim x As Single = source.X * m.M11 + source.Y * m.M21 + source.Z * m.M31 + m.M41
            Dim y As Single = source.X * m.M12 + source.Y * m.M22 + source.Z * m.M32 + m.M42
            Dim z As Single = source.X * m.M13 + source.Y * m.M23 + source.Z * m.M33 + m.M43
            Dim w As Single = source.X * m.M14 + source.Y * m.M24 + source.Z * m.M34 + m.M44
            If w <> 0.0F AndAlso w <> 1.0F Then
                Return New Vector3(x / w, y / w, z / w)
            End If
            Return New Vector3(x, y, z)
        End Function

        Friend Shared Function Cross(ByVal a As Vector3, ByVal b As Vector3) As Vector3
            Return New Vector3(a.Y * b.Z - a.Z * b.Y, a.Z * b.X - a.X * b.Z, a.X * b.Y - a.Y * b.X)
        End Function

        Friend Shared Function Dot(ByVal a As Vector3, ByVal b As Vector3) As Single
            Return a.X * b.X + a.Y * b.Y + a.Z * b.Z
        End Function

        ''' <summary>
        ''' The zero vector is returned unchanged.
        ''' </summary>
        Friend Shared Function Normalize(ByVal v As Vector3) As Vector3
            Dim length As Single = CSng(Math.Sqrt(Dot(v, v)))
            If length = 0.0F Then
                Return v
            End If
            Return New Vector3(v.X / length, v.Y / length, v.Z / length)
        End Function
    End Structure

    ''' <summary>
    ''' A 4x4 matrix; Mrc is row r, column c. A new Matrix is all zeros.
    ''' </summary>
    Public Structure Matrix
        Public M11 As Single, M12 As Single, M13 As Single, M14 As Single
        Public M21 As Single, M22 As Single, M23 As Single, M24 As Single
        Public M31 As Single, M32 As Single, M33 As Single, M34 As Single
        Public M41 As Single, M42 As Single, M43 As Single, M44 As Single

        Private Shared Function IdentityMatrix() As Matrix
            Dim m As New Matrix
            m.M11 = 1.0F
            m.M22 = 1.0F
            m.M33 = 1.0F
            m.M44 = 1.0F
            Return m
        End Function

        Public Shared Function Multiply(ByVal left As Matrix, ByVal right As Matrix) As Matrix
            Dim a As Matrix = left
            Dim b As Matrix = right
            Dim r As New Matrix
            r.M11 = a.M11 * b.M11 + a.M12 * b.M21 + a.M13 * b.M31 + a.M14 * b.M41
            r.M12 = a.M11 * b.M12 + a.M12 * b.M22 + a.M13 * b.M32 + a.M14 * b.M42
            r.M13 = a.M11 * b.M13 + a.M12 * b.M23 + a.M13 * b.M33 + a.M14 * b.M43
            r.M14 = a.M11 * b.M14 + a.M12 * b.M24 + a.M13 * b.M34 + a.M14 * b.M44

            r.M21 = a.M21 * b.M11 + a.M22 * b.M21 + a.M23 * b.M31 + a.M24 * b.M41
            r.M22 = a.M21 * b.M12 + a.M22 * b.M22 + a.M23 * b.M32 + a.M24 * b.M42
            r.M23 = a.M21 * b.M13 + a.M22 * b.M23 + a.M23 * b.M33 + a.M24 * b.M43
            r.M24 = a.M21 * b.M14 + a.M22 * b.M24 + a.M23 * b.M34 + a.M24 * b.M44

            r.M31 = a.M31 * b.M11 + a.M32 * b.M21 + a.M33 * b.M31 + a.M34 * b.M41
            r.M32 = a.M31 * b.M12 + a.M32 * b.M22 + a.M33 * b.M32 + a.M34 * b.M42
            r.M33 = a.M31 * b.M13 + a.M32 * b.M23 + a.M33 * b.M33 + a.M34 * b.M43
            r.M34 = a.M31 * b.M14 + a.M32 * b.M24 + a.M33 * b.M34 + a.M34 * b.M44

            r.M41 = a.M41 * b.M11 + a.M42 * b.M21 + a.M43 * b.M31 + a.M44 * b.M41
            r.M42 = a.M41 * b.M12 + a.M42 * b.M22 + a.M43 * b.M32 + a.M44 * b.M42
            r.M43 = a.M41 * b.M13 + a.M42 * b.M23 + a.M43 * b.M33 + a.M44 * b.M43
            r.M44 = a.M41 * b.M14 + a.M42 * b.M24 + a.M43 * b.M34 + a.M44 * b.M44
            Return r
        End Function

        Public Shared Operator *(ByVal left As Matrix, ByVal right As Matrix) As Matrix
            Return Multiply(left, right)
        End Operator

        Public Shared Function Scaling(ByVal x As Single, ByVal y As Single, ByVal z As Single) As Matrix
            Dim m As New Matrix
            m.M11 = x
            m.M22 = y
            m.M33 = z
            m.M44 = 1.0F
            Return m
        End Function

        Public Shared Function Scaling(ByVal v As Vector3) As Matrix
            Return Scaling(v.X, v.Y, v.Z)
        End Function

        Public Shared Function Translation(ByVal x As Single, ByVal y As Single, ByVal z As Single) As Matrix
            Dim m As Matrix = IdentityMatrix()
            m.M41 = x
            m.M42 = y
            m.M43 = z
            Return m
        End Function

        Public Shared Function Translation(ByVal v As Vector3) As Matrix
            Return Translation(v.X, v.Y, v.Z)
        End Function

        ''' <summary>
        ''' Angles are in radians. Looking down the axis towards the origin, a positive angle turns
        ''' clockwise (left-handed). For example, RotationX(Pi/2) maps (0, 1, 0) to (0, 0, 1).
        ''' </summary>
        Public Shared Function RotationX(ByVal angle As Single) As Matrix
            Dim c As Single = CSng(Math.Cos(angle))
            Dim s As Single = CSng(Math.Sin(angle))
            Dim m As Matrix = IdentityMatrix()
            m.M22 = c
            m.M23 = s
            m.M32 = -s
            m.M33 = c
            Return m
        End Function

        ''' <summary>
        ''' RotationY(Pi/2) maps (0, 0, 1) to (1, 0, 0).
        ''' </summary>
        Public Shared Function RotationY(ByVal angle As Single) As Matrix
            Dim c As Single = CSng(Math.Cos(angle))
            Dim s As Single = CSng(Math.Sin(angle))
            Dim m As Matrix = IdentityMatrix()
            m.M11 = c
            m.M13 = -s
            m.M31 = s
            m.M33 = c
            Return m
        End Function

        ''' <summary>
        ''' RotationZ(Pi/2) maps (1, 0, 0) to (0, 1, 0).
        ''' </summary>
        Public Shared Function RotationZ(ByVal angle As Single) As Matrix
            Dim c As Single = CSng(Math.Cos(angle))
            Dim s As Single = CSng(Math.Sin(angle))
            Dim m As Matrix = IdentityMatrix()
            m.M11 = c
            m.M12 = s
            m.M21 = -s
            m.M22 = c
            Return m
        End Function

        ''' <summary>
        ''' Rotation by angle (radians) about an axis through the origin; the axis need not be of
        ''' unit length. About (0, 0, 1) it equals RotationZ(angle).
        ''' </summary>
        Public Shared Function RotationAxis(ByVal axisRotation As Vector3, ByVal angle As Single) As Matrix
            Dim a As Vector3 = Vector3.Normalize(axisRotation)
            Dim c As Single = CSng(Math.Cos(angle))
            Dim s As Single = CSng(Math.Sin(angle))
            Dim t As Single = 1.0F - c
            Dim m As Matrix = IdentityMatrix()
            m.M11 = t * a.X * a.X + c
            m.M12 = t * a.X * a.Y + s * a.Z
            m.M13 = t * a.X * a.Z - s * a.Y
            m.M21 = t * a.X * a.Y - s * a.Z
            m.M22 = t * a.Y * a.Y + c
            m.M23 = t * a.Y * a.Z + s * a.X
            m.M31 = t * a.X * a.Z + s * a.Y
            m.M32 = t * a.Y * a.Z - s * a.X
            m.M33 = t * a.Z * a.Z + c
            Return m
        End Function

        ''' <summary>
        ''' Roll about Z first, then pitch about X, then yaw about Y.
        ''' </summary>
        Public Shared Function RotationYawPitchRoll(ByVal yaw As Single, ByVal pitch As Single, ByVal roll As Single) As Matrix
            Return RotationZ(roll) * RotationX(pitch) * RotationY(yaw)
        End Function

        ''' <summary>
        ''' Left-handed view matrix: the eye goes to the origin, the line of sight to +Z and up to
        ''' +Y.
        ''' </summary>
        Public Shared Function LookAtLH(ByVal cameraPosition As Vector3, ByVal cameraTarget As Vector3, ByVal cameraUpVector As Vector3) As Matrix
            Dim zAxis As Vector3 = Vector3.Normalize(New Vector3(cameraTarget.X - cameraPosition.X, cameraTarget.Y - cameraPosition.Y, cameraTarget.Z - cameraPosition.Z))
            Dim xAxis As Vector3 = Vector3.Normalize(Vector3.Cross(cameraUpVector, zAxis))
            Dim yAxis As Vector3 = Vector3.Cross(zAxis, xAxis)
            Dim m As New Matrix
            m.M11 = xAxis.X
            m.M21 = xAxis.Y
            m.M31 = xAxis.Z
            m.M12 = yAxis.X
            m.M22 = yAxis.Y
            m.M32 = yAxis.Z
            m.M13 = zAxis.X
            m.M23 = zAxis.Y
            m.M33 = zAxis.Z
            m.M41 = -Vector3.Dot(xAxis, cameraPosition)
            m.M42 = -Vector3.Dot(yAxis, cameraPosition)
            m.M43 = -Vector3.Dot(zAxis, cameraPosition)
            m.M44 = 1.0F
            Return m
        End Function

        ''' <summary>
        ''' Left-handed perspective projection. fieldOfViewY is the vertical angle in radians and
        ''' aspectRatio is width / height. View depth znearPlane maps to 0 and zfarPlane to 1.
        ''' </summary>
        Public Shared Function PerspectiveFovLH(ByVal fieldOfViewY As Single, ByVal aspectRatio As Single, ByVal znearPlane As Single, ByVal zfarPlane As Single) As Matrix
            Dim yScale As Single = CSng(1.0 / Math.Tan(fieldOfViewY / 2.0))
            Dim xScale As Single = yScale / aspectRatio
            Dim m As New Matrix
            m.M11 = xScale
            m.M22 = yScale
            m.M33 = zfarPlane / (zfarPlane - znearPlane)
            m.M34 = 1.0F
            m.M43 = -znearPlane * zfarPlane / (zfarPlane - znearPlane)
            Return m
        End Function
    End Structure

    ''' <summary>
    ''' A stream over memory, handed out by locks and surface saves.
    ''' </summary>
    Public Class GraphicsStream
        Inherits System.IO.MemoryStream

        Friend Sub New()
        End Sub
    End Class

    Public Class DirectXException
        Inherits Exception

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

End Namespace
