Namespace Structures
    ''' <summary>
    ''' One auto-manipulation preset: which centring, flipping, offset, rotation, scaling, cloning,
    ''' rounding and clean-up to apply to an object. Lists.SettingsList stores the presets.
    ''' </summary>
    <Serializable()> Public Class VOBJAdjustmentSettings
        Public Name As String = "Default"
        Public isDefault As Boolean = False
        Public AutoApply As Boolean = False
        Public RemoveUnused As Boolean = False
        Public CenterAll As Boolean = False
        Public CenterX As Boolean = False
        Public CenterY As Boolean = False
        Public CenterZ As Boolean = False
        Public FlipX As Boolean = False
        Public FlipY As Boolean = False
        Public FlipZ As Boolean = False
        Public OffX As Double = 0
        Public OffY As Double = 0
        Public OffZ As Double = 0
        Public RotateX As Double = 0
        Public RotateY As Double = 0
        Public RotateZ As Double = 0
        Public AutoScale As Boolean = False
        Public ScaleProp As Boolean = False
        Public ScaleAll As Double = 1
        Public ScaleX As Double = 1
        Public ScaleY As Double = 1
        Public ScaleZ As Double = 1
        Public CloneOffX As Double = 0
        Public CloneOffY As Double = 0
        Public CloneOffZ As Double = 0
        Public CloneScaleProp As Boolean = False
        Public CloneScaleAll As Double = 1
        Public CloneScaleX As Double = 1
        Public CloneScaleY As Double = 1
        Public CloneScaleZ As Double = 1
        ''' <summary>
        ''' Decimal places to round points to; -1 leaves them as they are.
        ''' </summary>
        Public Precision As Integer = -1
    End Class
End Namespace
