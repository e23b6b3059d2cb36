' Draws a VOBJ model, or every visible object of a VOBJList, with Managed DirectX inside a Windows
' Forms picture box, and lets the keyboard turn, move and scale it. LoadMesh creates the device on
' first use, turns each surface into one or two coloured triangles in a single vertex buffer, and
' notes which vertices belong to animated points. StartRender hooks Application.Idle, and each
' idle pass reads input through CheckForInput and then draws one frame through KeepRunning and
' Render. The offsets, angles and zoom are shared by the public properties, the keyboard handling
' and the world matrix, and each keyboard change is reported through RenderPosSettingsChanged.
' StopRender unhooks the loop and frees the input devices but keeps the device and buffer, so a
' later StartRender can resume.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX.DirectInput
Imports Microsoft.DirectX.Direct3D.CustomVertex
Imports System.IO
Imports System.Drawing
Imports System
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports VOBJClasses.Base
Imports VOBJClasses.Lists
Imports VOBJClasses.Main
Imports VOBJClasses.Objects
Imports VOBJClasses.Files
Imports VOBJClasses.Config
Imports VOBJClasses.Interfaces
Imports System.Collections

''' <summary>
''' The three state flags are set in this order: m_Ready once a device exists, m_meshloaded once a
''' buffer has been filled, and bRunning while the idle loop is hooked. StartRender does nothing
''' unless the first two are set.
''' </summary>
<Serializable(), System.Security.SuppressUnmanagedCodeSecurity()> Public Class Render
    Private m_Device As Direct3D.Device
    ''' <summary>
    ''' Number of triangles in the loaded buffer. Both LoadMesh overloads set NUM_POINTS to three
    ''' times this value, one vertex per corner, because no vertex is shared between triangles.
    ''' </summary>
    Private NUM_TRIANGLES As Integer
    Private NUM_POINTS As Integer
    Private bRunning As Boolean
    Private m_VertexBuffer As VertexBuffer
    ''' <summary>
    ''' Picture box that the device renders into. Its Parent must be a Form for the input devices,
    ''' and its size sets the viewport on every SetupMatrices call.
    ''' </summary>
    Private WithEvents m_pict3d As PictureBox
    ''' <summary>
    ''' Fill mode requested through FillMode and PointMode. SetFillMode pushes it to the device
    ''' after each frame.
    ''' </summary>
    Private r_FillMode As FillMode
    Private m_Ready As Boolean
    Private m_meshloaded As Boolean
    ''' <summary>
    ''' Translation applied after rotation in the manual view. Shifted arrow keys move it by 0.1, or
    ''' by 10 in point mode while m_RenderPoints is off.
    ''' </summary>
    Private xoff, yoff, zoff As Single
    ''' <summary>
    ''' Uniform scale factor of the manual view, exposed as zoom. It starts at 5.4 and the R key
    ''' resets it to 5.4.
    ''' </summary>
    Private position As Single
    ''' <summary>
    ''' Manual rotation in whole degrees. Values set through the Single properties are rounded, and
    ''' keyboard changes are kept between 0 and 360 by CheckRotation.
    ''' </summary>
    Private anglex, angley, anglez As Integer
    Private r_AutoRotate As Boolean
    Private oldanglex, oldangley, oldanglez, oldposition As Integer
    Private r_PointMode As Boolean
    ''' <summary>
    ''' TickCount value before which CheckForInput skips reading the keyboard.
    ''' </summary>
    Private m_InpCheckTimer As Double
    Private m_ImpCheckIntervall As Double
    Private m_deltaTime As Double
    Private m_font As Microsoft.DirectX.Direct3D.Font
    Private m_keyboard As Keyboard
    Private m_mouse As Mouse
    Private m_camera As Camera
    Private m_soundDevice As SoundDevice
    Private m_soundListener As SoundListener

    ''' <summary>
    ''' Last key handled by CheckForInput. F7 and F8 use it with m_OldPressTime so that a held key
    ''' toggles only once.
    ''' </summary>
    Private m_OldKey As Microsoft.DirectX.DirectInput.Key
    Private m_OldPressTime As Double

    Private m_OldState As KeyboardState

    ''' <summary>
    ''' Zoom step applied per poll. ControlKeys grows it while any key is held and resets it to 0.05
    ''' on a release, so held zoom keys speed up.
    ''' </summary>
    Private m_TimeIndex As Double

    Private LastKeyboardState As KeyboardState

    ''' <summary>
    ''' Down state of each key code 0 to 255 from the previous poll. It holds CInt of the Boolean,
    ''' so -1 means down and 0 means up.
    ''' </summary>
    Private oldstate() As Microsoft.DirectX.DirectInput.Key

    Private mBobsImages() As Image
    Private mTextures() As Texture
    Private mBobs() As Vector3
    Private mBalls() As Integer

    ''' <summary>
    ''' Read together with r_PointMode: with point mode on and this off, auto-rotation turns about Z
    ''' and shifted arrow keys move by 10.
    ''' </summary>
    Private m_RenderPoints As Boolean
    Private m_AnimTranslations() As Vector3
    Private m_SpeedTimer() As Integer
    Private m_SpeedCounter As Integer

    <Serializable()> Public Structure AnimIdent
        ''' <summary>
        ''' Index of the vertex inside the vertex buffer.
        ''' </summary>
        Public VertexId As Integer
        ''' <summary>
        ''' Index of the object in m_Volist, or -1 when the single object loaded by LoadMesh(VOBJ)
        ''' is meant.
        ''' </summary>
        Public VOBJId As Integer
        ''' <summary>
        ''' Index into that object's Animations.
        ''' </summary>
        Public PointID As Integer


        Public Sub New(ByVal VID As Integer, ByVal VOB As Integer, ByVal PID As Integer)
            VertexId = VID
            VOBJId = VOB
            PointID = PID
        End Sub

    End Structure

    ''' <summary>
    ''' Vertices that follow a point animation. Each LoadMesh rebuilds this list, and
    ''' RenderAnimations reads it every frame.
    ''' </summary>
    Private m_AnimVertices As List(Of AnimIdent)

    <Serializable()> Public Structure PointAnimVector
        Public VertexID As Integer
        Public PointID As Integer
    End Structure

    Public Enum TextureSource
        File = 1
        Resource = 2
        Image = 3
        ByteArray = 4
        Stream = 5
    End Enum

    <Serializable()> Public Delegate Sub RenderPosSettingsChange(ByVal myself As Object, ByVal settings As VOBJClasses.Structures.RenderPosSettings)

    ''' <summary>
    ''' Handlers are kept in RenderPosSettingsChangedeventshandlers in the order added. Adding the
    ''' same delegate twice makes it run twice, and RemoveHandler takes out one copy.
    ''' </summary>
    Public Custom Event RenderPosSettingsChanged As RenderPosSettingsChange
        AddHandler(ByVal value As RenderPosSettingsChange)
            RenderPosSettingsChangedeventshandlers.Add(value)
        End AddHandler

        RemoveHandler(ByVal value As RenderPosSettingsChange)
            RenderPosSettingsChangedeventshandlers.Remove(value)
        End RemoveHandler

        RaiseEvent(ByVal myself As Object, ByVal settings As VOBJClasses.Structures.RenderPosSettings)
            Dim handler As RenderPosSettingsChange
            For Each handler In RenderPosSettingsChangedeventshandlers
                ' Each handler is invoked synchronously in list order, with Me as sender whatever
                ' is passed as myself. CheckForInput raises the event inside the render loop, so a
                ' slow handler delays the next frame.
                handler.Invoke(Me, settings)
            Next
        End RaiseEvent
    End Event

    ''' <summary>
    ''' Vertex data returned by the last Lock of m_VertexBuffer. LoadMesh and RenderAnimations write
    ''' it between Lock and Unlock.
    ''' </summary>
    Private vertices() As PositionColored
    ' Create our transformation matrix 
    Private mTransformMatrix As Matrix
    ''' <summary>
    ''' Source of list loads; AnimIdent.VOBJId indexes into it.
    ''' </summary>
    Private m_Volist As VOBJList
    ''' <summary>
    ''' Source of single-object loads, read for AnimIdent entries whose VOBJId is -1.
    ''' </summary>
    Private m_VO As VOBJ

    ''' <summary>
    ''' Created in New and used by the custom event's AddHandler, RemoveHandler and RaiseEvent.
    ''' </summary>
    Private RenderPosSettingsChangedeventshandlers As ArrayList


    Public Property BobsImages() As Image()
        Get
            Return mBobsImages
        End Get
        Set(ByVal value As Image())
            mBobsImages = value
        End Set
    End Property

    Public Property CurrentRenderPosSettings() As VOBJClasses.Structures.RenderPosSettings
        Get
            ' Builds a fresh snapshot of the seven view fields on every read.
            Dim temp As New VOBJClasses.Structures.RenderPosSettings
            temp.xoff = xoff
            temp.yoff = yoff
            temp.zoff = zoff
            temp.zoom = position
            temp.xangle = anglex
            temp.yangle = angley
            temp.zangle = anglez
            Return temp
        End Get
        Set(ByVal value As VOBJClasses.Structures.RenderPosSettings)
            ' All seven fields are assigned only when at least one of them differs. No
            ' RenderPosSettingsChanged is raised here, so only keyboard changes are reported. The
            ' angles land in Integer fields and are rounded.
            If (Not value.xoff = xoff) Or (Not value.yoff = yoff) Or (Not value.zoff = zoff) Or (Not value.xangle = anglex) Or (Not value.yangle = angley) Or (Not value.zangle = anglez) Or (Not value.zoom = position) Then
                xoff = value.xoff
                yoff = value.yoff
                zoff = value.zoff
                anglex = value.xangle
                angley = value.yangle
                anglez = value.zangle
                position = value.zoom

            End If

        End Set
    End Property

    Public Property PointMode() As Boolean
        Get
            Return r_PointMode
        End Get
        Set(ByVal Value As Boolean)
            r_PointMode = Value
            ' Setting True forces point fill. Setting False leaves r_FillMode as it is, so it
            ' stays Point until FillMode is set again.
            If r_PointMode = True Then
                r_FillMode = Direct3D.FillMode.Point
            End If
        End Set
    End Property


   Public Property zoffset() As Single
        Get
            Return zoff
        End Get
        Set(ByVal Value As Single)
            zoff = Value
        End Set
    End Property

   Public Property yoffset() As Single
        Get
            Return yoff
        End Get
        Set(ByVal Value As Single)
            yoff = Value
        End Set
    End Property

   ''' <summary>
   ''' The offsets only move the model in the manual view; the auto-rotating world matrix ignores
   ''' them.
   ''' </summary>
   Public Property xoffset() As Single
        Get
            Return xoff
        End Get
        Set(ByVal Value As Single)
            xoff = Value
        End Set
    End Property

    ''' <summary>
    ''' Scale factor of the manual view. While AutoRotate is on, the world matrix ignores it, as it
    ''' ignores the offsets and angles.
    ''' </summary>
    Public Property zoom() As Single
        Get
            Return position
        End Get
        Set(ByVal Value As Single)
            position = Value
        End Set
    End Property


    ''' <summary>
    ''' The Single is rounded into the Integer field, so 12.6 reads back as 13. The same holds for
    ''' yangle and xangle.
    ''' </summary>
    Public Property zangle() As Single
        Get
            Return anglez
        End Get
        Set(ByVal Value As Single)
            anglez = Value
        End Set
    End Property

    Public Property yangle() As Single
        Get
            Return angley
        End Get
        Set(ByVal Value As Single)
            angley = Value
        End Set
    End Property

    Public Property xangle() As Single
        Get
            Return anglex
        End Get
        Set(ByVal Value As Single)
            anglex = Value
        End Set
    End Property

    ''' <summary>
    ''' True once LoadMesh has created a device through InitializeGraphics.
    ''' </summary>
    Public ReadOnly Property Ready() As Boolean
        Get
            Return m_Ready
        End Get
    End Property

    Public ReadOnly Property meshloaded() As Boolean
        Get
            Return m_meshloaded
        End Get
    End Property


    Public Property AutoRotate() As Boolean
        Get
            Return r_AutoRotate
        End Get
        Set(ByVal Value As Boolean)
            r_AutoRotate = Value
        End Set
    End Property


    Public Property FillMode() As Integer
        Get
            ' r_FillMode only ever receives these three modes, so the getter returns a value from
            ' 1 to 3.
            Select Case r_FillMode
                Case Direct3D.FillMode.Point
                    Return 1
                Case Direct3D.FillMode.WireFrame
                    Return 2
                Case Direct3D.FillMode.Solid
                    Return 3
            End Select
        End Get
        Set(ByVal Value As Integer)
            ' Values other than 1, 2 and 3 are ignored and keep the current mode.
            Select Case Value
                Case 1
                    r_FillMode = Direct3D.FillMode.Point
                Case 2
                    r_FillMode = Direct3D.FillMode.WireFrame
                Case 3
                    r_FillMode = Direct3D.FillMode.Solid

            End Select
        End Set
    End Property


    ''' <summary>
    ''' A stopped renderer without a device: auto-rotate on, solid fill, scale 5.4, no offsets or
    ''' angles. The device is created by the first LoadMesh.
    ''' </summary>
    Public Sub New()
        RenderPosSettingsChangedeventshandlers = New ArrayList()
        m_AnimVertices = New List(Of AnimIdent)
        ' Gives 256 entries, indices 0 to 255, matching the key codes ControlKeys walks.
        ReDim oldstate(255)
        ' Starting zoom step; ControlKeys resets it to the same 0.05.
        m_TimeIndex = 0.05
        r_FillMode = Direct3D.FillMode.Solid
        r_AutoRotate = True
        position = 5.4
        bRunning = False
        m_Ready = False
        m_meshloaded = False
    End Sub

    ''' <summary>
    ''' As New(), then the fill mode (1 point, 2 wireframe, 3 solid; 0 keeps solid), point mode and
    ''' auto-rotate given. The starting view is autorsett when auto-rotating, otherwise sett.
    ''' </summary>
    Public Sub New(ByVal sett As VOBJClasses.Structures.RenderPosSettings, ByVal autorsett As VOBJClasses.Structures.RenderPosSettings, ByVal autorot As Boolean, ByVal fmode As Integer, ByVal pmode As Boolean)
        ' Me.New must run first, because it creates the handler list and the defaults that the
        ' arguments then override. An fmode of 0 leaves the solid fill.
        Me.New()
        FillMode = fmode
        PointMode = pmode
        r_AutoRotate = autorot
        If r_AutoRotate Then
            ' Goes through the property setter, so the angles are rounded and no event is raised.
            CurrentRenderPosSettings = autorsett
        Else
            CurrentRenderPosSettings = sett
        End If
    End Sub

    ''' <summary>
    ''' Loads eight 64 by 64 textures, indices 0 to 7, into mTextures with point filtering, using
    ''' black as the colour key so black pixels become transparent. It needs a device, so LoadMesh
    ''' must have succeeded, and mTextures must already hold eight slots.
    ''' </summary>
    Public Sub LoadTextures()
        Dim i As Integer

        For i = 0 To 7
            mTextures(i) = TextureLoader.FromFile(m_Device, "C:\Documents\VisualStudioProjects\VOBJClasses2005\bak\SampleApp\Resources\Chrom0" & i & ".png", 64, 64, -1, Usage.None, Format.Unknown, Pool.Default, Filter.Point, Filter.Point, Drawing.Color.Black.ToArgb)
        Next

    End Sub

    ''' <summary>
    ''' Tries three devices in turn: hardware with hardware vertex processing, hardware with
    ''' software vertex processing, then the reference rasterizer. The first two failures are
    ''' swallowed. Only the last is reported through sysMessages, and it returns False so m_Ready
    ''' stays unset.
    ''' </summary>
    Private Function InitializeGraphics(ByRef pict3d As PictureBox) As Boolean

        ' Now let's set up our graphics device
        ' First fill in our device settings structure
        m_pict3d = pict3d
        Dim Params As New PresentParameters()
        ' Windowed rendering with a 16-bit depth buffer, which is needed because ZBufferEnable is
        ' turned on below.
        Params.Windowed = True
        Params.SwapEffect = SwapEffect.Discard
        Params.EnableAutoDepthStencil = True
        Params.AutoDepthStencilFormat = DepthFormat.D16
        ' Now let's create our device
        Try
            m_Device = New Direct3D.Device(0, Direct3D.DeviceType.Hardware, _
                m_pict3d, CreateFlags.HardwareVertexProcessing, New PresentParameters() {Params})
        Catch
        End Try

        If m_Device Is Nothing Then
            Try
                m_Device = New Direct3D.Device(0, Direct3D.DeviceType.Hardware, _
                    m_pict3d, CreateFlags.SoftwareVertexProcessing, New PresentParameters() {Params})
            Catch
            End Try
        End If

        If m_Device Is Nothing Then

            Try
                m_Device = New Direct3D.Device(0, Direct3D.DeviceType.Reference, _
                    m_pict3d, CreateFlags.SoftwareVertexProcessing, New PresentParameters() {Params})
            Catch e As Exception
                sysMessages.AddError("Direct3D Error! Error initializing Direct3D: " & e.Message)
                Return False
            End Try
        End If

        ' The handlers are attached once per created device. OnDeviceReset is then called by hand
        ' so that world, view, projection and viewport are set before the first frame.
        AddHandler m_Device.DeviceLost, AddressOf Me.OnDeviceLost
        AddHandler m_Device.DeviceReset, AddressOf Me.OnDeviceReset
        AddHandler m_Device.Disposing, AddressOf Me.OnDeviceDisposing
        ' Call the custom event handler to handle the newly created device
        OnDeviceReset(m_pict3d, Nothing)

        ' With lighting off, the per-vertex colours show as given. With culling off, both sides of
        ' every surface are drawn whatever their winding.
        m_Device.RenderState.Lighting = False
        m_Device.RenderState.ZBufferEnable = True
        m_Device.RenderState.CullMode = Cull.None
        'Enable alpha channel
        m_Device.RenderState.AlphaBlendEnable = True
        ' Alpha blending makes a surface's Alpha from LoadMesh see-through; an alpha of 128 mixes
        ' about half of its colour with what lies behind.
        m_Device.RenderState.SourceBlend = Blend.SourceAlpha
        m_Device.RenderState.DestinationBlend = Blend.InvSourceAlpha
        m_Device.RenderState.AlphaDestinationBlend = Blend.InvSourceAlpha
        ' Point mode uses point fill with 5-pixel points. Otherwise the chosen fill mode is used
        ' with size 3, which matters when FillMode is 1.
        If Not (r_PointMode) Then
            m_Device.RenderState.FillMode = r_FillMode
            m_Device.RenderState.PointSize = 3
        Else
            m_Device.RenderState.FillMode = Direct3D.FillMode.Point
            m_Device.RenderState.PointSize = 5
        End If
        Return True
    End Function


    ''' <summary>
    ''' Restores the font's device resources and reapplies the matrices and viewport from the
    ''' current fields. InitializeGraphics also runs it once.
    ''' </summary>
    Public Sub OnDeviceReset(ByVal sender As Object, ByVal e As EventArgs)

        ' If we have a font object, call OnResetDevice
        If Not ((m_font Is Nothing)) Then
            m_font.OnResetDevice()
        End If

        SetupMatrices()
    End Sub


    ''' <summary>
    ''' Lets the font release its device resources before the device is reset. It is skipped when
    ''' the font is missing or already disposed.
    ''' </summary>
    Public Sub OnDeviceLost(ByVal sender As Object, ByVal e As EventArgs)

        ' If we have a font object and it is not disposed, call OnLostDevice.
        If Not (m_font Is Nothing) AndAlso Not (m_font.Disposed) Then
            m_font.OnLostDevice()
        End If
    End Sub

    ''' <summary>
    ''' Frees the input devices when Direct3D disposes the device.
    ''' </summary>
    Public Sub OnDeviceDisposing(ByVal sender As Object, ByVal e As EventArgs)
        ' Dispose of mouse and keyboard device 
        If (Not (m_mouse) Is Nothing) Then
            m_mouse.Dispose()
        End If

        If (Not (m_keyboard) Is Nothing) Then
            m_keyboard.Dispose()
        End If
    End Sub


    ''' <summary>
    ''' This method setups the keyboard and mouse state devices
    ''' using some helper classes.
    ''' </summary>
    Private Sub ConfigureInputDevices()

        ' CreateKeyboard
        m_keyboard = New Keyboard(CType(m_pict3d.Parent, Form))
        ' Both input devices take the picture box's parent cast to Form. If the parent is not a
        ' Form, the cast throws and StartRender reports the error without starting.
        m_mouse = New Mouse(CType(m_pict3d.Parent, Form))

    End Sub


    ''' <summary>
    ''' Creates the device on the first call. It then replaces the vertex buffer with one triangle
    ''' per triangular surface and two per other surface, each corner shifted by the object's
    ''' CenterOff values and multiplied by RenderScale. Colour and alpha come from the surface, and
    ''' animated corners are recorded with VOBJId -1. If no device can be made, nothing is loaded.
    ''' </summary>
    Public Sub LoadMesh(ByVal Vo As VOBJ, ByRef pict3d As PictureBox)
        Dim i As Integer

        If m_Ready = False Then
            m_Ready = InitializeGraphics(pict3d)
        End If
        If m_Ready Then
            ' Only if initialised
            m_VO = Vo
            m_AnimVertices = New List(Of AnimIdent)
            NUM_TRIANGLES = 0
            ' Assumes Numtriangles counts the surfaces with P1 = P4. For example, PolyCount 10
            ' with Numtriangles 4 gives 6 * 2 + 4 = 16 triangles and 48 vertices.
            NUM_TRIANGLES = (Vo.PolyCount - Vo.Numtriangles) * 2 + Vo.Numtriangles

            NUM_POINTS = 3 * NUM_TRIANGLES


            ' Now let's set up our vertexbuffers
            If m_VertexBuffer IsNot Nothing Then m_VertexBuffer.Dispose()
            ' Any previous buffer is disposed before a new one is made, sized exactly NUM_POINTS.
            m_VertexBuffer = New VertexBuffer(GetType(CustomVertex.PositionColored), _
                NUM_POINTS, m_Device, 0, PositionColored.Format, Pool.Default)

            ' Locks the buffer from its start. counter is the next free vertex index and grows by
            ' 3 with every MakeTriangle.
            vertices = m_VertexBuffer.Lock(0, 0)

            Dim counter As Integer
            counter = 0

            Dim renderscale As Double
            Dim xc, yc, zc As Double

            renderscale = Vo.Points.RenderScale
            xc = Vo.Points.CenterOffX
            yc = Vo.Points.CenterOffY
            zc = Vo.Points.CenterOffZ

            Dim tmpanimident As AnimIdent
            For i = 0 To Vo.PolyCount - 1

                ' P1 = P4 marks a triangle, whose corners P1, P2 and P3 fill three slots.
                If (Vo.Surfaces(i).P1 = Vo.Surfaces(i).P4) Then
                    'Triangle
                    MakeTriangle(vertices, counter, Drawing.Color.FromArgb(Vo.Surfaces(i).Alpha, Vo.Surfaces(i).Color.R(), Vo.Surfaces(i).Color.G(), Vo.Surfaces(i).Color.B), (Vo.Surfaces(i).P1V.X + xc) * renderscale, (Vo.Surfaces(i).P1V.Y + yc) * renderscale, (Vo.Surfaces(i).P1V.Z + zc) * renderscale, (Vo.Surfaces(i).P2V.X + xc) * renderscale, (Vo.Surfaces(i).P2V.Y + yc) * renderscale, (Vo.Surfaces(i).P2V.Z + zc) * renderscale, (Vo.Surfaces(i).P3V.X + xc) * renderscale, (Vo.Surfaces(i).P3V.Y + yc) * renderscale, (Vo.Surfaces(i).P3V.Z + zc) * renderscale)
                    If SettingsGeneral.m_AnimationsOn Then
                        Try
                            ' counter has already moved past the triangle, so counter - 3, counter
                            ' - 2 and counter - 1 are its corners. A missing Animations entry
                            ' throws, and the swallowed exception skips the remaining corners of
                            ' that triangle.
                            If Vo.Animations(Vo.Surfaces(i).P1).hasAnim Then
                                tmpanimident = New AnimIdent(counter - 3, -1, Vo.Surfaces(i).P1)
                                m_AnimVertices.Add(tmpanimident)
                            End If
                            If Vo.Animations(Vo.Surfaces(i).P2).hasAnim Then

                                tmpanimident = New AnimIdent(counter - 2, -1, Vo.Surfaces(i).P2)
                                m_AnimVertices.Add(tmpanimident)
                            End If
                            If Vo.Animations(Vo.Surfaces(i).P3).hasAnim Then
                                tmpanimident = New AnimIdent(counter - 1, -1, Vo.Surfaces(i).P3)
                                m_AnimVertices.Add(tmpanimident)
                            End If
                        Catch e As Exception
                        End Try
                    End If

                Else

                    ' Any other surface is split along the P2-P4 edge: first P1, P2, P4, then P4,
                    ' P2, P3 below, and together the two cover the quad.
                    MakeTriangle(vertices, counter, Drawing.Color.FromArgb(Vo.Surfaces(i).Alpha, Vo.Surfaces(i).Color.R(), Vo.Surfaces(i).Color.G(), Vo.Surfaces(i).Color.B), (Vo.Surfaces(i).P1V.X + xc) * renderscale, (Vo.Surfaces(i).P1V.Y + yc) * renderscale, (Vo.Surfaces(i).P1V.Z + zc) * renderscale, (Vo.Surfaces(i).P2V.X + xc) * renderscale, (Vo.Surfaces(i).P2V.Y + yc) * renderscale, (Vo.Surfaces(i).P2V.Z + zc) * renderscale, (Vo.Surfaces(i).P4V.X + xc) * renderscale, (Vo.Surfaces(i).P4V.Y + yc) * renderscale, (Vo.Surfaces(i).P4V.Z + zc) * renderscale)
                    If SettingsGeneral.m_AnimationsOn Then
                        Try
                            If Vo.Animations(Vo.Surfaces(i).P1).hasAnim Then
                                tmpanimident = New AnimIdent(counter - 3, -1, Vo.Surfaces(i).P1)
                                m_AnimVertices.Add(tmpanimident)
                            End If
                            If Vo.Animations(Vo.Surfaces(i).P2).hasAnim Then
                                tmpanimident = New AnimIdent(counter - 2, -1, Vo.Surfaces(i).P2)
                                m_AnimVertices.Add(tmpanimident)
                            End If
                            If Vo.Animations(Vo.Surfaces(i).P4).hasAnim Then
                                tmpanimident = New AnimIdent(counter - 1, -1, Vo.Surfaces(i).P4)
                                m_AnimVertices.Add(tmpanimident)
                            End If
                        Catch e As Exception
                        End Try
                    End If


                    MakeTriangle(vertices, counter, Drawing.Color.FromArgb(Vo.Surfaces(i).Alpha, Vo.Surfaces(i).Color.R(), Vo.Surfaces(i).Color.G(), Vo.Surfaces(i).Color.B), (Vo.Surfaces(i).P4V.X + xc) * renderscale, (Vo.Surfaces(i).P4V.Y + yc) * renderscale, (Vo.Surfaces(i).P4V.Z + zc) * renderscale, (Vo.Surfaces(i).P2V.X + xc) * renderscale, (Vo.Surfaces(i).P2V.Y + yc) * renderscale, (Vo.Surfaces(i).P2V.Z + zc) * renderscale, (Vo.Surfaces(i).P3V.X + xc) * renderscale, (Vo.Surfaces(i).P3V.Y + yc) * renderscale, (Vo.Surfaces(i).P3V.Z + zc) * renderscale)
                    If SettingsGeneral.m_AnimationsOn Then

                        Try
                            If Vo.Animations(Vo.Surfaces(i).P4).hasAnim Then
                                tmpanimident = New AnimIdent(counter - 3, -1, Vo.Surfaces(i).P4)
                                m_AnimVertices.Add(tmpanimident)
                            End If
                            If Vo.Animations(Vo.Surfaces(i).P2).hasAnim Then
                                tmpanimident = New AnimIdent(counter - 2, -1, Vo.Surfaces(i).P2)
                                m_AnimVertices.Add(tmpanimident)
                            End If
                            If Vo.Animations(Vo.Surfaces(i).P3).hasAnim Then
                                tmpanimident = New AnimIdent(counter - 1, -1, Vo.Surfaces(i).P3)
                                m_AnimVertices.Add(tmpanimident)
                            End If
                        Catch e As Exception
                        End Try
                    End If

                End If

            Next


            m_VertexBuffer.Unlock()
            ' Set only after Unlock; StartRender waits for this flag.
            m_meshloaded = True
        End If
    End Sub

    ''' <summary>
    ''' Loads every visible object of the list into one vertex buffer, each surface as LoadMesh
    ''' above does it for one object. All objects share one scale, 5 divided by the largest visible
    ''' MaxSize (the size RenderScale gives a single object), and one offset, the list's
    ''' UniCenterOffV, so they keep their places relative to each other. Animated points are
    ''' recorded with their object's index in the list. The device is created as above.
    ''' </summary>
    Public Sub LoadMesh(ByVal Volist As VOBJList, ByRef pict3d As PictureBox)
        Dim i, iobj As Integer
        Dim Vo As VOBJ
        Dim s As Polygon

        If m_Ready = False Then
            m_Ready = InitializeGraphics(pict3d)
        End If
        If m_Ready Then
            m_Volist = Volist
            ' Entries from the previous load are dropped before the new ones are recorded.
            m_AnimVertices.Clear()

            ' A triangle (P1 = P4) takes one triangle, any other surface two.
            Dim maxsize As Double = 0
            NUM_TRIANGLES = 0
            ' This counting pass and the filling pass below must skip the same hidden objects, so
            ' that counter ends exactly at NUM_POINTS.
            For iobj = 0 To Volist.Count - 1
                Vo = Volist(iobj)
                If Vo.visible Then
                    For i = 0 To Vo.PolyCount - 1
                        If Vo.Surfaces(i).P1 = Vo.Surfaces(i).P4 Then
                            NUM_TRIANGLES += 1
                        Else
                            NUM_TRIANGLES += 2
                        End If
                    Next
                    If Vo.Points.MaxSize > maxsize Then maxsize = Vo.Points.MaxSize
                End If
            Next
            NUM_POINTS = 3 * NUM_TRIANGLES

            Dim renderscale As Double = 1
            ' With no visible object, or with every MaxSize at 0, the scale stays 1. For example,
            ' a largest MaxSize of 20 gives 5 / 20 = 0.25.
            If maxsize > 0 Then renderscale = 5 / maxsize
            Dim xc As Double = Volist.UniCenterOffV.X
            Dim yc As Double = Volist.UniCenterOffV.Y
            Dim zc As Double = Volist.UniCenterOffV.Z

            If m_VertexBuffer IsNot Nothing Then m_VertexBuffer.Dispose()
            m_VertexBuffer = New VertexBuffer(GetType(CustomVertex.PositionColored), _
                NUM_POINTS, m_Device, 0, PositionColored.Format, Pool.Default)
            vertices = m_VertexBuffer.Lock(0, 0)

            Dim counter As Integer = 0
            For iobj = 0 To Volist.Count - 1
                Vo = Volist(iobj)
                If Vo.visible Then
                    For i = 0 To Vo.PolyCount - 1
                        s = Vo.Surfaces(i)
                        ' One colour per surface, shared by both halves of a split quad.
                        Dim clr As Drawing.Color = Drawing.Color.FromArgb(s.Alpha, s.Color.R, s.Color.G, s.Color.B)
                        If s.P1 = s.P4 Then
                            AddListTriangle(vertices, counter, clr, Vo, iobj, renderscale, xc, yc, zc, s.P1V, s.P1, s.P2V, s.P2, s.P3V, s.P3)
                        Else
                            ' Split along the P2-P4 edge, as above.
                            AddListTriangle(vertices, counter, clr, Vo, iobj, renderscale, xc, yc, zc, s.P1V, s.P1, s.P2V, s.P2, s.P4V, s.P4)
                            AddListTriangle(vertices, counter, clr, Vo, iobj, renderscale, xc, yc, zc, s.P4V, s.P4, s.P2V, s.P2, s.P3V, s.P3)
                        End If
                    Next
                End If
            Next

            m_VertexBuffer.Unlock()
            m_meshloaded = True
        End If
    End Sub

    ''' <summary>
    ''' Writes one triangle of object VOBJId (its index in m_Volist) from the corners a, b and c
    ''' (points ida, idb and idc), moved by the offset and scaled. With animations on, each corner
    ''' whose point has an animation is recorded; a point without an animation entry stops the
    ''' checks for this triangle.
    ''' </summary>
    Private Sub AddListTriangle(ByVal vertices() As PositionColored, ByRef counter As Integer, ByVal clr As Drawing.Color, ByVal Vo As VOBJ, ByVal VOBJId As Integer, ByVal scale As Double, ByVal xc As Double, ByVal yc As Double, ByVal zc As Double, ByVal a As VVertex, ByVal ida As Integer, ByVal b As VVertex, ByVal idb As Integer, ByVal c As VVertex, ByVal idc As Integer)
        ' Each corner is shifted by the list offset before scaling: X 2 with xc -1 and scale 0.25
        ' lands at (2 - 1) * 0.25 = 0.25.
        MakeTriangle(vertices, counter, clr, (a.X + xc) * scale, (a.Y + yc) * scale, (a.Z + zc) * scale, (b.X + xc) * scale, (b.Y + yc) * scale, (b.Z + zc) * scale, (c.X + xc) * scale, (c.Y + yc) * scale, (c.Z + zc) * scale)
        If SettingsGeneral.m_AnimationsOn Then
            Try
                ' MakeTriangle has already advanced counter, so counter - 3 to counter - 1 are
                ' this triangle's slots.
                If Vo.Animations(ida).hasAnim Then m_AnimVertices.Add(New AnimIdent(counter - 3, VOBJId, ida))
                If Vo.Animations(idb).hasAnim Then m_AnimVertices.Add(New AnimIdent(counter - 2, VOBJId, idb))
                If Vo.Animations(idc).hasAnim Then m_AnimVertices.Add(New AnimIdent(counter - 1, VOBJId, idc))
            Catch e As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Averages the sines of x and z, so the result lies between -1 and 1; for x = z = pi/2 it is
    ''' 1.
    ''' </summary>
    Private Function F(ByVal x As Single, _
        ByVal z As Single) As Single

        Return CType((System.Math.Sin(x) + System.Math.Sin(z)) * 0.5, Single)
    End Function

    ''' <summary>
    ''' Writes three consecutive vertices in the given colour starting at i, and leaves i three past
    ''' the start. The caller must have at least three free slots from i.
    ''' </summary>
    Private Sub MakeTriangle(ByVal vertices() As PositionColored, ByRef i As Integer, ByVal clr As Drawing.Color, ByVal x0 As Single, _
       ByVal y0 As Single, ByVal z0 As Single, ByVal x1 As Single, ByVal y1 As Single, _
       ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single)
        vertices(i).X = x0
        vertices(i).Y = y0
        vertices(i).Z = z0
        vertices(i).Color = clr.ToArgb()
        i += 1
        vertices(i).X = x1
        vertices(i).Y = y1
        vertices(i).Z = z1
        vertices(i).Color = clr.ToArgb()
        i += 1
        vertices(i).X = x2
        vertices(i).Y = y2
        vertices(i).Z = z2
        vertices(i).Color = clr.ToArgb()
        i += 1
    End Sub

    ''' <summary>
    ''' Sets the position of one textured vertex and advances i by one. The texture coordinates are
    ''' left as they were.
    ''' </summary>
    Private Sub MakePoint2(ByVal vertices() As PositionTextured, ByRef i As Integer, ByVal clr As Drawing.Color, ByVal x0 As Single, _
       ByVal y0 As Single, ByVal z0 As Single)
        vertices(i).X = x0
        vertices(i).Y = y0
        vertices(i).Z = z0
        i += 1

    End Sub

    ''' <summary>
    ''' Writes one coloured vertex at i and advances i by one.
    ''' </summary>
    Private Sub MakePoint(ByVal vertices() As PositionColored, ByRef i As Integer, ByVal clr As Drawing.Color, ByVal x0 As Single, _
       ByVal y0 As Single, ByVal z0 As Single)
        vertices(i).X = x0
        vertices(i).Y = y0
        vertices(i).Z = z0
        vertices(i).Color = clr.ToArgb()
        i += 1

    End Sub


    Public Sub Clear()
        ' Clears the colour to black and the depth to 1.0, the far end of the viewport's 0 to 1
        ' range.
        m_Device.Clear(ClearFlags.Target Or ClearFlags.ZBuffer, Drawing.Color.Black, 1.0F, 0)
    End Sub

    ''' <summary>
    ''' Draws one frame: clear, begin, move the animated vertices, rebuild the world matrix, set it
    ''' with view and projection, draw, end and present. The matrix must be rebuilt before
    ''' SetupMatrices, which copies mTransformMatrix into the device's world transform.
    ''' </summary>
    Private Sub Render()

        ' Clear the backbuffer to a black color 
        m_Device.Clear(ClearFlags.Target Or ClearFlags.ZBuffer, Drawing.Color.Black, 1.0F, 0)

        ' Begin the scene 
        m_Device.BeginScene()
        ' Animations advance only while the loop runs. Each frame adds to positions that earlier
        ' frames already moved, and a reload through LoadMesh restores the original shape.
        If bRunning Then

            ' Move the animated vertices
            If SettingsGeneral.m_AnimationsOn Then
                RenderAnimations()
            End If
        End If

        ' Create our transformation matrix 
        mTransformMatrix = CreateTransformationMatrix()

        If Not (r_PointMode) Then
            ' Render the scene 
            SetupMatrices()


            m_Device.SetStreamSource(0, m_VertexBuffer, 0)
            ' Set the vertex format
            m_Device.VertexFormat = PositionColored.Format
            ' Draw the triangles
            m_Device.DrawPrimitives(PrimitiveType.TriangleList, 0, NUM_TRIANGLES)
        End If



        ' Point mode draws every vertex as a point instead of the triangle list; both paths read
        ' the same buffer.
        If r_PointMode = True Then

            RenderPoints()

        End If

        ' End the scene 
        m_Device.EndScene()
        ' Shows the back buffer. With SwapEffect.Discard each frame is cleared and redrawn in
        ' full, which Render does.
        m_Device.Present()

    End Sub

    ''' <summary>
    ''' Draws all NUM_POINTS vertices as separate points, so corners shared by neighbouring surfaces
    ''' show as overlapping points.
    ''' </summary>
    Private Sub RenderPoints()
        ' Render the scene 
        SetupMatrices()

        m_Device.SetStreamSource(0, m_VertexBuffer, 0)
        ' Set the vertex format
        m_Device.VertexFormat = PositionColored.Format
        ' Draw the points
        m_Device.DrawPrimitives(PrimitiveType.PointList, 0, NUM_POINTS)
    End Sub

    ''' <summary>
    ''' For each recorded vertex, adds the AniProc vector of its point to the buffer position,
    ''' taking the point from m_VO when VOBJId is -1 and otherwise from that object of m_Volist.
    ''' Vertex ids beyond the locked data are skipped. Finally unlocks even when an entry throws,
    ''' and the outer Catch drops the error so the frame still draws.
    ''' </summary>
    Private Sub RenderAnimations()
        Dim i As Integer
        Dim vertexid As Integer
        Try
            If m_AnimVertices.Count > 0 Then
                vertices = m_VertexBuffer.Lock(0, 0)
                Try
                For i = 0 To m_AnimVertices.Count - 1
                    Dim tempvect As New Vector3(0, 0, 0)

                    If m_AnimVertices(i).VOBJId = -1 Then
                        tempvect = m_VO.Animations(m_AnimVertices(i).PointID).AniProc
                    Else
                        tempvect = m_Volist(m_AnimVertices(i).VOBJId).Animations(m_AnimVertices(i).PointID).AniProc
                    End If
                    vertexid = m_AnimVertices(i).VertexId
                    If vertices.Length - 1 >= vertexid Then
                        ' For example, a vertex at X 1.0 whose AniProc X is 0.02 stands at 1.02
                        ' after one frame and at 1.2 after ten.
                        vertices(vertexid).X = vertices(vertexid).X + tempvect.X
                        vertices(vertexid).Y = vertices(vertexid).Y + tempvect.Y
                        vertices(vertexid).Z = vertices(vertexid).Z + tempvect.Z
                    End If
                Next
                Finally
                    m_VertexBuffer.Unlock()
                End Try
            End If
        Catch e As Exception
        End Try

    End Sub

    Private Sub VectorAdd(ByVal v1 As PositionColored, ByVal v2 As Vector3)
        v1.X = v1.X + v2.X
        v1.Y = v1.Y + v2.Y
        v1.Z = v1.Z + v2.Z
    End Sub

    ''' <summary>
    ''' Creates, begins, draws and disposes one Sprite per vertex index, each using texture
    ''' mBalls(i) at position mBobs(i) under mTransformMatrix. mTextures, mBalls and mBobs must hold
    ''' entries for all NUM_POINTS indices, and the source rectangle matches the 64 by 64 size
    ''' LoadTextures requests.
    ''' </summary>
    Private Sub RenderSprites()
        Dim i As Integer

        For i = 0 To NUM_POINTS - 1

            Dim mySprite As New Sprite(m_Device)
            ' Draw the sprites
            mySprite.Begin(SpriteFlags.SortDepthBackToFront)
            mySprite.Transform = mTransformMatrix
            mySprite.Draw(mTextures(mBalls(i)), New Rectangle(0, 0, 64, 64), New Vector3(300, 300, 0), mBobs(i), Drawing.Color.White)
            mySprite.End()
            mySprite.Dispose()
        Next

    End Sub

    ''' <summary>
    ''' Auto-rotation turns the model by the clock alone. The manual view builds the matrix from the
    ''' scale, angle and offset fields.
    ''' </summary>
    Private Function CreateTransformationMatrix() As Matrix

        Dim tempMatrix As New Matrix

        ' Calculate our time based value 
        Dim time As Double = (Environment.TickCount * (2 * Math.PI)) / 4000

        ' The angle rises by 2 pi for every 4000 ms of TickCount, one full turn every four
        ' seconds; a TickCount of 1000 gives pi/2.
        Dim vector3xyz As New Vector3()

        'changed from autorotate to allow rotating in point mode
        If r_AutoRotate Then

            ' Rotate about the axis
            If r_PointMode And Not m_RenderPoints Then
                ' In point mode with m_RenderPoints off, the turn is about the Z axis; otherwise
                ' it is about the (1, 1, 1) diagonal.
                vector3xyz = New Vector3(0, 0, 1)
                tempMatrix = Matrix.RotationAxis(vector3xyz, CType(time, Single))
            Else
                vector3xyz = New Vector3(1, 1, 1)

                tempMatrix = Matrix.RotationAxis(vector3xyz, CType(time, Single))
            End If

        Else

            ' In Direct3D's row-vector order this scales by position, then rotates about X, Y and
            ' Z in degrees, then translates by the offsets. For example, position 2, all angles 0
            ' and xoff 1 map (1, 0, 0) to (3, 0, 0).
            vector3xyz = New Vector3(position, position, position)
            tempMatrix = Matrix.Multiply(Matrix.Scaling(vector3xyz), Matrix.RotationX(DegToRad(anglex)))
            tempMatrix = Matrix.Multiply(tempMatrix, Matrix.RotationY(DegToRad(angley)))
            tempMatrix = Matrix.Multiply(tempMatrix, Matrix.RotationZ(DegToRad(anglez)))

            vector3xyz = New Vector3(xoff, yoff, zoff)

            tempMatrix = Matrix.Multiply(tempMatrix, Matrix.Translation(vector3xyz))
        End If

        Return tempMatrix
    End Function

    ''' <summary>
    ''' Sets world, view, viewport and projection. The left-handed camera sits on the negative Z
    ''' axis looking at the origin: 16 units away and 1 up while auto-rotating, 64 away otherwise.
    ''' The projection uses a 45-degree field of view, aspect 1 so a non-square box stretches the
    ''' picture, a near plane of 1 and a far plane of 100.
    ''' </summary>
    Private Sub SetupMatrices()
        ' Set up world matrix 
        m_Device.Transform.World = mTransformMatrix
        Dim fAspect As Single
        Dim vEyePt, vLookatPt, vUpVec As Vector3
        If (r_AutoRotate) Then
            vEyePt = New Vector3(0, 1, -16)
            vLookatPt = New Vector3(0, 0, 0)
            vUpVec = New Vector3(0, 1, 0)
        Else
            vEyePt = New Vector3(0, 0, -64)
            vLookatPt = New Vector3(0, 0, 0)
            vUpVec = New Vector3(0, 1, 0)
        End If

        ' Set up our view matrix from an eye point, a point to look at
        ' and a direction for which way is up.
        m_Device.Transform.View = Matrix.LookAtLH(vEyePt, vLookatPt, vUpVec)

        Dim vpt As Viewport = New Viewport()

        vpt.X = 0
        vpt.Y = 0
        ' Read on every call, so a resized picture box is picked up by the next frame.
        vpt.Width = m_pict3d.Width
        vpt.Height = m_pict3d.Height
        vpt.MinZ = 0
        vpt.MaxZ = 1
        m_Device.Viewport = vpt
        Dim fov, fHeight, fZFar As Single


        If (r_AutoRotate) Then
            fov = (Math.PI / 4)
            fAspect = 1
            fHeight = 1
            fZFar = 100
        Else
            fov = (Math.PI / 4)
            fAspect = 1
            fHeight = 1
            fZFar = 100.0
        End If

        ' Perspective projection: field of view, aspect ratio, near and far clipping planes
        m_Device.Transform.Projection = Matrix.PerspectiveFovLH(fov, fAspect, fHeight, fZFar)
    End Sub


    ''' <summary>
    ''' Skipped before a device exists. It runs after each frame, so a FillMode change shows from
    ''' the next frame on.
    ''' </summary>
    Private Sub SetFillMode()
        If m_Device Is Nothing Then
            Return
        End If

        m_Device.RenderState.FillMode = r_FillMode
    End Sub

    ''' <summary>
    ''' Runs only with a loaded mesh and a device, and only when not already running, so a second
    ''' call changes nothing. The input devices are made before the Idle hook. If either step
    ''' throws, the error is reported and bRunning stays False.
    ''' </summary>
    Public Sub StartRender()
        Dim e As Exception
        If m_meshloaded And m_Ready Then
            If Not (bRunning) Then
                Try

                    'Set up input devices 
                    ConfigureInputDevices()

                    ' Start timer 
                    HiResTimer.Start()

                    AddHandler Application.Idle, AddressOf OnApplicationIdle
                    ' Set last, so OnApplicationIdle does no work until every step above has
                    ' succeeded.
                    bRunning = True
                Catch e
                    sysMessages.AddError("Error starting rendering: " & e.Message)
                End Try
            End If
        End If

    End Sub

    ''' <summary>
    ''' Draws one frame, then applies the fill mode for the next one. It does nothing once
    ''' StopRender has cleared bRunning.
    ''' </summary>
    Public Sub KeepRunning()

        If bRunning Then
            Render()
            SetFillMode()
        End If
    End Sub
    ''' <summary>
    ''' Can be called more than once: the input devices are set to Nothing after disposal so they
    ''' are not disposed again here. The device and vertex buffer stay, so StartRender can resume.
    ''' </summary>
    Public Sub StopRender()

        ' Stop time
        HiResTimer.StopTimer()

        ' Remove Application idle event
        RemoveHandler Application.Idle, AddressOf OnApplicationIdle

        ' Release input devices; StartRender creates them again
        If m_mouse IsNot Nothing Then
            m_mouse.Dispose()
            m_mouse = Nothing
        End If
        If m_keyboard IsNot Nothing Then
            m_keyboard.Dispose()
            m_keyboard = Nothing
        End If

        ' Set running state to false
        bRunning = False

    End Sub
    Private Function DegToRad(ByVal Deg As Double) As Single
        ' Converts degrees to radians as a Single; 90 gives about 1.5708.
        Return CType((Deg * Math.PI / 180), Single)
    End Function


    ''' <summary>
    ''' Polls the mouse on every call. The keyboard is read only once TickCount passes
    ''' m_InpCheckTimer, and the next deadline is set m_ImpCheckIntervall ms later. The view keys
    ''' act only with AutoRotate off; each one changes one field, raises RenderPosSettingsChanged
    ''' and sets m_OldKey. Several held keys all apply in the same poll.
    ''' </summary>
    Private Sub CheckForInput()
        m_mouse.Poll()
        If Environment.TickCount > m_InpCheckTimer Then

            m_InpCheckTimer = Environment.TickCount + m_ImpCheckIntervall
            m_keyboard.Poll()

            If m_keyboard.State(Key.Escape) Then
                ' StopRender releases the input devices.
                StopRender()
                ' Returning at once keeps the rest of this call off the released devices.
                ' OnApplicationIdle then sees bRunning False and draws nothing.
                Exit Sub
            End If
            If (m_mouse.State.X Or m_mouse.State.Y) <> 0 Then
            End If
            Dim k As Single = 25

            Dim keyboardState As KeyboardState = m_keyboard.State

            ' Runs before the view keys, so the zoom step already includes this poll's growth.
            ControlKeys(keyboardState)

            If Not r_AutoRotate Then
                If keyboardState(Key.UpArrow) Then
                    ' Shift moves instead of turning. In point mode with m_RenderPoints off the
                    ' step is 10, otherwise 0.1.
                    If keyboardState(Key.LeftShift) Or keyboardState(Key.RightShift) Then
                        If r_PointMode And Not (m_RenderPoints) Then
                            yoff = yoff + (10)
                        Else
                            yoff = CSng(yoff + 0.1)
                        End If

                    Else

                        ' Up turns +5 degrees about X. CheckRotation keeps the result in range, so
                        ' 358 + 5 becomes 3.
                        anglex = CheckRotation(anglex + 5)

                    End If
                    RaiseEvent RenderPosSettingsChanged(Me, CurrentRenderPosSettings)
                    m_OldKey = Key.UpArrow
                End If

                If keyboardState(Key.DownArrow) Then
                    If keyboardState(Key.LeftShift) Or keyboardState(Key.RightShift) Then
                        If r_PointMode And Not (m_RenderPoints) Then
                            yoff = yoff - (10)
                        Else
                            yoff = CSng(yoff - 0.1)
                        End If

                    Else

                        anglex = CheckRotation(anglex - 5)

                    End If
                    RaiseEvent RenderPosSettingsChanged(Me, CurrentRenderPosSettings)
                    m_OldKey = Key.DownArrow
                End If


                If keyboardState(Key.LeftArrow) Then
                    If keyboardState(Key.LeftShift) Or keyboardState(Key.RightShift) Then
                        If r_PointMode And Not (m_RenderPoints) Then
                            xoff = xoff - (10)
                        Else
                            xoff = CSng(xoff - 0.1)
                        End If

                    Else

                        ' Left turns +5 degrees about Y and Right turns -5. Home and End do the
                        ' same about Z, and with Shift they move along Z by 0.1 in every mode.
                        angley = CheckRotation(angley + 5)
                    End If
                    RaiseEvent RenderPosSettingsChanged(Me, CurrentRenderPosSettings)
                    m_OldKey = Key.LeftArrow

                End If


                If keyboardState(Key.RightArrow) Then
                    If keyboardState(Key.LeftShift) Or keyboardState(Key.RightShift) Then
                        If r_PointMode And Not (m_RenderPoints) Then
                            xoff = xoff + (10)
                        Else
                            xoff = CSng(xoff + 0.1)
                        End If

                    Else

                        angley = CheckRotation(angley - 5)

                    End If
                    RaiseEvent RenderPosSettingsChanged(Me, CurrentRenderPosSettings)
                    m_OldKey = Key.RightArrow
                End If

                If keyboardState(Key.Home) Then
                    If keyboardState(Key.LeftShift) Or keyboardState(Key.RightShift) Then
                        zoff = CSng(zoff + 0.1)
                    Else
                        anglez = CheckRotation(anglez + (5))

                    End If
                    RaiseEvent RenderPosSettingsChanged(Me, CurrentRenderPosSettings)
                    m_OldKey = Key.Home
                End If
                If keyboardState(Key.End) Then
                    If keyboardState(Key.LeftShift) Or keyboardState(Key.RightShift) Then
                        zoff = CSng(zoff - 0.1)
                    Else
                        anglez = CheckRotation(anglez - (5))
                    End If
                    RaiseEvent RenderPosSettingsChanged(Me, CurrentRenderPosSettings)
                    m_OldKey = Key.End
                End If

                If keyboardState(Key.Add) Then
                    ' Add and PageDown grow the scale by the current step, and Subtract and PageUp
                    ' shrink it. Holding a key makes the step grow through ControlKeys.
                    position = CSng(position + (m_TimeIndex))
                    RaiseEvent RenderPosSettingsChanged(Me, CurrentRenderPosSettings)
                    m_OldKey = Key.Add
                End If
                If keyboardState(Key.Subtract) Then
                    position = CSng(position - (m_TimeIndex))
                    RaiseEvent RenderPosSettingsChanged(Me, CurrentRenderPosSettings)
                    m_OldKey = Key.Subtract
                End If
                If keyboardState(Key.PageUp) Then
                    position = CSng(position - (m_TimeIndex))
                    RaiseEvent RenderPosSettingsChanged(Me, CurrentRenderPosSettings)
                    m_OldKey = Key.PageUp
                End If
                If keyboardState(Key.PageDown) Then
                    position = CSng(position + (m_TimeIndex))
                    RaiseEvent RenderPosSettingsChanged(Me, CurrentRenderPosSettings)
                    m_OldKey = Key.PageDown
                End If


                If keyboardState(Key.R) Then
                    ' Restores the constructor's defaults for all seven view fields.
                    xoff = 0
                    yoff = 0
                    zoff = 0
                    position = 5.4
                    anglex = 0
                    angley = 0
                    anglez = 0

                    RaiseEvent RenderPosSettingsChanged(Me, CurrentRenderPosSettings)
                    m_OldKey = Key.R
                End If

                If keyboardState(Key.F8) Then
                    'or same key pressed twice within 0.5 secound
                    If Not (m_OldKey = Key.F8) Or (Environment.TickCount - m_OldPressTime > 500) Then
                        Sample.pViewCtrl.Visible = Not Sample.pViewCtrl.Visible
                    End If
                    m_OldKey = Key.F8
                    m_OldPressTime = Environment.TickCount
                End If
                If keyboardState(Key.F7) Then
                    'or same key pressed twice within 0.5 secound
                    If Not (m_OldKey = Key.F7) Or (Environment.TickCount - m_OldPressTime > 500) Then
                        Sample.pRenderMode.Visible = Not Sample.pRenderMode.Visible
                    End If
                    m_OldKey = Key.F7
                    m_OldPressTime = Environment.TickCount

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Walks key codes 0 to 255 of the given state. Each held key grows m_TimeIndex by a step that
    ''' rises with its size, so zooming accelerates. Any key released since the last poll resets it
    ''' to 0.05. Press and release edges are logged as debug messages, and the state is kept for the
    ''' next poll.
    ''' </summary>
    Public Sub ControlKeys(ByVal KeyboardState As KeyboardState)

        Dim Keystatus As Key
        Dim i As Integer

        i = 0

        For Keystatus = 0 To 255
            If KeyboardState(Keystatus) Then
                ' Starting from 0.05 with one key held, the step reaches about 1.0 after 19 polls.
                ' It then grows by 0.075 per poll until 3, by 0.1 until 10, by 0.5 until 100, and
                ' by 1 after that. Two held keys add twice per poll.
                If m_TimeIndex < 1 Then
                    m_TimeIndex = m_TimeIndex + 0.05
                ElseIf m_TimeIndex < 3 Then
                    m_TimeIndex = m_TimeIndex + 0.075
                ElseIf m_TimeIndex < 10 Then
                    m_TimeIndex = m_TimeIndex + 0.1
                ElseIf m_TimeIndex < 100 Then
                    m_TimeIndex = m_TimeIndex + 0.5
                Else
                    m_TimeIndex = m_TimeIndex + 1
                End If

            End If
            If KeyboardState(Keystatus) And oldstate(Keystatus) = 0 Then

                sysMessages.AddDebug("KState Pressed")
            End If
            If Not KeyboardState(Keystatus) And Not (oldstate(Keystatus) = 0) Then
                m_TimeIndex = 0.05
                sysMessages.AddDebug("KState Released")
            End If

            ' CInt(True) is -1, so a held key stores -1 and a free one stores 0, which matches the
            ' = 0 tests above.
            oldstate(Keystatus) = CType(CInt(KeyboardState(Keystatus)), Key)
        Next
        LastKeyboardState = KeyboardState

    End Sub


    ''' <summary>
    ''' Brings R into the 0 to 360 range by whole turns: 725 gives 5, -5 gives 355, and 360 stays
    ''' 360. R is ByRef, but the callers pass expressions, so only the return value reaches them.
    ''' </summary>
    Public Function CheckRotation(ByRef R As Single) As Single
        If R >= 360 Then
            While R > 360
                R = R - 360
            End While
        End If
        If R < 0 Then
            While R < 0
                R = R + 360
            End While
        End If

        Return R
    End Function
    Private ReadOnly Property AppStillIdle() As Boolean
        Get
            Dim msg As NativeMethods.Message
            ' True while PeekMessage reports no waiting message, so the loop in OnApplicationIdle
            ' stops as soon as input or paint messages arrive.
            Return Not (NativeMethods.PeekMessage(msg, System.IntPtr.Zero, CType(0, UInteger), CType(0, UInteger), CType(0, UInteger)))
        End Get
    End Property

    Public Sub OnApplicationIdle(ByVal sender As Object, ByVal e As EventArgs)
        ' Renders while AppStillIdle says no message is waiting (one frame per idle pass, see
        ' NativeMethods.PeekMessage), then returns so Windows Forms can handle the messages, and
        ' Idle fires again afterwards.
        While (AppStillIdle)
            ' Update frames based on the time each frame takes 
            m_deltaTime = HiResTimer.GetElapsedTime()

            ' Check for keyboard input 
            If bRunning Then
                ' Input is read first, so a key change shows in the frame drawn right after it.
                CheckForInput()

                KeepRunning()
            End If


        End While
    End Sub

    ''' <summary>
    ''' Renders into an off-screen texture of the given size with its own 16-bit depth buffer and
    ''' clears it to white. It saves the surface as BMP to a stream and converts that to imageFormat
    ''' through a Bitmap, using the device passed in rather than the field of the same name. An
    ''' error while saving reaches the caller after the restore in Finally; otherwise the result is
    ''' True.
    ''' </summary>
    Public Function SaveImage(ByVal m_Device As Direct3D.Device, ByVal fileName As String, ByVal imageFormat As System.Drawing.Imaging.ImageFormat, ByVal width As Integer, ByVal height As Integer) As Boolean

        ' Texture used for rendering into
        Dim tempTexture As Texture

        ' Surface of the texture
        Dim tempSurface As Surface
        ' The original surfaces that we need to restore after rendering onto the texture
        Dim originalRenderTarget As Surface
        Dim originalDepthStencil As Surface
        Dim tempDepthStencil As Surface
        ' Create the texture
        tempTexture = New Texture( _
    m_Device, _
    width, height, _
    1, Usage.RenderTarget, _
    Format.X8R8G8B8, Pool.Default)

        ' Get the surface of the newly created texture
        tempSurface = tempTexture.GetSurfaceLevel(0)

        ' Backup original render targets
        originalRenderTarget = m_Device.GetRenderTarget(0)
        ' Both originals are taken before the swap so that Finally can put them back.
        originalDepthStencil = m_Device.DepthStencilSurface

        ' Set the new render targets
        m_Device.SetRenderTarget(0, tempSurface)

        ' Create a depth stencil buffer which is the correct size
        tempDepthStencil = m_Device.CreateDepthStencilSurface( _
           width, height, DepthFormat.D16, MultiSampleType.None, 0, True)
        m_Device.DepthStencilSurface = tempDepthStencil

        ' Clear the image
        m_Device.Clear(ClearFlags.Target Or ClearFlags.ZBuffer, Drawing.Color.White, 1.0F, 0)

        m_Device.BeginScene()

        m_Device.EndScene()

        Try
            ' Save the surface to a stream and the stream to file
            Using stream As GraphicsStream = SurfaceLoader.SaveToStream(ImageFileFormat.Bmp, tempSurface)
                ' Going through a Bitmap lets Save write any GDI+ format, such as PNG or JPEG,
                ' from the BMP stream.
                Using bit As Bitmap = New Bitmap(stream, False)
                    bit.Save(fileName, imageFormat)
                End Using
            End Using
        Finally
            ' Restore the original render targets
            m_Device.SetRenderTarget(0, originalRenderTarget)
            m_Device.DepthStencilSurface = originalDepthStencil

            ' The temporary surfaces are disposed along with the references to the originals
            ' obtained above, after the originals have been set back on the device.
            tempDepthStencil.Dispose()
            tempSurface.Dispose()
            tempTexture.Dispose()
            originalRenderTarget.Dispose()
            originalDepthStencil.Dispose()
        End Try

        Return True
    End Function

End Class
