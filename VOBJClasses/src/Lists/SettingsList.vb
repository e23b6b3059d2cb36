Imports VOBJClasses.Structures
Imports VOBJClasses.Support
Namespace Lists
    ''' <summary>
    ''' The auto-manipulation presets. SaveSettings and LoadSettings keep them with StringFn's
    ''' section settings: the count under section "AdjustmentSettings", each preset's fields under
    ''' "AdjustmentSettings" and its index.
    ''' </summary>
    <Serializable()> _
    Public Class SettingsList
        Inherits List(Of VOBJAdjustmentSettings)

        Private Const Section As String = "AdjustmentSettings"
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_Initial As VOBJAdjustmentSettings

        ''' <summary>
        ''' Initial is the preset LoadSettings starts with when none is stored; Nothing gives a
        ''' new default preset.
        ''' </summary>
        Public Sub New(ByVal Initial As VOBJAdjustmentSettings)
            m_Initial = Initial
        End Sub

        ''' <summary>
        ''' Index of the first preset flagged as default, else 0.
        ''' </summary>
        Public ReadOnly Property DefaultIdx() As Integer
            Get
                Return Math.Max(0, FindIndex(Function(s) s.isDefault))
            End Get
        End Property

        ''' <summary>
        ''' Replaces the list with the stored presets and returns the default one.
        ''' </summary>
        Public Function LoadSettings() As VOBJAdjustmentSettings
            Clear()
            Dim n As Integer = CInt(StringFn.ReadVariousSet("Count", 0, Section))
            For i As Integer = 0 To n - 1
                Dim s As New VOBJAdjustmentSettings
                For Each f As Reflection.FieldInfo In GetType(VOBJAdjustmentSettings).GetFields()
                    f.SetValue(s, Convert.ChangeType(StringFn.ReadVariousSet(f.Name, f.GetValue(s), Section & i), f.FieldType, Globalization.CultureInfo.InvariantCulture))
                Next
                Add(s)
            Next
            If Count = 0 Then
                If m_Initial Is Nothing Then m_Initial = New VOBJAdjustmentSettings With {.isDefault = True}
                Add(m_Initial)
            End If
            Return Item(DefaultIdx)
        End Function

        Public Sub SaveSettings()
            StringFn.SaveVariousSet("Count", Count, Section)
            For i As Integer = 0 To Count - 1
                For Each f As Reflection.FieldInfo In GetType(VOBJAdjustmentSettings).GetFields()
                    StringFn.SaveVariousSet(f.Name, Convert.ToString(f.GetValue(Item(i)), Globalization.CultureInfo.InvariantCulture), Section & i)
                Next
            Next
        End Sub
    End Class
End Namespace
