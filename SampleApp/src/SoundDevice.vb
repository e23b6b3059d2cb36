Imports Microsoft.DirectX.DirectSound

''' <summary>
''' Owns the DirectSound device that SoundEffects uses to create its buffers.
''' </summary>
Public Class SoundDevice
    Implements IDisposable

    Private m_device As Device

    Public ReadOnly Property AudioDevice() As Device
        Get
            Return m_device
        End Get
    End Property

    Public Sub New(ByVal parentForm As System.Windows.Forms.Form)
        ' A failure here releases any partly created device and is rethrown to the caller.
        Try
            m_device = New Device
            ' The Priority cooperative level ties the device to the window of parentForm.
            m_device.SetCooperativeLevel(parentForm, CooperativeLevel.Priority)
        Catch
            If Not m_device Is Nothing Then
                m_device.Dispose()
                m_device = Nothing
            End If
            Throw
        End Try
    End Sub


#Region "IDisposable Members"
    ''' <summary>
    ''' Public implementation of Dispose pattern callable by consumers.
    ''' </summary>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Protected implementation of Dispose pattern.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me._disposed Then
            If disposing Then
                If Not m_device Is Nothing Then
                    m_device.Dispose()
                End If
            End If
        End If
        Me._disposed = True
    End Sub
#End Region


    Private _disposed As Boolean
End Class
