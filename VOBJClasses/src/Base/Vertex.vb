' Holds a mutable 3D point or vector (X, Y, Z) along with a colour, U/V/W values and the extra
' fields Vx/Vy/Vz and dX/dy. Most operations change the instance in place: Add, Subtract,
' Multiply, Divide, Flip, Translate, Scale, Rotate, Transform, Precision, SetMax and SetMin.
' Normalized, GetMax and GetMin instead build and return new Vertex objects. The normalized
' components and Magnitude are recomputed on every read, so they always follow the current
' coordinates. Rotate and Transform hand the per-axis math to VectorMath, and both constructors
' create the shared sysMessages object if it is still Nothing.
Imports VOBJClasses.Support

Namespace Base

<Serializable()> _
Public Class Vertex
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_X As Double = 0
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_Y As Double = 0
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_Z As Double = 0
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_VertexColor As New Color(0, 0, 0, 255)
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_U As Double = 0
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_V As Double = 0
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_W As Double = 0
    ''' <summary>
    ''' Vx, Vy, Vz, dX and dY are only read and written through their own properties, so no
    ''' arithmetic, rotation or precision call here changes them.
    ''' </summary>
    Private m_Vx As Double = 0
    Private m_Vy As Double = 0
    Private m_Vz As Double = 0
    Private m_dX As Integer = 0
    Private m_dY As Integer = 0
    Public Property X() As Double
        Get
            Return m_X
        End Get
        Set(ByVal Value As Double)
            m_X = Value
        End Set
    End Property
    Public Property Y() As Double
        Get
            Return m_Y
        End Get
        Set(ByVal Value As Double)
            m_Y = Value
        End Set
    End Property
    Public Property Z() As Double
        Get
            Return m_Z
        End Get
        Set(ByVal Value As Double)
            m_Z = Value
        End Set
    End Property

    Public Property Vx() As Double
        Get
            Return m_Vx
        End Get
        Set(ByVal value As Double)
            m_Vx = value
        End Set
    End Property
    Public Property Vy() As Double
        Get
            Return m_Vy
        End Get
        Set(ByVal value As Double)
            m_Vy = value
        End Set
    End Property
    Public Property Vz() As Double
        Get
            Return m_Vz
        End Get
        Set(ByVal value As Double)
            m_Vz = value
        End Set
    End Property
    Public Property dX() As Integer
        Get
            Return m_dX
        End Get
        Set(ByVal value As Integer)
            m_dX = value
        End Set
    End Property
    ''' <summary>
    ''' Backs m_dY under the lowercase name dy; VB names are case-insensitive, so callers can write
    ''' it either way.
    ''' </summary>
    Public Property dy() As Integer
        Get
            Return m_dY
        End Get
        Set(ByVal value As Integer)
            m_dY = value
        End Set
    End Property
    Public Property U() As Double
        Get
            Return m_U
        End Get
        Set(ByVal Value As Double)
            m_U = Value
        End Set
    End Property
    Public Property V() As Double
        Get
            Return m_V
        End Get
        Set(ByVal Value As Double)
            m_V = Value
        End Set
    End Property
    Public Property W() As Double
        Get
            Return m_W
        End Get
        Set(ByVal Value As Double)
            m_W = Value
        End Set
    End Property
    Public Property VertexColor() As Color
        Get
            Return m_VertexColor
        End Get
        Set(ByVal Value As Color)
            m_VertexColor = Value
        End Set
    End Property
    ''' <summary>
    ''' Builds a fresh vertex from NX, NY and NZ. For example, (3,0,4) gives (0.6,0,0.8). A zero
    ''' vector gives (1,1,1). Colour and U/V/W are not copied.
    ''' </summary>
    Public ReadOnly Property Normalized() As Vertex
        Get
            Dim VectorTemp As New Vertex(0, 0, 0)
            VectorTemp.X = Me.NX
            VectorTemp.Y = Me.NY
            VectorTemp.Z = Me.NZ
            Return VectorTemp
        End Get
    End Property
    ''' <summary>
    ''' Joins the raw coordinates with sep using default number formatting. For example, (1,2.5,3)
    ''' gives "1,2.5,3" under a culture that uses a dot for decimals.
    ''' </summary>
    Public ReadOnly Property VertexString(Optional ByVal sep As String = ",") As String
        Get
            Return m_X & sep & m_Y & sep & m_Z
        End Get
    End Property
    ''' <summary>
    ''' Euclidean length, recomputed on each access; (3,0,4) gives 5.
    ''' </summary>
    Public ReadOnly Property Magnitude() As Double
        Get
            Return Math.Sqrt(m_X ^ 2 + m_Y ^ 2 + m_Z ^ 2)
        End Get
    End Property
    ''' <summary>
    ''' Divides by Magnitude when it is nonzero, and returns 1 for a zero vector instead of dividing
    ''' by zero. NY and NZ follow the same rule.
    ''' </summary>
    Public ReadOnly Property NX() As Double
        Get
            If Me.Magnitude <> 0 Then
                Return m_X / Me.Magnitude
            Else
                Return 1
            End If
        End Get
    End Property
    Public ReadOnly Property NY() As Double
        Get
            If Me.Magnitude <> 0 Then
                Return m_Y / Me.Magnitude
            Else
                Return 1
            End If
        End Get
    End Property
    Public ReadOnly Property NZ() As Double
        Get
            If Me.Magnitude <> 0 Then
                Return m_Z / Me.Magnitude
            Else
                Return 1
            End If
        End Get
    End Property
    ''' <summary>
    ''' i, j and k return the normalized components NX, NY and NZ, not the raw coordinates.
    ''' </summary>
    Public ReadOnly Property i() As Double
        Get
            Return Me.NX
        End Get
    End Property
    Public ReadOnly Property j() As Double
        Get
            Return Me.NY
        End Get
    End Property
    Public ReadOnly Property k() As Double
        Get
            Return Me.NZ
        End Get
    End Property
    ''' <summary>
    ''' Every construction checks sysMessages, so whichever vertex is built first creates it.
    ''' </summary>
    Public Sub New(Optional ByVal X As Double = 0, Optional ByVal Y As Double = 0, Optional ByVal Z As Double = 0)
        If sysMessages Is Nothing Then sysMessages = New Messages
        m_X = X
        m_Y = Y
        m_Z = Z
    End Sub
    ''' <summary>
    ''' Calls StringFn.MakeDArray once per coordinate with the same arguments and takes elements 0,
    ''' 1 and 2. The parsed result must therefore supply at least three values, and any values after
    ''' the third are ignored.
    ''' </summary>
    Public Sub New(ByVal str As String, Optional ByVal sep As String = "")
        If sysMessages Is Nothing Then sysMessages = New Messages
        m_X = StringFn.MakeDArray(str, sep)(0)
        m_Y = StringFn.MakeDArray(str, sep)(1)
        m_Z = StringFn.MakeDArray(str, sep)(2)
    End Sub
    ''' <summary>
    ''' Exact equality of X, Y and Z only, with no tolerance, so values that differ by rounding
    ''' compare unequal. Colour and U/V/W are ignored, and because And does not short-circuit, all
    ''' three comparisons always run.
    ''' </summary>
    Public Function Compare(ByVal Vertex As Vertex) As Boolean
        If m_X = Vertex.X And m_Y = Vertex.Y And m_Z = Vertex.Z Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Subtracts component by component in place; the argument is not modified.
    ''' </summary>
    Public Sub Subtract(ByVal Vertex As Vertex)
        m_X -= Vertex.X
        m_Y -= Vertex.Y
        m_Z -= Vertex.Z
    End Sub
    Public Sub Add(ByVal Vertex As Vertex)
        m_X += Vertex.X
        m_Y += Vertex.Y
        m_Z += Vertex.Z
    End Sub
    ''' <summary>
    ''' Componentwise product, not a dot or cross product; (1,2,3) times (4,5,6) gives (4,10,18).
    ''' </summary>
    Public Overloads Sub Multiply(ByVal Vertex As Vertex)
        m_X *= Vertex.X
        m_Y *= Vertex.Y
        m_Z *= Vertex.Z
    End Sub
    Public Overloads Sub Multiply(ByVal factor As Double)
        m_X *= factor
        m_Y *= factor
        m_Z *= factor
    End Sub
    ''' <summary>
    ''' A zero divisor leaves the vertex unchanged without any error.
    ''' </summary>
    Public Overloads Sub Divide(ByVal divisor As Double)
        If divisor <> 0 Then
            m_X /= divisor
            m_Y /= divisor
            m_Z /= divisor
        End If
    End Sub
    ''' <summary>
    ''' Each axis is checked on its own, and a zero component skips only that axis; (6,6,6) divided
    ''' by (2,0,3) gives (3,6,2).
    ''' </summary>
    Public Overloads Sub Divide(ByVal Vertex As Vertex)
        If Vertex.X <> 0 Then m_X /= Vertex.X
        If Vertex.Y <> 0 Then m_Y /= Vertex.Y
        If Vertex.Z <> 0 Then m_Z /= Vertex.Z
    End Sub
    Public Sub Flip()
        m_X *= -1
        m_Y *= -1
        m_Z *= -1
    End Sub
    Public Sub FlipX()
        m_X *= -1
    End Sub
    Public Sub FlipY()
        m_Y *= -1
    End Sub
    Public Sub FlipZ()
        m_Z *= -1
    End Sub
    ''' <summary>
    ''' Same effect as Add, but takes the three offsets as separate numbers.
    ''' </summary>
    Public Sub Translate(ByVal XVal As Double, ByVal YVal As Double, ByVal ZVal As Double)
        m_X += XVal
        m_Y += YVal
        m_Z += ZVal
    End Sub
    ''' <summary>
    ''' The original coordinates are copied into locals first, so each axis formula sees the
    ''' unrotated point. Writing m_X before computing dY would feed the new X into the Y and Z
    ''' formulas. Integer arguments select this overload, which passes scale 1 on each axis and
    ''' translation 0.
    ''' </summary>
    Public Overloads Sub Rotate(ByVal XRot As Integer, ByVal YRot As Integer, ByVal ZRot As Integer)
        Dim X As Double = m_X
        Dim Y As Double = m_Y
        Dim Z As Double = m_Z
        Dim dX As Double = VectorMath.CalcXTransRot(X, Y, Z, XRot, YRot, ZRot, 1, 1, 1, 0)
        Dim dY As Double = VectorMath.CalcYTransRot(X, Y, Z, XRot, YRot, ZRot, 1, 1, 1, 0)
        Dim dZ As Double = VectorMath.CalcZTransRot(X, Y, Z, XRot, YRot, ZRot, 1, 1, 1, 0)
        m_X = dX
        m_Y = dY
        m_Z = dZ
    End Sub

    ''' <summary>
    ''' Double arguments select this overload, which calls the ...Rad helpers with 1 and 0 as the
    ''' trailing arguments. A call such as Rotate(90, 0, 0.5) resolves here, not to the Integer
    ''' version.
    ''' </summary>
    Public Overloads Sub Rotate(ByVal XRot As Double, ByVal YRot As Double, ByVal ZRot As Double)
        Dim X As Double = m_X
        Dim Y As Double = m_Y
        Dim Z As Double = m_Z
        Dim dX As Double = VectorMath.CalcXTransRotRad(X, Y, Z, XRot, YRot, ZRot, 1, 0)
        Dim dY As Double = VectorMath.CalcYTransRotRad(X, Y, Z, XRot, YRot, ZRot, 1, 0)
        Dim dZ As Double = VectorMath.CalcZTransRotRad(X, Y, Z, XRot, YRot, ZRot, 1, 0)
        m_X = dX
        m_Y = dY
        m_Z = dZ
    End Sub
    ''' <summary>
    ''' Uses the same helpers and snapshot order as the Integer Rotate, but passes the caller's
    ''' per-axis scales and gives each axis its own translation value.
    ''' </summary>
    Public Sub Transform(ByVal XRot As Integer, ByVal YRot As Integer, ByVal ZRot As Integer, ByVal XScale As Double, ByVal YScale As Double, ByVal ZScale As Double, ByVal XTrans As Double, ByVal YTrans As Double, ByVal ZTrans As Double)
        Dim X As Double = m_X
        Dim Y As Double = m_Y
        Dim Z As Double = m_Z
        Dim dX As Double = VectorMath.CalcXTransRot(X, Y, Z, XRot, YRot, ZRot, XScale, YScale, ZScale, XTrans)
        Dim dY As Double = VectorMath.CalcYTransRot(X, Y, Z, XRot, YRot, ZRot, XScale, YScale, ZScale, YTrans)
        Dim dZ As Double = VectorMath.CalcZTransRot(X, Y, Z, XRot, YRot, ZRot, XScale, YScale, ZScale, ZTrans)
        m_X = dX
        m_Y = dY
        m_Z = dZ
    End Sub
    ''' <summary>
    ''' Multiplies each axis by its own factor, like Multiply(Vertex) but with separate numbers.
    ''' </summary>
    Public Sub Scale(ByVal Xf As Double, ByVal Yf As Double, ByVal Zf As Double)
        m_X *= Xf
        m_Y *= Yf
        m_Z *= Zf
    End Sub
    ''' <summary>
    ''' Rounds by formatting with "F" plus prec and parsing the text back with CDbl; both steps use
    ''' the current culture, so the round trip stays consistent. For example, 1.23456 with prec 2
    ''' becomes "1.23" and then 1.23. Any negative prec, including the default -1, does nothing.
    ''' </summary>
    Public Sub Precision(Optional ByVal prec As Integer = -1)
        If prec > -1 Then
            Dim Xi As Integer = 0
            Dim Yi As Integer = 0
            Dim Zi As Integer = 0
            Dim SX As String = ""
            Dim SY As String = ""
            Dim SZ As String = ""
            Select Case prec
                Case 0
                    SX = m_X.ToString("F0")
                    SY = m_Y.ToString("F0")
                    SZ = m_Z.ToString("F0")
                Case 1
                    SX = m_X.ToString("F1")
                    SY = m_Y.ToString("F1")
                    SZ = m_Z.ToString("F1")
                Case 2
                    SX = m_X.ToString("F2")
                    SY = m_Y.ToString("F2")
                    SZ = m_Z.ToString("F2")
                Case 3
                    SX = m_X.ToString("F3")
                    SY = m_Y.ToString("F3")
                    SZ = m_Z.ToString("F3")
                Case 4
                    SX = m_X.ToString("F4")
                    SY = m_Y.ToString("F4")
                    SZ = m_Z.ToString("F4")
                Case 5
                    SX = m_X.ToString("F5")
                    SY = m_Y.ToString("F5")
                    SZ = m_Z.ToString("F5")
                Case 6
                    SX = m_X.ToString("F6")
                    SY = m_Y.ToString("F6")
                    SZ = m_Z.ToString("F6")
                Case 7
                    SX = m_X.ToString("F7")
                    SY = m_Y.ToString("F7")
                    SZ = m_Z.ToString("F7")
                Case 8
                    SX = m_X.ToString("F8")
                    SY = m_Y.ToString("F8")
                    SZ = m_Z.ToString("F8")
                ' For prec 9 and above, the plain ToString text is parsed back without a fixed
                ' number of decimals.
                Case Else
                    SX = m_X.ToString()
                    SY = m_Y.ToString()
                    SZ = m_Z.ToString()
            End Select
            m_X = CDbl(SX)
            m_Y = CDbl(SY)
            m_Z = CDbl(SZ)
        End If

    End Sub
    ''' <summary>
    ''' Ignores Me and returns a new vertex holding the per-axis maxima of the two arguments;
    ''' (1,5,2) and (3,4,2) give (3,5,2).
    ''' </summary>
    Public Function GetMax(ByVal vector1 As Vertex, ByVal vector2 As Vertex) As Vertex
        Dim v As Vertex
        v = New Vertex(vector1.X, vector1.Y, vector1.Z)
        If vector2.X > v.X Then v.X = vector2.X
        If vector2.Y > v.Y Then v.Y = vector2.Y
        If vector2.Z > v.Z Then v.Z = vector2.Z
        Return v
    End Function
    ''' <summary>
    ''' Per-axis minima of the two arguments; (1,5,2) and (3,4,2) give (1,4,2).
    ''' </summary>
    Public Function GetMin(ByVal vector1 As Vertex, ByVal vector2 As Vertex) As Vertex
        Dim v As Vertex
        v = New Vertex(vector1.X, vector1.Y, vector1.Z)
        If vector2.X < v.X Then v.X = vector2.X
        If vector2.Y < v.Y Then v.Y = vector2.Y
        If vector2.Z < v.Z Then v.Z = vector2.Z
        Return v
    End Function
    ''' <summary>
    ''' Compares this vertex with the argument and returns a new vertex; neither input is modified.
    ''' </summary>
    Public Function GetMax(ByVal vector As Vertex) As Vertex
        Dim v As Vertex
        v = New Vertex(m_X, m_Y, m_Z)
        If vector.X > v.X Then v.X = vector.X
        If vector.Y > v.Y Then v.Y = vector.Y
        If vector.Z > v.Z Then v.Z = vector.Z
        Return v
    End Function
    ''' <summary>
    ''' Largest of the three coordinates; (2,7,7) gives 7.
    ''' </summary>
    Public Function GetMaxValue() As Double
        Dim m As Double = m_X
        If m_Y > m Then m = m_Y
        If m_Z > m Then m = m_Z
        Return m
    End Function
    Public Function GetMinValue() As Double
        Dim m As Double = m_X
        If m_Y < m Then m = m_Y
        If m_Z < m Then m = m_Z
        Return m
    End Function
    ''' <summary>
    ''' vector has no declared type, so it is Object and X, Y, Z are resolved at run time. This
    ''' needs Option Strict Off, and any object exposing those members is accepted.
    ''' </summary>
    Public Function GetMin(ByVal vector) As Vertex
        Dim v As Vertex
        v = New Vertex(m_X, m_Y, m_Z)
        If vector.X < v.X Then v.X = vector.X
        If vector.Y < v.Y Then v.Y = vector.Y
        If vector.Z < v.Z Then v.Z = vector.Z
        Return v
    End Function
    ''' <summary>
    ''' Raises each coordinate to the argument's value where that is larger. Calling it for each
    ''' point in a set, starting from a copy of the first point, leaves the per-axis maximum corner;
    ''' (0,0,0) and then (2,-1,3) gives (2,0,3).
    ''' </summary>
    Public Sub SetMax(ByVal vector As Vertex)
        If vector.X > m_X Then m_X = vector.X
        If vector.Y > m_Y Then m_Y = vector.Y
        If vector.Z > m_Z Then m_Z = vector.Z
    End Sub
    ''' <summary>
    ''' Lowers each coordinate toward the argument's value; like GetMin, the parameter is untyped
    ''' and bound at run time.
    ''' </summary>
    Public Sub SetMin(ByVal vector)
        If vector.X < m_X Then m_X = vector.X
        If vector.Y < m_Y Then m_Y = vector.Y
        If vector.Z < m_Z Then m_Z = vector.Z
    End Sub
End Class

End Namespace
