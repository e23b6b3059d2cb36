' Draws a VOBJ mesh into a PictureBox with Direct3D. Each surface becomes one or two colored
' triangles in a vertex buffer, and the buffer is redrawn whenever the application message queue
' is empty. LoadMesh creates the device on first use and fills the buffer. StartRender then opens
' DirectInput keyboard and mouse, starts the timer and hooks Application.Idle; StopRender undoes
' those steps. Each idle pass reads the keys, which in manual mode change the shared offset, zoom
' and angle fields and raise RenderPosSettingsChanged, then draws a frame whose world matrix comes
' from those fields or, with AutoRotate on, from the tick count; StartRender does nothing until
' LoadMesh has succeeded.
Imports Microsoft.DirectX

''' <summary>
''' One instance owns one Direct3D device and one vertex buffer, plus the position and angle fields
''' that the key handler, the public properties and the render path all share.
''' </summary>
<System.Serializable(), System.Security.SuppressUnmanagedCodeSecurity()> _
Public Class Render

    ''' <summary>
    ''' Handlers are kept in RenderPosSettingsChangedeventshandlers and called in the order they
    ''' were added; adding the same delegate twice makes it run twice per raise.
    ''' </summary>
    Public Custom Event RenderPosSettingsChanged As RenderPosSettingsChange
        AddHandler(ByVal value As RenderPosSettingsChange)
            RenderPosSettingsChangedeventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As RenderPosSettingsChange)
            RenderPosSettingsChangedeventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal settings As RenderPosSettings)
            ' Each handler always receives this instance as sender, not the myself argument;
            ' settings is a structure passed by value, so a handler gets a copy and cannot change
            ' the renderer through it.
            For Each handler As RenderPosSettingsChange In RenderPosSettingsChangedeventshandlers
                handler.Invoke(Me, settings)
            Next
        End RaiseEvent
    End Event
#Region "Fields"

    ''' <summary>
    ''' Assigned by InitializeGraphics; every clear, draw, render state and transform call goes
    ''' through this device.
    ''' </summary>
    Private m_Device As Microsoft.DirectX.Direct3D.Device
    ''' <summary>
    ''' Triangle and vertex counts for the current buffer; LoadMesh overwrites both, and g passes
    ''' them to DrawPrimitives as primitive counts, so they must match what LoadMesh wrote.
    ''' </summary>
    Private NUM_TRIANGLES As Integer = 8
    Private NUM_POINTS As Integer = 3 * NUM_TRIANGLES
    ''' <summary>
    ''' True between a successful StartRender and StopRender; KeepRunning and OnApplicationIdle draw
    ''' only while it is set.
    ''' </summary>
    Private bRunning As Boolean = False

    Private m_VertexBuffer As Microsoft.DirectX.Direct3D.VertexBuffer = Nothing
    Private WithEvents m_pict3d As System.Windows.Forms.PictureBox
    Private m_FillMode As Microsoft.DirectX.Direct3D.FillMode
    Private m_Ready As Boolean
    Private m_meshloaded As Boolean
    Private xoff As Single = 0
    Private yoff As Single = 0
    Private zoff As Single = 0
    ''' <summary>
    ''' Uniform scale factor for the manual view, exposed as zoom and reported as
    ''' RenderPosSettings.zoom; the zoom keys change it by m_TimeIndex.
    ''' </summary>
    Private position As Single = 5.0F
    ''' <summary>
    ''' Angles in whole degrees; the key handler wraps them with CheckRotation, the public angle
    ''' setters do not.
    ''' </summary>
    Private anglex As Integer = 0
    Private angley As Integer = 0
    Private anglez As Integer = 0
    ''' <summary>
    ''' When True, the world matrix spins from the tick count and the key handler leaves the view
    ''' fields alone.
    ''' </summary>
    Private m_AutoRotate As Boolean = True
    Private oldanglex As Integer = 0
    Private oldangley As Integer = 0
    Private oldanglez As Integer = 0
    Private oldposition As Integer = 0

    Private m_PointMode As Boolean = False
    ''' <summary>
    ''' Tick count in milliseconds after which the next key check may run; m_ImpCheckIntervall is
    ''' the gap, so a held arrow key steps at most once per 50 ms.
    ''' </summary>
    Private m_InpCheckTimer As Double = 0.0
    Private m_ImpCheckIntervall As Double = 50
    Private m_deltaTime As Double
    Private m_font As Microsoft.DirectX.Direct3D.Font
    Private m_keyboard As Keyboard
    Private m_mouse As Mouse
    Private m_camera As Camera
    Private m_soundDevice As SoundDevice
    Private m_soundListener As SoundListener
    Private m_OldKey As Microsoft.DirectX.DirectInput.Key = Microsoft.DirectX.DirectInput.Key.Pause
    Private m_OldState As Microsoft.DirectX.DirectInput.KeyboardState
    ''' <summary>
    ''' Step size for the zoom keys; it grows while keys stay down and drops back on release, see
    ''' ControlKeys.
    ''' </summary>
    Dim m_TimeIndex As Double = 0
    Dim LastKeyboardState As Microsoft.DirectX.DirectInput.KeyboardState = Nothing
    ''' <summary>
    ''' Last seen state per key code, nonzero while the key was down, so ControlKeys can tell
    ''' presses from releases.
    ''' </summary>
    Dim oldstate(256) As Microsoft.DirectX.DirectInput.Key

    ''' <summary>
    ''' Snapshot of the manual view passed to RenderPosSettingsChanged; zoom carries the position
    ''' field and the angles are whole degrees.
    ''' </summary>
    <System.Serializable()> _
    Public Structure RenderPosSettings
        Public xoff As Single
        Public yoff As Single
        Public zoff As Single
        Public zoom As Single
        Public xangle As Integer
        Public yangle As Integer
        Public zangle As Integer
    End Structure

    Public Delegate Sub RenderPosSettingsChange(ByVal myself As Object, ByVal settings As RenderPosSettings)


    <System.Serializable()> _
    Public Enum TextureSource As Integer
        File = 1
        Resource = 2
        Image = 3
        ByteArray = 4
        Stream = 5
    End Enum

    ''' <summary>
    ''' Eight texture slots, 0 to 7, chosen per point by the value in mBalls; mBobs holds the
    ''' position each point-mode sprite is drawn at.
    ''' </summary>
    Private mBobsImages(7) As Image
    Private mTextures(7) As Microsoft.DirectX.Direct3D.Texture
    Private mBobs(10000) As Vector3
    Private mBalls(10000) As Integer
    Private mTransformMatrix As Matrix
    Private RenderPosSettingsChangedeventshandlers As New ArrayList()

    Public Property BobsImages() As Image()
        Get
            Return mBobsImages
        End Get
        Set(ByVal value As Image())
            mBobsImages = value
        End Set
    End Property
    ''' <summary>
    ''' Loads eight 64 by 64 textures with point filtering and black as the color key, so black
    ''' pixels become transparent. It uses m_Device, so it only works after LoadMesh has made the
    ''' device ready.
    ''' </summary>
    Public Sub LoadTextures()
        For i As Integer = 0 To 7
            Me.mTextures(i) = Microsoft.DirectX.Direct3D.TextureLoader.FromFile(Me.m_Device, "C:\Documents\VisualStudioProjects\VOBJClasses2005\bak\SampleApp\Resources\Chrom0" & i & ".png", 64, 64, -1, Microsoft.DirectX.Direct3D.Usage.None, Microsoft.DirectX.Direct3D.Format.Unknown, Microsoft.DirectX.Direct3D.Pool.Default, Microsoft.DirectX.Direct3D.Filter.Point, Microsoft.DirectX.Direct3D.Filter.Point, System.Drawing.Color.Black.ToArgb())
        Next
    End Sub
    Public ReadOnly Property CurrentRenderPosSettings As RenderPosSettings
        Get
            ' Built fresh on each read, so callers get a copy that later key presses do not
            ' change.
            Dim ps As New RenderPosSettings
            With ps
                .xoff = xoff
                .yoff = yoff
                .zoff = zoff
                .zoom = position
                .xangle = anglex
                .yangle = angley
                .zangle = anglez
            End With
            Return ps
        End Get
    End Property
    Public Property PointMode() As Boolean
        Get
            PointMode = m_PointMode
        End Get
        Set(ByVal value As Boolean)
            m_PointMode = value
            If m_PointMode Then
                m_FillMode = Microsoft.DirectX.Direct3D.FillMode.Point
            End If
        End Set
    End Property
    Public Property zoffset() As Single
        Get
            Return zoff
        End Get
        Set(ByVal value As Single)
            zoff = value
        End Set
    End Property
    Public Property yoffset() As Single
        Get
            Return yoff
        End Get
        Set(ByVal value As Single)
            yoff = value
        End Set
    End Property
    Public Property xoffset() As Single
        Get
            Return xoff
        End Get
        Set(ByVal value As Single)
            xoff = value
        End Set
    End Property
    Public Property zoom() As Single
        Get
            Return position
        End Get
        Set(ByVal value As Single)
            position = value
        End Set
    End Property
    Public Property zangle() As Single
        Get
            Return anglez
        End Get
        Set(ByVal value As Single)
            ' CInt rounds to the nearest whole degree, with halves going to the even number, so
            ' 2.5 becomes 2 and 3.5 becomes 4.
            anglez = CInt(value)
        End Set
    End Property
    Public Property yangle() As Single
        Get
            Return angley
        End Get
        Set(ByVal value As Single)
            angley = CInt(value)
        End Set
    End Property
    Public Property xangle() As Single
        Get
            Return anglex
        End Get
        Set(ByVal value As Single)
            anglex = CInt(value)
        End Set
    End Property

#End Region
#Region "Constructor"
    ''' <summary>
    ''' Starts in solid, auto-rotating mode with zoom 5.4 and no device; nothing is created until
    ''' LoadMesh.
    ''' </summary>
    Public Sub New()
        bRunning = False
        m_FillMode = Microsoft.DirectX.Direct3D.FillMode.Solid
        m_meshloaded = False
        m_AutoRotate = True
        xoff = 0.0F
        yoff = 0.0F
        zoff = 0.0F
        position = 5.4F
        oldposition = 5
        anglex = 0
        angley = 0
        anglez = 0
        oldanglex = 0
        oldangley = 0
        oldanglez = 0
        m_Ready = False
        m_PointMode = False
    End Sub

#End Region
#Region "Properties"
    ReadOnly Property Ready() As Boolean
        Get
            Ready = m_Ready
        End Get
    End Property
    ReadOnly Property meshloaded() As Boolean
        Get
            meshloaded = m_meshloaded
        End Get
    End Property
    Property AutoRotate() As Boolean
        Get
            AutoRotate = m_AutoRotate
        End Get
        Set(ByVal Value As Boolean)
            m_AutoRotate = Value
        End Set
    End Property
    ''' <summary>
    ''' Maps the Direct3D fill mode to 1 point, 2 wireframe, 3 solid; other values are ignored on
    ''' set. The device picks the change up in SetFillMode after the next frame.
    ''' </summary>
    Property FillMode() As Integer
        Get
            Select Case m_FillMode
                Case Microsoft.DirectX.Direct3D.FillMode.Point
                    FillMode = 1
                Case Microsoft.DirectX.Direct3D.FillMode.WireFrame
                    FillMode = 2
                Case Microsoft.DirectX.Direct3D.FillMode.Solid
                    FillMode = 3
            End Select
        End Get
        Set(ByVal Value As Integer)
            Select Case Value
                Case 1
                    m_FillMode = Microsoft.DirectX.Direct3D.FillMode.Point
                Case 2
                    m_FillMode = Microsoft.DirectX.Direct3D.FillMode.WireFrame
                Case 3
                    m_FillMode = Microsoft.DirectX.Direct3D.FillMode.Solid
            End Select
        End Set
    End Property
#End Region

#Region "Public methods"
    ''' <summary>
    ''' Tries three device setups in turn: hardware with hardware vertex processing, hardware with
    ''' software vertex processing, then the reference rasterizer. Failures of the first two are
    ''' swallowed; only a failure of the last is reported, and it makes the function return False,
    ''' which LoadMesh stores in m_Ready.
    ''' </summary>
    Private Function InitializeGraphics(ByRef pict3d As PictureBox) As Boolean
        m_pict3d = pict3d

        Dim present_params As New Microsoft.DirectX.Direct3D.PresentParameters()

        ' Windowed with Discard swap and a 16-bit depth buffer, which Clear and ZBufferEnable rely
        ' on.
        present_params.Windowed = True
        present_params.SwapEffect = Microsoft.DirectX.Direct3D.SwapEffect.Discard
        present_params.EnableAutoDepthStencil = True
        present_params.AutoDepthStencilFormat = Microsoft.DirectX.Direct3D.DepthFormat.D16
        Dim ex As Exception
        Try

            'Try HAL device first
            m_Device = New Microsoft.DirectX.Direct3D.Device(0, Microsoft.DirectX.Direct3D.DeviceType.Hardware, m_pict3d,
                                                                        Microsoft.DirectX.Direct3D.CreateFlags.HardwareVertexProcessing,
                                                                        New Microsoft.DirectX.Direct3D.PresentParameters() {present_params})
        Catch
        End Try


        'The old NVidiaNView Display device issue with DX9 and win2000/xp caused all applications hang on exit.
        'This seems to have been corrected in forceware 34 display drivers for geforce cards under win2000 and winxp
        If m_Device Is Nothing Then
            Try
                'Failed... try using for software vertex processing
                m_Device = New Microsoft.DirectX.Direct3D.Device(0, Microsoft.DirectX.Direct3D.DeviceType.Hardware, m_pict3d,
                                                     Microsoft.DirectX.Direct3D.CreateFlags.SoftwareVertexProcessing,
                                                     New Microsoft.DirectX.Direct3D.PresentParameters() {present_params})

            Catch
            End Try
        End If

        If m_Device Is Nothing Then
            Try
                'Failed... try using reference rasterizer device
                m_Device = New Microsoft.DirectX.Direct3D.Device(0, Microsoft.DirectX.Direct3D.DeviceType.Reference, m_pict3d, Microsoft.DirectX.Direct3D.CreateFlags.SoftwareVertexProcessing,
                                                                                              New Microsoft.DirectX.Direct3D.PresentParameters() {present_params})
            Catch ex
                Main.sysMessages.AddError("Direct3D Error! Error initializing Direct3D: " & ex.Message)
                Return False ' If an error occurs in initializing DirectX,
            End Try

        End If
        ' The device handlers are attached only once a device exists, since the failing path
        ' returns before this line.
        AddHandler Me.m_Device.DeviceLost, AddressOf OnDeviceLost

        'add the following two eventhandlers for every form that requires to make any changes to the device 
        AddHandler Me.m_Device.DeviceReset, AddressOf OnDeviceReset
        ' Right after this the reset handler is run by hand so the matrices and viewport exist
        ' before the first frame; that call reads m_pict3d, which was assigned at the top of this
        ' function.
        AddHandler Me.m_Device.Disposing, AddressOf OnDeviceDisposing
        'call the reset method once now to finish the device setup
        Me.OnDeviceReset(Me.m_pict3d, Nothing)
        ' Lighting is off because PositionColored vertices carry no normals, so the per-vertex
        ' colors are drawn as given; culling is off so both faces of each surface show.
        m_Device.RenderState.Lighting = False
        m_Device.RenderState.ZBufferEnable = True
        m_Device.RenderState.CullMode = Microsoft.DirectX.Direct3D.Cull.None

        ' Source-alpha blending, so the Alpha value each surface passes to Color.FromArgb in
        ' LoadMesh makes it partly see-through.
        m_Device.RenderState.AlphaBlendEnable = True
        m_Device.RenderState.SourceBlend = Microsoft.DirectX.Direct3D.Blend.SourceAlpha
        m_Device.RenderState.DestinationBlend = Microsoft.DirectX.Direct3D.Blend.InvSourceAlpha
        m_Device.RenderState.AlphaDestinationBlend = Microsoft.DirectX.Direct3D.Blend.InvSourceAlpha
        ' Point mode draws larger points, 5 instead of 3.
        If Not m_PointMode Then
            m_Device.RenderState.FillMode = m_FillMode
            m_Device.RenderState.PointSize = 3.0F
        Else
            m_Device.RenderState.FillMode = Microsoft.DirectX.Direct3D.FillMode.Point
            m_Device.RenderState.PointSize = 5.0F
        End If

        Return True


    End Function
    ''' <summary>
    ''' Runs on each device reset and once from InitializeGraphics; besides restoring the font it
    ''' rebuilds world, view, projection and viewport, which a Direct3D reset returns to defaults.
    ''' </summary>
    Public Sub OnDeviceReset(ByVal sender As Object, ByVal e As EventArgs)
        ' This method is called whenever the device is reset.


        If (Not (Me.m_font) Is Nothing) Then

            ' NOTE: Reset resources.
            Me.m_font.OnResetDevice()
        End If

        Me.SetupMatrices()
    End Sub
    ''' <summary>
    ''' Lets the font release its device resources when the device is lost; the Disposed check skips
    ''' a font that is already gone.
    ''' </summary>
    Public Sub OnDeviceLost(ByVal sender As Object, ByVal e As EventArgs)
        ' This method is called whenever the device is lost.


        ' NOTE: Free resources.
        If ((Not (Me.m_font) Is Nothing) _
                    AndAlso Not (Me.m_font.Disposed)) Then
            Me.m_font.OnLostDevice()
        End If
    End Sub
    ''' <summary>
    ''' Disposes the DirectInput keyboard and mouse when the Direct3D device goes away.
    ''' </summary>
    Public Sub OnDeviceDisposing(ByVal sender As Object, ByVal e As EventArgs)

        ' This method is called whenever the device is disposing.

        ' NOTE: Dispose resources.
        If Not (Me.m_mouse Is Nothing) Then
            Me.m_mouse.Dispose()
        End If
        If Not (Me.m_keyboard Is Nothing) Then
            Me.m_keyboard.Dispose()
        End If

    End Sub
    ''' <summary>
    ''' Both devices are bound to the picture box's parent cast to Form, so the box must sit
    ''' directly on a Form; otherwise the cast throws, and StartRender catches and reports it.
    ''' </summary>
    Private Sub ConfigureInputDevices()
        ' Configure the keyboard to work at the application level.
        Me.m_keyboard = New Keyboard(CType(Me.m_pict3d.Parent, System.Windows.Forms.Form))

        ' Configure the mouse to work at the application level.
        Me.m_mouse = New Mouse(CType(Me.m_pict3d.Parent, System.Windows.Forms.Form))
    End Sub

    ''' <summary>
    ''' Creates the device on the first call, then rebuilds the vertex buffer from Vo. A surface
    ''' whose P1 equals P4 is a triangle and adds one triangle; any other surface is a quad and adds
    ''' two. If device setup fails, nothing else happens and meshloaded keeps its value.
    ''' </summary>
    Public Sub LoadMesh(ByRef Vo As VOBJClasses.Objects.VOBJ, ByRef pict3d As PictureBox)
        Dim i As Integer

        If Not m_Ready Then
            m_Ready = InitializeGraphics(pict3d)
        End If

        If m_Ready Then
            NUM_TRIANGLES = 0
            ' Relies on Numtriangles counting the surfaces with P1 equal to P4. Example: 10
            ' surfaces of which 4 are triangles gives (10 - 4) * 2 + 4 = 16 triangles and 48
            ' vertices.
            NUM_TRIANGLES = (Vo.PolyCount - Vo.Numtriangles) * 2 + Vo.Numtriangles
            NUM_POINTS = 3 * NUM_TRIANGLES
            ' The old buffer is released before a new one is made, so reloading does not keep two
            ' buffers on the device.
            If Not (m_VertexBuffer Is Nothing) Then
                m_VertexBuffer.Dispose()
            End If
            m_VertexBuffer = New Microsoft.DirectX.Direct3D.VertexBuffer(GetType(Microsoft.DirectX.Direct3D.CustomVertex.PositionColored), NUM_POINTS, m_Device, 0, Microsoft.DirectX.Direct3D.CustomVertex.PositionColored.Format, Microsoft.DirectX.Direct3D.Pool.Default)

            ' Offset 0 and size 0 lock the whole buffer and return it as an array; the writes
            ' reach the buffer at Unlock below.
            Dim vertices() As Microsoft.DirectX.Direct3D.CustomVertex.PositionColored = CType(m_VertexBuffer.Lock(0, 0), Microsoft.DirectX.Direct3D.CustomVertex.PositionColored())

            Dim vn As Integer = 0
            ' Each coordinate is shifted by the center offset and then scaled: X 2 with CenterOffX
            ' -1 and RenderScale 0.5 lands at (2 + -1) * 0.5 = 0.5.
            Dim rscale As Double = Vo.Points.RenderScale
            Dim cox As Double = Vo.Points.CenterOffX
            Dim coy As Double = Vo.Points.CenterOffY
            Dim coz As Double = Vo.Points.CenterOffZ
            For i = 0 To Vo.PolyCount - 1
                If Vo.Surfaces(i).P1 = Vo.Surfaces(i).P4 Then
                    MakeTriangle(vertices, vn,
                              Color.FromArgb(Vo.Surfaces(i).Alpha, Vo.Surfaces(i).Color.R, Vo.Surfaces(i).Color.G, Vo.Surfaces(i).Color.B),
                              CSng((Vo.Surfaces(i).P1V.X + cox) * rscale), CSng((Vo.Surfaces(i).P1V.Y + coy) * rscale), CSng((Vo.Surfaces(i).P1V.Z + coz) * rscale),
                              CSng((Vo.Surfaces(i).P2V.X + cox) * rscale), CSng((Vo.Surfaces(i).P2V.Y + coy) * rscale), CSng((Vo.Surfaces(i).P2V.Z + coz) * rscale),
                              CSng((Vo.Surfaces(i).P3V.X + cox) * rscale), CSng((Vo.Surfaces(i).P3V.Y + coy) * rscale), CSng((Vo.Surfaces(i).P3V.Z + coz) * rscale))
                Else
                    ' A quad P1 P2 P3 P4 is split along the P2 to P4 diagonal into P1 P2 P4 and P4
                    ' P2 P3, both with the surface color and alpha.
                    MakeTriangle(vertices, vn,
                             Color.FromArgb(Vo.Surfaces(i).Alpha, Vo.Surfaces(i).Color.R, Vo.Surfaces(i).Color.G, Vo.Surfaces(i).Color.B),
                             CSng((Vo.Surfaces(i).P1V.X + cox) * rscale), CSng((Vo.Surfaces(i).P1V.Y + coy) * rscale), CSng((Vo.Surfaces(i).P1V.Z + coz) * rscale),
                             CSng((Vo.Surfaces(i).P2V.X + cox) * rscale), CSng((Vo.Surfaces(i).P2V.Y + coy) * rscale), CSng((Vo.Surfaces(i).P2V.Z + coz) * rscale),
                             CSng((Vo.Surfaces(i).P4V.X + cox) * rscale), CSng((Vo.Surfaces(i).P4V.Y + coy) * rscale), CSng((Vo.Surfaces(i).P4V.Z + coz) * rscale))
                    MakeTriangle(vertices, vn,
                              Color.FromArgb(Vo.Surfaces(i).Alpha, Vo.Surfaces(i).Color.R, Vo.Surfaces(i).Color.G, Vo.Surfaces(i).Color.B),
                                CSng((Vo.Surfaces(i).P4V.X + cox) * rscale), CSng((Vo.Surfaces(i).P4V.Y + coy) * rscale), CSng((Vo.Surfaces(i).P4V.Z + coz) * rscale),
                                CSng((Vo.Surfaces(i).P2V.X + cox) * rscale), CSng((Vo.Surfaces(i).P2V.Y + coy) * rscale), CSng((Vo.Surfaces(i).P2V.Z + coz) * rscale),
                                CSng((Vo.Surfaces(i).P3V.X + cox) * rscale), CSng((Vo.Surfaces(i).P3V.Y + coy) * rscale), CSng((Vo.Surfaces(i).P3V.Z + coz) * rscale))

                End If

            Next

            ' Unlock has to come before the buffer is drawn; meshloaded is what StartRender waits
            ' for.
            m_VertexBuffer.Unlock()
            m_meshloaded = True
        End If
    End Sub


    ''' <summary>
    ''' Average of two sines, so the result lies between -1 and 1; x = pi/2 and z = 0 gives 0.5.
    ''' </summary>
    Private Function F(ByVal x As Single, ByVal z As Single) As Single
        Return CSng((Math.Sin(x) + Math.Sin(z)) * 0.5)
    End Function


    ''' <summary>
    ''' Writes three vertices of one color from index i and leaves i three places further on, which
    ''' is how LoadMesh packs triangles back to back; the array needs room up to i + 2.
    ''' </summary>
    Private Sub MakeTriangle(ByVal vertices() As Microsoft.DirectX.Direct3D.CustomVertex.PositionColored, ByRef i As Integer, ByVal clr As System.Drawing.Color, ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single, ByVal x1 As Single, ByVal y1 As Single, ByVal z1 As Single, ByVal x2 As Single, ByVal y2 As Single, ByVal z2 As Single)
        ' Make a wonderful colored triangle.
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
    ''' Same as MakeTriangle for a single vertex, advancing i by one.
    ''' </summary>
    Private Sub MakePoint(ByVal vertices() As Microsoft.DirectX.Direct3D.CustomVertex.PositionColored, ByRef i As Integer, ByVal clr As System.Drawing.Color, ByVal x0 As Single, ByVal y0 As Single, ByVal z0 As Single)
        ' Make a wonderful colored point.
        vertices(i).X = x0
        vertices(i).Y = y0
        vertices(i).Z = z0
        vertices(i).Color = clr.ToArgb()
        i += 1

    End Sub

    ''' <summary>
    ''' Clears color to black and depth to 1.0, the far end, so any drawn pixel passes the depth
    ''' test.
    ''' </summary>
    Sub Clear()
        m_Device.Clear(Microsoft.DirectX.Direct3D.ClearFlags.Target Or Microsoft.DirectX.Direct3D.ClearFlags.ZBuffer, _
                Color.Black, 1.0F, 0)

    End Sub

    ''' <summary>
    ''' Draws one frame: clear, begin scene, rebuild the matrices so the auto-rotation angle follows
    ''' the clock, draw the buffer as triangles or points, then present. Point mode also draws one
    ''' sprite per vertex from mTextures, picked by mBalls and placed at mBobs, so LoadTextures must
    ''' have run before point mode is used.
    ''' </summary>
    Private Sub g()
        ' Clear the background


        m_Device.Clear(Microsoft.DirectX.Direct3D.ClearFlags.Target Or Microsoft.DirectX.Direct3D.ClearFlags.ZBuffer, _
                    Color.Black, 1.0F, 0)


        ' Begin the scene
        m_Device.BeginScene()

        ' Setup the world, view, and projection matrices
        SetupMatrices()
        ' Render the vertex buffer contents
        m_Device.SetStreamSource(0, m_VertexBuffer, 0)
        m_Device.VertexFormat = Microsoft.DirectX.Direct3D.CustomVertex.PositionColored.Format
        If Not m_PointMode Then
            ' The count here is in primitives; a triangle list reads three vertices per primitive
            ' from the buffer LoadMesh filled.
            m_Device.DrawPrimitives(Microsoft.DirectX.Direct3D.PrimitiveType.TriangleList, 0, NUM_TRIANGLES)
        Else
            m_Device.DrawPrimitives(Microsoft.DirectX.Direct3D.PrimitiveType.PointList, 0, NUM_POINTS)
        End If

        If m_PointMode Then
            ' The sprite is created each frame and disposed by Using; every point gets its own
            ' Begin and End pair.
            Using Sprite As New Microsoft.DirectX.Direct3D.Sprite(Me.m_Device)
                For i As Integer = 0 To NUM_POINTS - 1

                    Sprite.Begin(Microsoft.DirectX.Direct3D.SpriteFlags.AlphaBlend)
                    Sprite.Draw(Me.mTextures(mBalls(i)), System.Drawing.Rectangle.Empty, New Microsoft.DirectX.Vector3(0, 0, 0), mBobs(i), System.Drawing.Color.Black)
                    Sprite.End()
                Next
            End Using
        End If
        ' End the scene
        m_Device.EndScene()

        ' With the Discard swap effect the back buffer contents are undefined after Present, so
        ' each frame starts with a full Clear.
        m_Device.Present()
    End Sub

    ''' <summary>
    ''' Returns the world matrix. With AutoRotate the model turns about the (1,1,1) axis once every
    ''' 4000 ms: at TickCount 1000 the angle is 1000 * 2 pi / 4000 = pi/2. Otherwise it scales by
    ''' zoom, rotates about X, Y then Z in degrees, and finally moves by the offsets; Managed
    ''' DirectX multiplies row vectors, so each vertex gets the steps in that same order.
    ''' </summary>
    Private Function CreateTransformationMatrix() As Matrix


        ' Compute a rotation angle based on the application's start time

        'environment.tickcount returns the number of milliseconds elapsed since the system started.

        Dim theta As Double = (System.Environment.TickCount * (2 * Math.PI)) / 4000


        Dim rot As New Matrix
        Dim vzoom As Vector3

        If m_AutoRotate Then
            Dim v As New Vector3(1.0F, 1.0F, 1.0F)
            rot = Matrix.RotationAxis(v, CSng(theta))

        Else
            vzoom = New Vector3(position, position, position)
            rot = Matrix.Scaling(vzoom) * Matrix.RotationX(DegToRad(anglex))
            rot *= Matrix.RotationY(DegToRad(angley))
            rot *= Matrix.RotationZ(DegToRad(anglez))
            vzoom = New Vector3(xoff, yoff, zoff)

            rot *= Matrix.Translation(vzoom)
        End If
        Return rot

    End Function
    ''' <summary>
    ''' Sets world, view, viewport and projection; g calls it every frame and OnDeviceReset on each
    ''' reset.
    ''' </summary>
    Private Sub SetupMatrices()

        m_Device.Transform.World = CreateTransformationMatrix()
        Dim ViewHeight, AspectRatio, FarClip As Single
        If m_AutoRotate Then

            ' Auto mode views the origin from 16 units back and 1 up, manual mode from 64 units
            ' back, so the same zoom looks smaller in manual mode.
            m_Device.Transform.View = Microsoft.DirectX.Matrix.LookAtLH(New Vector3(0.0F, 1.0F, -16.0F), _
                                     New Vector3(0.0F, 0.0F, 0.0F), _
                                     New Vector3(0.0F, 1.0F, 0.0F))


        Else
            m_Device.Transform.View = Microsoft.DirectX.Matrix.LookAtLH(New Vector3(0.0F, 0.0F, -64.0F), _
                            New Vector3(0.0F, 0.0F, 0.0F), _
                            New Vector3(0.0F, 1.0F, 0.0F))

        End If
        ' The viewport is taken from the picture box size each time, so a resized box is picked up
        ' on the next frame.
        Dim myviewport As New Microsoft.DirectX.Direct3D.Viewport()

        myviewport.X = 0
        myviewport.Y = 0
        myviewport.Width = m_pict3d.Width
        myviewport.Height = m_pict3d.Height
        myviewport.MinZ = 0
        myviewport.MaxZ = 1
        m_Device.Viewport = myviewport

        ' Both branches build the same projection: a field of view of about pi/4, aspect 1
        ' whatever the box shape, and the values named FarClip and NearClip passed as near plane 1
        ' and far plane 100.
        If m_AutoRotate Then
            ViewHeight = 0.7853982F
            AspectRatio = 1.0F
            FarClip = 1.0F
            Dim NearClip As Single = 100.0F
            m_Device.Transform.Projection = Microsoft.DirectX.Matrix.PerspectiveFovLH(ViewHeight, AspectRatio, FarClip, NearClip)
        Else
            ViewHeight = 0.7853982F
            AspectRatio = 1.0F
            FarClip = 1.0F
            Dim NearClip As Single = 100.0F
            m_Device.Transform.Projection = Microsoft.DirectX.Matrix.PerspectiveFovLH(ViewHeight, AspectRatio, FarClip, NearClip)

        End If


    End Sub

    ''' <summary>
    ''' Applies m_FillMode to the device, and does nothing before a device exists.
    ''' </summary>
    Private Sub SetFillMode()
        If m_Device Is Nothing Then
            Return
        End If
        m_Device.RenderState.FillMode = m_FillMode
    End Sub
    ''' <summary>
    ''' Starts only when a mesh is loaded and the device is ready; otherwise the call does nothing.
    ''' A second call while running skips setup, so Idle is not hooked twice this way. If input
    ''' setup or the timer throws, the error is reported and bRunning stays False, so a later call
    ''' tries again.
    ''' </summary>
    Public Sub StartRender()
        If m_meshloaded And m_Ready = True Then
            If bRunning = False Then
                Try
                    ' Configure the keyboard and mouse.
                    ConfigureInputDevices()

                    HiResTimer.Start()
                    ' hook the application idle event 
                    AddHandler Application.Idle, AddressOf Me.OnApplicationIdle
                Catch ex As Exception
                    Main.sysMessages.AddError("Render Error! Error starting rendering: " & ex.Message)
                    Return
                End Try

            End If
            bRunning = True
        End If


    End Sub
    ''' <summary>
    ''' Draws a frame and then pushes the fill mode, so a FillMode change shows from the following
    ''' frame.
    ''' </summary>
    Public Sub KeepRunning()
        If (bRunning = True) Then
            g()
            SetFillMode()
        End If
    End Sub

    ''' <summary>
    ''' Unhooks Idle and releases the input devices, setting the fields to Nothing so a later
    ''' StartRender creates them again; CheckForInput calls this on Escape.
    ''' </summary>
    Public Sub StopRender()
        HiResTimer.StopTimer()
        RemoveHandler Application.Idle, AddressOf Me.OnApplicationIdle
        bRunning = False
        If Not (Me.m_mouse Is Nothing) Then
            Me.m_mouse.Dispose()
            Me.m_mouse = Nothing
        End If
        If Not (Me.m_keyboard Is Nothing) Then
            Me.m_keyboard.Dispose()
            Me.m_keyboard = Nothing
        End If

    End Sub
    ''' <summary>
    ''' 90 degrees gives 90 * pi / 180, about 1.5708 radians.
    ''' </summary>
    Private Function DegToRad(ByVal Deg As Double) As Single
        DegToRad = CSng(Deg * Math.PI / 180)
    End Function
    ''' <summary>
    ''' Polls both devices on every pass and checks Escape first. The rest runs at most once per
    ''' m_ImpCheckIntervall ms: ControlKeys updates the zoom step, then, in manual mode only, arrows
    ''' and Home/End turn by 5 degrees or, with Shift held, move by 0.1, and each handled key raises
    ''' RenderPosSettingsChanged.
    ''' </summary>
    Private Sub CheckForInput()
        Me.m_keyboard.Poll()
        Me.m_mouse.Poll()

        If (Me.m_keyboard.State(Microsoft.DirectX.DirectInput.Key.Escape)) Then
            ' StopRender releases the input devices.
            StopRender()
            ' Returning here keeps the rest of the method off the devices StopRender has just
            ' disposed.
            Return

        End If


        If (CInt(Me.m_mouse.State.X) Or (Me.m_mouse.State.Y)) <> 0 Then

        End If

        Dim KeyState As Microsoft.DirectX.DirectInput.KeyboardState

        Dim step1 As Single = 25.0F
        With Me
            ' Example: TickCount 1000 with the timer at 980 runs the check and moves the timer to
            ' 1050, so held keys are read again at the first pass after 1050.
            If Environment.TickCount > m_InpCheckTimer Then
                m_InpCheckTimer = Environment.TickCount + m_ImpCheckIntervall
                KeyState = m_keyboard.State
                ControlKeys(KeyState)
                If Not m_AutoRotate Then
                    If KeyState.Item(Microsoft.DirectX.DirectInput.Key.UpArrow) = True Then
                        If KeyState.Item(Microsoft.DirectX.DirectInput.Key.LeftShift) Or KeyState.Item(Microsoft.DirectX.DirectInput.Key.RightShift) Then
                            Me.yoff += 0.1
                        Else

                            ' Up turns the X angle by -5 degrees; from 0 that gives -5, which
                            ' CheckRotation turns into 355.
                            Me.anglex = CheckRotation(Me.anglex - 5)
                        End If
                        RaiseEvent RenderPosSettingsChanged(Me, Me.CurrentRenderPosSettings)
                    End If
                    If KeyState.Item(Microsoft.DirectX.DirectInput.Key.DownArrow) = True Then
                        If KeyState.Item(Microsoft.DirectX.DirectInput.Key.LeftShift) Or KeyState.Item(Microsoft.DirectX.DirectInput.Key.RightShift) Then
                            Me.yoff -= 0.1
                        Else

                            Me.anglex = CheckRotation(Me.anglex + 5)
                        End If
                        RaiseEvent RenderPosSettingsChanged(Me, Me.CurrentRenderPosSettings)
                    End If

                    If KeyState.Item(Microsoft.DirectX.DirectInput.Key.LeftArrow) = True Then
                        If KeyState.Item(Microsoft.DirectX.DirectInput.Key.LeftShift) Or KeyState.Item(Microsoft.DirectX.DirectInput.Key.RightShift) Then
                            Me.xoff -= 0.1
                        Else
                            Me.angley = CheckRotation(Me.angley - 5)
                        End If
                        RaiseEvent RenderPosSettingsChanged(Me, Me.CurrentRenderPosSettings)
                    End If
                    If KeyState.Item(Microsoft.DirectX.DirectInput.Key.RightArrow) = True Then
                        If KeyState.Item(Microsoft.DirectX.DirectInput.Key.LeftShift) Or KeyState.Item(Microsoft.DirectX.DirectInput.Key.RightShift) Then
                            Me.xoff += 0.1
                        Else
                            Me.angley = CheckRotation(Me.angley + 5)
                        End If
                        RaiseEvent RenderPosSettingsChanged(Me, Me.CurrentRenderPosSettings)
                    End If

                    If KeyState.Item(Microsoft.DirectX.DirectInput.Key.Home) = True Then
                        If KeyState.Item(Microsoft.DirectX.DirectInput.Key.LeftShift) Or KeyState.Item(Microsoft.DirectX.DirectInput.Key.RightShift) Then
                            Me.zoff += 0.1
                        Else
                            Me.anglez = CheckRotation(Me.anglez + 5)
                        End If
                        RaiseEvent RenderPosSettingsChanged(Me, Me.CurrentRenderPosSettings)
                    End If
                    If KeyState.Item(Microsoft.DirectX.DirectInput.Key.End) = True Then
                        If KeyState.Item(Microsoft.DirectX.DirectInput.Key.LeftShift) Or KeyState.Item(Microsoft.DirectX.DirectInput.Key.RightShift) Then
                            Me.zoff -= 0.1
                        Else
                            Me.anglez = CheckRotation(Me.anglez - 5)
                        End If
                        RaiseEvent RenderPosSettingsChanged(Me, Me.CurrentRenderPosSettings)
                    End If

                    ' Add and PageDown grow the zoom by m_TimeIndex, Subtract and PageUp shrink
                    ' it, so a held key moves faster as ControlKeys raises the step.
                    If KeyState.Item(Microsoft.DirectX.DirectInput.Key.Add) = True Then

                        Me.position += Me.m_TimeIndex
                        RaiseEvent RenderPosSettingsChanged(Me, Me.CurrentRenderPosSettings)
                    End If

                    If KeyState.Item(Microsoft.DirectX.DirectInput.Key.Subtract) = True Then

                        Me.position -= Me.m_TimeIndex
                        RaiseEvent RenderPosSettingsChanged(Me, Me.CurrentRenderPosSettings)
                    End If
                    If KeyState.Item(Microsoft.DirectX.DirectInput.Key.PageUp) = True Then

                        Me.position -= Me.m_TimeIndex
                        RaiseEvent RenderPosSettingsChanged(Me, Me.CurrentRenderPosSettings)
                    End If
                    If KeyState.Item(Microsoft.DirectX.DirectInput.Key.PageDown) = True Then
                        Me.position += Me.m_TimeIndex
                        RaiseEvent RenderPosSettingsChanged(Me, Me.CurrentRenderPosSettings)
                    End If
                    ' R restores the constructor's view: no offsets, zoom 5.4, all angles 0.
                    If KeyState.Item(Microsoft.DirectX.DirectInput.Key.R) = True Then

                        Me.xoff = 0.0F
                        Me.yoff = 0.0F
                        Me.zoff = 0.0F
                        Me.position = 5.4F
                        Me.anglex = 0
                        Me.angley = 0
                        Me.anglez = 0
                        RaiseEvent RenderPosSettingsChanged(Me, Me.CurrentRenderPosSettings)
                    End If

                End If
            End If

        End With

        ' Through polling we are reading the state of the
        ' device, not waiting for it to send immediate data.

    End Sub
    ''' <summary>
    ''' Runs over all 256 key codes. For each key that is down, m_TimeIndex grows by 0.05 below 1,
    ''' 0.075 below 3, 0.1 below 10, 0.5 below 100 and 1 beyond, so two held keys grow it twice per
    ''' check; one key held from 0 reaches 1.0 after 20 checks. Releasing any key sets it back to
    ''' 0.05.
    ''' </summary>
    Sub ControlKeys(ByVal KeyboardState As Microsoft.DirectX.DirectInput.KeyboardState)
        Dim i As Integer = 0
        Dim k As Microsoft.DirectX.DirectInput.Key
        For k = CType(0, Microsoft.DirectX.DirectInput.Key) To CType(255, Microsoft.DirectX.DirectInput.Key)
            If KeyboardState.Item(k) = True Then
                If m_TimeIndex < 1.0 Then
                    m_TimeIndex += 0.05
                Else
                    If m_TimeIndex < 3.0 Then
                        m_TimeIndex += 0.075
                    Else
                        If (m_TimeIndex < 10.0) Then
                            m_TimeIndex += 0.1
                        Else
                            If m_TimeIndex < 100.0 Then
                                m_TimeIndex += 0.5
                            Else
                                m_TimeIndex += 1.0
                            End If
                        End If
                    End If
                End If
            End If

            ' A key counts as newly pressed when it is down now and its stored state is zero.
            If KeyboardState.Item(k) And oldstate(CInt(k)) = 0 Then
                Main.sysMessages.AddDebug("KState Pressed")
            End If
            If Not KeyboardState.Item(k) And oldstate(CInt(k)) <> 0 Then
                m_TimeIndex = 0.05
                Main.sysMessages.AddDebug("KState Released")
            End If
            ' CInt of True is -1 in Visual Basic, so a held key stores a nonzero value here.
            oldstate(CInt(k)) = CInt(KeyboardState.Item(k))

        Next
        LastKeyboardState = KeyboardState

    End Sub
    ''' <summary>
    ''' Wraps an angle into range: 365 becomes 5 and -5 becomes 355. Exactly 360 stays 360, since
    ''' the loop only subtracts while R is above 360.
    ''' </summary>
    Function CheckRotation(ByRef R As Single) As Single
        If R >= 360.0F Then
            While R > 360.0F

                R = CSng(R - 360.0F)
            End While
        End If
        If R < 0.0F Then
            While R < 0.0F
                R = CSng(R + 360.0F)
            End While
        End If
        Return R
    End Function
    ''' <summary>
    ''' PeekMessage with no window, no filters and flag 0 looks at the queue without removing
    ''' anything and returns nonzero when a message waits, so this is True only while the queue is
    ''' empty.
    ''' </summary>
    Private ReadOnly Property AppStillIdle() As Boolean
        Get
            Dim msg As NativeMethods.Message
            Return Not NativeMethods.PeekMessage(msg, IntPtr.Zero, 0, 0, 0)
        End Get
    End Property
    ''' <summary>
    ''' Keeps drawing while no window message is waiting and returns as soon as one arrives so the
    ''' form can handle it; Idle fires again once the queue empties. m_deltaTime is refreshed on
    ''' each pass.
    ''' </summary>
    Public Sub OnApplicationIdle(ByVal sender As Object, ByVal e As EventArgs)
        While AppStillIdle
            m_deltaTime = HiResTimer.GetElapsedTime
            If bRunning Then
                CheckForInput()
                KeepRunning()
            End If

        End While

    End Sub

#End Region


End Class
