' Describes one text marker and decides through Check whether a given line carries it. The marker
' is either literal text, compared with VB string functions under the chosen CompareMethod at the
' start, end or anywhere in the line, or a regular expression passed to StringFn.RegExTest with
' the stored options. The properties are plain read/write wrappers over the fields. A marker can
' be built through the optional constructor arguments or adjusted afterwards, and Check reads the
' current values on every call.
Imports VOBJClasses.Enums
Imports VOBJClasses.Support

Namespace Import.Parsing


    <System.Serializable()> _
<System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class BlockMarker

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Value As String

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Type As BlockMarkerTypes

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_RegexOptions As Text.RegularExpressions.RegexOptions

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_TextCompare As CompareMethod

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_MarkerLocation As MarkerLocations

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_PreCleaning_MoveMarkerSepLine As Boolean


        ''' <summary>
        ''' Every argument is optional, so New() gives a literal, case-insensitive
        ''' (CompareMethod.Text), anywhere-in-line marker whose text is set later through Value.
        ''' </summary>
        Public Sub New(Optional ByVal val As String = "", _
           Optional ByVal typ As BlockMarkerTypes = BlockMarkerTypes.LiteralText, _
           Optional ByVal RegExOpt As Text.RegularExpressions.RegexOptions = Text.RegularExpressions.RegexOptions.None, _
           Optional ByVal comp As CompareMethod = CompareMethod.Text, _
           Optional ByVal mloc As MarkerLocations = MarkerLocations.AnyWhereInLine, _
           Optional ByVal cleanup As Boolean = False)

            m_Value = val
            m_Type = typ
            m_RegexOptions = RegExOpt
            m_TextCompare = comp
            m_MarkerLocation = mloc
            m_PreCleaning_MoveMarkerSepLine = cleanup
        End Sub

        Public Property Value() As String
            Get
                Return m_Value
            End Get
            Set(ByVal value As String)
                m_Value = value
            End Set
        End Property

        Public Property Type() As BlockMarkerTypes
            Get
                Return m_Type
            End Get
            Set(ByVal value As BlockMarkerTypes)
                m_Type = value
            End Set
        End Property

        Public Property RegExOptions() As Text.RegularExpressions.RegexOptions
            Get
                Return m_RegexOptions
            End Get
            Set(ByVal value As Text.RegularExpressions.RegexOptions)
                m_RegexOptions = value
            End Set
        End Property

        Public Property TextCompare() As Microsoft.VisualBasic.CompareMethod
            Get
                Return m_TextCompare
            End Get
            Set(ByVal value As Microsoft.VisualBasic.CompareMethod)
                m_TextCompare = value
            End Set
        End Property

        Public Property MarkerLocation() As MarkerLocations
            Get
                Return m_MarkerLocation
            End Get
            Set(ByVal value As MarkerLocations)
                m_MarkerLocation = value
            End Set
        End Property

        ''' <summary>
        ''' This value is only stored and exposed here; Check does not read it.
        ''' </summary>
        Public Property PreCleaning_MoveMarkerSepLine() As Boolean
            Get
                Return m_PreCleaning_MoveMarkerSepLine
            End Get
            Set(ByVal value As Boolean)
                m_PreCleaning_MoveMarkerSepLine = value
            End Set
        End Property

        ''' <summary>
        ''' Returns True when str carries the marker and False otherwise, including for a Type or
        ''' MarkerLocation that no Case handles. For RegEx, MarkerLocation and TextCompare are
        ''' ignored, so any anchoring must live in the pattern itself.
        ''' </summary>
        Public Function Check(ByVal str As String) As Boolean
            Dim Result As Boolean = False
            Select Case Me.Type
                Case BlockMarkerTypes.RegEx
                    Result = StringFn.RegExTest(str, Me.Value, Me.RegExOptions)
                Case BlockMarkerTypes.LiteralText
                    Select Case Me.MarkerLocation
                        Case MarkerLocations.BeginOfLine
                            ' Compares the first Len(Value) characters of the line. Example: Value
                            ' "BEGIN", line "begin face", Text compare: Left gives "begin",
                            ' StrComp returns 0, so the result is True; under CompareMethod.Binary
                            ' it would be False.
                            If StrComp(Microsoft.VisualBasic.Left(str, Len(Me.Value)), Me.Value, Me.TextCompare) = 0 Then Result = True
                        Case MarkerLocations.EndOfLine
                            ' Same test against the last Len(Value) characters. When the line is
                            ' shorter than the marker, Right returns the whole line, which then
                            ' cannot compare equal.
                            If StrComp(Microsoft.VisualBasic.Right(str, Len(Me.Value)), Me.Value, Me.TextCompare) = 0 Then Result = True
                        Case MarkerLocations.AnyWhereInLine
                            ' InStr is 1-based and returns 0 when the text is absent, so any
                            ' positive position means found.
                            If InStr(str, Me.Value, Me.TextCompare) > 0 Then Result = True
                    End Select
            End Select
            Return Result
        End Function


    End Class

End Namespace
