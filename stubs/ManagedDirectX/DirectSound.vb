' Stand-in for Managed DirectX 1.1, namespace Microsoft.DirectX.DirectSound, written for this
' project because the real library cannot be had on this platform. It plays nothing: every call
' succeeds and does nothing, and settings are only remembered. Only the members the program calls
' are here.

Imports Microsoft.DirectX

Namespace Microsoft.DirectX.DirectSound

    ''' <summary>
    ''' Imitates the DirectSound types the program uses, so its sound code compiles and runs while
    ''' nothing is heard.
    ''' </summary>
    Public Enum CooperativeLevel
        Priority = 2
    End Enum

    <Flags()> _
    Public Enum BufferPlayFlags
        [Default] = 0
        Looping = 1
    End Enum

    Public Enum Mode3D
        Normal = 0
        Disable = 2
    End Enum

    Public Enum EffectsEnvironmentPreset
        Arena = 9
    End Enum

    Public Enum EffectsReturnValue
        Present = 0
    End Enum

    Public Class Device
        Implements IDisposable

        Public Sub New()
        End Sub

        Public Sub SetCooperativeLevel(ByVal owner As Control, ByVal level As CooperativeLevel)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class BufferDescription
        Public Property Control3D As Boolean
        Public Property ControlEffects As Boolean
        Public Property Mute3DAtMaximumDistance As Boolean
    End Class

    Public Structure BufferStatus
        Public Playing As Boolean
    End Structure

    ''' <summary>
    ''' Status.Playing is True from Play until Stop.
    ''' </summary>
    Public Class Buffer
        Implements IDisposable

        Private m_status As BufferStatus

        Public ReadOnly Property Status As BufferStatus
            Get
                Return m_status
            End Get
        End Property

        Public Sub Play(ByVal priority As Integer, ByVal flags As BufferPlayFlags)
            ' Unlike DirectSound, where a buffer played without Looping stops by itself at its
            ' end, Playing here stays True until Stop, whatever the flags.
            m_status.Playing = True
        End Sub

        Public Sub [Stop]()
            m_status.Playing = False
        End Sub

        Public Sub SetCurrentPosition(ByVal newPosition As Integer)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Structure EffectDescription
        Public GuidEffectClass As Guid
    End Structure

    Public NotInheritable Class DSoundHelper
        Private Sub New()
        End Sub

        Public Shared ReadOnly StandardInteractive3DLevel2ReverbGuid As New Guid("5f0c7a41-3b1e-4d2a-9c61-0d4b7e2a2001")
    End Class

    Public Class Interactive3DLevel2ReverbEffect
        Friend Sub New()
        End Sub

        Public Property Preset As EffectsEnvironmentPreset
    End Class

    ''' <summary>
    ''' Reads no sound file. GetEffects hands back a reverb object for each reverb set by
    ''' SetEffects.
    ''' </summary>
    Public Class SecondaryBuffer
        Inherits Buffer

        Private m_effects() As EffectDescription = New EffectDescription() {}

        Public Sub New(ByVal fileName As String, ByVal desc As BufferDescription, ByVal parent As Device)
        End Sub

        Public Function SetEffects(ByVal effects() As EffectDescription) As EffectsReturnValue()
            m_effects = CType(effects.Clone(), EffectDescription())
            Return New EffectsReturnValue(effects.Length - 1) {}
        End Function

        Public Function GetEffects(ByVal index As Integer) As Object
            If index >= 0 AndAlso index < m_effects.Length AndAlso m_effects(index).GuidEffectClass = DSoundHelper.StandardInteractive3DLevel2ReverbGuid Then
                ' Unlike DirectSound, each call builds a fresh object, so a Preset set on it
                ' reaches nothing and the next call does not see it.
                Return New Interactive3DLevel2ReverbEffect()
            End If
            Return Nothing
        End Function
    End Class

    Public Class Buffer3D
        Implements IDisposable

        Public Sub New(ByVal lpDsb As SecondaryBuffer)
        End Sub

        Public Property Mode As Mode3D
        Public Property MaxDistance As Single
        Public Property Position As Vector3

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class Listener3D
        Implements IDisposable

        Friend Sub New()
        End Sub

        Public Property Position As Vector3
        Public Property Velocity As Vector3
        Public Property Orientation As Listener3DOrientation

        Public Sub CommitDeferredSettings()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Structure Listener3DOrientation
        Public Front As Vector3
        Public Top As Vector3

        Public Sub New(ByVal front As Vector3, ByVal top As Vector3)
            Me.Front = front
            Me.Top = top
        End Sub
    End Structure

    Public Structure Listener3DSettings
        Public OrientFront As Vector3
        Public OrientTop As Vector3
    End Structure

End Namespace
