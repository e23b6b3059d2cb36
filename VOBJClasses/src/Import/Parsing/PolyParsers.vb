' Turns one line of polygon text into a comma-separated list of vertex indices and, along the way,
' writes that line's colour into newMat, by trying each stored PolyParser in list order until one
' yields indices. Parse first copies WorkMat into newMat. In simple mode it then calls the
' ImportFunctions polygon and colour parsers directly; otherwise it hands the line to FullParse,
' which uses the parser's own PolyPoints and PolyPointCount matchers. The has* flags switch colour
' formats on, and in full mode the matching Check* pattern decides where the colour comes from:
' with no pattern it is read from numbers left over after the indices, and with a pattern a
' dedicated matcher class searches the whole line. All of these settings are instance state, so
' they must be set before Parse is called and they apply to every line parsed afterwards.
Imports VOBJClasses.Objects
Imports VOBJClasses.Enums

Namespace Import.Parsing

    ''' <summary>
    ''' Parsers are tried in the order they were added, and the colour settings below are shared by
    ''' every parser in the list rather than held per parser.
    ''' </summary>
    <System.Serializable()> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class PolyParsers

        ''' <summary>
        ''' Holds the parsers that Parse walks in insertion order. Add stores a new PolyParser built
        ''' from each argument, while the Item setter and the items list store or expose entries
        ''' directly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_PolyParserList As List(Of PolyParser)

        ''' <summary>
        ''' Each has* flag enables one colour format. In simple mode the flag alone decides whether
        ''' ImportFunctions.ColorParser tries that format; in full mode it works together with the
        ''' matching Check* field below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasIntRGBA As Boolean = False

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasFloatRGBA As Boolean = False

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasHex3Color As Boolean = False

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasHex6Color As Boolean = False

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasIntRGB As Boolean = False

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasFloatRGB As Boolean = False

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasTrans As Boolean = False

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasCustColor As Boolean = False

        ''' <summary>
        ''' Used in simple mode only. When True, a leading colour token is read with
        ''' ImportFunctions.PreColorParser before the indices, and a hit there sets both hasColor
        ''' and hasAlpha, which blocks every later colour and transparency check for that line.
        ''' </summary>
        Private m_hasCustColorPre As Boolean = False

        ''' <summary>
        ''' Used in simple mode only, where it is passed on to ImportFunctions.PolyParser; FullParse
        ''' does not read it.
        ''' </summary>
        Private m_IgnoreFirst As Boolean = False
        ''' <summary>
        ''' Chooses the branch inside Parse's loop: True runs the ImportFunctions path, and False
        ''' runs FullParse with each parser's own matchers and the Check* patterns.
        ''' </summary>
        Private m_SimpleParse As Boolean = False

        ''' <summary>
        ''' Each Check* pattern applies only in FullParse. If it is left as Nothing while its has*
        ''' flag is on, the colour is taken from the values that follow the indices in the
        ''' PolyPoints results; if it is set, the matching *Matches class searches the whole line
        ''' instead. Hex formats have no leftover-value form, so they are read only when their
        ''' pattern is set.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CheckIntRGBA As Matches = Nothing

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CheckFloatRGBA As Matches = Nothing

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CheckHex3Color As Matches = Nothing

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CheckHex6Color As Matches = Nothing

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CheckIntRGB As Matches = Nothing

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CheckFloatRGB As Matches = Nothing

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CheckTrans As Matches = Nothing

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CheckCustColor As Matches = Nothing

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_mat As VOBJClasses.Objects.VColor

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_success As Boolean

        ''' <summary>
        ''' Starts with an empty parser list and every colour format off, so a fresh instance parses
        ''' indices only until flags are set.
        ''' </summary>
        Public Sub New()
            m_PolyParserList = New List(Of PolyParser)()
            m_CheckIntRGBA = Nothing
            m_CheckFloatRGBA = Nothing
            m_CheckHex3Color = Nothing
            m_CheckHex6Color = Nothing
            m_CheckIntRGB = Nothing
            m_CheckFloatRGB = Nothing
            m_CheckTrans = Nothing
            m_CheckCustColor = Nothing


            m_hasIntRGBA = False
            m_hasFloatRGBA = False
            m_hasHex3Color = False
            m_hasHex6Color = False
            m_hasIntRGB = False
            m_hasFloatRGB = False
            m_hasTrans = False
            m_hasCustColor = False
        End Sub

        Public Property mat() As VColor
            Get
                Return Me.m_mat
            End Get
            Set(ByVal Value As VColor)
                m_mat = Value
            End Set
        End Property

        Public ReadOnly Property success() As Boolean
            Get
                Return m_success
            End Get
        End Property

        Public Property CheckIntRGBA() As Matches
            Get
                Return Me.m_CheckIntRGBA
            End Get
            Set(ByVal Value As Matches)
                m_CheckIntRGBA = Value
            End Set
        End Property

        Public Property CheckFloatRGBA() As Matches
            Get
                Return Me.m_CheckFloatRGBA
            End Get
            Set(ByVal Value As Matches)
                m_CheckFloatRGBA = Value
            End Set
        End Property

        Public Property CheckHex3Color() As Matches
            Get
                Return Me.m_CheckHex3Color
            End Get
            Set(ByVal Value As Matches)
                m_CheckHex3Color = Value
            End Set
        End Property

        Public Property CheckHex6Color() As Matches
            Get
                Return Me.m_CheckHex6Color
            End Get
            Set(ByVal Value As Matches)
                m_CheckHex6Color = Value
            End Set
        End Property

        Public Property CheckIntRGB() As Matches
            Get
                Return Me.m_CheckIntRGB
            End Get
            Set(ByVal Value As Matches)
                m_CheckIntRGB = Value
            End Set
        End Property

        Public Property CheckFloatRGB() As Matches
            Get
                Return Me.m_CheckFloatRGB
            End Get
            Set(ByVal Value As Matches)
                m_CheckFloatRGB = Value
            End Set
        End Property

        Public Property CheckTrans() As Matches
            Get
                Return Me.m_CheckTrans
            End Get
            Set(ByVal Value As Matches)
                m_CheckTrans = Value
            End Set
        End Property

        Public Property CheckCustColor() As Matches
            Get
                Return Me.m_CheckCustColor
            End Get
            Set(ByVal Value As Matches)
                m_CheckCustColor = Value
            End Set
        End Property

        ''' <summary>
        ''' Read on every pass of Parse's loop, so switching it affects all parsers in the list at
        ''' once.
        ''' </summary>
        Public Property SimpleParse() As Boolean
            Get
                Return Me.m_SimpleParse
            End Get
            Set(ByVal Value As Boolean)
                m_SimpleParse = Value
            End Set
        End Property

        Public Property IgnoreFirst() As Boolean
            Get
                Return Me.m_IgnoreFirst
            End Get
            Set(ByVal Value As Boolean)
                m_IgnoreFirst = Value
            End Set
        End Property

        Public Property hasIntRGBA() As Boolean
            Get
                Return Me.m_hasIntRGBA
            End Get
            Set(ByVal Value As Boolean)
                m_hasIntRGBA = Value
            End Set
        End Property

        Public Property hasFloatRGBA() As Boolean
            Get
                Return Me.m_hasFloatRGBA
            End Get
            Set(ByVal Value As Boolean)
                m_hasFloatRGBA = Value
            End Set
        End Property

        Public Property hasHex3Color() As Boolean
            Get
                Return Me.m_hasHex3Color
            End Get
            Set(ByVal Value As Boolean)
                m_hasHex3Color = Value
            End Set
        End Property

        Public Property hasHex6Color() As Boolean
            Get
                Return Me.m_hasHex6Color
            End Get
            Set(ByVal Value As Boolean)
                m_hasHex6Color = Value
            End Set
        End Property

        Public Property hasIntRGB() As Boolean
            Get
                Return Me.m_hasIntRGB
            End Get
            Set(ByVal Value As Boolean)
                m_hasIntRGB = Value
            End Set
        End Property

        Public Property hasFloatRGB() As Boolean
            Get
                Return Me.m_hasFloatRGB
            End Get
            Set(ByVal Value As Boolean)
                m_hasFloatRGB = Value
            End Set
        End Property

        Public Property hasTrans() As Boolean
            Get
                Return Me.m_hasTrans
            End Get
            Set(ByVal Value As Boolean)
                m_hasTrans = Value
            End Set
        End Property

        Public Property hasCustColor() As Boolean
            Get
                Return Me.m_hasCustColor
            End Get
            Set(ByVal Value As Boolean)
                m_hasCustColor = Value
            End Set
        End Property

        Public Property hasCustColorPre() As Boolean
            Get
                Return Me.m_hasCustColorPre
            End Get
            Set(ByVal Value As Boolean)
                m_hasCustColorPre = Value
            End Set
        End Property

        Public ReadOnly Property Count() As Integer
            Get
                Return m_PolyParserList.Count
            End Get
        End Property

        ''' <summary>
        ''' Reads outside the range return Nothing instead of throwing. A write outside the range
        ''' ignores Index and appends through Add, so setting Item(5) on a two-entry list puts the
        ''' value at index 2. A write inside the range stores Value itself rather than a new
        ''' PolyParser built from it as Add does.
        ''' </summary>
        Default Public Property Item(ByVal Index As Integer) As PolyParser
            Get
                If (Index >= 0 And Index < (m_PolyParserList.Count)) Then
                    Return m_PolyParserList.Item(Index)
                Else
                    Return Nothing
                End If
            End Get
            Set(ByVal Value As PolyParser)
                If (Index >= 0 And Index < (m_PolyParserList.Count)) Then
                    m_PolyParserList.Item(Index) = Value
                Else
                    Me.Add(Value)
                End If
            End Set
        End Property

        ''' <summary>
        ''' Returns the live list, so changes made through it reach Parse directly and skip the
        ''' wrapping done by Add.
        ''' </summary>
        Public ReadOnly Property items() As List(Of PolyParser)
            Get
                Return m_PolyParserList
            End Get
        End Property

        ''' <summary>
        ''' Appends a new PolyParser constructed from the argument rather than the argument
        ''' reference itself.
        ''' </summary>
        Public Sub Add(ByVal PolyParser As PolyParser)
            Dim tParse As New PolyParser(PolyParser)

            m_PolyParserList.Add(tParse)
        End Sub

        ''' <summary>
        ''' Returns the index list from the first parser that produces one, or "" when none does,
        ''' and writes the line's colour into the fields of newMat. In full mode, VertexCountOffset
        ''' is subtracted from indices, and DataCount is the base for negative indices when
        ''' AllowsRelativeVertexRef is True. In simple mode both values are passed on to
        ''' ImportFunctions.PolyParser.
        ''' </summary>
        Public Function Parse(ByVal str As String, ByVal [Def] As VOBJClasses.Import.Definitions.ImportDefaults, ByRef newMat As VColor, ByVal WorkMat As VColor, ByVal AllowsRelativeVertexRef As Boolean, ByVal TranspValConv As String, ByVal CustomMatDefName As String, ByVal CustomMatDef As Object, ByVal VertexCountOffset As Integer, ByVal DataCount As Integer) As String

            Dim PolyParser As PolyParser
            Dim PolyPointCount As Integer = -1

            ' Seeds the result with the working colour, so a line without colour data, or one
            ' whose checks all fail, leaves WorkMat's values in newMat.
            newMat.ID = WorkMat.ID
            newMat.R = WorkMat.R
            newMat.G = WorkMat.G
            newMat.B = WorkMat.B
            newMat.Alpha = WorkMat.Alpha

            Dim tmpPoly As String = ""

            ' In both modes the first parser in the list that yields indices for the line decides
            ' the result and the rest are skipped; in simple mode its colour checks still run on
            ' that line first. A line that no parser matches gives "".
            For Each PolyParser In m_PolyParserList

                ' Simple mode tries the colour forms in a fixed order: float RGBA, int RGBA, hex6,
                ' hex3, float RGB, int RGB, custom, and then transparency. Each later check runs
                ' only while hasColor is still False, and the two RGBA forms also need hasAlpha
                ' False, so the first format that matches wins.
                If m_SimpleParse = True Then

                    Dim hasColor As Boolean = False
                    ' Records whether alpha has been set. The pre-colour, RGBA and custom matches
                    ' set it, which keeps the transparency check from overriding their alpha.
                    Dim hasAlpha As Object = False

                    If m_hasCustColorPre = True Then
                        ' The pattern accepts, at the very start of the line, either a 0x literal
                        ' of exactly four hex digits or a decimal number, followed by whitespace.
                        Dim tColor As VColor = ImportFunctions.PreColorParser(str, CustomMatDef, "^(\b0[xX][0-9a-fA-F]{4}\b|\d+)\s")

                        If tColor IsNot Nothing Then
                            hasColor = True
                            hasAlpha = True

                            newMat.R = tColor.R
                            newMat.G = tColor.G
                            newMat.B = tColor.B
                            newMat.Alpha = tColor.Alpha
                        End If
                    End If

                    ' The pattern captures the leading, optionally negative integer of each token
                    ' that starts the line or follows whitespace or one of | , : ; =, and it
                    ' consumes any trailing /-separated digits, so in the token "4/2/7" only 4 is
                    ' captured. VertexCountOffset, DataCount and m_IgnoreFirst are handed on
                    ' unchanged.
                    Dim tPoly As VOBJClasses.Objects.Anypolygon = ImportFunctions.PolyParser(str, Nothing, DataCount, VertexCountOffset, m_IgnoreFirst, PolyParser.PolyCount, PolyParser.hasPolyPointCount, False, "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*")

                    If tPoly IsNot Nothing Then
                        ' The result is appended rather than assigned. Because the loop exits as
                        ' soon as tmpPoly is non-empty, at most one parser's non-empty result ends
                        ' up in it.
                        tmpPoly = tmpPoly & tPoly.toStringList
                    End If

                    'Check for FloatRGBA Color methode if other filters are telling not to.
                    If hasColor = False And hasAlpha = False And m_hasFloatRGBA = True And Not str = "" Then

                        ' Every colour check also requires a non-empty line, so an empty str
                        ' leaves newMat's colour as copied from WorkMat unless PreColorParser set
                        ' it.
                        Dim tColor As VColor = ImportFunctions.ColorParser(str, ColorTypes.RGBADbl, "", Nothing, "")

                        If tColor IsNot Nothing Then
                            hasColor = True
                            hasAlpha = True
                            ' Only this float RGBA branch copies an ID from the parsed colour;
                            ' every other branch keeps WorkMat's ID.
                            newMat.ID = tColor.ID

                            'Enforces positive linear file format by 3dsmax
                            'Otherwise, RGBA values must be automatically adjusted to the sloped format of POV and VZM
                            If tColor.R = 1 And tColor.G = 1 And tColor.B = 1 And tColor.Alpha = 1 Then
                                ' For example, a parsed colour of 1,1,1,1 becomes 255 in all four
                                ' channels, while 1,1,1,0.5 is copied through exactly as tColor
                                ' holds it.
                                newMat.R = 255
                                newMat.G = 255
                                newMat.B = 255
                                newMat.Alpha = 255
                            Else
                                newMat.R = tColor.R
                                newMat.G = tColor.G
                                newMat.B = tColor.B
                                newMat.Alpha = tColor.Alpha
                            End If

                        End If
                    End If

                    'Check for IntRGBA methode if other filters are telling not to.
                    If hasColor = False And hasAlpha = False And m_hasIntRGBA = True And Not str = "" Then

                        ' Int RGBA is tried only when float RGBA did not match, so a line that
                        ' satisfies both formats takes the float reading.
                        Dim tColor As VColor = ImportFunctions.ColorParser(str, ColorTypes.RGBAInt, "", Nothing, "")

                        If tColor IsNot Nothing Then
                            hasColor = True
                            hasAlpha = True
                            newMat.R = tColor.R
                            newMat.G = tColor.G
                            newMat.B = tColor.B
                            newMat.Alpha = tColor.Alpha
                        End If
                    End If

                    'Check for Hex6 methode if other filters are telling not to. Currently will never have alpha
                    If hasColor = False And m_hasHex6Color = True And Not str = "" Then

                        ' The hex forms set only R, G and B and leave hasAlpha False, so the
                        ' transparency check below can still supply alpha after them.
                        Dim tColor As VColor = ImportFunctions.ColorParser(str, ColorTypes.cHex6, "", Nothing, "")

                        If tColor IsNot Nothing Then
                            hasColor = True
                            newMat.R = tColor.R
                            newMat.G = tColor.G
                            newMat.B = tColor.B
                        End If
                    End If

                    'Check for Hex3 methode if other filters are telling not to. Currently will never have alpha
                    If hasColor = False And m_hasHex3Color = True And Not str = "" Then

                        Dim tColor As VColor = ImportFunctions.ColorParser(str, ColorTypes.cHex3, "", Nothing, "")

                        If tColor IsNot Nothing Then
                            hasColor = True
                            newMat.R = tColor.R
                            newMat.G = tColor.G
                            newMat.B = tColor.B
                        End If
                    End If

                    'Check for FloatRGB methode if other filters are telling not to.
                    If hasColor = False And m_hasFloatRGB = True And Not str = "" Then

                        ' The same rule turning 1,1,1 into 255 applies here as in the RGBA case,
                        ' but Alpha is not touched; it keeps WorkMat's value unless transparency
                        ' sets it.
                        Dim tColor As VColor = ImportFunctions.ColorParser(str, ColorTypes.RGBDbl, "", Nothing, "")

                        If tColor IsNot Nothing Then
                            hasColor = True

                            'Enforces positive linear file format by 3dsmax
                            'Otherwise, RGBA values must be automatically adjusted to the sloped format of POV and VZM

                            If tColor.R = 1 And tColor.G = 1 And tColor.B = 1 Then
                                newMat.R = 255
                                newMat.G = 255
                                newMat.B = 255
                            Else
                                newMat.R = tColor.R
                                newMat.G = tColor.G
                                newMat.B = tColor.B
                            End If
                        End If
                    End If

                    'Check for IntRGB methode if other filters are telling not to.
                    If hasColor = False And m_hasIntRGB = True And Not str = "" Then

                        Dim tColor As VColor = ImportFunctions.ColorParser(str, ColorTypes.RGBInt, "", Nothing, "")

                        If tColor IsNot Nothing Then
                            hasColor = True
                            newMat.R = tColor.R
                            newMat.G = tColor.G
                            newMat.B = tColor.B
                        End If
                    End If

                    ' Custom colours pass CustomMatDef to ColorParser and set alpha as well, so a
                    ' match here blocks the transparency check.
                    If hasColor = False And m_hasCustColor = True And Not str = "" Then

                        Dim tColor As VColor = ImportFunctions.ColorParser(str, ColorTypes.CustomCol, "", CustomMatDef, "")

                        If tColor IsNot Nothing Then
                            hasColor = True
                            hasAlpha = True
                            newMat.R = tColor.R
                            newMat.G = tColor.G
                            newMat.B = tColor.B
                            newMat.Alpha = tColor.Alpha
                        End If
                    End If

                    'Always check for Transparency if alpha not set and m_hasTrans
                    If hasAlpha = False And m_hasTrans = True And Not str = "" Then
                        ' TranspValConv is handed to ColorParser for the alpha conversion. Only
                        ' Alpha is copied, so the R, G and B chosen above are kept.
                        Dim tColor As VColor = ImportFunctions.ColorParser(str, ColorTypes.CustomAlpha, TranspValConv, Nothing, "")

                        If tColor IsNot Nothing Then
                            hasAlpha = True
                            newMat.Alpha = tColor.Alpha
                        End If
                    End If
                    ' The colour checks use only str and the shared settings, not the current
                    ' parser, so each earlier pass repeated them with the same arguments.
                    If tmpPoly <> "" Then Exit For
                Else
                    'begin PolyParser.parse
                    tmpPoly = FullParse(str, [Def], newMat, WorkMat, AllowsRelativeVertexRef, TranspValConv, CustomMatDefName, CustomMatDef, VertexCountOffset, DataCount, PolyParser)
                    ' Each FullParse call starts again from WorkMat, so colour written by a parser
                    ' that gave no indices is replaced when the next parser runs.
                    If tmpPoly <> "" Then Exit For
                End If

            Next
            ' An empty string means no parser produced indices for the line.
            Return tmpPoly

        End Function

        ''' <summary>
        ''' Runs one parser's own matchers on the line. PolyPoints finds which of its patterns fits
        ''' and parses the values, PolyPointCount can supply how many of those values are indices,
        ''' and whatever follows the indices can be read as a colour. Returns the comma-joined
        ''' indices, or "" when PolyPoints has no match or parses no values.
        ''' </summary>
        Private Function FullParse(ByVal str As String, ByVal [Def] As VOBJClasses.Import.Definitions.ImportDefaults, ByRef newMat As VColor, ByVal WorkMat As VColor, ByVal AllowsRelativeVertexRef As Boolean, ByVal TranspValConv As String, ByVal CustomMatDefName As String, ByVal CustomMatDef As Object, ByVal VertexCountOffset As Integer, ByVal DataCount As Integer, ByVal myParser As PolyParser) As String

            Dim intMatch As Integer
            Dim PolyPointCount As Integer = -1
            'In the case of an inline index/color relation, persist the loaded values
            newMat.ID = WorkMat.ID
            newMat.R = WorkMat.R
            newMat.G = WorkMat.G
            newMat.B = WorkMat.B
            newMat.Alpha = WorkMat.Alpha

            Dim tmpPoly As String = ""

            'check point matches and get the first instance of a match
            intMatch = myParser.PolyPoints.CheckMatches(str)

            'if we got a match then we evaluate the data
            If intMatch <> -1 Then
                ' The count stays at -1, which means every parsed value is an index, unless a
                ' count is found and read below.
                PolyPointCount = -1
                'Need to determine if there is a number of points stated in this line
                If myParser.hasPolyPointCount Then

                    Dim thisMatch As Integer
                    ' If no count pattern matches, or Parse returns no values, the count is left
                    ' at -1.
                    thisMatch = myParser.PolyPointCount.CheckMatches(str)
                    'we have to check for a count in this line
                    If thisMatch <> -1 Then
                        Dim cCount As Integer = myParser.PolyPointCount.Parse(str, thisMatch)

                        If cCount > 0 Then
                            ' With named groups the count is read from the group named PLCNT;
                            ' without them the first parse result is used.
                            If Not myParser.PolyPointCount.Parsers(thisMatch).NamedGroups Is Nothing Then
                                Try
                                    ' Any exception while reading the group resets the count to -1
                                    ' instead of failing the line.
                                    PolyPointCount = myParser.PolyPointCount("PLCNT").value
                                    If Not IsNumeric(PolyPointCount) Then
                                        PolyPointCount = -1
                                    End If
                                Catch ex As Exception
                                    'something went wrong prsing the named group, or it's null value
                                    PolyPointCount = -1
                                End Try
                            Else
                                PolyPointCount = myParser.PolyPointCount.ParseResults(0).value
                            End If
                        End If
                    End If
                End If


                Dim tstr As String = ""
                ' Count is treated as the number of entries in PolyPoints.ParseResults, which the
                ' loops below read by position.
                Dim Count As Integer = myParser.PolyPoints.Parse(str, intMatch)
                Dim i As Integer
                If Count > 0 Then
                    ' By default all Count values are indices, at positions 0 to Count-1. With a
                    ' known count N, a count that is itself among the parsed values sits at
                    ' position 0, so the indices are at positions 1 to N; otherwise they are at 0
                    ' to N-1. For example, values 3,10,11,12,255 with the count included give N=3,
                    ' offset 1 and end2 3, so the indices are 10,11,12 and one value is left for
                    ' colour.
                    Dim offset As Integer = 0
                    Dim end2 As Integer = Count - 1
                    If PolyPointCount <> -1 Then
                        If myParser.isPolyPointCountIncludedInPolyPointMatches = True Then
                            offset = 1
                            end2 = PolyPointCount
                        Else
                            offset = 0
                            end2 = PolyPointCount - 1
                        End If
                    End If

                    For i = offset To end2
                        ' When relative references are allowed, a negative value counts back from
                        ' DataCount and the offset is not subtracted: DataCount 100 and -1 give
                        ' 99. Every other value has VertexCountOffset subtracted, so an offset of
                        ' 1 turns 10,11,12 into "9,10,11".
                        If AllowsRelativeVertexRef = True And CInt(myParser.PolyPoints.ParseResults(i).value) < 0 Then
                            tstr = tstr & DataCount + CInt(myParser.PolyPoints.ParseResults(i).value)
                        Else
                            tstr = tstr & myParser.PolyPoints.ParseResults(i).value - VertexCountOffset
                        End If

                        If i < end2 Then
                            tstr = tstr & ","
                        End If
                    Next
                    tmpPoly = tstr


                    Dim R As Integer = 0
                    Dim G As Integer = 0
                    Dim B As Integer = 0
                    Dim ALph As Integer = 0

                    Dim tDbl1 As Double = 0
                    Dim tDbl2 As Double = 0
                    Dim tDbl3 As Double = 0
                    Dim tDbl4 As Double = 0

                    Dim tStr1 As String = ""

                    Dim tInt1 As Integer = 0

                    Dim Match As Matches = New Matches(Nothing, Nothing, Nothing)
                    Dim ID As Integer = newMat.ID
                    ' The colour starts from the import defaults rather than from WorkMat, and it
                    ' is copied to newMat only if some branch below sets [set]; otherwise newMat
                    ' keeps the WorkMat values.
                    Dim c As New VColor(ID, [Def].Color.R, [Def].Color.G, [Def].Color.B, [Def].Alpha)
                    Dim [set] As Boolean = False

                    ' Values left over after the indices are read as colour only when the parser
                    ' says colours share the PolyPoints match. Their number picks the form: 1 is a
                    ' transparency value or a custom colour index, 3 is RGB and 4 is RGBA. Two
                    ' values, or more than four, set nothing here.
                    If myParser.ColorsIncludedinPolyPointMatches = True And Count > (end2 + 1) Then

                        Dim temp As Integer = Count - (end2 + 1)

                        If temp = 1 Then
                            tInt1 = myParser.PolyPoints.ParseResults(end2 + 1).value

                        End If

                        If temp >= 3 Then
                            R = myParser.PolyPoints.ParseResults(end2 + 1).value
                            G = myParser.PolyPoints.ParseResults(end2 + 2).value
                            B = myParser.PolyPoints.ParseResults(end2 + 3).value
                            ' The same values are kept both as Integer and as Double, so the float
                            ' and byte tests below can each use their own reading.
                            tDbl1 = myParser.PolyPoints.ParseResults(end2 + 1).value
                            tDbl2 = myParser.PolyPoints.ParseResults(end2 + 2).value
                            tDbl3 = myParser.PolyPoints.ParseResults(end2 + 3).value
                        End If

                        If temp = 4 Then
                            ALph = myParser.PolyPoints.ParseResults(end2 + 4).value
                            tDbl4 = myParser.PolyPoints.ParseResults(end2 + 4).value
                        End If

                        '' end of getting the data, now we handle it
                        Dim check As Boolean = (m_CheckIntRGBA Is Nothing And m_hasIntRGBA = True) Or (m_CheckFloatRGBA Is Nothing And m_hasFloatRGBA = True)
                        ' This block is entered when either RGBA format is on without a pattern.
                        ' Float is tried first and needs all four values to pass the RGBFloat
                        ' test; otherwise all four must pass the RGBByte test, and the integer
                        ' branch is taken whichever of the two RGBA flags opened the block.
                        If check = True And temp = 4 Then ' the next code only handles 4 colors, since 3 is checked for later.
                            '' first evaluate possible data matches
                            If m_CheckFloatRGBA Is Nothing And m_hasFloatRGBA = True And Match.TypeTest(myParser.PolyPoints.ParseResults(end2 + 1).value, CheckTypes.RGBFloat) And _
                              Match.TypeTest(myParser.PolyPoints.ParseResults(end2 + 2).value, CheckTypes.RGBFloat) And Match.TypeTest(myParser.PolyPoints.ParseResults(end2 + 3).value, CheckTypes.RGBFloat) _
                              And Match.TypeTest(myParser.PolyPoints.ParseResults(end2 + 4).value, CheckTypes.RGBFloat) Then

                                'make sure we bail on the rest of the parse
                                c = New VColor(ID, tDbl1, tDbl2, tDbl3)
                                ' The float reading carries its alpha through dAlpha rather than
                                ' Alpha.
                                c.dAlpha = tDbl4
                                [set] = True
                            ElseIf Match.TypeTest(R, CheckTypes.RGBByte) And Match.TypeTest(G, CheckTypes.RGBByte) And Match.TypeTest(B, CheckTypes.RGBByte) _
                                And Match.TypeTest(ALph, CheckTypes.RGBByte) Then

                                c = New VColor(ID, R, G, B, ALph)
                                [set] = True
                            End If
                        End If

                        'check to see if check rgb true
                        check = (m_CheckIntRGB Is Nothing And m_hasIntRGB = True) Or (m_CheckFloatRGB Is Nothing And m_hasFloatRGB = True)
                        ' The same two-step test is used for three values, and alpha comes from
                        ' the import defaults.
                        If check = True And temp = 3 Then
                            '' first evaluate possible data matches
                            If m_CheckFloatRGB Is Nothing And m_hasFloatRGB = True And Match.TypeTest(myParser.PolyPoints.ParseResults(end2 + 1).value, CheckTypes.RGBFloat) And Match.TypeTest(myParser.PolyPoints.ParseResults(end2 + 2).value, CheckTypes.RGBFloat) And Match.TypeTest(myParser.PolyPoints.ParseResults(end2 + 3).value, CheckTypes.RGBFloat) Then

                                c = New VColor(ID, tDbl1, tDbl2, tDbl3)
                                c.Alpha = [Def].Alpha
                                [set] = True

                            ElseIf Match.TypeTest(R, CheckTypes.RGBByte) And Match.TypeTest(G, CheckTypes.RGBByte) And Match.TypeTest(B, CheckTypes.RGBByte) Then

                                c = New VColor(ID, R, G, B, [Def].Alpha)
                                [set] = True
                            End If
                        End If

                        ' A single leftover value is taken as alpha when transparency has no
                        ' pattern. With TranspValConv set, EvaluateAlpha converts the value and
                        ' the result goes to Alpha. Without it, a value passing the byte test goes
                        ' to dAlpha, and a value failing that test goes to Alpha as it is.
                        If m_CheckTrans Is Nothing And m_hasTrans = True And temp = 1 Then

                            If Match.TypeTest(tInt1, CheckTypes.RGBByte) Then
                                c = New VColor(ID, [Def].Color.R, [Def].Color.G, [Def].Color.B, "")

                                If Not TranspValConv = "" Then

                                    tInt1 = Match.EvaluateAlpha(CStr(tInt1), TranspValConv)
                                    c.Alpha = tInt1

                                Else
                                    c.dAlpha = tInt1
                                End If
                                [set] = True
                            Else
                                c = New VColor(ID, [Def].Color.R, [Def].Color.G, [Def].Color.B, "")

                                If Not TranspValConv = "" Then

                                    tInt1 = Match.EvaluateAlpha(CStr(tInt1), TranspValConv)
                                End If
                                c.Alpha = tInt1
                                [set] = True
                            End If
                        End If

                        ' This step runs after the transparency step, so when both are enabled it
                        ' replaces that colour. It also reads tInt1 as that step left it, which
                        ' may already be converted by EvaluateAlpha. CustomMatDef is late-bound,
                        ' and its RGBA result is read as R, G, B and Alpha at positions 0 to 3.
                        If m_CheckCustColor Is Nothing And m_hasCustColor = True And temp = 1 Then

                            If Not CustomMatDefName = "" Then
                                Dim tmp() As Integer = CustomMatDef.RGBA(tInt1)
                                c = New VColor(ID, tmp(0), tmp(1), tmp(2), tmp(3))
                                [set] = True
                            End If
                        End If

                    End If

                    ' The pattern matchers run after the leftover-value step and start with
                    ' hasColor False, so a successful pattern overrides a colour taken from
                    ' leftover values. They are tried in the order float RGBA, int RGBA, float
                    ' RGB, int RGB, hex3, hex6, transparency and custom, which puts hex3 ahead of
                    ' hex6 unlike simple mode. The first colour success stops the later colour
                    ' matchers.
                    Dim hasColor As Boolean = False
                    Dim tmpAlpha As Object = False
                    ' Each matcher receives the colour built so far in c; on success, all four
                    ' channels of its mat are copied back into c.
                    If Not m_CheckFloatRGBA Is Nothing And m_hasFloatRGBA = True And Not hasColor Then
                        Dim myFRGBA As New RGBAFloatMatches(m_CheckFloatRGBA, str, c, hasColor)
                        If myFRGBA.success Then
                            c.R = myFRGBA.mat.R
                            c.G = myFRGBA.mat.G
                            c.B = myFRGBA.mat.B
                            c.Alpha = myFRGBA.mat.Alpha
                            [set] = True
                            hasColor = True
                            tmpAlpha = True
                        End If
                    End If

                    If Not m_CheckIntRGBA Is Nothing And m_hasIntRGBA = True And Not hasColor Then
                        Dim myRGBA As New RGBAIntMatches(m_CheckIntRGBA, str, c, hasColor)
                        If myRGBA.success Then
                            c.R = myRGBA.mat.R
                            c.G = myRGBA.mat.G
                            c.B = myRGBA.mat.B
                            c.Alpha = myRGBA.mat.Alpha
                            [set] = True
                            hasColor = True
                            tmpAlpha = True
                        End If
                    End If

                    If Not m_CheckFloatRGB Is Nothing And m_hasFloatRGB = True And Not hasColor Then
                        Dim myFRGB As New RGBFloatMatches(m_CheckFloatRGB, str, c, hasColor)
                        If myFRGB.success Then
                            c.R = myFRGB.mat.R
                            c.G = myFRGB.mat.G
                            c.B = myFRGB.mat.B
                            c.Alpha = myFRGB.mat.Alpha
                            hasColor = True
                            [set] = True
                        End If
                    End If

                    If Not m_CheckIntRGB Is Nothing And m_hasIntRGB = True And Not hasColor Then
                        Dim myRGB As New RGBIntMatches(m_CheckIntRGB, str, c, hasColor)
                        If myRGB.success Then
                            c.R = myRGB.mat.R
                            c.G = myRGB.mat.G
                            c.B = myRGB.mat.B
                            c.Alpha = myRGB.mat.Alpha
                            hasColor = True
                            [set] = True
                        End If
                    End If

                    If Not m_CheckHex3Color Is Nothing And m_hasHex3Color = True And Not hasColor Then
                        Dim myHex3 As New Hex3ColorMatches(m_CheckHex3Color, str, c, hasColor)
                        If myHex3.success Then
                            c.R = myHex3.mat.R
                            c.G = myHex3.mat.G
                            c.B = myHex3.mat.B
                            c.Alpha = myHex3.mat.Alpha
                            hasColor = True
                            [set] = True
                        End If
                    End If

                    If Not m_CheckHex6Color Is Nothing And m_hasHex6Color = True And Not hasColor Then
                        Dim myHex6 As New Hex6ColorMatches(m_CheckHex6Color, str, c, hasColor)
                        If myHex6.success Then
                            c.R = myHex6.mat.R
                            c.G = myHex6.mat.G
                            c.B = myHex6.mat.B
                            c.Alpha = myHex6.mat.Alpha
                            hasColor = True
                            [set] = True
                        End If
                    End If

                    ' This runs unless an RGBA pattern matched. It copies R, G and B from its
                    ' result as well as Alpha, so its mat sets all four channels of c.
                    If Not m_CheckTrans Is Nothing And m_hasTrans = True And tmpAlpha = False Then
                        Dim myTransp As New TranspMatches(m_CheckTrans, str, c, tmpAlpha, TranspValConv)
                        If myTransp.success Then
                            c.R = myTransp.mat.R
                            c.G = myTransp.mat.G
                            c.B = myTransp.mat.B
                            c.Alpha = myTransp.mat.Alpha
                            tmpAlpha = True
                            [set] = True
                        End If
                    End If

                    ' Custom colours come last and are skipped once any earlier pattern has set a
                    ' colour. A match here also replaces any alpha the transparency pattern set.
                    If Not m_CheckCustColor Is Nothing And m_hasCustColor = True And Not hasColor Then
                        Dim myCust As New CustColorMatches(m_CheckCustColor, str, c, hasColor, CustomMatDefName, CustomMatDef)
                        If myCust.success Then
                            c.R = myCust.mat.R
                            c.G = myCust.mat.G
                            c.B = myCust.mat.B
                            c.Alpha = myCust.mat.Alpha
                            hasColor = True
                            [set] = True
                        End If
                    End If
                    ' Only R, G, B and Alpha are copied, so newMat keeps WorkMat's ID. If nothing
                    ' set a colour, the WorkMat values copied at the start stay in place.
                    If [set] Then
                        newMat.R = c.R
                        newMat.G = c.G
                        newMat.B = c.B
                        newMat.Alpha = c.Alpha
                    End If
                End If
            End If
            'end PolyParser.parse
            Return tmpPoly
        End Function

    End Class
End Namespace
