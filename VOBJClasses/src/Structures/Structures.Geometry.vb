' Defines serializable data holders for geometry, colour and rendering: a per-vector usage record,
' a material, render position settings, a four-row matrix, integer and double RGB triples, a
' triangle of three integers, and 2D and 3D points and an orientation. Most classes pair public
' properties with private backing fields that are hidden from IntelliSense by
' EditorBrowsableState.Never. Material, RGB, RGBColorDBL and Tri each offer ToString and Names,
' which build rows in the same column order with a tab-pipe-tab separator. Names gives a header
' line and ToString gives a data line under it. No class here checks ranges; setters and
' constructors store whatever they are given.
Imports System.ComponentModel

Namespace Structures

    ''' <summary>
    ''' Plain field record with no logic. Each *IDs string is paired with a Num* count, and nothing
    ''' here keeps the two consistent, so code that fills one must update the other.
    ''' </summary>
    <Serializable()> Public Class VectorUsageList
        Public ID As Integer
        Public PolyIDs As String
        Public NumPolys As Integer
        Public AnimXIDs As String
        Public NumAnimX As Integer
        Public AnimYIDs As String
        Public NumAnimY As Integer
        Public AnimZIDs As String
        Public NumAnimZ As Integer
        Public EdgeIDs As String
        Public NumEdges As Integer
        Public AvgTrans As Integer
        Public MinDistNextVector As Double
        Public MaxDistNextVector As Double
        Public AvgDistNextVector As Double
        Public AverageColor As VOBJClasses.Base.Color
    End Class

    ''' <summary>
    ''' A generic Material class.
    ''' </summary>
    <Serializable()> Public Class Material
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Name As String = ""
        ''' <summary>
        ''' Holds the colour that the R, G and B properties read and write. Alpha is kept separately
        ''' in m_Alpha, and ToString reports m_Alpha rather than any value held in m_Color.
        ''' </summary>
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Color As VOBJClasses.Base.Color
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Alpha As Integer = 255
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_ColID As Integer = 1

        ''' <summary>
        ''' m_Color has no field initialiser, so this constructor is what gives R, G and B their
        ''' starting value of 255. The other three assignments repeat the field initialisers.
        ''' </summary>
        Public Sub New()
            m_Name = ""
            m_Color = New VOBJClasses.Base.Color(255, 255, 255, 255)
            m_Alpha = 255
            m_ColID = 1
        End Sub

        Public Property Name() As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        ''' <summary>
        ''' R, G and B forward directly to m_Color, so the material's colour exists only there and
        ''' not in separate fields.
        ''' </summary>
        Public Property R() As Integer
            Get
                Return m_Color.R
            End Get
            Set(ByVal value As Integer)
                m_Color.R = value
            End Set
        End Property
        Public Property G() As Integer
            Get
                Return m_Color.G
            End Get
            Set(ByVal value As Integer)
                m_Color.G = value
            End Set
        End Property
        Public Property B() As Integer
            Get
                Return m_Color.B
            End Get
            Set(ByVal value As Integer)
                m_Color.B = value
            End Set
        End Property


        Public Property Alpha() As Integer
            Get
                Return m_Alpha
            End Get
            Set(ByVal value As Integer)
                m_Alpha = value
            End Set
        End Property

        Public Property ColID() As Integer
            Get
                Return m_ColID
            End Get
            Set(ByVal value As Integer)
                m_ColID = value
            End Set
        End Property

        ''' <summary>
        ''' Builds a data row in the same column order as Names. For example, a material named
        ''' "Steel" with default values gives Steel, 255, 255, 255, 255, 1 joined by tab-pipe-tab.
        ''' An empty or Nothing name leaves the row starting with the separator, since VB's &amp;
        ''' operator treats Nothing as an empty string.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sep As String = vbTab & "|" & vbTab

            Return Name & sep & m_Color.R.ToString & sep & m_Color.G.ToString & sep & m_Color.B.ToString & sep & m_Alpha.ToString & sep & m_ColID.ToString
        End Function

        ''' <summary>
        ''' Return a string with the property names. Note: Sep characters are |.
        ''' </summary>
        Public Function Names() As String
            ' Header row matching ToString column for column. Any field added to one must be added
            ' to the other in the same position, or the header and data rows will no longer line
            ' up.
            Dim sep As String = ""
            sep = vbTab & "|" & vbTab
            Return "Name" & sep & "R" & sep & "G" & sep & "B" & sep & "Alpha" & sep & "ColID"
        End Function
    End Class

    ''' <summary>
    ''' Constructor for a RenderPosSettings instance.
    ''' </summary>
    <Serializable()> Public Class RenderPosSettings
        ''' <summary>
        ''' Seven Single values exposed one-to-one through the properties below. No units or ranges
        ''' are enforced.
        ''' </summary>
        Private m_xoff As Single
        Private m_yoff As Single
        Private m_zoff As Single
        Private m_zoom As Single
        Private m_xangle As Single
        Private m_yangle As Single
        Private m_zangle As Single

        Public Property xoff() As Single
            Get
                Return m_xoff
            End Get
            Set(ByVal value As Single)
                m_xoff = value
            End Set
        End Property
        Public Property yoff() As Single
            Get
                Return m_yoff
            End Get
            Set(ByVal value As Single)
                m_yoff = value
            End Set
        End Property
        Public Property zoff() As Single
            Get
                Return m_zoff
            End Get
            Set(ByVal value As Single)
                m_zoff = value
            End Set
        End Property
        Public Property zoom() As Single
            Get
                Return m_zoom
            End Get
            Set(ByVal value As Single)
                m_zoom = value
            End Set
        End Property
        Public Property xangle() As Single
            Get
                Return m_xangle
            End Get
            Set(ByVal value As Single)
                m_xangle = value
            End Set
        End Property
        Public Property yangle() As Single
            Get
                Return m_yangle
            End Get
            Set(ByVal value As Single)
                m_yangle = value
            End Set
        End Property
        Public Property zangle() As Single
            Get
                Return m_zangle
            End Get
            Set(ByVal value As Single)
                m_zangle = value
            End Set
        End Property

        ''' <summary>
        ''' Starts every angle and offset at 0. zoom starts at 1 instead, so it is the only value
        ''' that does not default to zero.
        ''' </summary>
        Public Sub New()
            m_xangle = 0
            m_yangle = 0
            m_zangle = 0
            m_xoff = 0
            m_yoff = 0
            m_zoff = 0
            m_zoom = 1
        End Sub

        ''' <summary>
        ''' Arguments come in the order angles, offsets, zoom, which differs from the order the
        ''' properties are declared in. Positional callers must follow this signature: New
        ''' RenderPosSettings(0, 90, 0, 1, 2, 3, 1) sets yangle to 90 and xoff to 1.
        ''' </summary>
        Public Sub New(ByVal xangle As Single, ByVal yangle As Single, ByVal zangle As Single, ByVal xoff As Single, ByVal yoff As Single, ByVal zoff As Single, ByVal zoom As Single)
            m_xangle = xangle
            m_yangle = yangle
            m_zangle = zangle
            m_xoff = xoff
            m_yoff = yoff
            m_zoff = zoff
            m_zoom = zoom
        End Sub
    End Class

    ''' <summary>
    ''' Constructor for a Matrix instance.
    ''' </summary>
    <Serializable()> Public Class Matrix
        ''' <summary>
        ''' The four rows of the matrix, each a Vectrix holding X, Y, Z and s.
        ''' </summary>
        Private m_a As Vectrix
        Private m_b As Vectrix
        Private m_c As Vectrix
        Private m_d As Vectrix
        Public Property a() As Vectrix
            Get
                Return m_a
            End Get
            Set(ByVal value As Vectrix)
                m_a = value
            End Set
        End Property
        Public Property b() As Vectrix
            Get
                Return m_b
            End Get
            Set(ByVal value As Vectrix)
                m_b = value
            End Set
        End Property
        Public Property c() As Vectrix
            Get
                Return m_c
            End Get
            Set(ByVal value As Vectrix)
                m_c = value
            End Set
        End Property
        Public Property d() As Vectrix
            Get
                Return m_d
            End Get
            Set(ByVal value As Vectrix)
                m_d = value
            End Set
        End Property

        ''' <summary>
        ''' Any row passed as Nothing is replaced with a new zero Vectrix, so right after
        ''' construction no row is Nothing. New Matrix(v) stores v as row a and gives b, c and d
        ''' zero rows. Because Vectrix is a class, a passed row is stored by reference, and later
        ''' changes to the caller's object show up in the matrix. The property setters do no such
        ''' replacement.
        ''' </summary>
        Public Sub New(Optional ByVal a As Vectrix = Nothing, Optional ByVal b As Vectrix = Nothing, Optional ByVal c As Vectrix = Nothing, Optional ByVal d As Vectrix = Nothing)
            If a IsNot Nothing Then
                m_a = a
            Else
                m_a = New Vectrix(0, 0, 0, 0)
            End If
            If b IsNot Nothing Then
                m_b = b
            Else
                m_b = New Vectrix(0, 0, 0, 0)
            End If
            If c IsNot Nothing Then
                m_c = c
            Else
                m_c = New Vectrix(0, 0, 0, 0)
            End If
            If d IsNot Nothing Then
                m_d = d
            Else
                m_d = New Vectrix(0, 0, 0, 0)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Constructor for an RGB instance.
    ''' </summary>
    <Serializable()> Public Class RGB
        ''' <summary>
        ''' Integer channels that default to 255 each. Setters store any Integer unchanged.
        ''' </summary>
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_R As Integer = 255
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_G As Integer = 255
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_B As Integer = 255

        Public Sub New()
            m_R = 255
            m_G = 255
            m_B = 255
        End Sub

        Public Property R() As Integer
            Get
                Return m_R
            End Get
            Set(ByVal value As Integer)
                m_R = value
            End Set
        End Property
        Public Property G() As Integer
            Get
                Return m_G
            End Get
            Set(ByVal value As Integer)
                m_G = value
            End Set
        End Property
        Public Property B() As Integer
            Get
                Return m_B
            End Get
            Set(ByVal value As Integer)
                m_B = value
            End Set
        End Property

        ''' <summary>
        ''' With default values this returns 255, 255, 255 joined by tab-pipe-tab, matching the
        ''' column order of Names.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim sep As String = ""
            sep = vbTab & "|" & vbTab
            Return m_R.ToString & sep & m_G.ToString & sep & m_B.ToString
        End Function

        ''' <summary>
        ''' Return a string with the property names. Note: Sep characters are |.
        ''' </summary>
        Public Function Names() As String
            Dim sep As String = ""
            sep = vbTab & "|" & vbTab

            Return "R" & sep & "G" & sep & "B"
        End Function
    End Class

    ''' <summary>
    ''' Constructor for an RGBColorDBL instance.
    ''' </summary>
    <Serializable()> Public Class RGBColorDBL
        ''' <summary>
        ''' Double channels that default to 1.0 each, the counterpart of RGB on a fractional scale.
        ''' No clamping is applied.
        ''' </summary>
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_R As Double = 1.0
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_G As Double = 1.0
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_B As Double = 1.0

        Public Sub New()
            m_R = 1.0
            m_G = 1.0
            m_B = 1.0
        End Sub

        Public Property R() As Double
            Get
                Return m_R
            End Get
            Set(ByVal value As Double)
                m_R = value
            End Set
        End Property
        Public Property G() As Double
            Get
                Return m_G
            End Get
            Set(ByVal value As Double)
                m_G = value
            End Set
        End Property
        Public Property B() As Double
            Get
                Return m_B
            End Get
            Set(ByVal value As Double)
                m_B = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Dim sep As String = ""
            sep = vbTab & "|" & vbTab
            ' Double.ToString uses the current culture, so 0.5 may print as 0,5 under some
            ' cultures, and the default 1.0 prints as 1. Code that parses these rows must use the
            ' same culture.
            Return m_R.ToString & sep & m_G.ToString & sep & m_B.ToString
        End Function

        ''' <summary>
        ''' Return a string with the property names. Note: Sep characters are |.
        ''' </summary>
        Public Function Names() As String
            Dim sep As String = ""
            sep = vbTab & "|" & vbTab

            Return "R" & sep & "G" & sep & "B"
        End Function
    End Class

    ''' <summary>
    ''' Constructor for a Tri instance.
    ''' </summary>
    <Serializable()> Public Class Tri
        ''' <summary>
        ''' Three Integer values that default to 0. ToString and Names emit them in the order P1,
        ''' P2, P3.
        ''' </summary>
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_P1 As Integer = 0
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_P2 As Integer = 0
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_P3 As Integer = 0

        Public Sub New()
            m_P1 = 0
            m_P2 = 0
            m_P3 = 0
        End Sub

        Public Property P1() As Integer
            Get
                Return m_P1
            End Get
            Set(ByVal value As Integer)
                m_P1 = value
            End Set
        End Property
        Public Property P2() As Integer
            Get
                Return m_P2
            End Get
            Set(ByVal value As Integer)
                m_P2 = value
            End Set
        End Property
        Public Property P3() As Integer
            Get
                Return m_P3
            End Get
            Set(ByVal value As Integer)
                m_P3 = value
            End Set
        End Property

        Public Overrides Function ToString() As String
            Dim sep As String = ""
            sep = vbTab & "|" & vbTab
            Return m_P1.ToString & sep & m_P2.ToString & sep & m_P3.ToString
        End Function

        ''' <summary>
        ''' Return a string with the property names. Note: Sep characters are |.
        ''' </summary>
        Public Function Names() As String
            Dim sep As String = ""
            sep = vbTab & "|" & vbTab

            Return "P1" & sep & "P2" & sep & "P3"
        End Function

    End Class
    ''' <summary>
    ''' Has no explicit constructor, so both coordinates start at 0.0. The property is declared as x
    ''' while its partner is Y. VB is case-insensitive, so callers may write either x or X.
    ''' </summary>
    <Serializable()> Public Class Point2d
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_X As Double
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Y As Double

        Public Property x() As Double
            Get
                Return m_X
            End Get
            Set(ByVal value As Double)
                m_X = value
            End Set
        End Property
        Public Property Y() As Double
            Get
                Return m_Y
            End Get
            Set(ByVal value As Double)
                m_Y = value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' One row of a Structures.Matrix: X, Y, Z and the fourth (homogeneous) component s.
    ''' </summary>
    <Serializable()> Public Class Vectrix
        ''' <summary>
        ''' Public fields with no validation. For a default Matrix row, all four fields are 0.
        ''' </summary>
        Public X As Single
        Public Y As Single
        Public Z As Single
        Public s As Single
        ''' <summary>
        ''' Me. is required because the parameters share the field names, and VB does not
        ''' distinguish names by case.
        ''' </summary>
        Public Sub New(ByVal X As Single, ByVal Y As Single, ByVal Z As Single, ByVal s As Single)
            Me.X = X : Me.Y = Y : Me.Z = Z : Me.s = s
        End Sub
    End Class

    ''' <summary>
    ''' Declaring this parameterised constructor means VB generates no parameterless one, so every
    ''' Vector must be created with all three coordinates.
    ''' </summary>
    <Serializable()> Public Class Vector
        Public X As Single
        Public Y As Single
        Public Z As Single
        Public Sub New(ByVal X As Single, ByVal Y As Single, ByVal Z As Single)
            Me.X = X : Me.Y = Y : Me.Z = Z
        End Sub
    End Class

    ''' <summary>
    ''' Angles in radians, as OrientationMath uses them.
    ''' </summary>
    <Serializable()> Public Class Orientation
        Public Roll As Single
        Public Pitch As Single
        Public Yaw As Single
        ''' <summary>
        ''' The constructor takes its angles in the order Roll, Pitch, Yaw, matching the field
        ''' order.
        ''' </summary>
        Public Sub New(ByVal Roll As Single, ByVal Pitch As Single, ByVal Yaw As Single)
            Me.Roll = Roll : Me.Pitch = Pitch : Me.Yaw = Yaw
        End Sub
    End Class
End Namespace
