' Holds ordered lists of match rules and parser rules and runs them over input strings.
' CheckMatches tests the Match list in order against an input and records the index of the first
' rule that passes. Parse then runs one parser, or all of them, through the recursive MyParser.
' MyParser cuts the input by regex matches, named groups, regex replacement, delimiter split or
' character positions, and checks each piece against a TypeChecks pattern chosen by the parser's
' OutputFormat. A piece that passes is handed to a SubParser or stored as a Result in instance
' state, which each Parse call resets.
#Region "   Imports "

Imports System.Text.RegularExpressions
Imports VOBJClasses.Enums
Imports VOBJClasses.Objects
Imports VOBJClasses.Support

Imports ScriptLanguage = MSScriptControl

#End Region


'Generic code to parse out values, via regular expressions
'    I have included some extras that will be moved to another class. 

Namespace Import.Parsing

    ''' <summary>
    ''' Call order matters: fill the Match and Parser lists first, then call CheckMatches to pick a
    ''' match and Parse to fill ParseResults. MatchID and ParseResults keep the values from the last
    ''' such call until the next one replaces them.
    ''' </summary>
    <Serializable()> _
    Public Class Matches

#Region "   Class Variables and Constants, and TypeChecking Class"

        'For Match.CheckMatches method
        Public Const MultiLine As Int32 = 1
        Public Const NoMultiLine As Int32 = 0
        ''' <summary>
        ''' IgnoreCase carries the RegexOptions.IgnoreCase value as an Int32, so it can stand where
        ''' RegexOptions are expected, as the general Parser constructor's default does; the other
        ''' constants are plain 0/1 flags.
        ''' </summary>
        Public Const IgnoreCase As Int32 = RegexOptions.IgnoreCase
        Public Const CaseSensitive As Int32 = 0
        Public Const GlobalMatch As Int32 = 1
        Public Const FirstMatchOnly As Int32 = 0


        ''' <summary>
        ''' Match rules tested in list order by CheckMatches; the first one that passes decides
        ''' MatchID.
        ''' </summary>
        Private m_Matches As List(Of Match)
        ''' <summary>
        ''' Parser rules run by Parse, in list order when no parser index is given; all their
        ''' results go into the one shared result list.
        ''' </summary>
        Private m_Parsers As List(Of Parser)
        ''' <summary>
        ''' Mapper entries added through AddMapper, each stored as a copy of the caller's object.
        ''' </summary>
        Private m_mappers As List(Of Parser.Mapper)
        ''' <summary>
        ''' Index of the last Match that passed in CheckMatches; -1 until one passes, and left
        ''' unchanged by a call where none passes.
        ''' </summary>
        Private m_MatchID As Int32
        ''' <summary>
        ''' Private and assigned only in the constructor, so MatchReturnValueType always returns
        ''' ScientificFloat.
        ''' </summary>
        Private m_MatchReturnValueType As CheckTypes
        'Set inside of MyParser (private function) when string is parsed during
        '   inherited parser chain.
        Private m_ParseResults As List(Of Object)
        'Used to track the current output count
        Private m_NumParsed As Int32

#End Region

#Region "Constructor"

        'Constructor 1
        Public Sub New(Optional ByVal matches As List(Of Match) = Nothing, _
                      Optional ByVal Parsers As List(Of Parser) = Nothing, _
                      Optional ByVal Mappers As List(Of Parser.Mapper) = Nothing)

            ' The given lists are stored as they are, not copied, so later changes the caller
            ' makes to them show up here. A missing list becomes an empty one, so Count and the
            ' loops never meet Nothing.
            If Not matches Is Nothing Then m_Matches = matches Else m_Matches = New List(Of Match)
            If Not Parsers Is Nothing Then m_Parsers = Parsers Else m_Parsers = New List(Of Parser)
            If Not Mappers Is Nothing Then m_mappers = Mappers Else m_mappers = New List(Of Parser.Mapper)
            ' -1 marks that no CheckMatches call has found a match yet.
            m_MatchID = -1
            m_MatchReturnValueType = CheckTypes.ScientificFloat

        End Sub

#End Region

#Region "   Properties"

        'ReadOnly collection properties, us Matches.Add and Matches.Parser.Add
        '    as Constructors before calling MyParse.
        '    I may change this in a future version...

        Public ReadOnly Property Count() As Int32
            Get
                ' Counts Match rules only, not parsers, mappers or results.
                Return m_Matches.Count
            End Get
        End Property

#Region "     Matches Add method per each Type"

        Public Sub Add(ByVal match As Match)
            ' Stores a copy built by the Match copy constructor, so later edits to the caller's
            ' Match do not change the list; passing Nothing adds an empty literal rule with text
            ' comparison.
            Dim newMatch As New Match(match)
            m_Matches.Add(newMatch)
        End Sub

#End Region


        'Access the list of parse results (List may not be sorted...)
        '    elements returned as objects. If 'Match.AddMap' was called
        '    the ParseResult values are the property MapObj values
        '    othewise the property value is of type Parse.Result
        '    which exposes the string parsed for "Name" and "Value" value
        '    text parsed. These text values are "raw", no type check for
        '    number, or bool or exponential etc. has been converted to the
        '    CheckType object.
        Public ReadOnly Property ParseResults() As List(Of Object)
            Get
                ' Nothing until the first Parse call, which replaces the list each time; the items
                ' MyParser adds are Result objects.
                Return m_ParseResults
            End Get
        End Property

        'Access the List of Parse Results by position or "Name"

        Default Public ReadOnly Property NamedParseResult(ByVal name As String) As Object
            Get
                ' Returns Nothing when no result has the name. m_ParseResults must already exist,
                ' so Parse has to run first or the Count check meets Nothing.
                Dim p As New Object
                p = Nothing
                If m_ParseResults.Count > 0 Then
                    Dim NumResults As Integer = m_ParseResults.Count - 1
                    Dim ctr As Integer
                    Dim currName As String
                    For ctr = 0 To NumResults
                        ' Name is resolved at run time on each Object item, so every item must
                        ' expose a Name member, which Result does.
                        currName = m_ParseResults(ctr).Name
                        ' Text comparison ignores case, and the loop does not stop on a hit. When
                        ' several results share a name, the last one in the list is returned: with
                        ' names "1", "RESULT", "result", a lookup of "Result" returns the third.
                        If StrComp(currName, name, CompareMethod.Text) = 0 Then
                            p = m_ParseResults(ctr)
                        End If
                    Next
                End If
                Return p
            End Get
        End Property

        'Access the ParseResult by position

        Public ReadOnly Property ParseResult(ByVal idx As Int32) As Object
            Get
                Dim p As New Object
                p = Nothing
                ' Out-of-range positions give Nothing instead of an exception; with 3 results, idx
                ' 3 or -1 returns Nothing. Like the named lookup, it needs Parse to have created
                ' the list.
                If m_ParseResults.Count > 0 And idx >= 0 And idx < m_ParseResults.Count Then
                    p = m_ParseResults(idx)
                End If
                Return p
            End Get
        End Property


        'Read Write collection property
        Public Property Item(ByVal Index As Int32) As Match
            Get
                ' Out-of-range indexes return Nothing rather than throwing.
                If Index >= 0 And Index < m_Matches.Count Then Return m_Matches(Index) Else Return Nothing
            End Get
            Set(ByVal value As Match)
                'Add it
                '  use this to add a Match using the Match Property in
                '  the ParseResults.Value property.
                If Index >= 0 And Index < m_Matches.Count Then
                    ' Replacing stores the given instance itself, while the Else path goes through
                    ' Add and stores a copy.
                    m_Matches(Index) = value
                Else
                    ' Any index outside the list appends: with 3 matches, setting Item(10) adds
                    ' the value at index 3, not 10, and a negative index appends too.
                    Add(value)
                End If
            End Set
        End Property



        Public ReadOnly Property items() As List(Of Match)
            Get
                ' Returns the live list, so changes made through it bypass the copy that Add
                ' makes.
                Return m_Matches
            End Get
        End Property

        Public ReadOnly Property Parsers() As List(Of Parser)
            Get
                ' Live list; parsers added to it directly skip the property checks in AddParser.
                Return m_Parsers
            End Get
        End Property

        Public ReadOnly Property Mappers() As List(Of Parser.Mapper)
            Get
                ' Live list of the stored mapper copies.
                Return m_mappers
            End Get
        End Property

        Public ReadOnly Property MatchID() As Int32
            Get
                ' Index recorded by the last successful CheckMatches, or -1 before any call has
                ' succeeded.
                Return m_MatchID
            End Get
        End Property

        'If we are returning only the first match, then 
        '    MatchRetrunValueType will be set
        '    for the "Match" value that defined the selected
        '    CheckTypes value
        Public ReadOnly Property MatchReturnValueType() As CheckTypes
            Get
                Return m_MatchReturnValueType
            End Get
        End Property

#End Region

#Region "   Methods"

        'Add a Mapper to the collection
        Public Sub AddMapper(ByRef m As Parser.Mapper)
            ' The argument is ByRef but only read. The stored object is a new Mapper copied from
            ' it, so the caller's instance stays separate. Passing Nothing stores a Mapper with
            ' ParseID 0, no map ID and an empty MapStr.
            Dim newMapper As New Parser.Mapper(m)
            m_mappers.Add(newMapper)
        End Sub

        Public Sub AddMapper(ByRef am() As Array)
            ' am is an array of arrays; this outer loop walks those inner arrays in order.
            For Each arrm As Object In am
                ' Each element is an array whose items must each be a Parser.Mapper or the cast
                ' throws, with earlier items already added. Each item is copied here and copied
                ' again by AddMapper.
                For Each mo As Object In CType(arrm, Array)
                    Dim newMapper As New Parser.Mapper(CType(mo, Parser.Mapper))
                    AddMapper(newMapper)
                Next
            Next
        End Sub

        'Add a Parser to the collection
        Public Sub AddParser(ByRef p As Parser)
            Dim error1 As Boolean
            ' The copy is made before the checks but only added once all of them pass. It shares
            ' SubParser and NamedGroups with p, because the copy constructor copies those
            ' references.
            Dim newParser As New Parser(p)
            error1 = False
            Try
                ' Left needs SplitTo of at least 1, because MyParser takes that many leading
                ' characters.
                If p.ParserType = ParserTypes.left And p.SplitTo < 1 Then
                    Throw New PropertyNotSetException("ParserType = Left requires additional Properties.", _
                                                      Nothing, "SplitTo", "Value N > 0, to parse the first N characters from the input value")
                End If
                ' Right needs SplitFrom of at least 1, the character count or start position
                ' MyParser works from.
                If p.ParserType = ParserTypes.right And p.SplitFrom < 1 Then
                    Throw New PropertyNotSetException("ParserType = Right requires additional Properties.", _
                                                      Nothing, "SplitFrom", "Value N > 0. If SplitToIsArrayDimension = true, Everything from the Nth Position of the input value will be parsed, if FALSE,  the last N characters of the input value parsed instead.")
                End If
                ' RegEx and Split both keep their pattern or delimiter in r, so an empty r is
                ' rejected for both types.
                If p.ParserType = ParserTypes.RegEx And p.r = "" Then
                    Throw New PropertyNotSetException("ParserType = Regex requires additional Properties.", _
                                                      Nothing, "Parser", "The Regular Expression for the RegEx.Matches Command. ")
                End If
                If p.ParserType = ParserTypes.Split And p.r = "" Then
                    Throw New PropertyNotSetException("ParserType = Split requires additional Properties.", _
                                                      Nothing, "Parser", "The delimiter character for the input to be split by.")
                End If
                ' Split needs both bounds of at least 1 here, so a Split parser added through this
                ' method never carries the -1 defaults that MyParser turns into the full range.
                If p.ParserType = ParserTypes.Split And p.SplitFrom < 1 Then
                    Throw New PropertyNotSetException("ParserType = Split requires additional Properties.", _
                                                      Nothing, "SplitFrom", "the start position to parse the input value from (SplitTo requires the END position). E.g. SplitFrom = 2, SplitTo = 4, Input = ABCDEF would return BCD.")
                End If
                If p.ParserType = ParserTypes.Split And p.SplitTo < 1 Then
                    Throw New PropertyNotSetException("ParserType = Split requires additional Properties.", _
                                                      Nothing, "SplitTo", "The end position to parse the input value to (SplitFrom requires the START position). E.g. SplitFrom = 2, SplitTo = 4, Input = ABCDEF would return BCD.")
                End If
                ' substr, RegExReplace and any other parser type reach this point with no checks
                ' applied.
                If Not error1 Then m_Parsers.Add(newParser)
            Catch ex As Exception
                ' Rethrows the PropertyNotSetException unchanged, so the caller sees which
                ' property is missing; nothing has been added to m_Parsers at that point.
                Throw
            End Try

        End Sub

        '   Parse Command will parse the Input string and will set the properties ParseResults and
        '   Matches only if the match condition is met. When a match is met the first value returns
        '   the match index, the second value will be the ParseResults Object associated with the
        'Parser object defined by the 
        '   match parser definition. 

        '   If this object has Mapper elements defined, then ParseResults Enumerator will return the
        '   value of those elements.

        'Return the index of what match parser matched (if it
        '   matches at all, else return -1
        Public Function CheckMatches(ByVal Str As String) As Int32
            ' -1 is returned when the list is empty or no rule passes; MatchID is then left as it
            ' was.
            Dim r As Int32 = -1
            Dim TestMatch As Match
            Dim ctr As Int32
            '   Parse will take the string value and try to match it to any
            '   matching strings. TestType defines whether to parse a whole string as
            '   a regular expression or as a string. 
            'Evaluate the matches (in any) and return the Matches index of the 
            '        first Match that was true, or -1 if Parse will not be called
            For ctr = 0 To (m_Matches.Count - 1)
                TestMatch = CType(m_Matches(ctr), Match)
                ' Rules of any other MatchType are passed over without a test.
                Select Case TestMatch.MatchType
                    Case MatchTypes.RegEx
                        ' A RegEx rule uses q as the pattern with the rule's own RegexOptions,
                        ' through StringFn.RegExTest.
                        If StringFn.RegExTest(Str, TestMatch.q, TestMatch.MatchRegExOptions) Then

                            r = ctr
                            m_MatchID = ctr
                            ' Exit For makes list order the priority: the earliest passing rule
                            ' wins even if later ones would also pass.
                            Exit For
                        End If
                    Case MatchTypes.Str
                        ' A Str rule compares the whole input with q, and StrComp returns 0 on
                        ' equality. TextCompare decides whether case counts: q "abc" against "ABC"
                        ' matches under CompareMethod.Text but not under Binary.
                        If (StrComp(TestMatch.q, Str, TestMatch.TextCompare) = 0) Then
                            r = ctr
                            m_MatchID = ctr
                            Exit For
                        End If
                End Select
            Next
            Return r
        End Function

        'Use this to evaulate the parse value of an ALPHA DI number
        '     so that you can return a numeric value within applicator 2
        Public Function EvaluateAlpha(ByVal str As String, ByVal formula As String) As Int32
            ' Create a ScriptControl object
            Dim ResultInt As Int32
            ' ResultInt is Int32, so Eval's result below is converted on assignment. Fractional
            ' values are rounded to an integer, and a result that is not numeric, such as one
            ' evaluating to text, raises an exception.
            ResultInt = 0
            ' Only the first occurrence of ALPHA is replaced (start 1, count 1). It is found with
            ' text comparison, so "alpha" also counts. For example, str "12" and formula
            ' "ALPHA*2+1" give "12*2+1", which evaluates to 25.
            Dim ReplacedSTR As String = Replace(formula, "ALPHA", ToScriptOperand(str), 1, 1, CompareMethod.Text)
            ' A new script control is created for each call, so no variables or state carry over
            ' between evaluations.
            Dim script As ScriptLanguage.ScriptControl = New ScriptLanguage.ScriptControlClass()
            ' Tell the script control what language we will be using
            script.Language = "VBScript"

            ' Execute a script language statement
            ResultInt = (script.Eval(ReplacedSTR))
            Return ResultInt

        End Function


        'Parse the string and return the number tokens parsed
        Public Function Parse(ByVal Str As String, Optional ByVal parserid As Int32 = -1) As Int32

            'Note, if parserid = -1 then all parsers in the collection will be called
            '   and added to the ParseResults list, unless the selected Parser has 
            '   a member in the "Mapper" list for the current Parser ID, then this
            '   value is the value added to the ParseResults.
            'Parse will take the string value and try to match it to any
            '     matching strings. If the string is found to have Parsers, then 
            '     the calling application gets them via the Parse.Results object

            m_NumParsed = 0
            ' Each call starts from an empty result list and a zero count, so results from an
            ' earlier Parse are discarded, not appended to.
            m_ParseResults = New List(Of Object)       'Match to input array.

            ' -1 runs every parser in list order and appends all their results to the one list.
            ' Any other value picks a single parser by position, and a position outside the list
            ' raises ArgumentOutOfRangeException from List.
            If parserid = -1 Then
                Dim TestParser As Parser
                Dim ctr As Int32
                For ctr = 0 To (m_Parsers.Count - 1)
                    TestParser = CType(m_Parsers(ctr), Parser)
                    MyParser(TestParser, Str)
                Next

            Else
                Dim TestParser As Parser
                TestParser = CType(m_Parsers(parserid), Parser)
                MyParser(TestParser, Str)
            End If
            ' The count equals the number of Result objects added during this call, including
            ' those produced deep in sub-parser chains.
            Return m_NumParsed
        End Function


        'Test the passed in object as the CheckType outputformat
        Public Function TypeTest(ByVal obj As Object, ByVal CheckType As CheckTypes) As Boolean

            ' A new TypeChecks is built on each call. The CheckTypes value is used as a list
            ' position, so the AddCheck order in TypeChecks.New must follow the numbering of
            ' CheckTypes; a value past the 14 entries raises an exception.
            Dim checks As New TypeChecks
            ' obj.ToString fails on Nothing, so callers must pass a value; numbers and strings
            ' alike are tested through their text form.
            Dim strChk As String = obj.ToString
            ' The test is case-insensitive whatever the check's pattern, so for example a hex
            ' check accepts upper- and lower-case letters alike.
            Return StringFn.RegExTest(strChk, checks.Item(CheckType).Regex, RegexOptions.IgnoreCase)

        End Function


#End Region


#Region "   Private methods"

        'Numbers are passed to the script as they are; any other text is passed
        '    as a VBScript string literal so that it is evaluated as a value.
        Private Function ToScriptOperand(ByVal value As String) As String
            ' Nothing is treated as an empty string before the numeric test.
            If value Is Nothing Then value = ""
            ' Text that passes the ScientificFloat check is inserted unquoted, so "1.5E2" stays a
            ' number inside the formula.
            If TypeTest(value, CheckTypes.ScientificFloat) Then Return value
            ' Other text becomes a quoted VBScript string literal with each embedded quote
            ' doubled, so the text a"b is inserted as "a""b" and evaluates back to a"b.
            Return """" & Replace(value, """", """""") & """"
        End Function

        ''' <summary>
        ''' Applies one parser to str. Each accepted piece is either stored as a Result or, when
        ''' SubParser is set, passed to that parser recursively, so only the innermost parser of a
        ''' chain writes results. A piece is accepted only when its text passes TypeTest for the
        ''' parser's OutputFormat; rejected pieces are dropped silently. Every branch has the same
        ''' shape: compute a range or a substring, filter, then store or recurse.
        ''' </summary>
        Private Sub MyParser(ByVal currParser As Parser, ByVal str As String)

            Dim x As Object   'Truncated string saved here, or if trimmed to Array "x" the
            'Array location (just integers).
            'used to set a temp string in a parser method, that may be passed back into 
            'a subparser via recursive calls to "MyParser()"
            Dim splitFromEvaluated, splitToEvaluated As Int32
            Dim splitFromArray, splitToArray As Boolean
            Dim ctr As Int32
            Dim ValidResults As Boolean
            ' Parser types without a case here produce nothing.
            Select Case currParser.ParserType

                Case ParserTypes.RegEx
                    If Not currParser.GroupMatch Then

                        ' The matches are indexed by position; the range bounds computed below
                        ' select which of them are used.
                        Dim m As MatchCollection = VOBJClasses.Support.StringFn.RegExMatch(str, currParser.r, currParser.ParserRegExOptions)

                        ' SplitFrom of -1 means start at the first match, index 0. With
                        ' SplitFromIsArrayDimension set, SplitFrom is instead the position of a
                        ' match whose text is read as the start index: SplitFrom 0 with a first
                        ' match of "2" starts at match 2. Text that is not a number, or a missing
                        ' match, yields -1.
                        If currParser.SplitFrom <> -1 Then
                            If currParser.SplitFromIsArrayDimension Then
                                Try
                                    splitFromEvaluated = CInt(m(currParser.SplitFrom).Value)
                                Catch ex As Exception
                                    splitFromEvaluated = -1
                                End Try
                            Else
                                splitFromEvaluated = currParser.SplitFrom
                            End If
                        Else
                            splitFromEvaluated = 0
                        End If

                        ' SplitTo of -1 means up to the last match. With no matches this gives -1,
                        ' which the validity check below treats as nothing to do. The
                        ' array-dimension form reads the end index from a match's text, as for
                        ' SplitFrom.
                        If currParser.SplitTo <> -1 Then
                            If currParser.SplitToIsArrayDimension Then
                                Try
                                    splitToEvaluated = CInt(m(currParser.SplitTo).Value)
                                Catch ex As Exception
                                    splitToEvaluated = -1
                                End Try
                            Else
                                splitToEvaluated = currParser.SplitTo
                            End If
                        Else
                            splitToEvaluated = m.Count - 1
                        End If

                        ' A -1 on either side stops the branch without results; a start greater
                        ' than the end just makes the loop run zero times.
                        ValidResults = (splitFromEvaluated <> -1) And _
                                        (splitToEvaluated <> -1)

                        If ValidResults Then
                            ' Worked example: with three matches "1", "22", "333", SplitFrom 1 and
                            ' SplitTo -1 give the range 1 to 2. If both pass OutputFormat, results
                            ' "1"→"22" and "2"→"333" are added and m_NumParsed rises by 2.
                            For ctr = splitFromEvaluated To splitToEvaluated
                                ' A position past the end of the collection raises inside the Try
                                ' and is skipped, so an over-large SplitTo only loses the missing
                                ' positions. Exceptions from a sub-parser are swallowed here too.
                                Try
                                    Dim m2 As System.Text.RegularExpressions.Match = m(ctr)
                                    If TypeTest(m2.Value, currParser.OutputFormat) Then
                                        If currParser.SubParser IsNot Nothing Then
                                            MyParser(currParser.SubParser, m2.Value.ToString)
                                        Else
                                            ' The Result name is the match position as text, not
                                            ' the matched value.
                                            m_ParseResults.Add(New Result(CStr(ctr), m2.Value, currParser.OutputFormat))
                                            m_NumParsed += 1
                                        End If
                                    End If
                                Catch ex As Exception
                                End Try
                            Next
                        End If
                    Else
                        'Match based on Column/Row - return a string
                        '   representing the column number. Use
                        '   StringFn.RegExMatch... class. Each match is a string
                        '   containing the match result and addtional "COLx" results
                        '   for each column.

                        Dim MatchGroups As List(Of Object) = _
                            StringFn.RegExMatchGroups(str, _
                                        currParser.r, currParser.ParserRegExOptions, currParser.NamedGroups)

                        ' Each element of MatchGroups is read as a String array holding a group
                        ' name at 0 and its text at 1; a Nothing list ends the branch with no
                        ' results.
                        If MatchGroups IsNot Nothing Then

                            If currParser.SplitFrom <> -1 Then
                                If currParser.SplitFromIsArrayDimension Then
                                    Try
                                        ' In array-dimension form the start index is the text,
                                        ' element 1, of the group entry at position SplitFrom.
                                        splitFromEvaluated = CInt(CType(MatchGroups(currParser.SplitFrom), String())(1))
                                    Catch ex As Exception
                                        splitFromEvaluated = -1
                                    End Try
                                Else
                                    splitFromEvaluated = currParser.SplitFrom
                                End If
                            Else
                                splitFromEvaluated = 0
                            End If

                            If currParser.SplitTo <> -1 Then
                                If currParser.SplitToIsArrayDimension Then
                                    Try
                                        splitToEvaluated = CInt(CType(MatchGroups(currParser.SplitTo), String())(1))
                                    Catch ex As Exception
                                        splitToEvaluated = -1
                                    End Try
                                Else
                                    splitToEvaluated = currParser.SplitTo
                                End If
                            Else
                                ' With an empty list this is -1, so no results are produced.
                                splitToEvaluated = MatchGroups.Count - 1
                            End If

                            ValidResults = (splitFromEvaluated <> -1) And _
                                            (splitToEvaluated <> -1)

                            If ValidResults Then
                                For ctr = splitFromEvaluated To splitToEvaluated
                                    Try
                                        ' An element that is not a String array, or has fewer than
                                        ' two items, raises inside the Try and is skipped.
                                        Dim m2 As String() = MatchGroups(ctr)
                                        If TypeTest(m2(1), currParser.OutputFormat) Then
                                            If currParser.SubParser IsNot Nothing Then
                                                MyParser(currParser.SubParser, m2(1).ToString)
                                            Else
                                                ' Group results are named by the group name from
                                                ' element 0 rather than by their position.
                                                m_ParseResults.Add(New Result(CStr(m2(0)), m2(1), currParser.OutputFormat))
                                                m_NumParsed += 1
                                            End If
                                        End If
                                    Catch ex As Exception
                                    End Try
                                Next
                            End If
                        End If
                    End If

                Case ParserTypes.RegExReplace
                    Dim s As New Object
                    ' The whole input is rewritten with r as the pattern and ParserReplace as the
                    ' replacement, giving exactly one candidate piece; SplitFrom and SplitTo play
                    ' no part in this branch.
                    s = VOBJClasses.Support.StringFn.RegExReplace(str, currParser.ParserReplace, _
                                                                  currParser.r, currParser.ParserRegExOptions, True)
                    If TypeTest(s.ToString, currParser.OutputFormat) Then
                        If currParser.SubParser IsNot Nothing Then
                            MyParser(currParser.SubParser, s.ToString)
                        Else
                            ' Stored under the fixed name RESULT, so several replace parsers in
                            ' one Parse give several results named RESULT, and the named lookup
                            ' returns the last of them.
                            m_ParseResults.Add(New Result("RESULT", s.ToString, currParser.OutputFormat))
                            m_NumParsed += 1
                        End If
                    End If


                Case ParserTypes.Split
                    Dim sa As New Object
                    ' This is the Visual Basic string Split, with the whole of r used as delimiter
                    ' text rather than as a regex; pieces are numbered from 0.
                    sa = Split(str, currParser.r)

                    'Get the lower and upper bound
                    '     as determined by either the .SplitTo, SplitFrom
                    '    and the .SplitFromIsArrayDimension,
                    '    .SplitToIsArrayDimension boolean values
                    If currParser.SplitFrom <> -1 Then
                        ' In array-dimension form the bound is the numeric value of the piece at
                        ' position SplitFrom. For "3,A,B,C,D" split on "," with SplitFrom 0
                        ' flagged, the start is piece 3, "C".
                        If currParser.SplitFromIsArrayDimension Then
                            Try
                                splitFromEvaluated = CInt(sa(currParser.SplitFrom))
                            Catch ex As Exception
                                splitFromEvaluated = -1
                            End Try
                        Else
                            splitFromEvaluated = currParser.SplitFrom
                        End If
                    Else
                        splitFromEvaluated = 0
                    End If

                    If currParser.SplitTo <> -1 Then
                        If currParser.SplitToIsArrayDimension Then
                            Try
                                splitToEvaluated = CInt(sa(currParser.SplitTo))
                            Catch ex As Exception
                                splitToEvaluated = -1
                            End Try
                        Else
                            splitToEvaluated = currParser.SplitTo
                        End If
                    Else
                        ' With SplitTo -1 the range runs to the last piece, UBound of the split
                        ' result.
                        splitToEvaluated = UBound(sa, 1)
                    End If

                    ValidResults = (splitFromEvaluated <> -1) And _
                                    (splitToEvaluated <> -1)

                    If ValidResults Then
                        ' Example: "A,B,C,D" split on "," with SplitFrom 1 and SplitTo 2 tests the
                        ' pieces "B" and "C" and stores them as results named "1" and "2". Unlike
                        ' the RegEx branches there is no Try, so a bound past the last piece
                        ' raises out of Parse.
                        For ctr = splitFromEvaluated To splitToEvaluated
                            If TypeTest(sa(ctr), currParser.OutputFormat) Then
                                If currParser.SubParser IsNot Nothing Then
                                    MyParser(currParser.SubParser, sa(ctr).ToString)
                                Else
                                    ' The piece position, as text, becomes the result name.
                                    m_ParseResults.Add(New Result(CStr(ctr), sa(ctr), currParser.OutputFormat))
                                    m_NumParsed += 1
                                End If
                            End If
                        Next
                    End If


                Case ParserTypes.substr
                    'Get truncated version of string
                    splitFromEvaluated = currParser.SplitFrom
                    ' Mid takes a start and a length, so the length is derived from the inclusive
                    ' end. SplitFrom 2 and SplitTo 4 on "ABCDEF" give length 3 and the piece
                    ' "BCD".
                    splitToEvaluated = currParser.SplitTo - splitFromEvaluated + 1
                    ' Input shorter than either bound yields nothing, so "ABC" with SplitTo 4 is
                    ' skipped rather than cut short.
                    If Len(str) >= splitFromEvaluated And Len(str) >= currParser.SplitTo Then
                        x = Mid(str, splitFromEvaluated, splitToEvaluated)
                        If TypeTest(x, currParser.OutputFormat) Then
                            If currParser.SubParser IsNot Nothing Then
                                MyParser(currParser.SubParser, x.ToString)
                            Else
                                m_ParseResults.Add(New Result("RESULT", x, currParser.OutputFormat))
                                m_NumParsed += 1
                            End If
                        End If
                    End If

                Case ParserTypes.left
                    'Get first N in string

                    splitFromEvaluated = currParser.SplitTo
                    ' SplitTo holds the count N here. Input shorter than N yields nothing: N 3 on
                    ' "AB" is skipped, while on "ABCDEF" the piece is "ABC".
                    If Len(str) >= splitFromEvaluated Then
                        x = Left(str, splitFromEvaluated)
                        If TypeTest(x, currParser.OutputFormat) Then
                            If currParser.SubParser IsNot Nothing Then
                                MyParser(currParser.SubParser, x.ToString)
                            Else
                                m_ParseResults.Add(New Result("RESULT", x, currParser.OutputFormat))
                                m_NumParsed += 1
                            End If
                        End If
                    End If
                Case ParserTypes.right
                    'Get last N in string
                    splitFromEvaluated = currParser.SplitFrom
                    ' SplitToIsArrayDimension switches the meaning of SplitFrom. When set, the
                    ' piece is everything from position SplitFrom to the end; otherwise it is the
                    ' last SplitFrom characters. For "ABCDEF" with SplitFrom 2 that is "BCDEF"
                    ' (length 6-2+1) or "EF".
                    If currParser.SplitToIsArrayDimension Then
                        splitToEvaluated = Len(str) - splitFromEvaluated + 1
                    Else
                        splitToEvaluated = splitFromEvaluated
                    End If
                    ' A length of zero or less, or one longer than the input, yields nothing;
                    ' flagged SplitFrom 8 on "ABCDEF" gives length -1 and is skipped.
                    If Len(str) >= splitToEvaluated And splitToEvaluated > 0 Then
                        x = Right(str, splitToEvaluated)
                        If TypeTest(x, currParser.OutputFormat) Then
                            If currParser.SubParser IsNot Nothing Then
                                MyParser(currParser.SubParser, x.ToString)
                            Else
                                m_ParseResults.Add(New Result("RESULT", x, currParser.OutputFormat))
                                m_NumParsed += 1
                            End If
                        End If
                    End If
            End Select
        End Sub


#End Region

#Region "   Class TypeChecks"

        'This is a no no right now, ad the class has not been fully implemented.
        '   Use MSScript Control instead to add to list.
        <Serializable()> _
        Friend Class TypeChecks


            'Return the Regular expression for parsing
            <Serializable()> _
            Friend Class Checks
                ''' <summary>
                ''' The test in TypeTest uses only Regex; Name and Description are labels kept
                ''' alongside the pattern.
                ''' </summary>
                Public Property Regex() As String
                    Get
                        Return m_Regex
                    End Get
                    Set(ByVal value As String)
                        m_Regex = value
                    End Set
                End Property
                Private m_Regex As String

                Public Property Name() As String
                    Get
                        Return m_Name
                    End Get
                    Set(ByVal value As String)
                        m_Name = value
                    End Set
                End Property

                Public Property Description() As String
                    Get
                        Return m_Description
                    End Get
                    Set(ByVal value As String)
                        m_Description = value
                    End Set
                End Property

                Private m_Name As String
                Private m_Description As String
            End Class


            ''' <summary>
            ''' The position in this list is what a CheckTypes value selects in TypeTest.
            ''' </summary>
            Private m_RegExs As List(Of Checks)

            'Constructor 1
            Public Sub New()
                ' Fourteen checks are added in a fixed order. Inserting or reordering one shifts
                ' every later position and changes which pattern each CheckTypes value selects.
                m_RegExs = New List(Of TypeChecks.Checks)

                ' Every pattern is anchored with ^ and $, so the whole piece must fit the pattern,
                ' not just part of it.
                AddCheck("^[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?$", "Scientific Floating Point", "-0.124530E-01, 1.09420, .11400, 313 etc.")
                AddCheck("^[-+]?[0-9]*\.?[0-9]+\b$", "Float", "1.09, +12, .012, -0.213")
                AddCheck("^((1)|(1\.0+)|(((0\.)|(\.))\d*))$", "RGB Float", "1.0000, 0.9122, .12342, 1 etc.")
                AddCheck("^(2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)$", "RGB 1 Byte Decimal (0-255)", "")
                AddCheck("^(?<!\S)\d+(?!\S)$", "Unsiged Integer", "1233, 12 (not -12 and also not 12.213) etc.")
                AddCheck("^[-+]?\b\d+\b$", "Signed Integer", "-123, +1, 213")
                AddCheck("^(100|[1-9]\d|0?[1-9])$", "1-100", "")
                AddCheck("^\b0[xX][0-9a-fA-F]+\b$", "Hex (C-Style)", "0xF 0X0a etc.")
                AddCheck("^&[hH][0-9a-fA-F]+[&]*$", "Hex (VB-Style)", "&hF, &H0F, &H0a& etc.")
                AddCheck("^[1-9]\d{0,1}$", "Color ID (1-99)", "")
                AddCheck("^\w+$", "String w/o WhiteSpaces", "")
                AddCheck("^[\w\040\-_\d]+$", "String w digits, space character, and/or _ and - characters", "ABC or AB07 OR 'AB C' or A-7-9_h")
                AddCheck("^\b0[xX][0-9a-fA-F]{3}\b$", "Hex (C-Style) 3 Bytes", "0xfff or 0XAAA")
                AddCheck("^\b0[xX][0-9a-fA-F]{6}\b$", "Hex (C-Style) 6 Bytes", "0xffffff or 0XAAAAAA")
            End Sub

            Public ReadOnly Property Count() As Int32
                Get
                    Return m_RegExs.Count
                End Get
            End Property

            ''' <summary>
            ''' Out-of-range positions raise from List.Item, which is how an unknown CheckTypes
            ''' value fails in TypeTest.
            ''' </summary>
            Default Public ReadOnly Property item(ByVal idx As Int32) As Checks
                Get
                    Return m_RegExs.Item(idx)
                End Get
            End Property

            ''' <summary>
            ''' Live list of the checks in the order they were added.
            ''' </summary>
            Public ReadOnly Property items() As List(Of Checks)
                Get
                    Return m_RegExs
                End Get
            End Property

            ''' <summary>
            ''' Wraps one pattern with its name and description and appends it, so its position is
            ''' the count before the call.
            ''' </summary>
            Private Sub AddCheck(ByVal RegExpr As String, ByVal Name As String, ByVal Description As String)
                Dim chk As New Checks
                chk.Regex = RegExpr
                chk.Name = Name
                chk.Description = Description
                m_RegExs.Add(chk)
            End Sub

        End Class

#End Region


        'Create once we get the check class (maybe a listing of the the above
        'classes in an array, that have more details (description, etc.)
        'Use to retrieve the nth selection of a match and/or parse.
        <Serializable()> _
        Friend Class Result


            ''' <summary>
            ''' Name is the piece's position, group name or RESULT. value is the raw text that
            ''' passed the check, not converted to a number. type records the OutputFormat it was
            ''' checked against.
            ''' </summary>
            Public Sub New(Optional ByVal name As String = "", Optional ByVal value As Object = Nothing, Optional ByVal type As CheckTypes = CheckTypes.None)
                m_name = name
                m_value = value
                m_type = type
            End Sub

            Public Property Name() As String
                Get
                    Return m_name
                End Get
                Set(ByVal value As String)
                    m_name = value
                End Set
            End Property

            Public Property value() As Object
                Get
                    Return m_value
                End Get
                Set(ByVal value As Object)
                    m_value = value
                End Set
            End Property

            Public Property type() As CheckTypes
                Get
                    Return m_type
                End Get
                Set(ByVal value As CheckTypes)
                    m_type = value
                End Set
            End Property


            Private m_name As String
            Private m_value As Object
            Private m_type As CheckTypes

        End Class


        'Define a match we want to evaluate - either defined as a string or 
        'regular expression.
        <Serializable()> _
        Public Class Match

            ''' <summary>
            ''' The general form defaults to a regex rule with no options; TextCompare is stored
            ''' even for regex rules, where CheckMatches does not read it.
            ''' </summary>
            Public Sub New(ByVal Match As String, _
                           Optional ByVal MatchType As MatchTypes = MatchTypes.RegEx, _
                           Optional ByVal RegExOpt As RegexOptions = RegexOptions.None, _
                           Optional ByVal comp As CompareMethod = CompareMethod.Text)
                m_Match = Match
                m_MatchType = MatchType
                m_MatchRegExOptions = RegExOpt
                m_TextCompare = comp

            End Sub

            ''' <summary>
            ''' Regex rule with options; TextCompare stays at the enum default,
            ''' CompareMethod.Binary, which only matters if MatchType is later changed to Str.
            ''' </summary>
            Public Sub New(ByVal match As String, ByVal regexopt As RegexOptions)
                m_Match = match
                m_MatchRegExOptions = regexopt
                m_MatchType = MatchTypes.RegEx
            End Sub

            ''' <summary>
            ''' Literal rule; MatchRegExOptions stays at RegexOptions.None.
            ''' </summary>
            Public Sub New(ByVal match As String, ByVal comp As CompareMethod)
                m_Match = match
                m_MatchType = MatchTypes.Str
                m_TextCompare = comp
            End Sub

            ''' <summary>
            ''' Copy constructor used by Matches.Add; with Nothing it builds an empty literal rule
            ''' using text comparison.
            ''' </summary>
            Public Sub New(Optional ByVal myMatch As Match = Nothing)
                If Not myMatch Is Nothing Then
                    m_Match = myMatch.q
                    m_MatchType = myMatch.MatchType
                    m_MatchRegExOptions = myMatch.MatchRegExOptions
                    m_TextCompare = myMatch.TextCompare
                Else
                    m_Match = ""
                    m_MatchType = MatchTypes.Str
                    m_MatchRegExOptions = RegexOptions.None
                    m_TextCompare = CompareMethod.Text
                End If
            End Sub

            ''' <summary>
            ''' Holds the pattern for a RegEx rule or the literal text for a Str rule.
            ''' </summary>
            Public Property q() As String
                Get
                    Return m_Match
                End Get
                Set(ByVal value As String)
                    m_Match = value
                End Set
            End Property
            Public Property MatchType() As MatchTypes
                Get
                    Return m_MatchType
                End Get
                Set(ByVal value As MatchTypes)
                    m_MatchType = value
                End Set
            End Property
            Public Property MatchRegExOptions() As RegexOptions
                Get
                    Return m_MatchRegExOptions
                End Get
                Set(ByVal value As RegexOptions)
                    m_MatchRegExOptions = value
                End Set
            End Property
            Public Property TextCompare() As CompareMethod
                Get
                    Return m_TextCompare
                End Get
                Set(ByVal value As CompareMethod)
                    m_TextCompare = value
                End Set
            End Property

            Private m_Match As String
            Private m_MatchType As MatchTypes
            Private m_MatchRegExOptions As RegexOptions
            Private m_TextCompare As CompareMethod


        End Class

        'Parse a value and return a parsed value. Optionally can 
        '   also define a Mapper object for that parser, so when the 
        '   Matches.ParseResults enumeration returns the value of it
        '   is the value of the Mapper, 
        <Serializable()> _
        Public Class Parser

#Region "   Class Parser Variables"

            Private m_ParserType As ParserTypes
            Private m_ParserRegExOptions As RegexOptions
            Private m_ParserTextCompare As CompareMethod
            Private m_Parser As String                              'RegExOrStringToMatch or a start end string position\
            ''' <summary>
            ''' Replacement text, read only by the RegExReplace branch of MyParser.
            ''' </summary>
            Private m_ParserReplace As String
            ''' <summary>
            ''' Start bound, character count or start position, depending on ParserType; -1 means
            ''' unset.
            ''' </summary>
            Private m_SplitFrom As Int32
            ''' <summary>
            ''' When True, SplitFrom points at a match, group or split piece whose numeric text
            ''' gives the start index; RegEx and Split branches read it.
            ''' </summary>
            Private m_SplitFromIsArrayDimension As Boolean = False
            ''' <summary>
            ''' End bound for RegEx and Split, inclusive end position for substr and character count
            ''' for Left; -1 means unset.
            ''' </summary>
            Private m_SplitTo As Int32
            ''' <summary>
            ''' For RegEx and Split, makes SplitTo point at a piece whose text gives the end index;
            ''' for Right it switches from last-N-characters to from-position-N.
            ''' </summary>
            Private m_SplitToIsArrayDimension As Boolean = False
            ''' <summary>
            ''' Selects the TypeChecks pattern every piece must pass before it is stored or passed
            ''' on.
            ''' </summary>
            Private m_OutputFormat As CheckTypes
            ''' <summary>
            ''' Read only by the RegEx branch; True switches MyParser to named-group output.
            ''' </summary>
            Private m_GroupMatch As Boolean
            '                           Group names (starting with COL, but not limited to) that you want 
            '                           returned. The output will be a List of String Arrays. Each Array will have
            '                           A member (0) set to the "NamedGroup(x)" name and member (1) to the RESULT
            Private m_NamedGroups As List(Of String)
            ''' <summary>
            ''' Optional next parser. When set, accepted pieces go to it instead of into the
            ''' results, so chains of any length end in the parser that writes.
            ''' </summary>
            Private m_SubParser As Parser

#End Region

#Region "    Class Constructor "

            'Constructor 1
            'SplitFrom and to specify the start and end of match only
            '    or entire parse (if no match specified)
            Public Sub New(ByVal ParserType As ParserTypes, _
                           Optional ByVal Parser As String = "", _
                           Optional ByVal SplitFrom As Int32 = -1, _
                           Optional ByVal SplitFromIsArrayDimension As Boolean = False, _
                           Optional ByVal SplitTo As Int32 = -1, _
                           Optional ByVal SplitToIsArrayDimension As Boolean = False, _
                           Optional ByVal SubParser As Parser = Nothing, _
                           Optional ByVal OutputFormat As CheckTypes = CheckTypes.None, _
                           Optional ByVal RegExOpt As RegexOptions = IgnoreCase, _
                           Optional ByVal Comp As CompareMethod = CompareMethod.Text, _
                           Optional ByVal ParserReplace As String = "", _
                           Optional ByVal GroupMatch As Boolean = False, _
                           Optional ByVal NamedGroups As List(Of String) = Nothing)

                ' Stores the settings as given; nothing is checked here, since AddParser does the
                ' checks.
                m_ParserType = ParserType
                m_Parser = Parser
                m_SplitFrom = SplitFrom
                m_SplitFromIsArrayDimension = SplitFromIsArrayDimension
                m_SplitTo = SplitTo
                m_SplitToIsArrayDimension = SplitToIsArrayDimension
                If Not SubParser Is Nothing Then
                    m_SubParser = SubParser
                Else
                    m_SubParser = Nothing
                End If
                ' OutputFormat None is replaced by StringNoWhite, so parsers built here always get
                ' a real check; RegExOpt defaults to case-insensitive through the IgnoreCase
                ' constant.
                If OutputFormat <> CheckTypes.None Then m_OutputFormat = OutputFormat Else m_OutputFormat = CheckTypes.StringNoWhite
                m_ParserRegExOptions = RegExOpt
                m_ParserTextCompare = Comp
                m_ParserReplace = ParserReplace
                m_GroupMatch = GroupMatch
                m_NamedGroups = NamedGroups

            End Sub

            Public Sub New(ByVal parser As String, ByVal OutputFormat As CheckTypes, ByVal RegExOpt As RegexOptions, _
                           Optional ByVal splitfrom As Int32 = -1, Optional ByVal SplitFromIsArrayDimension As Boolean = False, _
                           Optional ByVal splitto As Int32 = -1, Optional ByVal SplitToIsArrayDimension As Boolean = False, _
                           Optional ByVal SubParser As Parser = Nothing)
                ' Regex parser without group matching; NamedGroups stays Nothing, and OutputFormat
                ' is stored as given, None included.
                m_ParserType = ParserTypes.RegEx
                m_OutputFormat = OutputFormat
                m_ParserRegExOptions = RegExOpt
                m_Parser = parser
                m_SplitFrom = splitfrom
                m_SplitFromIsArrayDimension = SplitFromIsArrayDimension
                m_SplitTo = splitto
                m_SplitToIsArrayDimension = SplitToIsArrayDimension
                m_GroupMatch = False
                m_ParserTextCompare = CompareMethod.Text
                If Not SubParser Is Nothing Then
                    m_SubParser = SubParser
                Else
                    m_SubParser = Nothing
                End If
                m_ParserReplace = ""
            End Sub

            'Simple overload for reg Ex match on parse. No longer needed now that type is added
            '   Leave for legacy code purposes.
            Public Sub New(ByVal parser As String, ByVal OutputFormat As CheckTypes, ByVal RegExOpt As RegexOptions, _
                           ByVal splitfrom As Int32, ByVal SplitFromIsArrayDimension As Boolean, _
                           ByVal splitto As Int32, ByVal SplitToIsArrayDimension As Boolean, _
                           ByVal GroupMatch As Boolean, ByVal NamedGroups As List(Of String), _
                           Optional ByVal SubParser As Parser = Nothing)
                ' Regex parser that may use group matching; m_GroupMatch is first cleared and then
                ' set from GroupMatch at the end, so the argument decides.
                m_ParserType = ParserTypes.RegEx
                m_OutputFormat = OutputFormat
                m_ParserRegExOptions = RegExOpt
                m_Parser = parser
                m_SplitFrom = splitfrom
                m_SplitFromIsArrayDimension = SplitFromIsArrayDimension
                m_SplitTo = splitto
                m_SplitToIsArrayDimension = SplitToIsArrayDimension
                m_GroupMatch = False
                m_ParserTextCompare = CompareMethod.Text
                If Not SubParser Is Nothing Then
                    m_SubParser = SubParser
                Else
                    m_SubParser = Nothing
                End If
                m_ParserReplace = ""
                m_GroupMatch = GroupMatch
                m_NamedGroups = NamedGroups
            End Sub

            'Regex Replace
            Public Sub New(ByVal parser As String, ByVal ParserReplace As String, _
                           ByVal outputformat As CheckTypes, ByVal RegexOpt As RegexOptions, _
                           Optional ByVal SubParser As Parser = Nothing)

                ' SplitFrom and SplitTo are set to -1 because the replace branch in MyParser does
                ' not read them.
                m_ParserType = ParserTypes.RegExReplace
                m_OutputFormat = outputformat
                m_ParserRegExOptions = RegexOpt
                m_Parser = parser
                m_ParserReplace = ParserReplace
                m_GroupMatch = False
                m_SplitFrom = -1
                m_SplitTo = -1
                If Not SubParser Is Nothing Then
                    m_SubParser = SubParser
                Else
                    m_SubParser = Nothing
                End If
                m_SplitFromIsArrayDimension = False
                m_SplitToIsArrayDimension = False
                m_ParserTextCompare = CompareMethod.Text

            End Sub

            'substring parser
            Public Sub New(ByVal splitfrom As Int32, ByVal splitto As Int32, ByVal outputformat As CheckTypes, Optional ByVal SubParser As Parser = Nothing)
                ' substr uses 1-based positions, as Mid does, and both bounds are inclusive.
                m_ParserType = ParserTypes.substr
                m_SplitTo = splitto
                m_SplitFrom = splitfrom
                m_OutputFormat = outputformat
                m_GroupMatch = False
                m_ParserRegExOptions = RegexOptions.None
                m_SplitFromIsArrayDimension = False
                m_SplitToIsArrayDimension = False
                m_ParserTextCompare = CompareMethod.Text
                If Not SubParser Is Nothing Then
                    m_SubParser = SubParser
                Else
                    m_SubParser = Nothing
                End If
                m_Parser = ""
                m_ParserReplace = ""
            End Sub

            'Left parser
            Public Sub New(ByVal splitto As Int32, ByVal outputformat As CheckTypes, Optional ByVal SubParser As Parser = Nothing)
                ' Left keeps its character count in SplitTo, and SplitFrom is -1.
                m_ParserType = ParserTypes.Left
                m_SplitTo = splitto
                m_OutputFormat = outputformat
                m_GroupMatch = False
                m_SplitFrom = -1
                m_ParserRegExOptions = RegexOptions.None
                m_SplitFromIsArrayDimension = False
                m_SplitToIsArrayDimension = False
                m_ParserTextCompare = CompareMethod.Text
                If Not SubParser Is Nothing Then
                    m_SubParser = SubParser
                Else
                    m_SubParser = Nothing
                End If
                m_Parser = ""
                m_ParserReplace = ""
            End Sub

            'Right Parser
            Public Sub New(ByVal splitfrom As Int32, ByVal splitfromisarray As Boolean, ByVal outputformat As CheckTypes, Optional ByVal SubParser As Parser = Nothing)
                ' Right keeps its count or start position in SplitFrom. SplitToIsArrayDimension is
                ' left False, so MyParser takes the last SplitFrom characters unless that property
                ' is set afterwards.
                m_ParserType = ParserTypes.Right
                m_SplitFrom = splitfrom
                m_SplitFromIsArrayDimension = False
                m_OutputFormat = outputformat
                m_GroupMatch = False
                m_SplitTo = -1
                m_ParserRegExOptions = RegexOptions.None
                m_SplitToIsArrayDimension = False
                m_ParserTextCompare = CompareMethod.Text
                If Not SubParser Is Nothing Then
                    m_SubParser = SubParser
                Else
                    m_SubParser = Nothing
                End If
                m_Parser = ""
                m_ParserReplace = ""
            End Sub


            'Split parser
            Public Sub New(ByVal parser As String, ByVal splitfrom As Int32, _
                           ByVal splitfromisarray As Boolean, ByVal splitto As Int32, _
                           ByVal splittoisarray As Boolean, ByVal outputformat As CheckTypes, _
                           Optional ByVal SubParser As Parser = Nothing)
                ' Split keeps its delimiter in m_Parser, read back through r.
                m_ParserType = ParserTypes.Split
                m_Parser = parser
                m_SplitFrom = splitfrom
                m_SplitFromIsArrayDimension = splitfromisarray
                m_SplitTo = splitto
                m_SplitToIsArrayDimension = splittoisarray
                m_GroupMatch = False
                m_OutputFormat = outputformat
                If Not SubParser Is Nothing Then
                    m_SubParser = SubParser
                Else
                    m_SubParser = Nothing
                End If
                m_ParserRegExOptions = RegexOptions.None
                m_ParserTextCompare = CompareMethod.Text
                m_ParserReplace = ""
            End Sub

            'Parser copy constructor
            Public Sub New(Optional ByVal Parser As Parser = Nothing)
                ' Copies every setting. SubParser and NamedGroups are copied as references, so the
                ' copy and the original share the same sub-parser object and name list.
                If Not Parser Is Nothing Then

                    m_ParserType = Parser.ParserType
                    m_Parser = Parser.r
                    m_SplitFrom = Parser.SplitFrom
                    m_SplitFromIsArrayDimension = Parser.SplitFromIsArrayDimension
                    m_SplitTo = Parser.SplitTo
                    m_SplitToIsArrayDimension = Parser.SplitToIsArrayDimension
                    If Not Parser.SubParser Is Nothing Then
                        m_SubParser = Parser.SubParser
                    Else
                        m_SubParser = Nothing
                    End If
                    m_GroupMatch = Parser.GroupMatch
                    m_NamedGroups = Parser.NamedGroups
                    m_OutputFormat = Parser.OutputFormat
                    m_ParserRegExOptions = Parser.ParserRegExOptions
                    m_ParserTextCompare = Parser.ParserTextCompare
                    m_ParserReplace = Parser.ParserReplace
                Else
                    ' With Nothing, builds an empty RegEx parser with unset bounds and
                    ' OutputFormat None.
                    m_ParserType = ParserTypes.RegEx
                    m_Parser = ""
                    m_SplitFrom = -1
                    m_SplitFromIsArrayDimension = False
                    m_SplitTo = -1
                    m_SplitToIsArrayDimension = False
                    m_SubParser = Nothing
                    m_OutputFormat = CheckTypes.None
                    m_ParserRegExOptions = RegexOptions.None
                    m_ParserTextCompare = CompareMethod.Text
                    m_ParserReplace = ""
                    m_GroupMatch = False
                    m_NamedGroups = Nothing
                End If

            End Sub


#End Region

#Region "   Class Parser Properties"

            Public Property ParserType() As ParserTypes
                Get
                    Return m_ParserType
                End Get
                Set(ByVal value As ParserTypes)
                    m_ParserType = value
                End Set
            End Property

            ''' <summary>
            ''' Pattern for RegEx and RegExReplace, delimiter for Split; substr, Left and Right do
            ''' not read it.
            ''' </summary>
            Public Property r() As String
                Get
                    Return m_Parser
                End Get
                Set(ByVal value As String)
                    m_Parser = value
                End Set
            End Property

            Public Property ParserRegExOptions() As RegexOptions
                Get
                    Return m_ParserRegExOptions
                End Get
                Set(ByVal value As RegexOptions)
                    m_ParserRegExOptions = value
                End Set
            End Property

            Public Property ParserTextCompare() As CompareMethod
                Get
                    Return m_ParserTextCompare
                End Get
                Set(ByVal value As CompareMethod)
                    m_ParserTextCompare = value
                End Set
            End Property

            Public Property SplitFrom() As Int32
                Get
                    Return m_SplitFrom
                End Get
                Set(ByVal value As Int32)
                    m_SplitFrom = value
                End Set
            End Property

            Public Property SplitFromIsArrayDimension() As Boolean
                Get
                    Return m_SplitFromIsArrayDimension
                End Get
                Set(ByVal value As Boolean)
                    m_SplitFromIsArrayDimension = value
                End Set
            End Property

            Public Property SplitTo() As Int32
                Get
                    Return m_SplitTo
                End Get
                Set(ByVal value As Int32)
                    m_SplitTo = value
                End Set
            End Property

            Public Property SplitToIsArrayDimension() As Boolean
                Get
                    Return m_SplitToIsArrayDimension
                End Get
                Set(ByVal value As Boolean)
                    m_SplitToIsArrayDimension = value
                End Set
            End Property

            Public Property ParserReplace() As String
                Get
                    Return m_ParserReplace
                End Get
                Set(ByVal value As String)
                    m_ParserReplace = value
                End Set
            End Property

            Public Property GroupMatch() As Boolean
                Get
                    Return m_GroupMatch
                End Get
                Set(ByVal value As Boolean)
                    m_GroupMatch = value
                End Set
            End Property

            ''' <summary>
            ''' Group names passed to StringFn.RegExMatchGroups when GroupMatch is True.
            ''' </summary>
            Public Property NamedGroups() As List(Of String)
                Get
                    Return m_NamedGroups
                End Get
                Set(ByVal value As List(Of String))
                    m_NamedGroups = value
                End Set
            End Property

            Public Property OutputFormat() As CheckTypes
                Get
                    Return m_OutputFormat
                End Get
                Set(ByVal value As CheckTypes)
                    m_OutputFormat = value
                End Set
            End Property

            Public Property SubParser() As Parser
                Get
                    Return m_SubParser
                End Get
                Set(ByVal value As Parser)
                    m_SubParser = value
                End Set
            End Property

#End Region

#Region "   Class Mapper"

            ''' <summary>
            ''' Ties a parser index, ParseID, to a map kind, a map object and a map string;
            ''' AddMapper stores copies of these.
            ''' </summary>
            <Serializable()> _
            Public Class Mapper

#Region "   Class Variables"
                Private m_ParseID As Int32
                ''' <summary>
                ''' Nothing stands for the enum's zero value, which the constructors treat as not
                ''' chosen.
                ''' </summary>
                Private m_MapID As ImportValueMapper
                Private m_MapObj As Object
                Private m_MapStr As String

#End Region

#Region "   Class Constructors"

                'Constructor 1
                Public Sub New(ByVal ParseID As Int32, _
                               Optional ByVal MapID As ImportValueMapper = Nothing, _
                               Optional ByVal MapObj As Object = Nothing, _
                               Optional ByVal MapStr As String = "")
                    ' When MapID is not given, the kind follows from which value is supplied:
                    ' MapObj alone gives ColorMapped, and MapStr alone gives TransPEval. With
                    ' both, the later check wins and MapID ends as TransPEval. A non-zero MapID is
                    ' never overridden.
                    m_ParseID = ParseID
                    m_MapID = MapID
                    If MapObj IsNot Nothing Then m_MapObj = MapObj
                    If MapObj IsNot Nothing And MapID = Nothing Then m_MapID = ImportValueMapper.ColorMapped
                    ' An empty MapStr leaves the field Nothing, not the empty string.
                    If MapStr <> "" Then m_MapStr = MapStr
                    If MapStr <> "" And MapID = Nothing Then m_MapID = ImportValueMapper.TransPEval
                End Sub

                ''' <summary>
                ''' Object form: a non-Nothing object sets ColorMapped; for Nothing only ParseID is
                ''' set.
                ''' </summary>
                Public Sub New(ByVal ParseID As Int32, ByVal MapObj As Object)
                    m_ParseID = ParseID
                    If Not MapObj Is Nothing Then
                        m_MapID = ImportValueMapper.ColorMapped
                        m_MapObj = MapObj
                    End If
                End Sub

                ''' <summary>
                ''' String form; an empty string leaves MapID and MapStr at their defaults.
                ''' </summary>
                Public Sub New(ByVal ParseID As Int32, ByVal MapStr As String)
                    m_ParseID = ParseID
                    If MapStr <> "" Then
                        m_MapID = ImportValueMapper.TransPEval
                        m_MapStr = MapStr
                    End If
                End Sub

                ''' <summary>
                ''' Copy constructor used by AddMapper; MapObj is assigned, not cloned. With Nothing
                ''' it gives ParseID 0 and an empty MapStr.
                ''' </summary>
                Public Sub New(ByVal Map As Mapper)

                    If Not Map Is Nothing Then
                        m_ParseID = Map.ParseID
                        m_MapID = Map.MapID
                        m_MapObj = Map.MapObj
                        m_MapStr = Map.MapStr
                    Else
                        m_ParseID = 0
                        m_MapID = Nothing
                        m_MapObj = Nothing
                        m_MapStr = ""
                    End If
                End Sub

#End Region

#Region "   Class Properties"

                Public Property ParseID() As Int32
                    Get
                        Return m_ParseID
                    End Get
                    Set(ByVal value As Int32)
                        m_ParseID = value
                    End Set
                End Property

                Public Property MapID() As ImportValueMapper
                    Get
                        Return m_MapID
                    End Get
                    Set(ByVal value As ImportValueMapper)
                        m_MapID = value
                    End Set
                End Property

                Public Property MapObj() As Object
                    Get
                        Return m_MapObj
                    End Get
                    Set(ByVal value As Object)
                        m_MapObj = value
                    End Set
                End Property

                Public Property MapStr() As String
                    Get
                        Return m_MapStr
                    End Get
                    Set(ByVal value As String)
                        m_MapStr = value
                    End Set
                End Property


#End Region

            End Class


#End Region

        End Class

    End Class

End Namespace
