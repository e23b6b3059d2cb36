' Stand-in for Managed DirectX 1.1, namespace Microsoft.DirectX.Direct3D: the device, its settings
' and the enumerations, written for this project because the real library cannot be had on this
' platform. The device draws nothing: every call succeeds and does nothing, and settings are only
' remembered. Only the members the program calls are here.

Imports Microsoft.DirectX

Namespace Microsoft.DirectX.Direct3D

    Public Enum DeviceType
        Hardware = 1
        Reference = 2
    End Enum

    <Flags()> _
    Public Enum CreateFlags
        SoftwareVertexProcessing = &H20
        HardwareVertexProcessing = &H40
    End Enum

    Public Enum SwapEffect
        Discard = 1
    End Enum

    Public Enum DepthFormat
        D16 = 80
    End Enum

    Public Enum MultiSampleType
        None = 0
    End Enum

    Public Enum Cull
        None = 1
    End Enum

    Public Enum Blend
        SourceAlpha = 5
        InvSourceAlpha = 6
    End Enum

    Public Enum FillMode
        Point = 1
        WireFrame = 2
        Solid = 3
    End Enum

    <Flags()> _
    Public Enum ClearFlags
        Target = 1
        ZBuffer = 2
    End Enum

    Public Enum PrimitiveType
        PointList = 1
        TriangleList = 4
    End Enum

    <Flags()> _
    Public Enum VertexFormats
        None = 0
        Position = &H2
        Diffuse = &H40
    End Enum

    Public Class PresentParameters
        Public Property Windowed As Boolean
        Public Property SwapEffect As SwapEffect
        Public Property EnableAutoDepthStencil As Boolean
        Public Property AutoDepthStencilFormat As DepthFormat
    End Class

    Public Structure Viewport
        Public X As Integer
        Public Y As Integer
        Public Width As Integer
        Public Height As Integer
        Public MinZ As Single
        Public MaxZ As Single
    End Structure

    ''' <summary>
    ''' Device.RenderState: the render states the program sets.
    ''' </summary>
    Public Class RenderStateManager
        Friend Sub New()
        End Sub

        Public Property Lighting As Boolean
        Public Property ZBufferEnable As Boolean
        Public Property CullMode As Cull
        Public Property AlphaBlendEnable As Boolean
        Public Property SourceBlend As Blend
        Public Property DestinationBlend As Blend
        Public Property AlphaDestinationBlend As Blend
        Public Property FillMode As FillMode
        Public Property PointSize As Single
    End Class

    ''' <summary>
    ''' Device.Transform: the world, view and projection matrices.
    ''' </summary>
    Public Class Transforms
        Friend Sub New()
        End Sub

        Public Property World As Matrix
        Public Property View As Matrix
        Public Property Projection As Matrix
    End Class

    Public Class Device
        Private ReadOnly m_renderState As New RenderStateManager()
        Private ReadOnly m_transform As New Transforms()

        ''' <summary>
        ''' DeviceLost, DeviceReset and Disposing are never raised by this stub, unlike Direct3D,
        ''' which raises them when the device is lost, reset or disposed.
        ''' </summary>
        Public Event DeviceLost As EventHandler
        Public Event DeviceReset As EventHandler
        Public Event Disposing As EventHandler

        ''' <summary>
        ''' Never fails; nothing is ever drawn into renderWindow.
        ''' </summary>
        Public Sub New(ByVal adapter As Integer, ByVal deviceType As DeviceType, ByVal renderWindow As Control, ByVal behaviorFlags As CreateFlags, ByVal presentationParameters() As PresentParameters)
        End Sub

        Public ReadOnly Property RenderState As RenderStateManager
            Get
                Return m_renderState
            End Get
        End Property

        Public ReadOnly Property Transform As Transforms
            Get
                Return m_transform
            End Get
        End Property

        Public Property Material As Material
        Public Property VertexFormat As VertexFormats
        Public Property Viewport As Viewport
        Public Property DepthStencilSurface As Surface

        Public Sub Clear(ByVal flags As ClearFlags, ByVal color As Color, ByVal zdepth As Single, ByVal stencil As Integer)
        End Sub

        Public Sub BeginScene()
        End Sub

        Public Sub EndScene()
        End Sub

        ''' <summary>
        ''' This stub shows nothing, while Direct3D's Present puts the back buffer on the render
        ''' window.
        ''' </summary>
        Public Sub Present()
        End Sub

        Public Sub SetStreamSource(ByVal streamNumber As Integer, ByVal streamData As VertexBuffer, ByVal offsetInBytes As Integer)
        End Sub

        Public Sub DrawPrimitives(ByVal primitiveType As PrimitiveType, ByVal startVertex As Integer, ByVal primitiveCount As Integer)
        End Sub

        Public Sub SetTexture(ByVal stage As Integer, ByVal texture As Texture)
        End Sub

        ''' <summary>
        ''' This stub gives a new 1 x 1 surface on each call, while Direct3D gives the device's
        ''' current render target, sized to the back buffer.
        ''' </summary>
        Public Function GetRenderTarget(ByVal renderTargetIndex As Integer) As Surface
            Return New Surface(1, 1)
        End Function

        Public Sub SetRenderTarget(ByVal renderTargetIndex As Integer, ByVal renderTarget As Surface)
        End Sub

        Public Function CreateDepthStencilSurface(ByVal width As Integer, ByVal height As Integer, ByVal format As DepthFormat, ByVal multiSample As MultiSampleType, ByVal multiSampleQuality As Integer, ByVal discard As Boolean) As Surface
            Return New Surface(width, height)
        End Function

        Public Sub Dispose()
        End Sub
    End Class

End Namespace
