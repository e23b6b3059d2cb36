Imports Microsoft.DirectX

''' <summary>
''' The view frustum of a camera, taken from the view and projection matrices given to Update.
''' </summary>
Public Class Camera

    ''' <summary>
    ''' Six planes a*x + b*y + c*z + d = 0 with unit normals (a, b, c) pointing into the frustum, in
    ''' the order left, right, bottom, top, near, far. Row i holds a, b, c and d.
    ''' </summary>
    Private ReadOnly _planes(5, 3) As Single

    Public Sub New(ByVal view As Matrix, ByVal projection As Matrix)
        Update(view, projection)
    End Sub

    Public Sub Update(ByVal view As Matrix, ByVal projection As Matrix)
        Dim m As Matrix = Matrix.Multiply(view, projection)
        ' A world point p lies in the frustum when its clip coordinates (x, y, z, w) = p * m satisfy
        ' -w <= x <= w, -w <= y <= w and 0 <= z <= w. Each of these six conditions is linear in p,
        ' and its coefficients come from the columns of m.
        SetPlane(0, m.M14 + m.M11, m.M24 + m.M21, m.M34 + m.M31, m.M44 + m.M41)
        SetPlane(1, m.M14 - m.M11, m.M24 - m.M21, m.M34 - m.M31, m.M44 - m.M41)
        SetPlane(2, m.M14 + m.M12, m.M24 + m.M22, m.M34 + m.M32, m.M44 + m.M42)
        SetPlane(3, m.M14 - m.M12, m.M24 - m.M22, m.M34 - m.M32, m.M44 - m.M42)
        SetPlane(4, m.M13, m.M23, m.M33, m.M43)
        SetPlane(5, m.M14 - m.M13, m.M24 - m.M23, m.M34 - m.M33, m.M44 - m.M43)
    End Sub

    ''' <summary>
    ''' False only when the sphere lies wholly outside one of the six planes. A sphere just outside
    ''' a corner of the frustum can still give True.
    ''' </summary>
    Public Function IsInViewFrustum(ByVal x As Single, ByVal y As Single, ByVal z As Single, ByVal radius As Single) As Boolean
        For i As Integer = 0 To 5
            If _planes(i, 0) * x + _planes(i, 1) * y + _planes(i, 2) * z + _planes(i, 3) < -radius Then
                Return False
            End If
        Next
        Return True
    End Function

    Private Sub SetPlane(ByVal index As Integer, ByVal a As Single, ByVal b As Single, ByVal c As Single, ByVal d As Single)
        ' Dividing by the normal's length makes the left side the signed distance from the plane.
        Dim length As Single = CSng(Math.Sqrt(a * a + b * b + c * c))
        If length = 0.0F Then
            length = 1.0F
        End If
        _planes(index, 0) = a / length
        _planes(index, 1) = b / length
        _planes(index, 2) = c / length
        _planes(index, 3) = d / length
    End Sub
End Class
