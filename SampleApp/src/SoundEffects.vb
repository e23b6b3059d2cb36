' Wraps one DirectSound secondary buffer loaded from a sound file, with a 3D buffer over it, so a
' sound can be placed in space, played once or looped, and stopped. The constructor builds both
' buffers on the device that SoundDevice exposes. It then adds an interactive 3D level 2 reverb
' through AddEffects and sets it to the arena preset via GetEffect. IsLooping must be set before
' Play for it to take effect, and Update moves the sound by writing the 3D buffer position.
Imports Microsoft
Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound

Public Class SoundEffects
    Implements IDisposable
    Private m_disposed As Boolean
    Private m_secondaryBuffer As SecondaryBuffer
    Private m_3dBuffer As Buffer3D
    Private m_isLooping As Boolean
    Private m_isOwnSound As Boolean

    Sub New(ByVal soundDevice As SoundDevice, ByVal soundFile As String)
        ' Build secondary and 3D buffers
        Dim bd As New BufferDescription
        ' Control3D is needed for the Buffer3D built below, and ControlEffects is needed for the
        ' reverb added through AddEffects.
        bd.Control3D = True
        bd.ControlEffects = True
        bd.Mute3DAtMaximumDistance = True

        Try
            m_secondaryBuffer = New SecondaryBuffer(soundFile, bd, soundDevice.AudioDevice)

            m_3dBuffer = New Buffer3D(m_secondaryBuffer)
            m_3dBuffer.Mode = Mode3D.Normal
            ' With muting at maximum distance, the sound falls silent once it is more than 10000
            ' units from the listener.
            m_3dBuffer.MaxDistance = 10000
        Catch
            'Maybe sound is not supported, IO error getting sound file
            Return
        End Try

        ' A one-element array holds a single effect, so the reverb lands at index 0, which is the
        ' index GetEffect reads below.
        Dim effect(0) As EffectDescription
        effect(0).GuidEffectClass = DSoundHelper.StandardInteractive3DLevel2ReverbGuid

        'Add reverb effect 
        AddEffects(effect)

        Dim reverb As Interactive3DLevel2ReverbEffect
        reverb = GetEffect(0)

        ' Set reverb effect to arena
        If Not reverb Is Nothing Then
            reverb.Preset = DirectSound.EffectsEnvironmentPreset.Arena
        End If

    End Sub

    Public Sub Update(ByVal position As Vector3)
        ' Update 3D effects position
        m_3dBuffer.Position = position
    End Sub

    Public Sub Play()
        ' Play through buffer
        If m_isLooping Then
            m_secondaryBuffer.Play(0, BufferPlayFlags.Looping)
        Else
            m_secondaryBuffer.Play(0, BufferPlayFlags.Default)
        End If
    End Sub

    Public Sub StopEffect()
        m_secondaryBuffer.Stop()
        m_secondaryBuffer.SetCurrentPosition(0)
    End Sub

    Public Function AddEffects(ByVal effectDescription() As EffectDescription) As Boolean
        ' Add (possibly) multiple effects to buffer (all or nothing)

        ' Stop current effect
        Dim wasPlaying As Boolean = m_secondaryBuffer.Status.Playing
        ' DirectSound does not accept effect changes on a playing buffer, so playback is stopped
        ' first. Because StopEffect also rewinds to 0, a sound that was playing restarts from its
        ' beginning.
        StopEffect()

        Dim UserEffectResults() As EffectsReturnValue
        UserEffectResults = m_secondaryBuffer.SetEffects(effectDescription)

        If wasPlaying Then Play()

        ' Every path that reaches here returns True; a failure in SetEffects surfaces as an
        ' exception instead.
        Return True

    End Function

    Public Function GetEffect(ByVal position As Integer) As Object
        Return m_secondaryBuffer.GetEffects(position)
    End Function

    Public WriteOnly Property IsLooping() As Boolean
        Set(ByVal Value As Boolean)
            m_isLooping = Value
        End Set
    End Property

    Public WriteOnly Property IsOwnSound() As Boolean
        Set(ByVal Value As Boolean)
            m_isOwnSound = Value
            If Not m_3dBuffer Is Nothing Then
                If m_isOwnSound Then
                    ' Disabling 3D processing plays the sound without positional changes. Setting
                    ' the property back to False leaves the mode as it is.
                    m_3dBuffer.Mode = Mode3D.Disable
                End If
            End If
        End Set
    End Property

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
        ' The flag is set even on repeat calls, so each buffer is disposed at most once.
        If Not Me.m_disposed Then
            If disposing Then
                If Not (m_secondaryBuffer Is Nothing) Then m_secondaryBuffer.Dispose()
                If Not (m_3dBuffer Is Nothing) Then m_3dBuffer.Dispose()

            End If
        End If
        Me.m_disposed = True
    End Sub
#End Region

End Class
