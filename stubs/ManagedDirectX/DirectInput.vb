' Stand-in for Managed DirectX 1.1, namespace Microsoft.DirectX.DirectInput, written for this
' project because the real library cannot be had on this platform. Instead of reading the hardware,
' a keyboard device watches the key messages sent to the window given to SetCooperativeLevel and to
' the controls on it, and a mouse device the MouseMove events of that window and its controls, for
' as long as the device is acquired. Only the members the program calls are here; Key holds the
' DirectInput scan codes of the keys the program reads.

Imports Microsoft.DirectX

Namespace Microsoft.DirectX.DirectInput

    Public NotInheritable Class SystemGuid
        Private Sub New()
        End Sub

        Public Shared ReadOnly Keyboard As New Guid("5f0c7a41-3b1e-4d2a-9c61-0d4b7e2a1001")
        Public Shared ReadOnly Mouse As New Guid("5f0c7a41-3b1e-4d2a-9c61-0d4b7e2a1002")
    End Class

    <Flags()> _
    Public Enum CooperativeLevelFlags
        NonExclusive = &H2
        Background = &H8
    End Enum

    Public Enum DeviceDataFormat
        Keyboard = 1
        Mouse = 2
    End Enum

    ''' <summary>
    ''' DirectInput keyboard scan codes (all below 256).
    ''' </summary>
    Public Enum Key As Integer
        Escape = &H1
        E = &H12
        R = &H13
        U = &H16
        P = &H19
        A = &H1E
        D = &H20
        Grave = &H29
        LeftShift = &H2A
        C = &H2E
        N = &H31
        M = &H32
        RightShift = &H36
        F7 = &H41
        F8 = &H42
        Subtract = &H4A
        Add = &H4E
        Pause = &HC5
        Home = &HC7
        UpArrow = &HC8
        PageUp = &HC9
        LeftArrow = &HCB
        RightArrow = &HCD
        [End] = &HCF
        DownArrow = &HD0
        PageDown = &HD1
    End Enum

    ''' <summary>
    ''' Which keys were down when the state was taken; it does not change afterwards.
    ''' </summary>
    Public Class KeyboardState
        Private ReadOnly m_down() As Boolean

        Friend Sub New(ByVal down() As Boolean)
            m_down = CType(down.Clone(), Boolean())
        End Sub

        Default Public ReadOnly Property Item(ByVal key As Key) As Boolean
            Get
                Dim code As Integer = CInt(key)
                Return code >= 0 AndAlso code < m_down.Length AndAlso m_down(code)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Mouse movement in pixels since the previous state was taken.
    ''' </summary>
    Public Structure MouseState
        Public X As Integer
        Public Y As Integer
    End Structure

    Public Class InputException
        Inherits DirectXException

        Public Sub New()
        End Sub

        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class NotAcquiredException
        Inherits InputException

        Public Sub New()
            MyBase.New("The DirectInput device is not acquired.")
        End Sub
    End Class

    ''' <summary>
    ''' A keyboard (SystemGuid.Keyboard) or mouse (SystemGuid.Mouse). Reading it while it is not
    ''' acquired throws NotAcquiredException. Keys and movement are only seen while it is acquired,
    ''' and all keys count as up again when the window is deactivated.
    ''' </summary>
    Public Class Device
        Private ReadOnly m_isMouse As Boolean
        Private m_window As Control
        Private m_acquired As Boolean
        Private ReadOnly m_keysDown(255) As Boolean
        Private m_keyFilter As KeyMessageFilter
        Private ReadOnly m_hookedControls As New List(Of Control)
        Private m_lastMousePosition As Point
        Private m_hasLastMousePosition As Boolean
        Private m_mouseX As Integer
        Private m_mouseY As Integer

        Public Sub New(ByVal deviceGuid As Guid)
            If deviceGuid = SystemGuid.Mouse Then
                m_isMouse = True
            ElseIf deviceGuid <> SystemGuid.Keyboard Then
                Throw New InputException("Unknown DirectInput device " & deviceGuid.ToString())
            End If
        End Sub

        ''' <summary>
        ''' window is the form whose input this device reads.
        ''' </summary>
        Public Sub SetCooperativeLevel(ByVal window As Control, ByVal flags As CooperativeLevelFlags)
            Unacquire()
            m_window = window
        End Sub

        Public Sub SetDataFormat(ByVal df As DeviceDataFormat)
        End Sub

        Public Sub Acquire()
            If m_acquired OrElse m_window Is Nothing Then
                m_acquired = True
                Return
            End If
            m_acquired = True
            If m_isMouse Then
                HookMouse(m_window)
            Else
                m_keyFilter = New KeyMessageFilter(Me)
                Application.AddMessageFilter(m_keyFilter)
                Dim form As Form = TryCast(m_window, Form)
                If form IsNot Nothing Then
                    AddHandler form.Deactivate, AddressOf OnDeactivate
                    m_hookedControls.Add(form)
                End If
            End If
        End Sub

        Public Sub Unacquire()
            If Not m_acquired Then
                Return
            End If
            m_acquired = False
            If m_keyFilter IsNot Nothing Then
                Application.RemoveMessageFilter(m_keyFilter)
                m_keyFilter = Nothing
            End If
            For Each c As Control In m_hookedControls
                If m_isMouse Then
                    RemoveHandler c.MouseMove, AddressOf OnMouseMove
                Else
                    RemoveHandler CType(c, Form).Deactivate, AddressOf OnDeactivate
                End If
            Next
            m_hookedControls.Clear()
            Array.Clear(m_keysDown, 0, m_keysDown.Length)
            m_hasLastMousePosition = False
            m_mouseX = 0
            m_mouseY = 0
        End Sub

        Public Sub Dispose()
            Unacquire()
        End Sub

        Public Sub Poll()
            If Not m_acquired Then
                Throw New NotAcquiredException()
            End If
        End Sub

        Public Function GetCurrentKeyboardState() As KeyboardState
            If Not m_acquired Then
                Throw New NotAcquiredException()
            End If
            Return New KeyboardState(m_keysDown)
        End Function

        ''' <summary>
        ''' The movement since the previous call (or since Acquire).
        ''' </summary>
        Public Function GetCurrentMouseState() As MouseState
            If Not m_acquired Then
                Throw New NotAcquiredException()
            End If
            Dim state As New MouseState
            state.X = m_mouseX
            state.Y = m_mouseY
            m_mouseX = 0
            m_mouseY = 0
            Return state
        End Function

        Private Sub OnDeactivate(ByVal sender As Object, ByVal e As EventArgs)
            Array.Clear(m_keysDown, 0, m_keysDown.Length)
        End Sub

        Private Sub SetKey(ByVal keyCode As Keys, ByVal down As Boolean)
            If keyCode = Keys.ShiftKey Then
                ' Windows Forms does not say which Shift key it was.
                m_keysDown(Key.LeftShift) = down
                If Not down Then
                    m_keysDown(Key.RightShift) = False
                End If
                Return
            End If
            Dim code As Integer = ScanCode(keyCode)
            If code > 0 Then
                m_keysDown(code) = down
            End If
        End Sub

        ''' <summary>
        ''' The scan code for a Windows Forms key, or 0 for keys the program does not read.
        ''' </summary>
        Private Shared Function ScanCode(ByVal keyCode As Keys) As Integer
            Select Case keyCode
                Case Keys.Escape : Return Key.Escape
                Case Keys.A : Return Key.A
                Case Keys.C : Return Key.C
                Case Keys.D : Return Key.D
                Case Keys.E : Return Key.E
                Case Keys.M : Return Key.M
                Case Keys.N : Return Key.N
                Case Keys.P : Return Key.P
                Case Keys.R : Return Key.R
                Case Keys.U : Return Key.U
                Case Keys.Oemtilde : Return Key.Grave
                Case Keys.LShiftKey : Return Key.LeftShift
                Case Keys.RShiftKey : Return Key.RightShift
                Case Keys.F7 : Return Key.F7
                Case Keys.F8 : Return Key.F8
                Case Keys.Add : Return Key.Add
                Case Keys.Subtract : Return Key.Subtract
                Case Keys.Pause : Return Key.Pause
                Case Keys.Home : Return Key.Home
                Case Keys.End : Return Key.End
                Case Keys.PageUp : Return Key.PageUp
                Case Keys.PageDown : Return Key.PageDown
                Case Keys.Up : Return Key.UpArrow
                Case Keys.Down : Return Key.DownArrow
                Case Keys.Left : Return Key.LeftArrow
                Case Keys.Right : Return Key.RightArrow
                Case Else : Return 0
            End Select
        End Function

        ''' <summary>
        ''' Sees the key messages of the window and of every control on it before any control
        ''' handles them. The window's KeyDown event would miss keys that a control uses itself,
        ''' such as the arrow keys that move the focus on from a button.
        ''' </summary>
        Private NotInheritable Class KeyMessageFilter
            Implements IMessageFilter

            Private Const WM_KEYDOWN As Integer = &H100
            Private Const WM_KEYUP As Integer = &H101
            Private Const WM_SYSKEYDOWN As Integer = &H104
            Private Const WM_SYSKEYUP As Integer = &H105

            Private ReadOnly m_device As Device

            Public Sub New(ByVal owner As Device)
                m_device = owner
            End Sub

            Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
                Dim down As Boolean = (m.Msg = WM_KEYDOWN OrElse m.Msg = WM_SYSKEYDOWN)
                If down OrElse m.Msg = WM_KEYUP OrElse m.Msg = WM_SYSKEYUP Then
                    Dim target As Control = Control.FromChildHandle(m.HWnd)
                    Dim window As Control = m_device.m_window
                    ' A key-up counts from any window: a key let go in a dialog would stay down.
                    If Not down OrElse (target IsNot Nothing AndAlso (target Is window OrElse window.Contains(target))) Then
                        m_device.SetKey(CType(m.WParam.ToInt64() And &HFFFF, Keys), down)
                    End If
                End If
                Return False
            End Function
        End Class

        Private Sub HookMouse(ByVal c As Control)
            AddHandler c.MouseMove, AddressOf OnMouseMove
            m_hookedControls.Add(c)
            For Each child As Control In c.Controls
                HookMouse(child)
            Next
        End Sub

        ''' <summary>
        ''' Positions are taken on the screen, so moving from one control to another counts only
        ''' the distance moved.
        ''' </summary>
        Private Sub OnMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs)
            Dim position As Point = Control.MousePosition
            If m_hasLastMousePosition Then
                m_mouseX += position.X - m_lastMousePosition.X
                m_mouseY += position.Y - m_lastMousePosition.Y
            End If
            m_lastMousePosition = position
            m_hasLastMousePosition = True
        End Sub
    End Class

End Namespace
