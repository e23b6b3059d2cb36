' Converts Roll, Pitch and Yaw orientations to direction vectors and combines orientations
' component by component. The angle-based functions go through OrientationToVector. It turns Pitch
' and Yaw into a rotation matrix using MatrixMath and applies that matrix to the unit Z vector.
Namespace Support
<Serializable()>
Public Module OrientationMath
    Public Function OrientationReverse(a As Structures.Orientation) As Structures.Orientation
        ' Points the direction the other way by negating its vector and converting back, so the
        ' result comes from VectorToOrientation rather than from adjusting the angles directly.
        Return VectorToOrientation(VectorScale(OrientationToVector(a), -1))
    End Function
    Public Function OrientationAngle(a As Structures.Orientation, b As Structures.Orientation) As Single
        Return VectorAngle(OrientationToVector(a), OrientationToVector(b))
    End Function
    Public Function OrientationModulus(a As Structures.Orientation) As Single
        ' OrientationNull yields zero-angle rotations, which are exactly the identity, so this is
        ' the angle between a's direction and (0, 0, 1).
        Return VectorAngle(OrientationToVector(OrientationNull), OrientationToVector(a))
    End Function
    Public Function OrientationToVector(a As Structures.Orientation) As Structures.Vector
        Dim myMatrix As Structures.Matrix = MatrixIdentity()
        ' Starting from the identity, the first product just copies the X rotation by Pitch, and
        ' the Y rotation by Yaw is applied after it. Roll takes no part, so orientations that
        ' differ only in Roll give the same vector.
        myMatrix = MatrixDotProduct(myMatrix, TransformationRotate(1, a.Pitch)) : myMatrix = MatrixDotProduct(myMatrix, TransformationRotate(2, a.Yaw))
        Return VectorMatrixDotProductToVector(New Structures.Vector(0, 0, 1), myMatrix)
    End Function
    Public Function OrientationInput(Roll As Single, Pitch As Single, Yaw As Single) As Structures.Orientation
        Return New Structures.Orientation(Roll, Pitch, Yaw)
    End Function
    Public Function OrientationNull() As Structures.Orientation
        Return OrientationInput(0, 0, 0)
    End Function
    Public Function OrientationRandom() As Structures.Orientation
        ' Randomize reseeds from the system timer on each call; Rnd lies in [0, 1), so each angle
        ' falls in [−π, π).
        Randomize()
        Return New Structures.Orientation(((2 * Rnd() - 1) * Math.PI), ((2 * Rnd() - 1) * Math.PI), ((2 * Rnd() - 1) * Math.PI))
    End Function
    Public Function OrientationScale(a As Structures.Orientation, b As Single) As Structures.Orientation
        Return New Structures.Orientation(a.Roll * b, a.Pitch * b, a.Yaw * b)
    End Function
    Public Function OrientationAdd(a As Structures.Orientation, b As Structures.Orientation) As Structures.Orientation
        Return New Structures.Orientation(a.Roll + b.Roll, a.Pitch + b.Pitch, a.Yaw + b.Yaw)
    End Function
    Public Function OrientationInvert(a As Structures.Orientation) As Structures.Orientation
        ' Takes the reciprocal of each angle, not the opposite rotation; a zero component gives
        ' infinity.
        Return New Structures.Orientation(1 / a.Roll, 1 / a.Pitch, 1 / a.Yaw)
    End Function
    Public Function OrientationSubtract(a As Structures.Orientation, b As Structures.Orientation) As Structures.Orientation
        Return New Structures.Orientation(a.Roll - b.Roll, a.Pitch - b.Pitch, a.Yaw - b.Yaw)
    End Function
    Public Function OrientationPrint(a As Structures.Orientation) As String
        Return a.Roll & vbTab & a.Pitch & vbTab & a.Yaw
    End Function
    Public Function OrientationCompare(a As Structures.Orientation, b As Structures.Orientation) As Boolean
        ' Uses exact equality with no tolerance, and And evaluates all three tests; a NaN
        ' component never matches, not even against itself.
        If (a.Roll = b.Roll And a.Pitch = b.Pitch And a.Yaw = b.Yaw) Then Return True
        Return False
    End Function
End Module
End Namespace
