' Drives a DirectSound 3D listener from a viewer's position, velocity and yaw, pitch and roll
' angles. Update turns the stored front and top vectors by the rotation built from those angles
' and hands both to the listener as its orientation. It then commits the deferred settings so that
' all the changes apply together.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound

Friend Class SoundListener
    Implements IDisposable

    Private m_disposed As Boolean

    Private m_listener3d As Listener3D
    Private m_listenerSettings As Listener3DSettings

    Private m_front As Vector3
    Private m_top As Vector3

    Public Sub Update(ByVal position As Vector3, ByVal velocity As Vector3, ByVal yaw As Single, ByVal pitch As Single, ByVal roll As Single)
        m_listener3d.Position = position
        m_listener3d.Velocity = velocity
        ' The same yaw-pitch-roll matrix rotates both vectors, which keeps them at the angle they
        ' had to each other.
        Dim matW As Matrix = Matrix.RotationYawPitchRoll(yaw, pitch, roll)
        m_listenerSettings.OrientFront = Vector3.TransformCoordinate(m_front, matW)
        m_listenerSettings.OrientTop = Vector3.TransformCoordinate(m_top, matW)
        m_listener3d.Orientation = New Listener3DOrientation(m_listenerSettings.OrientFront, m_listenerSettings.OrientTop)
        m_listener3d.CommitDeferredSettings()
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
        If Not Me.m_disposed Then
            If disposing Then
                If m_listener3d IsNot Nothing Then
                    m_listener3d.Dispose()
                End If
            End If
        End If
        Me.m_disposed = True
    End Sub
#End Region

End Class
