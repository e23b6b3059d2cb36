' Stores one edge of the rendered mesh. Its IDs link it back to its source object and to the
' edge's index there. Each end is held three ways: source position, transformed position and
' screen point. All three are copied from the arguments and vertices at construction and changed
' only through the setters. p1 and p2 index RenderVertices, and Edge2d reads those live vertices
' instead of the stored screen points. MinVZ gives a single depth value for the whole edge.
Option Strict On

Imports Microsoft.DirectX
Imports VOBJClasses.Objects
Namespace Rendering
<Serializable()> _
Public Class RenderEdge

    Private m_vObJID As Integer
    Private m_OrgEdgeID As Integer

    Private m_ID As Integer

    ' Die werden bei Umrechnung nach Buffer oder Screen ausgefüllt
    Private m_V1 As Vector3
    ''' <summary>
    ''' The vv fields hold the transformed positions and the dv fields the screen points. After
    ''' construction they are snapshots that do not follow later changes to the vertices.
    ''' </summary>
    Private m_vv1 As Vector3
    Private m_dv1 As PointF
    Private m_V2 As Vector3
    Private m_vv2 As Vector3
    Private m_dv2 As PointF

    Private m_points() As Point
    Private m_isInvalid As Boolean
    Private m_isSelected As Boolean
    Private m_P1 As Integer
    Private m_p2 As Integer


#Region "Properties"
#Region "Variables"
#Region "Writeable"
    ''' <summary>
    ''' Changing p1 or p2 points Edge2d at other vertices but leaves v1, vv1 and dv1 as they were.
    ''' </summary>
    Public Property p1() As Integer
        Get
            Return m_P1
        End Get
        Set(ByVal value As Integer)
            m_P1 = value
        End Set
    End Property
    Public Property p2() As Integer
        Get
            Return m_p2
        End Get
        Set(ByVal value As Integer)
            m_p2 = value
        End Set
    End Property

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

    Public Property OrgEdgeID() As Integer
        Get
            Return m_OrgEdgeID
        End Get
        Set(ByVal Value As Integer)
            m_OrgEdgeID = Value
        End Set
    End Property


    Public Property v1() As Vector3
        Get
            Return m_V1
        End Get
        Set(ByVal Value As Vector3)
            m_V1 = Value
        End Set
    End Property
    Public Property vv1() As Vector3
        Get
            Return m_vv1
        End Get
        Set(ByVal Value As Vector3)
            m_vv1 = Value
        End Set
    End Property
    Public Property dv1() As PointF
        Get
            Return m_dv1
        End Get
        Set(ByVal Value As PointF)
            m_dv1 = Value

        End Set
    End Property
    Public Property v2() As Vector3
        Get
            Return m_V2
        End Get
        Set(ByVal Value As Vector3)
            m_V2 = Value
        End Set
    End Property
    Public Property vv2() As Vector3
        Get
            Return m_vv2
        End Get
        Set(ByVal Value As Vector3)
            m_vv2 = Value
        End Set
    End Property
    Public Property dv2() As PointF
        Get
            Return m_dv2
        End Get
        Set(ByVal Value As PointF)
            m_dv2 = Value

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
#End Region

#Region "ReadOnly"
    ''' <summary>
    ''' Despite the name, this is the mean of the two transformed Z values, not the smaller one. For
    ''' example, Z values of 2 and 6 give 4.
    ''' </summary>
    Public ReadOnly Property MinVZ() As Double
        Get
            Return (m_vv1.Z + m_vv2.Z) / 2
        End Get
    End Property

    ''' <summary>
    ''' The edge's two screen points, read from the live projected positions of its vertices
    ''' RenderVertices(p1) and RenderVertices(p2), which every render pass updates.
    ''' </summary>
    Public ReadOnly Property Edge2d() As PointF()
        Get
            Return New PointF() {RenderVertices(m_P1).dv, RenderVertices(m_p2).dv}
        End Get
    End Property
#End Region
#End Region
#End Region

#Region "Konstruktor"
    ''' <summary>
    ''' ID is the index in RenderEdges, vobjid the object's index in the list and orgedgeid the
    ''' edge's index in that object. Each end gets its source position (x, y, z) and, from its
    ''' vertex, the transformed position (Vx, Vy, Vz) and screen point (dX, dy). p1 and p2 are the
    ''' ends' indices in RenderVertices.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal vobjid As Integer, ByVal orgedgeid As Integer, ByVal vertex1 As VVertex, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal vertex2 As VVertex, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single, ByVal p1 As Integer, ByVal p2 As Integer)
        m_ID = ID
        m_vObJID = vobjid
        m_OrgEdgeID = orgedgeid
        m_V1 = New Vector3(x1, y1, z1)
        ' The vertex's transformed coordinates go through CSng into Vector3's Single components,
        ' because Option Strict allows no implicit conversion.
        m_vv1 = New Vector3(CSng(vertex1.Vx), CSng(vertex1.Vy), CSng(vertex1.Vz))
        m_dv1 = New PointF(vertex1.dX, vertex1.dy)
        m_V2 = New Vector3(x2, y2, z2)
        m_vv2 = New Vector3(CSng(vertex2.Vx), CSng(vertex2.Vy), CSng(vertex2.Vz))
        m_dv2 = New PointF(vertex2.dX, vertex2.dy)
        m_P1 = p1
        m_p2 = p2
        ' Every new edge starts valid and unselected.
        m_isInvalid = False
        m_isSelected = False
    End Sub
#End Region

End Class
End Namespace
