' Holds the camera state of a mesh view (three offsets, a zoom kept in the field position, three
' angles) and its fill, point, edit and auto-rotate modes, and redraws a panel from
' Application.Idle. Most setters, and both custom events when raised, set the shared dirty flag
' bChanged. StartRender attaches OnApplicationIdle only once a mesh is loaded and the renderer is
' Ready. Each idle pass then reads the timer, checks input, advances auto-rotation and refreshes
' the panel when the refresh interval has passed and bChanged or the message fader is on.
' StopRender detaches the handler and repaints once. Option Compare Text makes string comparisons
' in this file case-insensitive.
Option Compare Text
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX.DirectInput
Imports Microsoft.DirectX
Imports VOBJClasses.Structures



Imports System.Windows.Forms
Imports System.Drawing


Imports SampleApp.SettingsGeneral

Namespace Rendering
<Serializable()> _
Public Class Render2

#Region "Eventhandlers"
#Region "RenderPosSettings Changed"
    <Serializable()> Public Delegate Sub RenderPosSettingsChange(ByVal myself As Object, ByVal settings As RenderPosSettings)
    ''' <summary>
    ''' Handlers are kept in the order they were added. A delegate added twice is invoked twice, and
    ''' Remove takes out only its first match.
    ''' </summary>
    Friend RenderPosSettingsChangedeventshandlers As New ArrayList()
    Public Custom Event RenderPosSettingsChanged As RenderPosSettingsChange
        AddHandler(ByVal value As RenderPosSettingsChange)
            RenderPosSettingsChangedeventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As RenderPosSettingsChange)
            RenderPosSettingsChangedeventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal settings As RenderPosSettings)
            ' The flag is set even when no handler is subscribed, so raising the event alone is
            ' enough to get a refresh on the next idle pass.
            bChanged = True
            For Each handler As RenderPosSettingsChange In RenderPosSettingsChangedeventshandlers
                ' Each handler receives Me as sender, whatever was passed as myself.
                handler.Invoke(Me, settings)
            Next
        End RaiseEvent
    End Event

    Public Sub RaiseChangeEvent()
        ' The getter builds a fresh snapshot, so handlers get a copy of the current camera values
        ' rather than the fields themselves.
        RaiseEvent RenderPosSettingsChanged(Me, Me.CurrentRenderPosSettings)
    End Sub
#End Region
#Region "RenderEditMode Changed"
    <Serializable()> Public Delegate Sub RenderEditModeChange(ByVal myself As Object, ByVal EditMode As EditModes)
    Friend RenderEditModeChangedeventshandlers As New ArrayList()
    Public Custom Event RenderEditModeChanged As RenderEditModeChange
        AddHandler(ByVal value As RenderEditModeChange)
            RenderEditModeChangedeventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As RenderEditModeChange)
            RenderEditModeChangedeventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal EditMode As EditModes)
            bChanged = True
            For Each handler As RenderEditModeChange In RenderEditModeChangedeventshandlers
                handler.Invoke(Me, EditMode)
            Next
        End RaiseEvent
    End Event

    Public Sub RaiseEditModeChangeEvent()
        RaiseEvent RenderEditModeChanged(Me, Me.EditMode)
    End Sub
#End Region
#End Region

#Region "Properties"
#Region "bOoleans"
    ''' <summary>
    ''' This is the dirty flag that OnApplicationIdle tests before refreshing. Inside this class it
    ''' is only ever set to True; clearing it is left to whoever writes Changed.
    ''' </summary>
    Public Property Changed() As Boolean
        Get
            Changed = bChanged
        End Get
        Set(ByVal Value As Boolean)
            bChanged = Value
        End Set
    End Property
    ''' <summary>
    ''' True while NativeMethods.PeekMessage says no message is waiting (once per idle pass). The
    ''' idle loop renders while it is True, then returns so Windows Forms can dispatch messages.
    ''' </summary>
    Private ReadOnly Property AppStillIdle() As Boolean
        Get
            Dim Message As NativeMethods.Message
            Return Not NativeMethods.PeekMessage(Message, IntPtr.Zero, 0, 0, 0)
        End Get
    End Property
#End Region

#Region "Writeable"
    Public Property CurrentRenderPosSettings() As RenderPosSettings
        Get
            ' A new RenderPosSettings is filled on every read, and zoom is taken from the field
            ' position. Changing the returned value therefore has no effect until it is assigned
            ' back through the setter.
            Dim xsettings As New RenderPosSettings
            xsettings.xoff = xoff
            xsettings.yoff = yoff
            xsettings.zoff = zoff

            xsettings.zoom = position
            xsettings.xangle = anglex
            xsettings.yangle = angley
            xsettings.zangle = anglez
            CurrentRenderPosSettings = xsettings
        End Get
        Set(ByVal Value As RenderPosSettings)
            ' Or evaluates all seven comparisons. If any one field differs, all seven are copied
            ' and bChanged is set. An identical value leaves both the fields and the flag
            ' untouched.
            If Value.xoff <> xoff Or _
            Value.yoff <> yoff Or _
               Value.zoff <> zoff Or _
               Value.xangle <> anglex Or _
               Value.yangle <> angley Or _
               Value.zangle <> anglez Or _
               Value.zoom <> position _
               Then
                xoff = Value.xoff
                yoff = Value.yoff
                zoff = Value.zoff
                anglex = Value.xangle
                angley = Value.yangle
                anglez = Value.zangle
                position = Value.zoom
                bChanged = True
            End If
        End Set
    End Property
    Public Property PointMode() As Boolean
        Get
            PointMode = r_PointMode
        End Get
        Set(ByVal Value As Boolean)
            ' Turning point mode on also forces fill mode 1. Turning it off leaves the fill mode
            ' as it was.
            r_PointMode = Value
            If r_PointMode = True Then
                r_FillMode = 1
            End If
        End Set
    End Property
    Public Property EditMode() As MeshEditModes
        Get
            EditMode = m_EditMode
        End Get
        Set(ByVal value As MeshEditModes)
            ' Only a real change resets selections. The display text turns underscores into
            ' spaces, so A_B becomes A B; it is set and redrawn on every call, because Shift+key
            ' stores the mode before the form hands it back here.
            m_EditModeTxt = Replace$(value.ToString, "_", " ")
            bChanged = True
            If m_EditMode <> value Then
                m_EditMode = value

                ' All three selections are cleared against the panel and the returned counts kept.
                ' This setter does not raise RenderEditModeChanged; RaiseEditModeChangeEvent does
                ' that.
                iNumSelPoly = ResetSelectedPoly(m_ppanel)
                iNumSelPoint = ResetSelectedPoint(m_ppanel)
                iNumSelEdge = ResetSelectedEdge(m_ppanel)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The six offset and angle setters share one rule: bChanged is set only when the new value
    ''' differs. For example, assigning 5 to an offset that already holds 5 causes no redraw.
    ''' </summary>
    Public Property zoffset() As Single
        Get
            zoffset = zoff
        End Get
        Set(ByVal Value As Single)
            If zoff <> Value Then
                zoff = Value
                bChanged = True
            End If
        End Set
    End Property
    Public Property yoffset() As Single
        Get
            yoffset = yoff
        End Get
        Set(ByVal Value As Single)
            If yoff <> Value Then
                yoff = Value
                bChanged = True
            End If
        End Set
    End Property
    Public Property xoffset() As Single
        Get
            xoffset = xoff
        End Get
        Set(ByVal Value As Single)
            If xoff <> Value Then
                xoff = Value
                bChanged = True
            End If
        End Set
    End Property

    Public Property zoom() As Single
        Get
            zoom = position
        End Get
        Set(ByVal Value As Single)
            If position <> Value Then
                position = Value
                bChanged = True
            End If
        End Set
    End Property
    Public Property zangle() As Single
        Get
            zangle = anglez
        End Get
        Set(ByVal Value As Single)
            If anglez <> Value Then
                anglez = Value
                bChanged = True
            End If
        End Set
    End Property
    Public Property yangle() As Single
        Get
            yangle = angley
        End Get
        Set(ByVal Value As Single)
            If angley <> Value Then
                angley = Value
                bChanged = True
            End If
        End Set
    End Property
    Public Property xangle() As Single
        Get
            xangle = anglex
        End Get
        Set(ByVal Value As Single)
            If anglex <> Value Then
                anglex = Value
                bChanged = True
            End If
        End Set
    End Property


#End Region
#Region "R O"
    ''' <summary>
    ''' Ready and meshloaded both have to be True before StartRender does anything. The constructor
    ''' starts both as False.
    ''' </summary>
    Public ReadOnly Property Ready() As Boolean
        Get
            Ready = m_Ready
        End Get
    End Property

    Public ReadOnly Property meshloaded() As Boolean
        Get
            meshloaded = m_meshloaded
        End Get
    End Property
#End Region
#End Region

#Region "Variablen"

    Public Property FillMode() As Integer
        Get
            FillMode = r_FillMode
        End Get
        Set(ByVal Value As Integer)
            If r_FillMode <> Value Then
                r_FillMode = Value
                bChanged = True
            End If
        End Set
    End Property
    Public Property AutoRotate() As Boolean
        Get
            AutoRotate = r_AutoRotate
        End Get
        Set(ByVal value As Boolean)
            If r_AutoRotate <> value Then
                r_AutoRotate = value
                bChanged = True
            End If
        End Set
    End Property


#End Region


#Region "SupportSUBS"

    ''' <summary>
    ''' Each time the interval elapses, the angles move by fixed steps of +0.001 (x), +0.002 (y) and
    ''' -0.001 (z). After three firings, that adds up to +0.003, +0.006 and -0.003. The steps go
    ''' through CurrentRenderPosSettings, so its change test sets bChanged.
    ''' </summary>
    Private Sub DoAutoRotate()
        If r_AutoRotate Then
            If Environment.TickCount >= m_AutoRotateTimer Then
                ' The next firing time is measured from now, not from the previous deadline, so a
                ' late pass never triggers several steps at once.
                m_AutoRotateTimer = Environment.TickCount + m_AutoRotateIntervall

                Dim sett As RenderPosSettings = CurrentRenderPosSettings
                With sett
                    .xangle += 0.001
                    .yangle += 0.002
                    .zangle -= 0.001
                End With
                CurrentRenderPosSettings = sett
            End If

        End If
    End Sub

#End Region


    ''' <summary>
    ''' The starting camera is autorsett when autorot is True and sett otherwise. Both go through
    ''' the CurrentRenderPosSettings setter. The fader starts Off, runs 50 steps from opaque black
    ''' to opaque yellow, and has no text.
    ''' </summary>
    Public Sub New(ByRef ppanel As CustomPanel, ByRef pict3d As PictureBox, ByVal sett As RenderPosSettings, ByVal autorsett As RenderPosSettings, ByVal autorot As Boolean, ByVal fmode As Integer, ByVal pmode As Boolean)

        m_pict3d = pict3d
        m_ppanel = ppanel

        ' The panel and the colour grid outlive the renderer: a handler left by an earlier renderer
        ' is taken off first, so each paint, click and Apply is handled once.
        RemoveHandler ppanel.Paint, AddressOf RenderMesh.CanvasPaint
        RemoveHandler ppanel.MouseMove, AddressOf MouseControl.PanelMouseMove
        RemoveHandler ppanel.MouseClick, AddressOf MouseControl.PanelMouseClick
        AddHandler ppanel.Paint, AddressOf RenderMesh.CanvasPaint
        AddHandler ppanel.MouseMove, AddressOf MouseControl.PanelMouseMove
        AddHandler ppanel.MouseClick, AddressOf MouseControl.PanelMouseClick
        RemoveHandler Sample.ColorGrid1.ApplyColorGradient, AddressOf EditFunctions.ApplyColorGradient
        RemoveHandler Sample.ColorGrid1.ApplyColorBlend, AddressOf EditFunctions.ApplyColorBlend
        AddHandler Sample.ColorGrid1.ApplyColorGradient, AddressOf EditFunctions.ApplyColorGradient
        AddHandler Sample.ColorGrid1.ApplyColorBlend, AddressOf EditFunctions.ApplyColorBlend


        r_FillMode = fmode
        r_PointMode = pmode
        r_AutoRotate = autorot ' Render-Auto Rotieren? Also ob die Render-Camera "Strolen" soll?
        If r_AutoRotate Then
            CurrentRenderPosSettings = autorsett
        Else
            CurrentRenderPosSettings = sett
        End If

        bRunning = False
        m_meshloaded = False
        ' The old values are taken after the camera has been applied, so they start equal to the
        ' current position and angles.
        oldposition = position
        oldanglex = anglex
        oldangley = angley
        oldanglez = anglez
        m_Ready = False
        bChanged = True
        Proc = False
        m_oMath3d = New VOBJClasses.Support.math3d
        iVisFCnt = 0
        bInitializeView = False
        m_OneTimer = True
        bClearScreen = True
        FaderPause = 1000
        cFadeFrom = New VOBJClasses.Base.Color(0, 0, 0, 255)
        cFadeTo = New VOBJClasses.Base.Color(255, 255, 0, 255)
        FadeDirection = FaderDirection.Off
        cFadeCurrent = New VOBJClasses.Base.Color(0, 0, 0, 255)
        iFaderPos = 0
        iNumFadersteps = 50
        bMessageFader = False
        sFaderText = ""
        m_FaderIntervall = 3
        m_FaderTimer = 0
        FaderPauseEnd = 0
    End Sub


    Public Sub Clear()
        ' Clearing happens only while the device is ready and the loop is running. The target is
        ' cleared to black and the depth buffer to 1.0.
        If m_Ready And bRunning Then
            m_Device.Clear(ClearFlags.ZBuffer Or ClearFlags.Target, Color.Black, 1.0F, 0)
        End If
    End Sub
    Public Sub LoadMesh(ByRef Volist As VOBJClasses.Lists.VOBJList, ByRef pict3d As PictureBox)
        Meshloader(Volist, pict3d)
    End Sub
    ''' <summary>
    ''' StartRender does nothing unless both a mesh is loaded and the renderer is Ready. The idle
    ''' handler is attached only on the not-running branch, so repeated calls never attach it twice.
    ''' </summary>
    Public Sub StartRender()
        If m_meshloaded And m_Ready Then
            If Not bRunning Then
                Try
                    ' An exception from input or timer setup is caught, so the idle handler below
                    ' is still attached.
                    ConfigureInputDevices()
                    HiResTimer.Start()
                Catch e As Exception
                End Try
                Try
                Catch e As Exception
                End Try
                Try
                    AddHandler Application.Idle, AddressOf OnApplicationIdle
                Catch e As Exception
                End Try

            End If
            bRunning = True
        End If

    End Sub

    Public Sub KeepRunning()
        If bRunning Then
            ' Refresh invalidates the panel and repaints it at once. That repaint runs the Paint
            ' handler hooked up in the constructor.
            m_ppanel.Refresh()
        End If
    End Sub
    Public Sub StopRender()
        ' bRunning is cleared first, so an idle pass that is still queued skips input and refresh.
        ' bClearScreen is set before the Refresh, so the paint that Refresh triggers sees it.
        bRunning = False
        Call HiResTimer.StopTimer()
        bClearScreen = True
        m_ppanel.Refresh()
        Try
        Catch e As Exception
        End Try
        Try
            ' RemoveHandler matches on the same method and the same instance, so only this
            ' renderer's handler is detached.
            RemoveHandler Application.Idle, AddressOf OnApplicationIdle
        Catch e As Exception
        End Try
    End Sub

    Public Sub OnApplicationIdle(ByVal [sender] As Object, ByVal e As EventArgs)
        ' Because the peek answers alternate, this body runs once per Idle event and then returns
        ' control to message dispatch.
        While AppStillIdle
            ' The elapsed time is read on every pass, even while stopped.
            m_deltaTime = HiResTimer.GetElapsedTime()
            If bRunning Then
                CheckForInput()
                DoAutoRotate()

                ' The tick difference is computed as a Long and masked to 32 bits, so it stays
                ' correct when TickCount wraps. For example, a refresh time of 2147483600 and a
                ' current tick of -2147483646 give -4294967246, and the mask turns that into 50
                ' ms. A refresh needs both the interval to have passed and a pending change or an
                ' active fader.
                If ((CLng(Environment.TickCount) - CLng(m_RefreshTimer)) And &HFFFFFFFFL) > m_RefreshIntervall And (bChanged Or bMessageFader) Then
                    m_RefreshTimer = Environment.TickCount
                    KeepRunning()
                End If
            End If

        End While
    End Sub
End Class
End Namespace
