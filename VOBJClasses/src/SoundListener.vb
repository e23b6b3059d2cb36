' Steers the DirectSound 3D listener. Update writes position and velocity, then rotates the stored
' front and top vectors by a yaw-pitch-roll matrix to give the listener orientation. Finally it
' commits the deferred settings as one batch.
Imports Microsoft.DirectX.DirectSound
Imports Microsoft.DirectX

''' <summary>
''' Represents a 3D sound listener.
''' </summary>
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

		Dim currentDirection As Matrix = Matrix.RotationYawPitchRoll(yaw, pitch, roll)
           ' Front and top are turned by the same matrix, so they keep the angle they had between
           ' them.
           m_listenerSettings.OrientFront = Vector3.TransformCoordinate(m_front, currentDirection)
           m_listenerSettings.OrientTop = Vector3.TransformCoordinate(m_top, currentDirection)
           m_listener3d.Orientation = New Listener3DOrientation(m_listenerSettings.OrientFront, m_listenerSettings.OrientTop)

           ' Applies the pending deferred changes together, so position, velocity and orientation
           ' take effect at once.
           m_listener3d.CommitDeferredSettings()
	End Sub

	Public Overloads Sub Dispose() Implements IDisposable.Dispose
           Dispose(True)
           GC.SuppressFinalize(Me)
	End Sub

	Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
		If Not m_disposed Then
			If disposing Then
				If Not m_listener3d Is Nothing Then
                       m_listener3d.Dispose()
				End If
			End If
		End If

		m_disposed = True
	End Sub
End Class
