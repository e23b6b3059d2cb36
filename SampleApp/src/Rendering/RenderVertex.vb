Imports VOBJClasses
#Region "Imports Declarations"

Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports System.Drawing.Imaging
Imports Microsoft.DirectX.Direct3DX
Imports System.Runtime.InteropServices
Imports VOBJClasses.Animation
Imports VOBJClasses.Calcs
Imports VOBJClasses.Support
Imports System.Math
Imports System.xml.XPath

#End Region

Namespace Rendering
''' <summary>
''' Render record for one vertex. v is the source position, vv is the transformed position whose Z
''' sets face depth, and dv is the projected screen point.
''' </summary>
<Serializable()> Public Class RenderVertex

    Private m_ID As Integer
    Private m_vObJID As Integer
    Private m_OrgVertID As Integer
    Private m_Vertex As VOBJClasses.Objects.VVertex
    Private m_V As Vector3
    Private m_vv As Vector3
    Private m_dv As PointF
    Private m_isInvalid As Boolean
    Private m_isSelected As Boolean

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

    Public Property OrgVertID() As Integer
        Get
            Return m_OrgVertID
        End Get
        Set(ByVal Value As Integer)
            m_OrgVertID = Value
        End Set
    End Property


    Public Property v() As Vector3
        Get
            Return m_V
        End Get
        Set(ByVal Value As Vector3)
            m_V = Value
        End Set
    End Property

    Public Property vv() As Vector3
        Get
            Return m_vv
        End Get
        Set(ByVal Value As Vector3)
            m_vv = Value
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

    Public Property dv() As PointF
        Get
            Return m_dv
        End Get
        Set(ByVal Value As PointF)
            m_dv = Value
        End Set
    End Property

    Public ReadOnly Property vertex() As VOBJClasses.Objects.VVertex
        Get
            Return m_Vertex
        End Get
    End Property

    ''' <summary>
    ''' ID is the index in RenderVertices, vobjid the object's index in the list and orgvertid the
    ''' point's index in that object. v is the centred and scaled source position (x, y, z); vv and
    ''' dv start as the transformed position (Vx, Vy, Vz) and screen point (dX, dy) already stored
    ''' on the vertex.
    ''' </summary>
    Public Sub New(ByVal ID As Integer, ByVal vobjid As Integer, ByVal orgvertid As Integer, ByVal vertex As VOBJClasses.Objects.VVertex, ByVal x As Double, ByVal y As Double, ByVal z As Double)
        m_ID = ID
        m_vObJID = vobjid
        m_OrgVertID = orgvertid
        m_Vertex = vertex
        m_V = New Vector3(x, y, z)
        m_vv = New Vector3(vertex.Vx, vertex.Vy, vertex.Vz)
        m_dv = New PointF(vertex.dX, vertex.dy)
        m_isInvalid = False
        m_isSelected = False
    End Sub

    ''' <summary>
    ''' PointF is a structure, so dv returns a copy. These setters change the stored field, which
    ''' assigning through dv.X could not do.
    ''' </summary>
    Public Sub SetDVX(ByVal value As Single)
        m_dv.X = value		  ' Calculated in Setup Triangles or Update Triangles
    End Sub

    Public Sub SetDVY(ByVal value As Single)
        m_dv.Y = value	 ' Calculated in Setup Triangles or Update Triangles
    End Sub

End Class
End Namespace
