' Wraps a DirectInput keyboard bound to a form, so key states can be read as snapshots. The
' constructor configures the device and tries to acquire it. Poll refreshes a cached
' KeyboardState, and State returns that snapshot. Call Poll each frame before reading State,
' because State only changes when Poll succeeds. Dispose unacquires and frees the device.
Imports Microsoft.DirectX.DirectInput

Public Class Keyboard
    Implements IDisposable

    Private _disposed As Boolean

    Private _device As Device
    Private _state As KeyboardState

    Public Sub New(ByVal form As Form)
        _device = New Device(SystemGuid.Keyboard)
        ' Background plus NonExclusive lets keys be read while the form lacks focus, without
        ' locking other applications out of the keyboard.
        _device.SetCooperativeLevel(form, CooperativeLevelFlags.Background Or CooperativeLevelFlags.NonExclusive)
        _device.SetDataFormat(DeviceDataFormat.Keyboard)

        Try
            _device.Acquire()
        Catch d3de As Microsoft.DirectX.DirectXException
            ' A failed first acquire is only logged, because Poll tries to acquire again later.
            Console.WriteLine(d3de.Message)
        End Try
    End Sub

    Public Sub Poll()
        Try
            _device.Poll()
            _state = _device.GetCurrentKeyboardState()
        Catch notAcquired As NotAcquiredException
            Try
                _device.Acquire()
            Catch ie As InputException
                Console.WriteLine(ie.Message)
            End Try
        Catch inputEx As InputException
            Console.WriteLine(inputEx.Message)
        End Try
    End Sub

    Public ReadOnly Property State() As KeyboardState
        Get
            Return _state
        End Get
    End Property


    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' The device acquisition is released and the device is disposed here.
    ''' </summary>
    Public Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me._disposed Then
            If disposing Then
                If Not (_device Is Nothing) Then
                    _device.Unacquire()
                    _device.Dispose()
                End If
            End If
        End If
        _disposed = True
    End Sub
End Class
