Namespace Import.Parsing
    ''' <summary>
    ''' Reads one vertex line into v, in the manner of GlobalCountMatches: with named groups the
    ''' coordinates come from VERTX, VERTY and VERTZ, otherwise from the first three results. v and
    ''' Success are written only when a parser matched with results; a failed read sets Success
    ''' False and leaves v as it was.
    ''' </summary>
    <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class VertexMatches
        Sub New(ByVal M As Matches, ByVal str As String, ByRef v As Objects.VVertex, ByRef Success As Boolean)
            Dim x As Double = 0
            Dim y As Double = 0
            Dim z As Double = 0
            Dim Item As Integer = M.CheckMatches(str)
            If Item <> -1 Then
                Dim ResultCount As Integer = M.Parse(str, Item)
                If ResultCount > 0 Then
                    If M.Parsers(Item).NamedGroups IsNot Nothing Then
                        Try
                            x = Double.Parse(CStr(M("VERTX").value), Globalization.CultureInfo.InvariantCulture)
                            y = Double.Parse(CStr(M("VERTY").value), Globalization.CultureInfo.InvariantCulture)
                            z = Double.Parse(CStr(M("VERTZ").value), Globalization.CultureInfo.InvariantCulture)
                            Success = True
                        Catch ex As Exception
                            Success = False
                        End Try
                    Else
                        Try
                            x = Double.Parse(CStr(M.ParseResults(0).value), Globalization.CultureInfo.InvariantCulture)
                            y = Double.Parse(CStr(M.ParseResults(1).value), Globalization.CultureInfo.InvariantCulture)
                            z = Double.Parse(CStr(M.ParseResults(2).value), Globalization.CultureInfo.InvariantCulture)
                            Success = True
                        Catch ex As Exception
                            Success = False
                        End Try
                    End If
                    If Success Then
                        If v Is Nothing Then v = New Objects.VVertex(0, 0, 0, 0, "")
                        v.X = x
                        v.Y = y
                        v.Z = z
                    End If
                End If
            End If
        End Sub
    End Class
End Namespace
