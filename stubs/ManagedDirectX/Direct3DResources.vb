' Stand-in for Managed DirectX 1.1, namespace Microsoft.DirectX.Direct3D: buffers, vertex types,
' meshes, textures, surfaces, sprites and fonts, written for this project because the real library
' cannot be had on this platform. Nothing is drawn. A VertexBuffer keeps its vertices in a real
' array so that what is written after Lock can be read back; Mesh.FromFile throws
' NotSupportedException, so callers fall back to their own file readers. Only the members the
' program calls are here.

Imports Microsoft.DirectX

Namespace Microsoft.DirectX.Direct3D

    Public Enum Usage
        None = 0
        RenderTarget = 1
    End Enum

    Public Enum Format
        Unknown = 0
        X8R8G8B8 = 22
    End Enum

    Public Enum Pool
        [Default] = 0
    End Enum

    Public Enum Filter
        Point = 2
    End Enum

    <Flags()> _
    Public Enum LockFlags
        None = 0
    End Enum

    <Flags()> _
    Public Enum MeshFlags
        Managed = &H220
    End Enum

    <Flags()> _
    Public Enum SpriteFlags
        AlphaBlend = &H10
        SortDepthBackToFront = &H80
    End Enum

    Public Enum ImageFileFormat
        Bmp = 0
    End Enum

    Public NotInheritable Class CustomVertex
        Private Sub New()
        End Sub

        Public Structure PositionColored
            Public Const Format As VertexFormats = VertexFormats.Position Or VertexFormats.Diffuse

            Public X As Single
            Public Y As Single
            Public Z As Single
            ''' <summary>
            ''' ARGB, as from System.Drawing.Color.ToArgb.
            ''' </summary>
            Public Color As Integer
        End Structure

        Public Structure PositionTextured
            Public X As Single
            Public Y As Single
            Public Z As Single
        End Structure
    End Class

    ''' <summary>
    ''' Holds its vertices in one array of the vertex type and count given to the constructor.
    ''' Every Lock hands back that same array, so writes made after one Lock are seen by the next.
    ''' </summary>
    Public Class VertexBuffer
        Private ReadOnly m_vertices As Array

        Public Sub New(ByVal typeVertexType As Type, ByVal numVerts As Integer, ByVal device As Device, ByVal usage As Usage, ByVal vertexFormat As VertexFormats, ByVal pool As Pool)
            m_vertices = Array.CreateInstance(typeVertexType, numVerts)
        End Sub

        Public Function Lock(ByVal offsetToLock As Integer, ByVal flags As LockFlags) As Array
            Return m_vertices
        End Function

        ''' <summary>
        ''' The array itself when typeVertex is its element type; otherwise a new array of
        ''' typeVertex with the given lengths.
        ''' </summary>
        Public Function Lock(ByVal offsetToLock As Integer, ByVal typeVertex As Type, ByVal flags As LockFlags, ByVal ParamArray ranks() As Integer) As Array
            If typeVertex Is m_vertices.GetType().GetElementType() Then
                Return m_vertices
            End If
            Return Array.CreateInstance(typeVertex, ranks)
        End Function

        ''' <summary>
        ''' Hands back an empty stream; the vertices are not copied into it.
        ''' </summary>
        Public Function Lock(ByVal offsetToLock As Integer, ByVal sizeToLock As Integer, ByVal flags As LockFlags) As GraphicsStream
            Return New GraphicsStream()
        End Function

        Public Sub Unlock()
        End Sub

        Public Sub Dispose()
        End Sub
    End Class

    Public Class IndexBuffer
        Friend Sub New()
        End Sub

        Public Function Lock(ByVal offsetToLock As Integer, ByVal typeIndex As Type, ByVal flags As LockFlags, ByVal ParamArray ranks() As Integer) As Array
            Return Array.CreateInstance(typeIndex, ranks)
        End Function

        Public Sub Unlock()
        End Sub
    End Class

    Public Structure Material
        Public Diffuse As Color
        Public Ambient As Color
    End Structure

    Public Structure ExtendedMaterial
        Public Material3D As Material
        Public TextureFilename As String
    End Structure

    Public MustInherit Class BaseMesh
        Public Sub DrawSubset(ByVal attributeID As Integer)
        End Sub
    End Class

    ''' <summary>
    ''' No mesh file can be loaded: FromFile always throws NotSupportedException.
    ''' </summary>
    Public Class Mesh
        Inherits BaseMesh

        Private Sub New()
        End Sub

        Public Shared Function FromFile(ByVal filename As String, ByVal options As MeshFlags, ByVal device As Device, ByRef materials() As ExtendedMaterial) As Mesh
            Throw New NotSupportedException("Direct3D mesh files cannot be loaded here: " & filename)
        End Function

        Public Shared Function FromFile(ByVal filename As String, ByVal options As MeshFlags, ByVal device As Device, ByRef adjacency As GraphicsStream, ByRef materials() As ExtendedMaterial) As Mesh
            Throw New NotSupportedException("Direct3D mesh files cannot be loaded here: " & filename)
        End Function

        Public ReadOnly Property VertexBuffer As VertexBuffer
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property IndexBuffer As IndexBuffer
            Get
                Return Nothing
            End Get
        End Property

        Public ReadOnly Property NumberVertices As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property NumberFaces As Integer
            Get
                Return 0
            End Get
        End Property

        Public ReadOnly Property VertexFormat As VertexFormats
            Get
                Return VertexFormats.None
            End Get
        End Property

        Public Sub Dispose()
        End Sub
    End Class

    Public NotInheritable Class Geometry
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Always radius 0 at the origin.
        ''' </summary>
        Public Shared Function ComputeBoundingSphere(ByVal pointsFvf As GraphicsStream, ByVal numVertices As Integer, ByVal vertexFormat As VertexFormats, ByRef center As Vector3) As Single
            center = New Vector3(0.0F, 0.0F, 0.0F)
            Return 0.0F
        End Function
    End Class

    Public Class Surface
        Friend ReadOnly Width As Integer
        Friend ReadOnly Height As Integer

        Friend Sub New(ByVal surfaceWidth As Integer, ByVal surfaceHeight As Integer)
            Width = Math.Max(1, surfaceWidth)
            Height = Math.Max(1, surfaceHeight)
        End Sub

        Public Sub Dispose()
        End Sub
    End Class

    Public NotInheritable Class SurfaceLoader
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Always a black bitmap of the surface's size, saved as BMP whatever the format asked.
        ''' </summary>
        Public Shared Function SaveToStream(ByVal destFormat As ImageFileFormat, ByVal sourceSurface As Surface) As GraphicsStream
            Dim stream As New GraphicsStream()
            Using image As New Bitmap(sourceSurface.Width, sourceSurface.Height)
                image.Save(stream, Imaging.ImageFormat.Bmp)
            End Using
            stream.Position = 0
            Return stream
        End Function
    End Class

    Public Class Texture
        Private ReadOnly m_width As Integer
        Private ReadOnly m_height As Integer

        Public Sub New(ByVal device As Device, ByVal width As Integer, ByVal height As Integer, ByVal numLevels As Integer, ByVal usage As Usage, ByVal format As Format, ByVal pool As Pool)
            m_width = width
            m_height = height
        End Sub

        Public Function GetSurfaceLevel(ByVal level As Integer) As Surface
            Return New Surface(m_width, m_height)
        End Function

        Public Sub Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Reads no file: hands back an empty texture of the size asked (1 x 1 when none is given).
    ''' </summary>
    Public NotInheritable Class TextureLoader
        Private Sub New()
        End Sub

        Public Shared Function FromFile(ByVal device As Device, ByVal srcFile As String) As Texture
            Return New Texture(device, 1, 1, 1, Usage.None, Format.Unknown, Pool.Default)
        End Function

        Public Shared Function FromFile(ByVal device As Device, ByVal srcFile As String, ByVal width As Integer, ByVal height As Integer, ByVal mipLevels As Integer, ByVal usage As Usage, ByVal format As Format, ByVal pool As Pool, ByVal filter As Filter, ByVal mipFilter As Filter, ByVal colorKey As Integer) As Texture
            Return New Texture(device, width, height, mipLevels, usage, format, pool)
        End Function
    End Class

    Public Class Sprite
        Implements IDisposable

        Public Sub New(ByVal device As Device)
        End Sub

        Public Property Transform As Matrix

        Public Sub Begin(ByVal flags As SpriteFlags)
        End Sub

        Public Sub Draw(ByVal srcTexture As Texture, ByVal srcRectangle As Rectangle, ByVal center As Vector3, ByVal position As Vector3, ByVal color As Color)
        End Sub

        Public Sub [End]()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Font
        Friend Sub New()
        End Sub

        Public ReadOnly Property Disposed As Boolean
            Get
                Return False
            End Get
        End Property

        Public Sub OnLostDevice()
        End Sub

        Public Sub OnResetDevice()
        End Sub
    End Class

End Namespace
