' Serves as the base for a scene object drawn from a mesh file. The constructor loads the mesh
' with its materials and textures, then measures a bounding radius from the vertices. Render culls
' the object against the camera using that position and radius, sets a world matrix of uniform
' scale followed by translation, and draws each material subset in turn. Dispose releases the mesh
' and any loaded textures.
Imports System
Imports System.Drawing
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

Public MustInherit Class UnitBase
    Implements IDisposable

    Private _disposed As Boolean
    Private m_position As Vector3
    Private m_radius As Single
    Private m_isCulled As Boolean

    ' Fields
    Private m_device As Device
    Private m_meshFile As String
    Private m_scale As Single
    Private m_mesh As Mesh = Nothing
    ''' <summary>
    ''' Materials and textures share indices with the mesh subsets; a texture slot stays Nothing
    ''' when its material names no texture file.
    ''' </summary>
    Private m_meshMaterials As Material()
    Private m_meshTextures As Texture()

    ' Constructor / destructor
    Public Sub New(ByVal device As Device, ByVal meshFile As [String], ByVal position As Vector3, ByVal scale As Single)
        m_device = device
        m_meshFile = meshFile
        m_scale = scale
        m_position = position
        ' LoadMesh must run first, since ComputeRadius reads the loaded mesh's vertex buffer.
        LoadMesh()
        ComputeRadius()
    End Sub

    ' Properties
    Public Property IsCulled() As Boolean
        Get
            Return m_isCulled
        End Get
        Set(ByVal Value As Boolean)
            m_isCulled = Value
        End Set
    End Property

    Public Property Position() As Vector3
        Get
            Return m_position
        End Get
        Set(ByVal Value As Vector3)
            m_position = Value
        End Set
    End Property

    ''' <summary>
    ''' Vector3 is a structure, so Position returns a copy and an assignment to Position.X would be
    ''' lost; X, Y and Z write the stored field directly.
    ''' </summary>
    Public Property X() As Single
        Get
            Return m_position.X
        End Get
        Set(ByVal Value As Single)
            m_position.X = Value
        End Set
    End Property

    Public Property Y() As Single
        Get
            Return m_position.Y
        End Get
        Set(ByVal Value As Single)
            m_position.Y = Value
        End Set
    End Property

    Public Property Z() As Single
        Get
            Return m_position.Z
        End Get
        Set(ByVal Value As Single)
            m_position.Z = Value
        End Set
    End Property

    Public ReadOnly Property Radius() As Single
        Get
            Return m_radius
        End Get
    End Property

#Region "IDisposable Members"
    ''' <summary>
    ''' Public implementation of Dispose pattern callable by consumers.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Protected implementation of Dispose pattern.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me._disposed Then
            ' Materials are plain structures and need no release; only the mesh and each non-empty
            ' texture slot are disposed.
            m_mesh.Dispose()
            If Not m_meshTextures Is Nothing Then
                For Each t As Texture In m_meshTextures
                    If Not t Is Nothing Then t.Dispose()
                Next t
            End If
        End If
        Me._disposed = True
    End Sub
#End Region

    ' Methods
    Private Sub LoadMesh()
        Dim materials As ExtendedMaterial() = Nothing
        m_mesh = Mesh.FromFile(m_meshFile, MeshFlags.Managed, m_device, materials)

        If (Not materials Is Nothing) AndAlso (materials.Length > 0) Then
            m_meshTextures = New Texture(materials.Length - 1) {}
            m_meshMaterials = New Material(materials.Length - 1) {}
            For i As Integer = 0 To materials.Length - 1
                m_meshMaterials(i) = materials(i).Material3D
                ' Copying diffuse into ambient makes the device's ambient light tint the subset in
                ' its own diffuse colour.
                m_meshMaterials(i).Ambient = m_meshMaterials(i).Diffuse

                If (Not materials(i).TextureFilename Is Nothing) AndAlso _
                 materials(i).TextureFilename <> String.Empty Then
                    m_meshTextures(i) = TextureLoader.FromFile(m_device, materials(i).TextureFilename)
                End If
            Next i
        End If
    End Sub

    Private Sub ComputeRadius()
        Dim vb As VertexBuffer = Nothing
        Dim gs As GraphicsStream
        Try
            vb = m_mesh.VertexBuffer
            ' Locking with offset 0 and size 0 maps the whole vertex buffer for reading.
            gs = vb.Lock(0, 0, 0)
            Dim center As Vector3
            ' The sphere centre is discarded, so the radius is treated as centred on Position. For
            ' example, a mesh radius of 5 at scale 0.5 gives 2.5.
            m_radius = Geometry.ComputeBoundingSphere(gs, m_mesh.NumberVertices, m_mesh.VertexFormat, center) * m_scale
        Finally
            vb.Unlock()
            vb.Dispose()
        End Try
    End Sub

    Public Sub Render(ByVal camera As Camera)
        If Not camera.IsInViewFrustum(X, Y, Z, Radius) Then
            Exit Sub
        End If

        ' With DirectX row vectors, scaling applies before translation. At scale 2 and position
        ' (1,0,0), vertex (1,0,0) becomes (2,0,0) and then (3,0,0).
        m_device.Transform.World _
            = Matrix.Multiply(Matrix.Scaling(m_scale, m_scale, m_scale), Matrix.Translation(m_position.X, m_position.Y, m_position.Z))

        If m_meshMaterials Is Nothing Then Exit Sub
        For i As Integer = 0 To m_meshMaterials.Length - 1
            m_device.Material = m_meshMaterials(i)
            ' A Nothing texture clears stage 0, so an untextured subset does not reuse the texture
            ' of the previous subset.
            m_device.SetTexture(0, m_meshTextures(i))
            m_mesh.DrawSubset(i)
        Next i
    End Sub
End Class
