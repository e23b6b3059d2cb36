' Stand-in for SourceLibrary (the helper library shipped with SourceGrid2, which cannot be had
' here), written for this project from its callers in SampleApp (VOBJRawEdit.GridRows.vb, VOBJRawEdit.Events.vb):
' the validator interface of the grid's data models and the value-to-text mapping of a combo editor.

Imports SourceGrid2.DataModels

Namespace SourceLibrary.ComponentModel.Validator

    ''' <summary>
    ''' The limits a data model checks when the user edits a cell: an empty entry is Nothing when
    ''' AllowNull is set, else DefaultValue (an error when that is Nothing too); the value must lie
    ''' between MinimumValue and MaximumValue where these are set.
    ''' </summary>
    Public Interface IValidator
        Property MinimumValue As Object
        Property MaximumValue As Object
        Property DefaultValue As Object
        Property AllowNull As Boolean
    End Interface

    ''' <summary>
    ''' Pairs values with the strings shown for them: ValueList(i) is shown as DisplayStringList(i).
    ''' BindValidator attaches the mapping to a data model (an EditorComboBox), whose cells then show
    ''' and accept the display strings.
    ''' </summary>
    Public Class ValueMapping

        Public Property ValueList As IList
        Public Property DisplayStringList As IList

        Public Sub BindValidator(ByVal validator As IValidator)
            Dim model As DataModelBase = TryCast(validator, DataModelBase)
            If model Is Nothing Then Throw New ArgumentException("The validator is not a grid data model.", NameOf(validator))
            model.Mapping = Me
        End Sub

        ''' <summary>The display string of a value, if the mapping has one.</summary>
        Friend Function TryGetDisplay(ByVal value As Object, ByRef display As String) As Boolean
            If ValueList Is Nothing OrElse DisplayStringList Is Nothing Then Return False
            For i As Integer = 0 To Math.Min(ValueList.Count, DisplayStringList.Count) - 1
                If DataModelBase.ValuesEqual(ValueList(i), value) Then
                    display = Convert.ToString(DisplayStringList(i))
                    Return True
                End If
            Next
            Return False
        End Function

        ''' <summary>The value shown as a display string (compared without case), if any.</summary>
        Friend Function TryGetValue(ByVal display As String, ByRef value As Object) As Boolean
            If ValueList Is Nothing OrElse DisplayStringList Is Nothing Then Return False
            For i As Integer = 0 To Math.Min(ValueList.Count, DisplayStringList.Count) - 1
                If String.Equals(Convert.ToString(DisplayStringList(i)), display, StringComparison.OrdinalIgnoreCase) Then
                    value = ValueList(i)
                    Return True
                End If
            Next
            Return False
        End Function

    End Class

End Namespace
