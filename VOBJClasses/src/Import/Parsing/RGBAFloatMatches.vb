Namespace Import.Parsing
    ''' <summary>
    ''' Reads a decimal (0 to 1) RGBA quadruple from one line into a copy of the given colour:
    ''' RGBFloatMatches plus alpha. Named groups COLRD, COLGD, COLBD and ALPHD, otherwise results 0
    ''' to 3. The values go through dR, dG, dB and dAlpha. A line with only three values fails, so
    ''' callers can fall back to RGBFloatMatches. Success is the caller's running flag: it is set
    ''' only when a parser matched with results and otherwise comes back unchanged; the success
    ''' property holds the same value.
    ''' </summary>
    <Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class RGBAFloatMatches
        Private m_mat As Objects.VColor
        Private m_success As Boolean

        Public Property [mat]() As Objects.VColor
            Get
                Return Me.m_mat
            End Get
            Set(ByVal Value As Objects.VColor)
                Me.m_mat = Value
            End Set
        End Property
        Public ReadOnly Property [success]() As Boolean
            Get
                Return Me.m_success
            End Get
        End Property
        Sub New(ByVal M As Matches, ByVal str As String, ByVal mat As Objects.VColor, ByRef Success As Boolean)
            Dim r As Double = 0
            Dim g As Double = 0
            Dim b As Double = 0
            Dim a As Double = 0

            ' The caller's colour is never modified; read the result from mat.
            Me.m_mat = New Objects.VColor(mat.ID, mat.R, mat.G, mat.B, mat.Comment)
            Me.m_mat.Alpha = mat.Alpha
            Me.m_success = Success
            Dim i As Integer = M.CheckMatches(str)
            If i <> -1 Then
                Dim result As Integer = M.Parse(str, i)
                If result > 0 Then
                    If M.Parsers(i).NamedGroups IsNot Nothing Then
                        Try
                            r = Double.Parse(CStr(M("COLRD").value), Globalization.CultureInfo.InvariantCulture)
                            g = Double.Parse(CStr(M("COLGD").value), Globalization.CultureInfo.InvariantCulture)
                            b = Double.Parse(CStr(M("COLBD").value), Globalization.CultureInfo.InvariantCulture)
                            a = Double.Parse(CStr(M("ALPHD").value), Globalization.CultureInfo.InvariantCulture)
                            Me.m_success = True
                        Catch ex As Exception
                            Me.m_success = False
                        End Try
                    Else
                        Try
                            r = Double.Parse(CStr(M.ParseResults(0).value), Globalization.CultureInfo.InvariantCulture)
                            g = Double.Parse(CStr(M.ParseResults(1).value), Globalization.CultureInfo.InvariantCulture)
                            b = Double.Parse(CStr(M.ParseResults(2).value), Globalization.CultureInfo.InvariantCulture)
                            a = Double.Parse(CStr(M.ParseResults(3).value), Globalization.CultureInfo.InvariantCulture)
                            Me.m_success = True
                        Catch ex As Exception
                            Me.m_success = False
                        End Try
                    End If
                    If Me.m_success Then
                        Me.m_mat.dR = r
                        Me.m_mat.dG = g
                        Me.m_mat.dB = b
                        Me.m_mat.dAlpha = a
                    End If
                End If
            End If
            Success = Me.m_success
        End Sub
    End Class
End Namespace
