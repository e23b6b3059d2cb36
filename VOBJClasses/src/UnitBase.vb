''' <summary>
''' Base for a unit drawn from a DirectX mesh file. The constructor loads the mesh, its materials
''' and its textures, then derives a bounding-sphere radius scaled like the mesh. Render skips the
''' unit when that sphere lies outside the camera frustum. Otherwise it sets a scale-then-translate
''' world matrix and draws each subset with its matching material and texture. Position and X, Y, Z
''' all read and write one shared vector.
''' </summary>
<Serializable()> _
Public MustInherit Class UnitBase
    Implements System.IDisposable

    Private _disposed As Boolean

    ''' <summary>
    ''' Also supplies the translation in Render's world matrix.
    ''' </summary>
    Private m_position As Microsoft.DirectX.Vector3       ' Center of the bounding sphere
    Private m_radius As Single           ' Radius of the bounding sphere
    Private m_isCulled As Boolean        ' Culling flag

    Private m_device As Microsoft.DirectX.Direct3D.Device
    Private m_meshFile As String
    ''' <summary>
    ''' One uniform factor, applied both to the world matrix and to the radius.
    ''' </summary>
    Private m_scale As Single

    Private m_mesh As Microsoft.DirectX.Direct3D.Mesh = Nothing
    ''' <summary>
    ''' Parallel to m_meshTextures: entry i belongs to mesh subset i.
    ''' </summary>
    Private m_meshMaterials As Microsoft.DirectX.Direct3D.Material()
    Private m_meshTextures As Microsoft.DirectX.Direct3D.Texture()


    Public Sub New(ByVal device As Microsoft.DirectX.Direct3D.Device, ByVal meshFile As String, ByVal position As Microsoft.DirectX.Vector3, ByVal scale As Single)
        m_device = device
        m_meshFile = meshFile
        m_scale = scale
        m_position = position
        ' Must run before ComputeRadius, which reads the loaded mesh's vertex buffer.
        LoadMesh()
        ComputeRadius()
    End Sub

    Public Sub Render(ByVal camera As Camera)
        ' The test uses the scaled radius. For example, a sphere of radius 4 in mesh units at
        ' scale 0.5 is tested with radius 2.
        If Not camera.IsInViewFrustum(X, Y, Z, Radius) Then
            Return
        End If

        ' Set proper world transform before rendering
        m_device.Transform.World = Microsoft.DirectX.Matrix.Multiply(Microsoft.DirectX.Matrix.Scaling(m_scale, m_scale, m_scale), Microsoft.DirectX.Matrix.Translation(m_position.X, m_position.Y, m_position.Z))

        ' Render all the mesh subsets...
        Dim i As Integer = 0
        ' When the mesh has no materials, the arrays stay Nothing and nothing is drawn.
        While m_meshMaterials IsNot Nothing AndAlso i < m_meshMaterials.Length
            ' Sets the material of this part.
            m_device.Material = m_meshMaterials(i)
            ' Sets the texture of this part.
            m_device.SetTexture(0, m_meshTextures(i))
            ' Render Mesh...
            CType(m_mesh, Microsoft.DirectX.Direct3D.BaseMesh).DrawSubset(i)
            ' Adds one to i. The Min result is discarded.
            Math.Min(System.Threading.Interlocked.Increment(i), i - 1)
        End While
    End Sub

    ''' <summary>
    ''' Only stored. Render does its own frustum test and never reads this flag.
    ''' </summary>
    Public Property IsCulled() As Boolean
        Get
            Return m_isCulled
        End Get
        Set(ByVal Value As Boolean)
            m_isCulled = Value
        End Set
    End Property

    Public Property Position() As Microsoft.DirectX.Vector3
        Get
            Return m_position
        End Get
        Set(ByVal Value As Microsoft.DirectX.Vector3)
            m_position = Value
        End Set
    End Property

    Public Property X() As Single
        Get
            Return m_position.X
        End Get
        Set(ByVal Value As Single)
            ' Changes a field of the stored structure in place, so Position returns the new value
            ' too.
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

    ''' <summary>
    ''' In world units after scaling. It is set once when the unit is built.
    ''' </summary>
    Public ReadOnly Property Radius() As Single
        Get
            Return m_radius
        End Get
    End Property

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The mesh and textures are released whatever the disposing argument is.
        If Not _disposed Then
            ' The mesh and its textures are released, and a second call does nothing.
            m_mesh.Dispose()
            If m_meshTextures IsNot Nothing Then
                For Each texture As Microsoft.DirectX.Direct3D.Texture In m_meshTextures
                    If texture IsNot Nothing Then
                        texture.Dispose()
                    End If
                Next
            End If
        End If
        _disposed = True
    End Sub

    Private Sub LoadMesh()
        Dim materials As Microsoft.DirectX.Direct3D.ExtendedMaterial() = Nothing
        ' The Managed pool lets Direct3D keep a system copy of the mesh. The materials array
        ' receives one extended material per subset.
        m_mesh = Microsoft.DirectX.Direct3D.Mesh.FromFile(m_meshFile, Microsoft.DirectX.Direct3D.MeshFlags.Managed, m_device, materials)

        If materials IsNot Nothing AndAlso materials.Length > 0 Then
            ' Sized to the material count: three materials give indices 0 to 2.
            m_meshTextures = New Microsoft.DirectX.Direct3D.Texture(materials.Length - 1) {}
            m_meshMaterials = New Microsoft.DirectX.Direct3D.Material(materials.Length - 1) {}
            Dim materialNumber As Integer = 0
            While materialNumber < materials.Length
                m_meshMaterials(materialNumber) = materials(materialNumber).Material3D
                ' Set the ambient color for the material (D3DX does not do this)
                m_meshMaterials(materialNumber).Ambient = m_meshMaterials(materialNumber).Diffuse
                ' A missing or empty file name leaves the slot Nothing. Render then passes Nothing
                ' to SetTexture, which draws that subset untextured.
                If (materials(materialNumber).TextureFilename IsNot Nothing) AndAlso (materials(materialNumber).TextureFilename <> String.Empty) Then
                    ' We loaded this texture?
                    m_meshTextures(materialNumber) = Microsoft.DirectX.Direct3D.TextureLoader.FromFile(m_device, materials(materialNumber).TextureFilename)
                End If

                ' Adds one to materialNumber. The Min result is discarded.
                Math.Min(System.Threading.Interlocked.Increment(materialNumber), materialNumber - 1)
            End While
        End If
    End Sub

    ''' <summary>
    ''' Computes the bounding sphere radius
    ''' </summary>
    Private Sub ComputeRadius()
        Dim m_vertexBuffer As Microsoft.DirectX.Direct3D.VertexBuffer = Nothing
        Try
            m_vertexBuffer = m_mesh.VertexBuffer
            ' Offset 0 and size 0 lock the whole vertex buffer for reading.
            Dim vertices As Microsoft.DirectX.GraphicsStream = m_vertexBuffer.Lock(0, 0, Microsoft.DirectX.Direct3D.LockFlags.None)
            Dim center As Microsoft.DirectX.Vector3
            ' The computed center is not kept, and Render uses m_position as the sphere center.
            ' For example, a mesh radius of 4 at scale 2.5 gives 10.
            m_radius = Microsoft.DirectX.Direct3D.Geometry.ComputeBoundingSphere(vertices, m_mesh.NumberVertices, m_mesh.VertexFormat, center) * m_scale
        Finally
            ' Unlocks and releases the buffer even when the bounding-sphere computation throws.
            m_vertexBuffer.Unlock()
            m_vertexBuffer.Dispose()
        End Try
    End Sub
End Class
