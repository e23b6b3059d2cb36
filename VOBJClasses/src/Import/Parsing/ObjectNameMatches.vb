' Extracts an object name from str with the same Matches flow as the colour parsers: pick a
' parser, parse, then read the ONAME group or position 0. Results go back only through the ByRef
' sName and Success arguments; the object keeps no state. sName changes only when reading
' succeeded, and Success is left as passed in if no parser matches or Parse returns zero or less.
Namespace Import.Parsing
<Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Public Class ObjectNameMatches
    Sub New(ByVal M As Matches, ByVal str As String, ByRef sName As String, ByRef Success As Boolean)
        Dim i As Integer
        Dim result As Integer
        Dim ID As String = ""

        i = M.CheckMatches(str)
        If i <> -1 Then
            result = M.Parse(str, i)
            If result > 0 Then
                If M.Parsers(i).NamedGroups IsNot Nothing Then
                    Try
                        ID = M("ONAME").value
                        Success = True
                    Catch ex As Exception
                        Success = False
                    End Try
                Else
                    Try
                        ID = M.ParseResults(0).value
                        Success = True
                    Catch ex As Exception
                        Success = False
                    End Try
                End If
                If Success Then
                    ' Assigning only on success means a failed read leaves the caller's previous
                    ' name intact.
                    sName = ID
                End If
            End If
        End If
    End Sub
End Class
End Namespace
