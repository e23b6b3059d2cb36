' Provides 4×4 matrix arithmetic on Structures.Matrix values, each held as four Vectrix rows a, b,
' c, d with components X, Y, Z, s. The row-wise helpers pass each row to the matching Vectrix
' function, while the true matrix product is MatrixDotProduct. Inversion chains several of these
' functions: cofactors from the 3×3 determinant, scaling by the reciprocal of the 4×4 determinant,
' then a transpose. MatrixDivide builds on that inverse, and TransformationRotate supplies the
' rotations that OrientationMath multiplies together.
Namespace Support
<Serializable()>
Public Module MatrixMath
#Region "Transformation"
    ''' <summary>
    ''' Builds a rotation about X (Axis 1), Y (2) or Z (3) by Angle in radians, as Math.Cos and
    ''' Math.Sin expect; any other axis returns Nothing, the type's default value. For Axis 3 and
    ''' Angle π/2 the rows come out near (0,1,0,0), (−1,0,0,0), (0,0,1,0), (0,0,0,1), with the
    ''' cosines only approximately zero.
    ''' </summary>
    Public Function TransformationRotate(Axis As Integer, Angle As Single) As Structures.Matrix
        Select Case Axis
            Case Is = 1
                Return MatrixInput(New Structures.Vectrix(1, 0, 0, 0), New Structures.Vectrix(0, Math.Cos(Angle), Math.Sin(Angle), 0), New Structures.Vectrix(0, -Math.Sin(Angle), Math.Cos(Angle), 0), New Structures.Vectrix(0, 0, 0, 1))
            Case Is = 2
                Return MatrixInput(New Structures.Vectrix(Math.Cos(Angle), 0, -Math.Sin(Angle), 0), New Structures.Vectrix(0, 1, 0, 0), New Structures.Vectrix(Math.Sin(Angle), 0, Math.Cos(Angle), 0), New Structures.Vectrix(0, 0, 0, 1))
            Case Is = 3
                Return MatrixInput(New Structures.Vectrix(Math.Cos(Angle), Math.Sin(Angle), 0, 0), New Structures.Vectrix(-Math.Sin(Angle), Math.Cos(Angle), 0, 0), New Structures.Vectrix(0, 0, 1, 0), New Structures.Vectrix(0, 0, 0, 1))
            Case Else
                Return Nothing
        End Select
    End Function
#End Region
#Region "Determinant"
    ''' <summary>
    ''' For rows (1,2) and (3,4) this gives 1·4 − 2·3 = −2.
    ''' </summary>
    Public Function Matrix2By2Determinant(a As Single, b As Single, c As Single, d As Single) As Single
        Return a * d - b * c
    End Function
    Public Function Matrix3By3Determinant(a As Single, b As Single, c As Single, d As Single, E As Single, F As Single, G As Single, H As Single, I As Single) As Single
        ' Cofactor expansion along the first row a, b, c; each 2×2 minor drops that entry's row
        ' and column, and the middle term is subtracted.
        Return a * (Matrix2By2Determinant(E, F, H, I)) - b * (Matrix2By2Determinant(d, F, G, I)) + c * (Matrix2By2Determinant(d, E, G, H))
    End Function
    Public Function Matrix4By4Determinant(a As Single, b As Single, c As Single, d As Single, E As Single, F As Single, G As Single, H As Single, I As Single, J As Single, K As Single, l As Single, M As Single, N As Single, o As Single, P As Single) As Single
        ' The same expansion one size up along the first row, with signs +, −, +, −; each 3×3 call
        ' works on the three lower rows with the entry's column removed.
        Return a * Matrix3By3Determinant(F, G, H, J, K, l, N, o, P) - b * Matrix3By3Determinant(E, G, H, I, K, l, M, o, P) + c * Matrix3By3Determinant(E, F, H, I, J, l, M, N, P) - d * Matrix3By3Determinant(E, F, G, I, J, K, M, N, o)
    End Function
#End Region
#Region "Compare"
    Public Function MatrixCompare(a As Structures.Matrix, b As Structures.Matrix) As Boolean
        ' Uses And rather than AndAlso, so all four row comparisons run; the result is True only
        ' when every row pair matches under VectrixCompare.
        If VectrixCompare(a.a, b.a) And VectrixCompare(a.b, b.b) And VectrixCompare(a.c, b.c) And VectrixCompare(a.d, b.d) Then Return True
        Return False
    End Function
#End Region
#Region "Division"
    Public Function MatrixDeterminant(a As Structures.Matrix) As Single
        ' Passes the rows in order, so row a is the row being expanded; for the identity only the
        ' diagonal term survives and the result is 1.
        Return Matrix4By4Determinant(a.a.X, a.a.Y, a.a.Z, a.a.s, a.b.X, a.b.Y, a.b.Z, a.b.s, a.c.X, a.c.Y, a.c.Z, a.c.s, a.d.X, a.d.Y, a.d.Z, a.d.s)
    End Function
    Public Function MatrixDivide(a As Structures.Matrix, b As Structures.Matrix) As Structures.Matrix
        ' Right division: a times the inverse of b, in that order, since the matrix product is not
        ' commutative.
        Return MatrixDotProduct(a, MatrixInvert(b))
    End Function
#End Region
#Region "Invert"
    Public Function MatrixTranspose(a As Structures.Matrix) As Structures.Matrix
        ' Row i of the result is column i of a, which lets MatrixDotProduct pair rows with rows.
        Return New Structures.Matrix(New Structures.Vectrix(a.a.X, a.b.X, a.c.X, a.d.X), New Structures.Vectrix(a.a.Y, a.b.Y, a.c.Y, a.d.Y), New Structures.Vectrix(a.a.Z, a.b.Z, a.c.Z, a.d.Z), New Structures.Vectrix(a.a.s, a.b.s, a.c.s, a.d.s))
    End Function
    Public Function MatrixIdentity() As Structures.Matrix
        Return New Structures.Matrix(New Structures.Vectrix(1, 0, 0, 0), New Structures.Vectrix(0, 1, 0, 0), New Structures.Vectrix(0, 0, 1, 0), New Structures.Vectrix(0, 0, 0, 1))
    End Function
    Public Function MatrixInvert(a As Structures.Matrix) As Structures.Matrix
        ' Each entry of b receives the signed minor of the same entry in a: delete that entry's
        ' row and column, take the 3×3 determinant of what remains, and flip the sign on a
        ' checkerboard that starts with + at the top left.
        Dim b As New Structures.Matrix(Nothing, Nothing, Nothing, Nothing)
        b.a.X = +Matrix3By3Determinant(a.b.Y, a.b.Z, a.b.s, a.c.Y, a.c.Z, a.c.s, a.d.Y, a.d.Z, a.d.s)
        b.a.Y = -Matrix3By3Determinant(a.b.X, a.b.Z, a.b.s, a.c.X, a.c.Z, a.c.s, a.d.X, a.d.Z, a.d.s)
        b.a.Z = +Matrix3By3Determinant(a.b.X, a.b.Y, a.b.s, a.c.X, a.c.Y, a.c.s, a.d.X, a.d.Y, a.d.s)
        b.a.s = -Matrix3By3Determinant(a.b.X, a.b.Y, a.b.Z, a.c.X, a.c.Y, a.c.Z, a.d.X, a.d.Y, a.d.Z)
        b.b.X = -Matrix3By3Determinant(a.a.Y, a.a.Z, a.a.s, a.c.Y, a.c.Z, a.c.s, a.d.Y, a.d.Z, a.d.s)
        b.b.Y = +Matrix3By3Determinant(a.a.X, a.a.Z, a.a.s, a.c.X, a.c.Z, a.c.s, a.d.X, a.d.Z, a.d.s)
        b.b.Z = -Matrix3By3Determinant(a.a.X, a.a.Y, a.a.s, a.c.X, a.c.Y, a.c.s, a.d.X, a.d.Y, a.d.s)
        b.b.s = +Matrix3By3Determinant(a.a.X, a.a.Y, a.a.Z, a.c.X, a.c.Y, a.c.Z, a.d.X, a.d.Y, a.d.Z)
        b.c.X = +Matrix3By3Determinant(a.a.Y, a.a.Z, a.a.s, a.b.Y, a.b.Z, a.b.s, a.d.Y, a.d.Z, a.d.s)
        b.c.Y = -Matrix3By3Determinant(a.a.X, a.a.Z, a.a.s, a.b.X, a.b.Z, a.b.s, a.d.X, a.d.Z, a.d.s)
        b.c.Z = +Matrix3By3Determinant(a.a.X, a.a.Y, a.a.s, a.b.X, a.b.Y, a.b.s, a.d.X, a.d.Y, a.d.s)
        b.c.s = -Matrix3By3Determinant(a.a.X, a.a.Y, a.a.Z, a.b.X, a.b.Y, a.b.Z, a.d.X, a.d.Y, a.d.Z)
        b.d.X = -Matrix3By3Determinant(a.a.Y, a.a.Z, a.a.s, a.b.Y, a.b.Z, a.b.s, a.c.Y, a.c.Z, a.c.s)
        b.d.Y = +Matrix3By3Determinant(a.a.X, a.a.Z, a.a.s, a.b.X, a.b.Z, a.b.s, a.c.X, a.c.Z, a.c.s)
        b.d.Z = -Matrix3By3Determinant(a.a.X, a.a.Y, a.a.s, a.b.X, a.b.Y, a.b.s, a.c.X, a.c.Y, a.c.s)
        b.d.s = +Matrix3By3Determinant(a.a.X, a.a.Y, a.a.Z, a.b.X, a.b.Y, a.b.Z, a.c.X, a.c.Y, a.c.Z)
        ' Scaling the cofactors by 1/det and transposing gives the inverse. For diag(2,2,2,2) det
        ' is 16 and each diagonal cofactor is 8, so the diagonal becomes 0.5. A zero determinant
        ' makes the Single division yield infinity, so the entries become infinite or NaN instead
        ' of raising an error.
        Return MatrixTranspose(MatrixScale(b, 1 / MatrixDeterminant(a)))
    End Function
#End Region
#Region "Output"
    Public Function MatrixPrint(a As Structures.Matrix) As String
        ' Prints four lines, one per row, with the components tab-separated in X, Y, Z, s order.
        Return a.a.X & vbTab & a.a.Y & vbTab & a.a.Z & vbTab & a.a.s & vbNewLine & a.b.X & vbTab & a.b.Y & vbTab & a.b.Z & vbTab & a.b.s & vbNewLine & a.c.X & vbTab & a.c.Y & vbTab & a.c.Z & vbTab & a.c.s & vbNewLine & a.d.X & vbTab & a.d.Y & vbTab & a.d.Z & vbTab & a.d.s
    End Function
#End Region
#Region "Randoms"
    Public Function MatrixRandom() As Structures.Matrix
        Return New Structures.Matrix(VectrixRandom(), VectrixRandom(), VectrixRandom(), VectrixRandom())
    End Function
    Public Function MatrixNull() As Structures.Matrix
        ' All sixteen entries are zero, unlike MatrixIdentity.
        Return New Structures.Matrix(New Structures.Vectrix(0, 0, 0, 0), New Structures.Vectrix(0, 0, 0, 0), New Structures.Vectrix(0, 0, 0, 0), New Structures.Vectrix(0, 0, 0, 0))
    End Function
    Public Function MatrixUnit() As Structures.Matrix
        Return New Structures.Matrix(VectrixUnit, VectrixUnit, VectrixUnit, VectrixUnit)
    End Function
#End Region
#Region "Scale"
    Public Function MatrixScale(a As Structures.Matrix, b As Single) As Structures.Matrix
        Return New Structures.Matrix(VectrixScale(a.a, b), VectrixScale(a.b, b), VectrixScale(a.c, b), VectrixScale(a.d, b))
    End Function
#End Region
#Region "Transforming"
    Public Function MatrixDotProduct(a As Structures.Matrix, b As Structures.Matrix) As Structures.Matrix
        ' Transposing b turns its columns into rows, so entry (i, j) of the result is
        ' VectrixDotProduct of row i of a with column j of b. Operand order matters, and
        ' OrientationToVector relies on it when it chains rotations.
        Dim c As Structures.Matrix = MatrixTranspose(b)
        Return New Structures.Matrix(New Structures.Vectrix(VectrixDotProduct(a.a, c.a), VectrixDotProduct(a.a, c.b), VectrixDotProduct(a.a, c.c), VectrixDotProduct(a.a, c.d)), New Structures.Vectrix(VectrixDotProduct(a.b, c.a), VectrixDotProduct(a.b, c.b), VectrixDotProduct(a.b, c.c), VectrixDotProduct(a.b, c.d)), New Structures.Vectrix(VectrixDotProduct(a.c, c.a), VectrixDotProduct(a.c, c.b), VectrixDotProduct(a.c, c.c), VectrixDotProduct(a.c, c.d)), New Structures.Vectrix(VectrixDotProduct(a.d, c.a), VectrixDotProduct(a.d, c.b), VectrixDotProduct(a.d, c.c), VectrixDotProduct(a.d, c.d)))
    End Function
#End Region
#Region "Mathematics"
    Public Function MatrixMultiply(a As Structures.Matrix, b As Structures.Matrix) As Structures.Matrix
        ' Pairs row a with row a, b with b, and so on; each result row depends only on the
        ' matching rows, so this is not the matrix product, which is MatrixDotProduct.
        Return New Structures.Matrix(VectrixMultiply(a.a, b.a), VectrixMultiply(a.b, b.b), VectrixMultiply(a.c, b.c), VectrixMultiply(a.d, b.d))
    End Function
    Public Function MatrixAdd(a As Structures.Matrix, b As Structures.Matrix) As Structures.Matrix
        Return New Structures.Matrix(VectrixAdd(a.a, b.a), VectrixAdd(a.b, b.b), VectrixAdd(a.c, b.c), VectrixAdd(a.d, b.d))
    End Function
    Public Function MatrixSubtract(a As Structures.Matrix, b As Structures.Matrix) As Structures.Matrix
        Return New Structures.Matrix(VectrixSubtract(a.a, b.a), VectrixSubtract(a.b, b.b), VectrixSubtract(a.c, b.c), VectrixSubtract(a.d, b.d))
    End Function
    Public Function MatrixInterpolate(a As Structures.Matrix, b As Structures.Matrix, Alpha As Single) As Structures.Matrix
        ' Blends row by row, passing the same Alpha to each VectrixInterpolate call.
        Return New Structures.Matrix(VectrixInterpolate(a.a, b.a, Alpha), VectrixInterpolate(a.b, b.b, Alpha), VectrixInterpolate(a.c, b.c, Alpha), VectrixInterpolate(a.d, b.d, Alpha))
    End Function
#End Region
    Public Function MatrixInput(a As Structures.Vectrix, b As Structures.Vectrix, c As Structures.Vectrix, d As Structures.Vectrix) As Structures.Matrix
        ' Takes the four rows from top to bottom, the layout TransformationRotate uses for its
        ' rotations.
        Return New Structures.Matrix(a, b, c, d)
    End Function
End Module
End Namespace
