' Pulls one item out of a text line with a regular expression and then cuts the matched text out
' of that line: a vertex, a leading color index, a polygon's vertex list or a color. The line is
' passed ByRef, so a caller can apply several parsers in turn to the same line. Each parser
' consumes what it recognised and leaves the rest for the next. All four build their regex with
' the shared DefRegExOpt and return Nothing when the pattern fails to match or has the wrong group
' count. On any exception they log through StringFn.HandleException and return Nothing instead of
' throwing.
Imports System.Text.RegularExpressions
Imports VOBJClasses.Enums
Imports VOBJClasses.Objects
Imports VOBJClasses.Lists
Imports VOBJClasses.Settings
Imports VOBJClasses.Support

Namespace Import.Parsing

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Module ImportFunctions


        'REGEX OPTIONS AND VARIBALES
        Public RegExOpt As RegexOptions = Nothing
        Public RegExMultiLine As RegexOptions = RegexOptions.Multiline
        Public RegExIgnoreCase As RegexOptions = RegexOptions.IgnoreCase
        Public RegExSingleLine As RegexOptions = RegexOptions.Singleline
        ''' <summary>
        ''' Multiline plus IgnoreCase is used by every parser here: ^ and $ bind to each line inside
        ''' the text, and literals such as 0x or trans match in any case. The flags are distinct
        ''' bits, so + gives the same value as Or.
        ''' </summary>
        Public DefRegExOpt As RegexOptions = RegExMultiLine + RegExIgnoreCase


        'DRAGONFLIGHT V1 SPECIFIC
        'IMPORT FROM DXF
        Friend Function VertexParser(ByRef sLine As String, _
                               Optional ByVal sReg As String = "[\s|,|a-zA-Z:]*(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                                                                                "(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*" & _
                                                               "(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)" & _
                                                                      "[\s|,|a-zA-Z:]*(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                                                                                         "(?:[eE][-+]?[0-9]+\b)?)") As VVertex


            ' The default pattern captures three numbers (optional sign, decimals, exponent) into
            ' VERTX, VERTY and VERTZ. It allows whitespace, commas, pipes, colons and letters
            ' before and between them. Example: "v 1 2 3 4 5 6" matches "v 1 2 3", giving X=1,
            ' Y=2, Z=3, and leaves "4 5 6" in sLine.
            Dim sSource As String = "ImportFunctions (Module)"
            Dim sRoutine As String = "VertexParser"
            Dim sRegion As String = "Function"
            Dim sMethod As String = ""

            ' A coordinate whose group does not succeed keeps the value set here. With the default
            ' pattern all three groups are required for a match, so all three are overwritten.
            Dim _v As VVertex = New VVertex(0, 0.0#, 0.0#, 0.0#, "")
            Dim _groups As New List(Of String)
            _groups.Add("VERTX")
            _groups.Add("VERTY")
            _groups.Add("VERTZ")

            Try
                Dim _regex As Regex = New Regex(sReg, DefRegExOpt)
                Dim _match As Match = _regex.Match(sLine)
                If _match.Success Then
                    ' This requires group 0 plus the three named groups; a custom sReg with fewer
                    ' groups yields Nothing.
                    If (_match.Groups.Count >= 4) Then
                        For Each _group As String In _groups
                            If _regex.Match(sLine).Groups(_group).Success Then
                                Dim _captures As CaptureCollection = _regex.Match(sLine).Groups(_group).Captures
                                Select Case _group
                                    Case "VERTX"
                                        ' Val reads a leading number with the period as decimal
                                        ' separator whatever the culture, so "1.5" parses the same
                                        ' everywhere and "3e2" gives 300.
                                        _v.X = Val(_captures(0).Value)
                                    Case "VERTY"
                                        _v.Y = Val(_captures(0).Value)
                                    Case "VERTZ"
                                        _v.Z = Val(_captures(0).Value)
                                End Select
                            End If
                        Next
                        ' Cuts the whole match plus one following character (the separator after
                        ' Z, if any) out of sLine. In the example above the match spans 0 to 7,
                        ' which is below length 13, so the end becomes 8 and Substring(8) leaves
                        ' "4 5 6".
                        Dim sIndex As Integer = _match.Groups(0).Captures(0).Index
                        Dim sCount As Integer = _match.Groups(0).Captures(0).Index + _match.Groups(0).Captures(0).Length
                        If _match.Success Then
                            With sLine
                                If sCount < .Length Then sCount += 1
                                sLine = .Substring(0, sIndex) & .Substring(sCount)
                            End With
                        End If
                    Else
                        _v = Nothing
                    End If
                Else
                    _v = Nothing
                End If
            Catch ex As Exception
                StringFn.HandleException("Class: " & sSource & "." & sRoutine & " {" & sRegion & ")", ex, "")
                _v = Nothing
            End Try

            Return _v

        End Function

        ''' <summary>
        ''' Reads a leading color token at the start of a line: either 0x with exactly four hex
        ''' digits, or a decimal integer, followed by whitespace. The token is removed from sLine
        ''' and, when CustMat is given, turned into RGBA through CustMat.RGBA.
        ''' </summary>
        Friend Function PreColorParser(ByRef sLine As String, _
                                 Optional ByVal CustMat As Object = Nothing, _
                                 Optional ByVal sReg As String = "^(\b0[xX][0-9a-fA-F]{4}\b|\d+)\s") As VColor


            Dim sSource As String = "ImportFunctions (Module)"
            Dim sRoutine As String = "PreColorParser"
            Dim sRegion As String = "Function"
            Dim sMethod As String = ""

            ' This default is what comes back when no CustMat is supplied, although the token is
            ' still consumed.
            Dim _c As VColor = New VColor(1, 255, 255, 255, "")

            Try
                Dim _regex As Regex = New Regex(sReg, DefRegExOpt)
                Dim _match As Match = _regex.Match(sLine)
                If _match.Success Then
                    ' A Match always reports one capture, so the test mainly demands that the
                    ' pattern has exactly one capturing group, the token.
                    If _match.Captures.Count = 1 And _match.Groups.Count = 2 Then
                        Dim _cap As Group = _match.Groups(1)
                        Dim _str As String = _cap.ToString
                        With sLine
                            ' Removes the token and one character after it. Example: "12 0 1 2"
                            ' captures "12" at index 0 with length 2, so Substring(3) leaves "0 1
                            ' 2". The +1 relies on a character following the token, which the
                            ' default pattern's trailing \s ensures.
                            sLine = .Substring(0, _cap.Captures(0).Index) & _
                                    .Substring(_cap.Captures(0).Index + _cap.Captures(0).Length + 1)
                        End With

                        If CustMat Is Nothing Then Return _c

                        ' CustMat is an Object, so RGBA is bound at run time. It must accept the
                        ' token string and return at least four integers in R, G, B, alpha order;
                        ' a missing member or a short array throws and ends in the Catch with
                        ' Nothing.
                        Dim _colarray As Integer() = CustMat.RGBA(_str)
                        _c.R = _colarray(0)
                        _c.G = _colarray(1)
                        _c.B = _colarray(2)
                        _c.Alpha = _colarray(3)
                    Else
                        _c = Nothing
                        ' Exit Function returns the function's default value, Nothing, like the
                        ' other failure paths.
                        Exit Function
                    End If
                Else
                    _c = Nothing
                End If
            Catch ex As Exception
                StringFn.HandleException("Class: " & sSource & "." & sRoutine & " {" & sRegion & ")", ex, "")
                _c = Nothing
            End Try

            Return _c

        End Function

        ''' <summary>
        ''' Reads vertex indices from sLine, builds an Anypolygon over points from them and removes
        ''' the consumed text. The default pattern takes each integer that starts the line or
        ''' follows a separator, with optional /n/n suffixes; only the leading integer is captured,
        ''' and the pattern must have exactly one capturing group.
        ''' </summary>
        Friend Function PolyParser(ByRef sLine As String, _
                                   ByRef points As PointList, _
                                   ByVal lastvertexid As Integer, _
                                   ByVal pointoffset As Integer, _
                                   Optional ByVal ignorefirst As Boolean = False, _
                                   Optional ByVal facecount As Integer = 0, _
                                   Optional ByVal firstiscount As Boolean = False, _
                                   Optional ByVal reversed As Boolean = False, _
                                   Optional ByVal sReg As String = "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*") As Anypolygon

            Dim _anypoly As Anypolygon = Nothing

            ' Ignorefirst is used to skip vertexcount
            ' firstiscount is used to parse end of polygon via index

            Dim sSource As String = "ImportFunctions (Module)"
            Dim sRoutine As String = "PolyParser"
            Dim sRegion As String = "Function"
            Dim sMethod As String = ""

            Try
                Dim _regex As New Regex(sReg, DefRegExOpt)
                Dim _match As Match = _regex.Match(sLine)
                ' itemid counts every match seen, while itemcount counts only the indices kept for
                ' the polygon.
                Dim itemid As Integer = 0
                Dim sfaces As String = ""
                Dim ispoly As Boolean = False
                If _match.Success Then
                    If _match.Groups.Count = 2 Then
                        ' This is the start of the first match including its leading separator, so
                        ' the removal below also takes that separator.
                        Dim polyStart As Integer = _match.Groups(0).Captures(0).Index
                        Dim polyEnd As Integer = 0
                        Dim itemcount As Integer = 0

                        Do While _match.Success And Not ispoly
                            Dim skip As Boolean = False
                            itemid = itemid + 1
                            Dim capgroup As Group = _match.Groups(1)
                            If itemid = 1 Then
                                If ignorefirst = True Then
                                    skip = True
                                ElseIf firstiscount = True Then
                                    ' The count read from the line overrides any facecount
                                    ' argument and stops the loop once that many indices are
                                    ' collected. Example: "3 4 5 6 7" gives faces "4,5,6" and
                                    ' leaves "7" in sLine.
                                    facecount = CInt(capgroup.ToString)
                                    skip = True
                                End If
                            End If
                            If skip = False Then
                                itemcount = itemcount + 1
                                Dim vertexid As Integer = CInt(capgroup.ToString)
                                ' Marks the end of this number in sLine, measured from the parsed
                                ' value before the relative adjustment, so "-3" counts two
                                ' characters. The last kept index sets where removal stops.
                                polyEnd = capgroup.Captures(0).Index + vertexid.ToString.Length
                                ' Negative indices are relative to lastvertexid: with lastvertexid
                                ' 10, -1 becomes 10 and -3 becomes 8.
                                If vertexid < 0 Then vertexid = lastvertexid + vertexid + 1
                                vertexid = vertexid - pointoffset
                                sfaces = sfaces & vertexid.ToString & ","
                            End If

                            ' With facecount 0 the loop runs until the matches run out, so every
                            ' index left on the line becomes part of the polygon.
                            If facecount > 0 And itemcount = facecount Then
                                ispoly = True
                            Else
                                _match = _match.NextMatch
                            End If

                        Loop

                        'Create New Polygon
                        If itemcount > 0 Then
                            ' Drops the trailing comma. Example: "f 1 2 3" with pointoffset 0
                            ' gives "1,2,3".
                            sfaces = sfaces.Substring(0, sfaces.Length - 1)
                            ' Reverses the index order, so "10,9,8" becomes "8,9,10", skipping
                            ' empty entries.
                            If reversed = True Then
                                Dim sFacesArray As String() = Split(sfaces, ",")
                                sfaces = ""
                                For i As Integer = UBound(sFacesArray) To 0 Step -1
                                    If sFacesArray(i) <> "" Then sfaces = sfaces & sFacesArray(i) & ","
                                Next
                                sfaces = sfaces.Substring(0, sfaces.Length - 1)
                            End If
                            _anypoly = New Anypolygon(sfaces, points, False, 0, ",", "", Nothing)

                            'Remove the matches
                            With sLine
                                ' Removes from polyStart to the end of the last kept number, plus
                                ' one character when any remain. For "f 1 2 3" polyStart is 1 and
                                ' polyEnd 7 equals the length, so it stays and sLine becomes "f".
                                ' When nothing was kept, sLine is left untouched and Nothing is
                                ' returned.
                                If polyEnd < .Length Then polyEnd += 1
                                sLine = .Substring(0, polyStart) & .Substring(polyEnd)
                            End With
                        End If

                    Else
                        _anypoly = Nothing
                    End If
                Else
                    _anypoly = Nothing
                End If
            Catch ex As Exception
                StringFn.HandleException("Class: " & sSource & "." & sRoutine & " {" & sRegion & ")", ex, "")
                _anypoly = Nothing
            End Try

            Return _anypoly

        End Function

        ''' <summary>
        ''' Extracts a color in the format named by ColType, builds a default pattern for it when
        ''' sReg is empty, and removes the matched text from sLine. A caller-supplied sReg must use
        ''' the same group names, since the lookup below is driven by ColType and not by the
        ''' pattern.
        ''' </summary>
        Friend Function ColorParser(ByRef sLine As String, _
                              ByVal ColType As ColorTypes, _
                              Optional ByVal CustomAlphaEval As String = "", _
                              Optional ByVal CustMat As Object = Nothing, _
                              Optional ByVal sReg As String = "") As VColor


            Dim sSource As String = "ImportFunctions (Module)"
            Dim sRoutine As String = "ColorParser"
            Dim sRegion As String = "Function"

            Dim _c As VColor = New VColor(1, 255, 255, 255, "")

            Dim _groups As List(Of String)
            Dim _groupcount As Integer = 0
            Dim _failed As String = ""

            If sReg = "" Then
                Select Case ColType
                    Case ColorTypes.cHex6
                        ' Matches 0x followed by exactly six hex digits, as a whole word.
                        sReg = sReg & "(?'COLX6'\b0[xX][0-9a-fA-F]{6}\b)"
                    Case ColorTypes.cHex3
                        sReg = sReg & "(?'COLX3'\b0[xX][0-9a-fA-F]{3}\b)"
                    Case ColorTypes.RGBAInt
                        ' Each component alternative accepts 0 to 255: 250-255, 200-249, 100-199,
                        ' then one or two digits. Components are split by whitespace, comma,
                        ' semicolon, colon, equals or pipe. The whole run must start and end at a
                        ' line boundary or at such a separator.
                        sReg = sReg & "(?:^|[\s|,|;|:|=])" & _
                                      "(?'COLRI'2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)[\s|,|;|:|=]" & _
                                      "(?'COLGI'2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)[\s|,|;|:|=]" & _
                                      "(?'COLBI'2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)[\s|,|;|:|=]" & _
                                      "(?'ALPHI'2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)(?:$|[\s|,|;|:|=])"
                    Case ColorTypes.RGBADbl
                        ' Each fractional component is made of the digits 0 and 1 with an optional
                        ' fraction, or is a bare fraction such as .25.
                        sReg = sReg & "(?:^|[\s|,|;|:|=])" & _
                                          "(?'COLRD'(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b))[\s|,|;|:|=]" & _
                                          "(?'COLGD'(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b))[\s|,|;|:|=]" & _
                                          "(?'COLBD'(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b))[\s|,|;|:|=]" & _
                                          "(?'ALPHD'(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b))(?:$|[\s|,|;|:|=])"
                    Case ColorTypes.RGBInt
                        sReg = sReg & "(?:^|[\s|,|;|:|=])" & _
                                          "(?'COLRI'2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)[\s|,|;|:|=]" & _
                                          "(?'COLGI'2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)[\s|,|;|:|=]" & _
                                          "(?'COLBI'2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)(?:$|[\s|,|;|:|=])"
                    Case ColorTypes.RGBDbl
                        sReg = sReg & "(?:^|[\s|,|;|:|=])" & _
                                         "(?'COLRD'(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b))[\s|,|;|:|=]" & _
                                         "(?'COLGD'(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b))[\s|,|;|:|=]" & _
                                         "(?'COLBD'(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b))(?:$|[\s|,|;|:|=])"
                    Case ColorTypes.CustomCol
                        ' Matches a trailing integer; with Multiline, $ also matches before each
                        ' line break.
                        sReg = sReg & "(?'COLID'\b(\d+)$)"
                    Case ColorTypes.CustomAlpha
                        ' Matches an alpha value that follows the word trans surrounded by
                        ' whitespace.
                        sReg = sReg & "\strans\s(?'CUSTA'\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)"
                End Select
            End If

            'Get groupnames to be found and number to be found
            _groups = New List(Of String)
            ' _groupcount is the minimum Groups.Count a match needs: group 0 plus each named
            ' group. The CustomCol pattern's unnamed inner group only adds to the count, and a
            ' custom pattern with fewer groups makes the call return Nothing.
            _groupcount = 0
            Select Case ColType
                Case ColorTypes.cHex6
                    _groups.Add("COLX6")
                    _groupcount = 2
                Case ColorTypes.cHex3
                    _groups.Add("COLX3")
                    _groupcount = 2
                Case ColorTypes.RGBAInt
                    _groups.Add("COLRI")
                    _groups.Add("COLGI")
                    _groups.Add("COLBI")
                    _groups.Add("ALPHI")
                    _groupcount = 5
                Case ColorTypes.RGBADbl
                    _groups.Add("COLRD")
                    _groups.Add("COLGD")
                    _groups.Add("COLBD")
                    _groups.Add("ALPHD")
                    _groupcount = 5
                Case ColorTypes.RGBInt
                    _groups.Add("COLRI")
                    _groups.Add("COLGI")
                    _groups.Add("COLBI")
                    _groupcount = 4
                Case ColorTypes.RGBDbl
                    _groups.Add("COLRD")
                    _groups.Add("COLGD")
                    _groups.Add("COLBD")
                    _groupcount = 4
                Case ColorTypes.CustomCol
                    _groups.Add("COLID")
                    _groupcount = 2
                Case ColorTypes.CustomAlpha
                    _groups.Add("CUSTA")
                    _groupcount = 2

            End Select


            'Parse it
            Try
                Dim _regex As Regex = New Regex(sReg, DefRegExOpt)
                Dim _match As Match = _regex.Match(sLine)
                If _match.Success Then
                    If _match.Groups.Count >= _groupcount Then

                        For Each _group As String In _groups
                            ' Groups(name) returns an unsuccessful group for a name the pattern
                            ' lacks, so such a component keeps its default.
                            If _regex.Match(sLine).Groups(_group).Success Then
                                Dim _captures As CaptureCollection = _regex.Match(sLine).Groups(_group).Captures
                                Select Case _group
                                    Case "COLRI"
                                        ' The integer components receive the captured string
                                        ' through implicit conversion, while the fractional ones
                                        ' go through Val.
                                        _c.R = _captures(0).Value
                                    Case "COLGI"
                                        _c.G = _captures(0).Value
                                    Case "COLBI"
                                        _c.B = _captures(0).Value
                                    Case "ALPHI"
                                        _c.Alpha = _captures(0).Value
                                    Case "COLRD"
                                        _c.dR = Val(_captures(0).Value)
                                    Case "COLGD"
                                        _c.dG = Val(_captures(0).Value)
                                    Case "COLBD"
                                        _c.dB = Val(_captures(0).Value)
                                    Case "ALPHD"
                                        _c.dAlpha = Val(_captures(0).Value)
                                    Case "COLX6"
                                        _failed = _failed & String.Format("ColorParser. Match for {0}, value: '{1}'.", "COLX6", _captures(0).Value) & ControlChars.NewLine
                                        ' The hex conversions return a new VColor that replaces
                                        ' _c, so only what the conversion sets is kept.
                                        _c = _c.RGB24bitHextoColor(_captures(0).Value) 'Dragonflight VColor
                                    Case "COLX3"
                                        _c = _c.RGB12bitHextoColor(_captures(0).Value) 'Dragonflight VColor
                                    Case "COLID"
                                        ' Without CustMat the index is still matched and removed,
                                        ' but the default color comes back.
                                        If Not CustMat Is Nothing Then
                                            Dim _colarray As Integer() = CustMat.RGBA(_captures(0).Value)
                                            _c.R = _colarray(0)
                                            _c.G = _colarray(1)
                                            _c.B = _colarray(2)
                                            _c.Alpha = _colarray(3)
                                        End If
                                    Case "CUSTA"
                                        If CustomAlphaEval <> "" Then

                                            Dim TempMatches As New Matches(Nothing, Nothing, Nothing)
                                            ' Alpha comes from Matches.EvaluateAlpha applied to
                                            ' the captured value and the CustomAlphaEval
                                            ' expression. Without an expression, Alpha keeps its
                                            ' default.
                                            _c.Alpha = TempMatches.EvaluateAlpha(_captures(0).Value, CustomAlphaEval)

                                        End If
                                End Select
                            End If
                        Next

                        'REMOVE ALL MATCHES FROM SLINE
                        Dim sIndex As Integer = _match.Groups(0).Captures(0).Index
                        ' Removes the whole match, plus one more character only when the match
                        ' does not already end in a separator. Example: "c 255 128 0 x" as RGBInt
                        ' matches " 255 128 0 ", which ends in a space, so nothing extra is taken
                        ' and sLine becomes "cx". "0xFF8000 rest" as cHex6 also drops the
                        ' following space, leaving "rest".
                        Dim sCount As Integer = _match.Groups(0).Captures(0).Index + _match.Groups(0).Captures(0).Length
                        With sLine
                            If sCount < .Length AndAlso Not Regex.IsMatch(_match.Value, "[\s|,;:=]\z") Then sCount += 1
                            sLine = .Substring(0, sIndex) & .Substring(sCount)
                        End With

                    Else
                        _c = Nothing
                    End If
                Else
                    _c = Nothing
                End If
            Catch ex As Exception
                StringFn.HandleException("Class: " & sSource & "." & sRoutine & " {" & sRegion & ")", ex, "")
                _c = Nothing
            End Try

            Return _c

        End Function


    End Module

End Namespace
