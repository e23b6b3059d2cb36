Imports Microsoft.DirectX
Imports Microsoft.DirectX.DirectSound

''' <summary>
''' Represents a SoundEffect compating with 3D Sound.
''' </summary>
<Serializable()> _
Public Class SoundEffects
    Implements System.IDisposable

    Private m_disposed As Boolean

    Private m_secondaryBuffer As SecondaryBuffer
    Private m_3dBuffer As Buffer3D
    Private m_isLooping As Boolean
    Private m_isOwnSound As Boolean


    ''' <summary>
    ''' Initializes a new instance of the SoundEffects class.
    ''' </summary>
    ''' <param name="soundDevice">VObjsClasses.SoundDevice</param>
    Public Sub New(ByVal soundDevice As SoundDevice, ByVal soundFile As String)
        ' Control3D is needed for the Buffer3D below and ControlEffects for SetEffects in
        ' AddEffects. With Mute3DAtMaximumDistance the sound goes silent beyond MaxDistance.
        Dim desc As New BufferDescription
        desc.Control3D = True
        desc.ControlEffects = True
        desc.Mute3DAtMaximumDistance = True

        ' If loading fails the exception is passed on to the caller, so no instance with
        ' Nothing buffers is returned.
        Try
            Me.m_secondaryBuffer = New SecondaryBuffer(soundFile, desc, soundDevice.AudioDevice)

            Me.m_3dBuffer = New Buffer3D(Me.m_secondaryBuffer)
            ' Normal mode places the sound in world coordinates relative to the listener. It
            ' is muted at 10000 units because of the flag above.
            Me.m_3dBuffer.Mode = Mode3D.Normal
            Me.m_3dBuffer.MaxDistance = 10000.0F
        Catch
            Throw
        End Try

        ' Dim effects(0) holds exactly one element. The reverb therefore sits at index 0,
        ' which GetEffect(0) reads back.
        Dim effects(0) As EffectDescription
        effects(0).GuidEffectClass = DSoundHelper.StandardInteractive3DLevel2ReverbGuid
        ' AddEffects rewinds and plays the buffer, so creating a SoundEffects starts playback
        ' once. It is non-looping because IsLooping cannot be set yet.
        AddEffects(effects)
        Dim reverb As Interactive3DLevel2ReverbEffect = CType(GetEffect(0), Interactive3DLevel2ReverbEffect)

        ' The preset is applied only when index 0 really is the reverb object.
        If Not reverb Is Nothing Then
            reverb.Preset = EffectsEnvironmentPreset.Arena
        End If
    End Sub
    ''' <summary>
    ''' Updates the (3D) position of this SoundEffect.
    ''' </summary>
    ''' <param name="position">Microsoft.DirectX.Vector3.</param>
    Public Sub Update(ByVal position As Vector3)
        Me.m_3dBuffer.Position = position
    End Sub
    ''' <summary>
    ''' Play the sound.
    ''' </summary>
    Public Sub Play()
        ' The looping flag is read only here, so set IsLooping before calling Play.
        If m_isLooping Then
            Me.m_secondaryBuffer.Play(0, BufferPlayFlags.Looping)
        Else
            Me.m_secondaryBuffer.Play(0, BufferPlayFlags.Default)
        End If
    End Sub
    ''' <summary>
    ''' Stop and Reset the sound. (Loading)
    ''' </summary>
    Public Sub StopEffect()
        ' Stop alone keeps the play cursor. Resetting it to 0 makes the next Play start from
        ' the beginning.
        Me.m_secondaryBuffer.[Stop]()
        Me.m_secondaryBuffer.SetCurrentPosition(0)
    End Sub
    ''' <summary>
    ''' Adds an effect to this sound buffer.
    ''' </summary>
    ''' <returns>Boolean.</returns>
    ''' <remarks>
    ''' Unless using the DeferLoad option, the sound you are applying
    ''' effects to needs to be reset and played again in order to begin
    ''' processing the effect.
    ''' </remarks>
    Public Function AddEffects(ByVal effectDescription() As EffectDescription) As Boolean
        ' The buffer is stopped before SetEffects and played again afterwards. Effects are
        ' only picked up when playback restarts.
        StopEffect()
        Dim results As EffectsReturnValue()
        results = Me.m_secondaryBuffer.SetEffects(effectDescription)
        Play()
        Return True
    End Function
    ''' <summary>
    ''' Returns the effect currently applied to this sound buffer.
    ''' </summary>
    ''' <param name="position">position.</param>
    ''' <returns>Object.</returns>
    ''' <remarks>
    ''' You can use this object to set the effects properties.
    ''' </remarks>
    Public Function GetEffect(ByVal position As Integer) As Object
        ' The position is the index into the array last passed to AddEffects.
        Return Me.m_secondaryBuffer.GetEffects(position)
    End Function
    ''' <summary>
    ''' Sets a value indicating whether the sound is looping.
    ''' </summary>
    ''' <value>Boolean.</value>
    Public WriteOnly Property IsLooping() As Boolean
        Set(ByVal Value As Boolean)
            m_isLooping = Value
        End Set
    End Property

    Public WriteOnly Property IsOwnSound() As Boolean
        Set(ByVal Value As Boolean)
            m_isOwnSound = Value
            ' Disable plays the sound with no 3D positioning. Setting the property back to
            ' False does not restore Normal mode.
            If (Not Me.m_3dBuffer Is Nothing) And m_isOwnSound Then
                Me.m_3dBuffer.Mode = Mode3D.Disable
            End If
        End Set
    End Property

    Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.m_disposed Then
            If disposing Then
                If Not Me.m_secondaryBuffer Is Nothing Then
                    Me.m_secondaryBuffer.Dispose()
                End If
                If Not Me.m_3dBuffer Is Nothing Then
                    Me.m_3dBuffer.Dispose()
                End If
            End If
        End If
        m_disposed = True
    End Sub
End Class
