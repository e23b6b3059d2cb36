' Reads vertex and polygon totals out of a single header line, and holds the settings used to
' parse polygon data. Each of the three count classes does all its work in its constructor. It
' asks the supplied Matches which parser fits the line and runs that parser. It then reads the
' counts by placeholder code when the parser defines named groups, and by result position
' otherwise. Results come back through ByRef arguments. PolyParser stores the Matches for polygon
' points, an optional Matches for point counts, and flags describing what the point matches also
' capture.
Namespace Import.Parsing
    <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class GlobalCountMatches
        ''' <summary>
        ''' The constructor is the whole operation, and the instance keeps nothing afterwards.
        ''' Success is written only after a parser has matched and returned results, so a caller
        ''' should set it to False beforehand or an earlier True remains after a non-matching line.
        ''' </summary>
        Sub New(ByVal M As Matches, ByVal str As String, ByRef iPolyCount As Integer, ByRef iVertexCOunt As Integer, ByRef Success As Boolean)
            Dim iPolyPointcnt As Integer = 0
            Dim iVertexCnt As Integer = 0
            ' CheckMatches returns the index of the parser that fits the line, or -1 when none
            ' does, which skips all further work.
            Dim Item As Integer = M.CheckMatches(str)
            If Item <> -1 Then
                ' Parse fills in the results that both branches below read. A count of zero or
                ' less leaves every output untouched.
                Dim ResultCount As Integer = M.Parse(str, Item)
                If ResultCount > 0 Then
                    ' With named groups, the values are fetched by the placeholder codes GVCNT and
                    ' GPCNT. A missing group, or a value that cannot become an Integer, throws and
                    ' is turned into Success = False.
                    If M.Parsers(Item).NamedGroups IsNot Nothing Then
                        Try
                            iVertexCnt = M("GVCNT").value
                            iPolyPointcnt = M("GPCNT").value
                            Success = True
                        Catch ex As Exception
                            Success = False
                        End Try
                    Else
                        ' Without named groups the order is fixed: result 0 is the vertex count
                        ' and result 1 is the polygon count. A parser that yields only one result
                        ' throws on index 1 and reports failure.
                        Try
                            iVertexCnt = M.ParseResults(0).value
                            iPolyPointcnt = M.ParseResults(1).value
                            Success = True
                        Catch ex As Exception
                            Success = False
                        End Try
                    End If
                    ' Both outputs are copied only when both reads succeeded, so a half-read line
                    ' never sets one count without the other.
                    If Success Then
                        iVertexCOunt = iVertexCnt
                        iPolyCount = iPolyPointcnt

                    End If
                End If
            End If
        End Sub
    End Class
    <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class ObjVertexCountMatches
        ''' <summary>
        ''' Same flow as GlobalCountMatches, but reads only GVCNT, or result 0 when the parser has
        ''' no named groups.
        ''' </summary>
        Sub New(ByVal M As Matches, ByVal str As String, ByRef iVertexCOunt As Integer, ByRef Success As Boolean)
            Dim iVertexCnt As Integer = 0
            Dim Item As Integer = M.CheckMatches(str)
            If Item <> -1 Then
                Dim ResultCount As Integer = M.Parse(str, Item)
                If ResultCount > 0 Then
                    If M.Parsers(Item).NamedGroups IsNot Nothing Then
                        Try
                            iVertexCnt = M("GVCNT").value
                            Success = True
                        Catch ex As Exception
                            Success = False
                        End Try
                    Else
                        Try
                            iVertexCnt = M.ParseResults(0).value
                            Success = True
                        Catch ex As Exception
                            Success = False
                        End Try
                    End If
                    If Success Then
                        iVertexCOunt = iVertexCnt
                    End If
                End If
            End If
        End Sub
    End Class
    <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class ObjPolyCountMatches
        ''' <summary>
        ''' Same flow for GPCNT alone. In the positional case the polygon count is result 0 here,
        ''' not result 1 as in GlobalCountMatches.
        ''' </summary>
        Sub New(ByVal M As Matches, ByVal str As String, ByRef iPolyCount As Integer, ByRef Success As Boolean)
            Dim iPolyPointcnt As Integer = 0
            Dim Item As Integer = M.CheckMatches(str)
            If Item <> -1 Then
                Dim ResultCount As Integer = M.Parse(str, Item)
                If ResultCount > 0 Then
                    If M.Parsers(Item).NamedGroups IsNot Nothing Then
                        Try
                            iPolyPointcnt = M("GPCNT").value
                            Success = True
                        Catch ex As Exception
                            Success = False
                        End Try
                    Else
                        Try
                            iPolyPointcnt = M.ParseResults(0).value
                            Success = True
                        Catch ex As Exception
                            Success = False
                        End Try
                    End If
                    If Success Then
                        iPolyCount = iPolyPointcnt
                    End If
                End If
            End If
        End Sub
    End Class
    ''' <summary>
    ''' Holds configuration only; no parsing happens in this class.
    ''' </summary>
    <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class PolyParser
        'A collection of Vertexes in an item of a Mesh or Section, etc...
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_PolyPoints As Matches = New Matches()
        ''' <summary>
        ''' Flag paired with PolyPointCount. Nothing here checks one against the other, so whoever
        ''' sets them keeps them in step.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasPolyPointCount As Boolean = False
        ''' <summary>
        ''' Nothing until assigned, so code that reads it must check for Nothing before calling into
        ''' it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_PolyPointCount As Matches = Nothing
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_isPolyPointCountIncludedInPolyPointMatches As Boolean
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_ColorsIncludedinPolyPointMatches As Boolean = False
        Private m_PolyCount As Integer = 0

        ''' <summary>
        ''' Resets every setting except PolyCount, which keeps its field default of 0.
        ''' </summary>
        Sub New()
            m_PolyPoints = New Matches
            m_hasPolyPointCount = False
            m_PolyPointCount = Nothing
            m_ColorsIncludedinPolyPointMatches = False
            m_isPolyPointCountIncludedInPolyPointMatches = False
        End Sub

        ''' <summary>
        ''' Takes the five settings straight from another instance's properties. PolyCount is not
        ''' among them, so a parser built this way starts with PolyCount at 0.
        ''' </summary>
        Sub New(ByVal PolyParser As PolyParser)
            m_PolyPoints = PolyParser.PolyPoints
            m_hasPolyPointCount = PolyParser.hasPolyPointCount
            m_PolyPointCount = PolyParser.PolyPointCount
            m_ColorsIncludedinPolyPointMatches = PolyParser.ColorsIncludedinPolyPointMatches
            m_isPolyPointCountIncludedInPolyPointMatches = PolyParser.isPolyPointCountIncludedInPolyPointMatches
        End Sub

        Public Property PolyPoints() As Matches
            Get
                Return m_PolyPoints
            End Get
            Set(ByVal value As Matches)
                m_PolyPoints = value
            End Set
        End Property

        Public Property hasPolyPointCount() As Boolean
            Get
                Return m_hasPolyPointCount
            End Get
            Set(ByVal value As Boolean)
                m_hasPolyPointCount = value
            End Set
        End Property

        Public Property PolyPointCount() As Matches
            Get
                Return m_PolyPointCount
            End Get
            Set(ByVal value As Matches)
                m_PolyPointCount = value
            End Set
        End Property

        Public Property ColorsIncludedinPolyPointMatches() As Boolean
            Get
                Return m_ColorsIncludedinPolyPointMatches
            End Get
            Set(ByVal value As Boolean)
                m_ColorsIncludedinPolyPointMatches = value
            End Set
        End Property

        Public Property isPolyPointCountIncludedInPolyPointMatches() As Boolean
            Get
                Return m_isPolyPointCountIncludedInPolyPointMatches
            End Get
            Set(ByVal value As Boolean)
                m_isPolyPointCountIncludedInPolyPointMatches = value
            End Set
        End Property

        Public Property PolyCount() As Integer
            Get
                Return m_PolyCount
            End Get
            Set(ByVal value As Integer)
                m_PolyCount = value
            End Set
        End Property
    End Class
End Namespace
