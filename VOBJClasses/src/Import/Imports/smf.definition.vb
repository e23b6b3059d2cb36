' Supplies the format definition that the Import_SMF constructor assigns to ObjDev. It registers a
' match and a named-group parser for each optional header line, #$vertices N and #$faces N. Both
' counts are marked Maybe present, which makes Import look for them.
Imports VOBJClasses.Import.Parsing
Imports VOBJClasses.Structures
Imports VOBJClasses.Enums
Namespace Import.Imports
    Partial Public Class Import_SMF
        <Serializable()> <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Friend Class Definition
            Inherits InputFormatDefinition
            Public Sub New()
                FormatType = FormatType.DependOnPrefix

                Dim vc As New Matches(Nothing, Nothing, Nothing)

                vc = New Matches(Nothing, Nothing, Nothing)
                vc.Add(New Matches.Match("^#\$vertices\s+\d+", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Multiline))
                ' GVCNT is the group name that Import_SMF.Import looks up, and its value is
                ' checked as an unsigned integer.
                vc.AddParser(New Matches.Parser("(^#\$vertices\s+(?'GVCNT'\d+))", CheckTypes.UnsignedInt, Text.RegularExpressions.RegexOptions.IgnoreCase + Text.RegularExpressions.RegexOptions.Multiline, -1, False, -1, False, True, New List(Of String)(New String() {"GVCNT"}), Nothing))
                VertexCountMatches.Add(vc)

                vc = New Matches(Nothing, Nothing, Nothing)
                vc.Add(New Matches.Match("^#\$faces\s+\d+", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Multiline))
                ' GPCNT likewise carries the declared face count into Import.
                vc.AddParser(New Matches.Parser("(^#\$faces\s+(?'GPCNT'\d+))", CheckTypes.UnsignedInt, Text.RegularExpressions.RegexOptions.IgnoreCase + Text.RegularExpressions.RegexOptions.Multiline, -1, False, -1, False, True, New List(Of String)(New String() {"GPCNT"}), Nothing))
                PolyCountMatches.Add(vc)

                hasVertexCountDef = hasDef.Maybe
                hasPolyCountDef = hasDef.Maybe
            End Sub
        End Class
	End Class

End Namespace
