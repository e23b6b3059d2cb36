' Stores one drawable surface of the mesh, either a triangle or a quad. It keeps the surface's
' screen corners twice: as floating-point PointF values in dp and rounded into points. It also
' keeps the current corner numbers in m_Ps, the original polygon's corner numbers and IDs shifted
' by its object's offsets, and a colour with a matching SolidBrush. The constructor decides
' between three and four corners from whether p4 is empty, sizes the corner arrays to match and
' fills them through the matching update overload. Later passes call update again. PointSwap keeps
' the current corners, the original corners and the Polygon in the same order.
Imports VOBJClasses.Objects
Imports VOBJClasses.Lists
Imports VOBJClasses.Base
Namespace Rendering
<Serializable()> Partial Public Class RenderFace
#Region "DefinitionVariablen"

    ''' <summary>
    ''' dp and points are indexed from 0, while m_Ps, m_OrgPs, m_Px and m_Py use slots 1 to 4 and
    ''' leave slot 0 unused.
    ''' </summary>
    Private m_dp() As PointF
    Private m_points() As Point
    Private m_col As System.Drawing.Color
    Private m_ColID As Integer
    Private m_alpha As Integer
    ''' <summary>
    ''' The P1 to P4 properties read and write m_Ps, not these fields.
    ''' </summary>
    Private m_P1, m_P2, m_P3, m_P4 As Integer
    Private m_Ps(4) As Integer
    Private m_OBjID As Integer

    ''' <summary>
    ''' The p1x, p2x, p2y and p4y properties use m_Px and m_Py. Only slots Px(1), Px(2), Py(2) and
    ''' Py(4) are ever written.
    ''' </summary>
    Private m_P1x, m_P2x, m_p4y, m_p2y As Double
    Private m_Px(4), m_Py(4) As Double


    Private m_isVisible As Boolean
    Private m_isTriangle As Boolean
    Private m_Brush As SolidBrush
    Private m_isInvalid As Boolean = False
    Private m_isSelected As Boolean = False

    Private m_OrgColID As Integer
    Private m_OrgP1 As Integer
    Private m_OrgP2 As Integer
    Private m_OrgP3 As Integer
    Private m_OrgP4 As Integer
    Private m_OrgPs(4) As Integer

    Private m_vObJID As Integer

    Private m_OrgPolyID As Integer


    Private m_ID As Integer


    Private m_poly As VOBJClasses.Objects.Polygon


    Private m_CanvasWidth As Integer
    Private m_CanvasHeight As Integer
    Private m_ColorOffset As Integer
    Private m_EdgeOffset As Integer
    Private m_VertexOffset As Integer
    Private m_PolyOffset As Integer

    Private m_bSwapped As Boolean = False
#End Region

#Region "Properties"
#Region "Variable"
#Region "Writeable"
    ''' <summary>
    ''' The stored array itself is returned and accepted, so writes through it change P1 to P4
    ''' directly.
    ''' </summary>
    Public Overloads Property ps() As Integer()
        Get
            Return m_Ps
        End Get
        Set(ByVal value As Integer())
            m_Ps = value
        End Set
    End Property


    Public Property ObjID() As Integer
        Get
            ObjID = m_OBjID
        End Get
        Set(ByVal Value As Integer)
            m_OBjID = Value ' rückverweiß auf das dazugehörige VOBJ
        End Set
    End Property
    ''' <summary>
    ''' The same two slots are swapped in the original corners, the current corners and the Polygon.
    ''' For example, PointSwap(2, 4) turns corners {10, 11, 12, 13} into {10, 13, 12, 11}. A slot
    ''' outside 0 to 4 throws IndexOutOfRangeException before anything is swapped.
    ''' </summary>
    Public Overloads Sub PointSwap(ByVal PSA As Integer, ByVal PSB As Integer)

        Dim OrgP2 As Integer = m_OrgPs(PSA)
        m_OrgPs(PSA) = m_OrgPs(PSB)
        m_OrgPs(PSB) = OrgP2

        OrgP2 = m_Ps(PSA)
        m_Ps(PSA) = m_Ps(PSB)
        m_Ps(PSB) = OrgP2

        ' Polygon.PointSwap writes both slots before it reorders the corners.
        m_poly.PointSwap(PSA, PSB)



    End Sub
    Public Property ID() As Integer
        Get
            Return m_ID
        End Get
        Set(ByVal Value As Integer)
            m_ID = Value
        End Set
    End Property
    Public Property vObjID() As Integer
        Get
            Return m_vObJID
        End Get
        Set(ByVal Value As Integer)
            m_vObJID = Value
        End Set
    End Property
    Public Property ColID() As Integer
        Get
            Return m_ColID
        End Get
        Set(ByVal Value As Integer)
            m_ColID = Value
        End Set
    End Property
    Public Property Alpha() As Integer
        Get
            Return m_alpha
        End Get
        Set(ByVal Value As Integer)
            If m_alpha <> Value Then
                m_alpha = Value
                ' RGB is kept and only alpha is replaced. Alpha reads back the value just stored.
                ' Only m_col changes; m_Brush is left as it is.
                m_col = System.Drawing.Color.FromArgb(Alpha, CInt(m_col.R), CInt(m_col.G), CInt(m_col.B))
            End If
        End Set
    End Property

    Public Property isVisible() As Boolean
        Get
            Return m_isVisible
        End Get
        Set(ByVal Value As Boolean)
            m_isVisible = Value
        End Set
    End Property
    Public Property isInvalid() As Boolean
        Get
            Return m_isInvalid
        End Get
        Set(ByVal Value As Boolean)
            m_isInvalid = Value
        End Set
    End Property
    Public Property isSelected() As Boolean
        Get
            Return m_isSelected
        End Get
        Set(ByVal Value As Boolean)
            m_isSelected = Value
        End Set
    End Property
    Public Property isTriangle() As Boolean
        Get
            Return m_isTriangle
        End Get
        Set(ByVal Value As Boolean)
            m_isTriangle = Value
        End Set
    End Property

    Public Property P1() As Integer
        Get
            Return m_Ps(1)
        End Get
        Set(ByVal Value As Integer)
            m_Ps(1) = Value
        End Set
    End Property
    Public Property P2() As Integer
        Get
            Return m_Ps(2)
        End Get
        Set(ByVal Value As Integer)
            m_Ps(2) = Value
        End Set
    End Property
    Public Property P3() As Integer
        Get
            Return m_Ps(3)
        End Get
        Set(ByVal Value As Integer)
            m_Ps(3) = Value
        End Set
    End Property
    Public Property P4() As Integer
        Get
            Return m_Ps(4)
        End Get
        Set(ByVal Value As Integer)
            m_Ps(4) = Value
        End Set
    End Property
    Public Property p1x() As Double
        Get
            Return m_Px(1)
        End Get
        Set(ByVal Value As Double)
            m_Px(1) = Value
        End Set
    End Property
    Public Property p2x() As Double
        Get
            Return m_Px(2)
        End Get
        Set(ByVal Value As Double)
            m_Px(2) = Value
        End Set
    End Property
    Public Property p4y() As Double
        Get
            Return m_Py(4)
        End Get
        Set(ByVal Value As Double)
            m_Py(4) = Value
        End Set
    End Property

    Public Property p2y() As Double
        Get
            Return m_Py(2)
        End Get
        Set(ByVal Value As Double)
            m_Py(2) = Value
        End Set
    End Property
    ''' <summary>
    ''' For a face built by the constructor, these values include VertexOffset.
    ''' </summary>
    Public Property OrgP1() As Integer
        Get
            Return m_OrgPs(1)
        End Get
        Set(ByVal Value As Integer)
            m_OrgPs(1) = Value
        End Set
    End Property
    Public Property OrgP2() As Integer
        Get
            Return m_OrgPs(2)
        End Get
        Set(ByVal Value As Integer)
            m_OrgPs(2) = Value
        End Set
    End Property
    Public Property OrgP3() As Integer
        Get
            Return m_OrgPs(3)
        End Get
        Set(ByVal Value As Integer)
            m_OrgPs(3) = Value
        End Set
    End Property
    Public Property OrgP4() As Integer
        Get
            Return m_OrgPs(4)
        End Get
        Set(ByVal Value As Integer)
            m_OrgPs(4) = Value
        End Set
    End Property

    Public Property OrgColID() As Integer
        Get
            Return m_OrgColID
        End Get
        Set(ByVal Value As Integer)
            m_OrgColID = Value
        End Set
    End Property
    Public Property OrgPolyID() As Integer
        Get
            Return m_OrgPolyID
        End Get
        Set(ByVal Value As Integer)
            m_OrgPolyID = Value
        End Set
    End Property


    Public Property ColorOffset() As Integer
        Get
            Return m_ColorOffset
        End Get
        Set(ByVal Value As Integer)
            m_ColorOffset = Value
        End Set
    End Property
    Public Property VertexOffset() As Integer
        Get
            Return m_VertexOffset
        End Get
        Set(ByVal Value As Integer)
            m_VertexOffset = Value
        End Set
    End Property
    Public Property PolyOffset() As Integer
        Get
            Return m_PolyOffset
        End Get
        Set(ByVal Value As Integer)
            m_PolyOffset = Value
        End Set
    End Property

    Public Property CanvasWidth() As Integer
        Get
            Return m_CanvasWidth
        End Get
        Set(ByVal Value As Integer)
            m_CanvasWidth = Value
        End Set
    End Property
    Public Property CanvasHeight() As Integer
        Get
            Return m_CanvasHeight
        End Get
        Set(ByVal Value As Integer)
            m_CanvasHeight = Value
        End Set
    End Property

    Public Property poly() As VOBJClasses.Objects.Polygon
        Get
            Return m_poly
        End Get
        Set(ByVal Value As VOBJClasses.Objects.Polygon)
            ' The new polygon's ID, colour ID, alpha and corners are copied only when the comparer
            ' reports it differs from the current one. Here the values are taken as they are, with
            ' no offsets added, and m_col is not recomputed.
            If Not New PolyList.PolygonBinaryComparer().Equals(m_poly, Value) Then
                m_poly = Value

                m_OrgPolyID = Value.ID
                m_OrgColID = Value.Color.ID

                m_alpha = Value.Alpha
                m_OrgPs(1) = Value.P1
                m_OrgPs(2) = Value.P2
                m_OrgPs(3) = Value.P3
                m_OrgPs(4) = Value.P4

            End If

        End Set
    End Property


    Public Property dp() As PointF()
        Get
            Return m_dp
        End Get
        Set(ByVal Value As PointF())
            m_dp = Value

        End Set
    End Property


    Public Property points() As Point()
        Get
            Return m_points
        End Get
        Set(ByVal Value As Point())
            m_points = Value
        End Set
    End Property

    ' Color schreiben
    Public Property col() As System.Drawing.Color
        Get
            Return m_col
        End Get
        Set(ByVal Value As System.Drawing.Color)
            ' Setting the same colour again does nothing. Otherwise alpha follows the colour's A,
            ' and the old brush is disposed before a new one is made, so the face holds one brush
            ' at a time.
            If m_col <> Value Then
                m_col = Value
                m_alpha = Value.A
                If m_Brush IsNot Nothing Then m_Brush.Dispose()
                m_Brush = New SolidBrush(m_col)
            End If
        End Set

    End Property


    Public Property Brush() As System.Drawing.Brush
        Get
            Return m_Brush
        End Get
        Set(ByVal Value As System.Drawing.Brush)
            ' CType throws InvalidCastException for any brush that is not a SolidBrush.
            m_Brush = CType(Value, SolidBrush)
        End Set
    End Property


    Public ReadOnly Property Swapped() As Boolean
        Get
            Return m_bSwapped
        End Get
    End Property


#End Region


#End Region


#End Region

#Region "Konstruktor"

    ''' <summary>
    ''' p1n to p4n become the current corners, while the original corners, color ID and alpha come
    ''' from p. The color combines p's RGB with p.Alpha. p's ID and corners count within its object,
    ''' so OrgPolyID and the original corners get the object's offsets poloff and vertoff added:
    ''' OrgPolyID minus PolyOffset is then the surface's index in its object again.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByRef p As VOBJClasses.Objects.Polygon, ByVal vobjid As Integer, ByVal colid As Integer, ByVal ppanel As CustomPanel, ByVal FillMode As Integer, ByRef p1 As PointF, ByRef p2 As PointF, ByRef p3 As PointF, ByRef p4 As PointF, ByVal p1n As Integer, ByVal p2n As Integer, ByVal p3n As Integer, ByVal p4n As Integer, ByVal ip1x As Double, ByVal ip2x As Double, ByVal ip4y As Double, ByVal ip2y As Double, ByVal coloff As Integer, ByVal vertoff As Integer, ByVal poloff As Integer, ByVal objid As Integer)
        m_PolyOffset = poloff
        m_VertexOffset = vertoff
        m_ColorOffset = coloff
        m_vObJID = vobjid
        m_OBjID = objid
        m_ID = ID
        ' Example: a polygon with ID 3 in an object whose poloff is 100 gets OrgPolyID 103. Its
        ' corner P1 = 0 with vertoff 40 becomes OrgP1 40.
        m_OrgPolyID = p.ID + poloff
        m_ColID = colid

        ' The colour ID is stored without coloff, unlike the polygon ID and the corners.
        m_OrgColID = p.Color.ID
        m_alpha = p.Alpha
        m_OrgPs(1) = p.P1 + vertoff
        m_OrgPs(2) = p.P2 + vertoff
        m_OrgPs(3) = p.P3 + vertoff
        m_OrgPs(4) = p.P4 + vertoff

        m_isInvalid = False
        m_isVisible = True
        m_isSelected = False
        ' The value set here is replaced below by the test on p4.
        If m_P1 <> m_P4 Then
            m_isTriangle = False
        Else : m_isTriangle = True
        End If
        ' The RGB comes from the polygon's colour, but alpha comes from p.Alpha, not from the
        ' colour.
        m_col = System.Drawing.Color.FromArgb(p.Alpha, CType(p.Color, VOBJClasses.Base.Color).R, CType(p.Color, VOBJClasses.Base.Color).G, CType(p.Color, VOBJClasses.Base.Color).B)
        m_poly = p
        m_Ps(1) = p1n
        m_Ps(2) = p2n
        m_Ps(3) = p3n
        m_Ps(4) = p4n
        m_Px(1) = ip1x
        m_Px(2) = ip2x
        m_Py(4) = ip4y
        m_Py(2) = ip2y

        m_Brush = New SolidBrush(m_col)
        ' PointF.IsEmpty is True only when X and Y are both 0. So a fourth corner lying exactly at
        ' screen point (0, 0) makes the face a triangle.
        If Not p4.IsEmpty Then
            m_isTriangle = False
            ' The arrays are sized before update runs, because update writes indexes up to 3 for a
            ' quad and up to 2 for a triangle.
            ReDim m_dp(3)
            ReDim m_points(3)
            ' The current corner numbers and values are passed back in, so update rewrites them
            ' unchanged and fills the screen corners.
            Call update(p1, p2, p3, p4, m_Ps(1), m_Ps(2), m_Ps(3), m_Ps(4), m_Px(1), m_Px(2), m_Py(4), m_Py(2), FillMode)
        Else
            m_isTriangle = True
            ReDim m_dp(2)
            ReDim m_points(2)
            Call update(p1, p2, p3, m_Ps(1), m_Ps(2), m_Ps(3), m_Px(1), m_Px(2), FillMode)
        End If
        ' The canvas size is taken once here and does not follow later resizes of the panel.
        m_CanvasHeight = ppanel.Height
        m_CanvasWidth = ppanel.Width

    End Sub

#End Region

#Region "Update"
    ''' <summary>
    ''' Quad: stores the corner numbers p1n to p4n and the values ip1x, ip2x, ip4y and ip2y, and
    ''' writes the screen corners p1 to p4 into dp and, rounded, into points (both sized in the
    ''' constructor), in corner order 1 to 4. FillMode is not needed for the corners.
    ''' </summary>
    Public Sub update(ByVal p1 As PointF, ByVal p2 As PointF, ByVal p3 As PointF, ByVal p4 As PointF, ByVal p1n As Integer, ByVal p2n As Integer, ByVal p3n As Integer, ByVal p4n As Integer, ByVal ip1x As Double, ByVal ip2x As Double, ByVal ip4y As Double, ByVal ip2y As Double, ByVal FillMode As Integer)
        m_Ps(1) = p1n
        m_Ps(2) = p2n
        m_Ps(3) = p3n
        m_Ps(4) = p4n
        m_Px(1) = ip1x
        m_Px(2) = ip2x
        m_Py(4) = ip4y
        m_Py(2) = ip2y
        m_dp(0) = p1 : m_dp(1) = p2 : m_dp(2) = p3 : m_dp(3) = p4
        ' Point.Round rounds each coordinate to the nearest integer. For example, (10.6, 3.4)
        ' becomes (11, 3).
        m_points(0) = Point.Round(p1) : m_points(1) = Point.Round(p2) : m_points(2) = Point.Round(p3) : m_points(3) = Point.Round(p4)
    End Sub

    ''' <summary>
    ''' Triangle: the same with three corners. Corner 4 keeps its number, which for a triangle
    ''' equals corner 1.
    ''' </summary>
    Public Sub update(ByVal p1 As PointF, ByVal p2 As PointF, ByVal p3 As PointF, ByVal p1n As Integer, ByVal p2n As Integer, ByVal p3n As Integer, ByVal ip1x As Double, ByVal ip2x As Double, ByVal FillMode As Integer)
        ' Only slots 1 to 3 and dp/points indexes 0 to 2 are written. If the arrays were sized for
        ' a quad, index 3 keeps its earlier value.
        m_Ps(1) = p1n
        m_Ps(2) = p2n
        m_Ps(3) = p3n
        m_Px(1) = ip1x
        m_Px(2) = ip2x
        m_dp(0) = p1 : m_dp(1) = p2 : m_dp(2) = p3
        m_points(0) = Point.Round(p1) : m_points(1) = Point.Round(p2) : m_points(2) = Point.Round(p3)
    End Sub
#End Region

End Class
End Namespace
