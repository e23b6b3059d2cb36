Imports Microsoft.DirectX.DirectInput

Public Class Mouse
    Implements IDisposable

    Private _disposed As Boolean

    Private _device As Device
    Private _state As MouseState

    Public Sub New(ByVal form As Form)
        _device = New Device(SystemGuid.Mouse)
        ' Background plus NonExclusive reads the mouse without taking it from other applications.
        _device.SetCooperativeLevel(form, CooperativeLevelFlags.Background Or CooperativeLevelFlags.NonExclusive)
        _device.SetDataFormat(DeviceDataFormat.Mouse)

        ' A failed acquire is only logged. Poll tries to acquire again each time it fails.
        Try
            _device.Acquire()
        Catch d3de As Microsoft.DirectX.DirectXException
            Console.WriteLine(d3de.Message)
        End Try
    End Sub

    Public Sub Poll()
        ' State.X and State.Y are the movement since the previous successful Poll. When a read
        ' fails, State keeps the previous snapshot; before the first one both are 0.
        Try
            _device.Poll()
            _state = _device.GetCurrentMouseState()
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

    Public ReadOnly Property State() As MouseState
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
