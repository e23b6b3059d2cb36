' Stand-in for the Microsoft Script Control (interop namespace MSScriptControl), written for this
' project from its caller Matches.EvaluateAlpha. This part turns a VBScript arithmetic expression
' into a System.Data.DataTable expression with the same meaning:
' - every number becomes a Double literal, because "/" is always a floating division in VBScript;
' - Mod and \ round both operands to whole numbers first (banker's rounding, as CONVERT does);
' - & converts both sides to strings; string literals "a""b" become 'a"b';
' - ^ has no DataTable form: its two sides are computed and Math.Pow gives the result.
' The precedence is VBScript's: ^, unary -, * and /, \, Mod, + and -, &.

Imports System.Data
Imports System.Globalization
Imports System.Text

Namespace MSScriptControl

    Friend NotInheritable Class VBScriptExpression

        Private Enum TokenKind
            Number
            Text
            Name
            Op
            EndOfText
        End Enum

        Private Structure Token
            Public Kind As TokenKind
            Public Value As String
        End Structure

        Private ReadOnly m_Tokens As New List(Of Token)
        Private m_Pos As Integer

        Private Sub New(ByVal expression As String)
            Tokenize(expression)
        End Sub

        ''' <summary>Returns the DataTable expression for a VBScript expression.</summary>
        Public Shared Function Translate(ByVal expression As String) As String
            Dim p As New VBScriptExpression(expression)
            Dim result As String = p.ParseConcat()
            If p.Peek().Kind <> TokenKind.EndOfText Then
                Throw New ArgumentException("Syntax error in script expression: unexpected '" & p.Peek().Value & "'.")
            End If
            Return result
        End Function

        ''' <summary>Evaluates a DataTable expression.</summary>
        Public Shared Function Compute(ByVal dataTableExpression As String) As Object
            Using t As New DataTable()
                Return t.Compute(dataTableExpression, "")
            End Using
        End Function

#Region "Tokens"
        Private Sub Tokenize(ByVal s As String)
            Dim i As Integer = 0
            While i < s.Length
                Dim ch As Char = s(i)
                If Char.IsWhiteSpace(ch) Then
                    i += 1
                ElseIf Char.IsDigit(ch) OrElse (ch = "."c AndAlso i + 1 < s.Length AndAlso Char.IsDigit(s(i + 1))) Then
                    Dim start As Integer = i
                    While i < s.Length AndAlso Char.IsDigit(s(i))
                        i += 1
                    End While
                    If i < s.Length AndAlso s(i) = "."c Then
                        i += 1
                        While i < s.Length AndAlso Char.IsDigit(s(i))
                            i += 1
                        End While
                    End If
                    If i < s.Length AndAlso (s(i) = "e"c OrElse s(i) = "E"c) Then
                        Dim j As Integer = i + 1
                        If j < s.Length AndAlso (s(j) = "+"c OrElse s(j) = "-"c) Then j += 1
                        If j < s.Length AndAlso Char.IsDigit(s(j)) Then
                            i = j
                            While i < s.Length AndAlso Char.IsDigit(s(i))
                                i += 1
                            End While
                        End If
                    End If
                    Add(TokenKind.Number, s.Substring(start, i - start))
                ElseIf ch = """"c Then
                    Dim sb As New StringBuilder()
                    i += 1
                    Dim closed As Boolean = False
                    While i < s.Length
                        If s(i) = """"c Then
                            If i + 1 < s.Length AndAlso s(i + 1) = """"c Then
                                sb.Append(""""c)
                                i += 2
                            Else
                                i += 1
                                closed = True
                                Exit While
                            End If
                        Else
                            sb.Append(s(i))
                            i += 1
                        End If
                    End While
                    If Not closed Then Throw New ArgumentException("Unterminated string constant in script expression.")
                    Add(TokenKind.Text, sb.ToString())
                ElseIf Char.IsLetter(ch) OrElse ch = "_"c Then
                    Dim start As Integer = i
                    While i < s.Length AndAlso (Char.IsLetterOrDigit(s(i)) OrElse s(i) = "_"c)
                        i += 1
                    End While
                    Dim word As String = s.Substring(start, i - start)
                    If String.Equals(word, "Mod", StringComparison.OrdinalIgnoreCase) Then
                        Add(TokenKind.Op, "MOD")
                    Else
                        Add(TokenKind.Name, word)
                    End If
                ElseIf "+-*/\^&()".IndexOf(ch) >= 0 Then
                    Add(TokenKind.Op, ch.ToString())
                    i += 1
                Else
                    ' Comparison characters such as = and < throw here, whereas the Script Control
                    ' evaluates comparisons and gives True or False.
                    Throw New ArgumentException("Unsupported character '" & ch & "' in script expression.")
                End If
            End While
            Add(TokenKind.EndOfText, "")
        End Sub

        Private Sub Add(ByVal kind As TokenKind, ByVal value As String)
            m_Tokens.Add(New Token With {.Kind = kind, .Value = value})
        End Sub

        Private Function Peek() As Token
            Return m_Tokens(m_Pos)
        End Function

        Private Function IsOp(ByVal op As String) As Boolean
            Return Peek().Kind = TokenKind.Op AndAlso Peek().Value = op
        End Function
#End Region

#Region "Grammar, lowest precedence first"
        Private Function ParseConcat() As String
            Dim left As String = ParseAdditive()
            While IsOp("&")
                m_Pos += 1
                Dim right As String = ParseAdditive()
                left = "(CONVERT(" & left & ", 'System.String') + CONVERT(" & right & ", 'System.String'))"
            End While
            Return left
        End Function

        Private Function ParseAdditive() As String
            Dim left As String = ParseMod()
            While IsOp("+") OrElse IsOp("-")
                Dim op As String = Peek().Value
                m_Pos += 1
                Dim right As String = ParseMod()
                left = "(" & left & " " & op & " " & right & ")"
            End While
            Return left
        End Function

        Private Function ParseMod() As String
            Dim left As String = ParseIntDiv()
            While IsOp("MOD")
                m_Pos += 1
                Dim right As String = ParseIntDiv()
                left = "(" & AsWhole(left) & " % " & AsWhole(right) & ")"
            End While
            Return left
        End Function

        Private Function ParseIntDiv() As String
            Dim left As String = ParseMultiplicative()
            While IsOp("\")
                m_Pos += 1
                Dim right As String = ParseMultiplicative()
                Dim a As String = AsWhole(left)
                Dim b As String = AsWhole(right)
                ' a \ b truncates towards zero: (a - a Mod b) / b is exact.
                left = "CONVERT(((" & a & " - " & a & " % " & b & ") / " & b & "), 'System.Int64')"
            End While
            Return left
        End Function

        Private Function ParseMultiplicative() As String
            Dim left As String = ParseUnary()
            While IsOp("*") OrElse IsOp("/")
                Dim op As String = Peek().Value
                m_Pos += 1
                Dim right As String = ParseUnary()
                left = "(" & left & " " & op & " " & right & ")"
            End While
            Return left
        End Function

        Private Function ParseUnary() As String
            If IsOp("-") Then
                m_Pos += 1
                Return "(-" & ParseUnary() & ")"
            End If
            If IsOp("+") Then
                m_Pos += 1
                Return ParseUnary()
            End If
            Return ParsePower()
        End Function

        Private Function ParsePower() As String
            Dim left As String = ParsePrimary()
            While IsOp("^")
                m_Pos += 1
                ' The exponent may carry its own sign: 2 ^ -1.
                Dim negate As Boolean = False
                While IsOp("-") OrElse IsOp("+")
                    If Peek().Value = "-" Then negate = Not negate
                    m_Pos += 1
                End While
                Dim right As String = ParsePrimary()
                If negate Then right = "(-" & right & ")"
                Dim b As Double = Convert.ToDouble(Compute(left), CultureInfo.CurrentCulture)
                Dim e As Double = Convert.ToDouble(Compute(right), CultureInfo.CurrentCulture)
                left = NumberLiteral(Math.Pow(b, e))
            End While
            Return left
        End Function

        Private Function ParsePrimary() As String
            Dim t As Token = Peek()
            Select Case t.Kind
                Case TokenKind.Number
                    m_Pos += 1
                    Return NumberLiteral(Double.Parse(t.Value, NumberStyles.Float, CultureInfo.InvariantCulture))
                Case TokenKind.Text
                    m_Pos += 1
                    Return "'" & t.Value.Replace("'", "''") & "'"
                Case TokenKind.Name
                    m_Pos += 1
                    If IsOp("(") Then
                        ' Any call throws here, even to a VBScript built-in such as Abs or Int,
                        ' which the Script Control evaluates.
                        Throw New NotSupportedException("Function '" & t.Value & "' is not supported in script expressions.")
                    End If
                    If String.Equals(t.Value, "True", StringComparison.OrdinalIgnoreCase) Then Return NumberLiteral(-1)
                    ' False, and any undeclared variable (Empty), count as 0.
                    Return NumberLiteral(0)
                Case TokenKind.Op
                    If t.Value = "(" Then
                        m_Pos += 1
                        Dim inner As String = ParseConcat()
                        If Not IsOp(")") Then Throw New ArgumentException("Expected ')' in script expression.")
                        m_Pos += 1
                        Return inner
                    End If
            End Select
            Throw New ArgumentException("Syntax error in script expression" & If(t.Value = "", ".", ": unexpected '" & t.Value & "'."))
        End Function
#End Region

        ''' <summary>A Double literal that DataTable reads as Double (it has an exponent).</summary>
        Private Shared Function NumberLiteral(ByVal d As Double) As String
            If Double.IsNaN(d) OrElse Double.IsInfinity(d) Then Throw New OverflowException("Overflow in script expression.")
            Dim s As String = d.ToString("R", CultureInfo.InvariantCulture)
            If s.IndexOf("E"c) < 0 Then s &= "E0"
            Return "(" & s & ")"
        End Function

        ''' <summary>The operand rounded to a whole number, as Mod and \ do.</summary>
        Private Shared Function AsWhole(ByVal expr As String) As String
            Return "CONVERT(" & expr & ", 'System.Int64')"
        End Function

    End Class

End Namespace
