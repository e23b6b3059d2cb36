Imports Microsoft.DirectX.DirectSound

<Serializable()> _
Public Class SoundDevice
    Implements System.IDisposable

    Private _disposed As Boolean

    Private m_device As Device

    ''' <summary>
    ''' Initializes a new instance of the SoundDevice class.
    ''' </summary>
    Public Sub New(ByVal parentForm As Form)
        ' A failure here releases any partly created device and is rethrown to the
        ' caller. Priority level ties the device to parentForm's window.
        Try
            m_device = New Device()
            m_device.SetCooperativeLevel(parentForm, CooperativeLevel.Priority)
        Catch
            If Not (m_device Is Nothing) Then
                m_device.Dispose()
                m_device = Nothing
            End If
            Throw
        End Try
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Repeated calls release the device at most once. The finalizer path, with disposing
        ' False, releases nothing.
        If Not _disposed Then
            If disposing Then
                If Not (m_device Is Nothing) Then
                    m_device.Dispose()
                End If
            End If
        End If

        _disposed = True
    End Sub
    ''' <summary>
    ''' Gets the Microsoft.DirectX.DirectSound.Device.
    ''' </summary>
    ''' <value>Microsoft.DirectX.DirectSound.Device.</value>
    Public ReadOnly Property AudioDevice() As Device
        Get
            Return m_device
        End Get
    End Property
End Class
