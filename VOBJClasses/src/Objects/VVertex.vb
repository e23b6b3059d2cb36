' Represents one mesh vertex: coordinates inherited from the base Vertex, plus an ID, a ball index
' of 0–7, a size and alpha of 0–255, and a free-text comment. A vertex is built either from
' numbers or from a text line. A text line is prepared, matched against two regex patterns (three
' coordinates, or three coordinates plus ball, size and alpha), and its numbers are parsed out.
' Usage counters record how many polygons and X/Y/Z animations refer to the vertex and are moved
' by their Add, Remove and Clear methods. The VOBJ properties turn the vertex back into a "Data"
' line.
Imports VOBJClasses.Objects
Imports VOBJClasses.Lists
Imports VOBJClasses.Support
Imports VOBJClasses.Xtras
Imports VOBJClasses.Support.StringFn
Imports VOBJClasses.Interfaces
Imports VOBJClasses.Atributos.Vectors
Imports System, System.IO, System.Text, System.Collections.Generic
Imports System.Windows.Forms, System.Drawing, System.Reflection, Microsoft.Win32
Imports System.ComponentModel
Imports Microsoft.DirectX, Microsoft.DirectX.Direct3D

Namespace Objects
    <Serializable()> _
    Public Class VVertex
        Inherits VOBJClasses.Base.Vertex

#Region "Private Members"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_ID As Integer = 0
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend m_PolyUsage As Integer = 0
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend m_AnimXUsage As Integer = 0
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend m_AnimYUsage As Integer = 0
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend m_AnimZUsage As Integer = 0
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_Ball As Integer = 0
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_Size As Integer = 64
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_Alpha As Integer = 255
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_Comment As String = ""

        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_VertexMatches As VOBJClasses.Import.Parsing.Matches

#End Region

#Region "Properties"
        Public Property ID() As Integer
            Get
                Return m_ID
            End Get
            Set(ByVal value As Integer)
                ' A negative value is ignored, so setting -1 leaves the previous ID in place.
                If value >= 0 Then m_ID = value
            End Set
        End Property

        Public Property Comment() As String
            Get
                Return m_Comment
            End Get
            Set(ByVal value As String)
                m_Comment = value
            End Set
        End Property

        Public Property Ball() As Integer
            Get
                Return m_Ball
            End Get
            Set(ByVal value As Integer)
                ' Values outside 0–7 are ignored rather than clamped, so setting 9 keeps the old
                ' ball.
                If value >= 0 And value <= 7 Then m_Ball = value
            End Set
        End Property

        Public Property Size() As Integer
            Get
                Return m_Size
            End Get
            Set(ByVal value As Integer)
                If value >= 0 And value <= 255 Then m_Size = value
            End Set
        End Property

        Public Property Alpha() As Integer
            Get
                Return m_Alpha
            End Get
            Set(ByVal value As Integer)
                If value >= 0 And value <= 255 Then m_Alpha = value
            End Set
        End Property

        Public ReadOnly Property PolyUsage
            Get
                Return m_PolyUsage
            End Get
        End Property
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Public Sub AddPolyUsage()
            m_PolyUsage = m_PolyUsage + 1
        End Sub
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Public Sub RemovePolyUsage()
            m_PolyUsage = m_PolyUsage - 1
        End Sub
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Public Sub ClearPolyUsage()
            m_PolyUsage = 0
        End Sub

        Public ReadOnly Property AnimXUsage
            Get
                Return m_AnimXUsage
            End Get
        End Property
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend Sub AddAnimXUsage()
            m_AnimXUsage = m_AnimXUsage + 1
        End Sub
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend Sub RemoveAnimXUsage()
            m_AnimXUsage = m_AnimXUsage - 1
        End Sub
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend Sub ClearAnimXUsage()
            m_AnimXUsage = 0
        End Sub

        Public ReadOnly Property AnimYUsage
            Get
                Return m_AnimYUsage
            End Get
        End Property
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend Sub AddAnimYUsage()
            m_AnimYUsage = m_AnimYUsage + 1
        End Sub
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend Sub RemoveAnimYUsage()
            m_AnimYUsage = m_AnimYUsage - 1
        End Sub
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend Sub ClearAnimYUsage()
            m_AnimYUsage = 0
        End Sub

        Public ReadOnly Property AnimZUsage
            Get
                Return m_AnimZUsage
            End Get
        End Property
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend Sub AddAnimZUsage()
            m_AnimZUsage = m_AnimZUsage + 1
        End Sub
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend Sub RemoveAnimZUsage()
            m_AnimZUsage = m_AnimZUsage - 1
        End Sub
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Friend Sub ClearAnimZUsage()
            m_AnimZUsage = 0
        End Sub
        ''' <summary>
        ''' Returns 1 if any axis counter is positive and 0 otherwise; for example X=0, Y=2, Z=0
        ''' gives 1, and a negative counter counts as unused.
        ''' </summary>
        Public ReadOnly Property AnimUsage
            Get
                If m_AnimXUsage > 0 Or m_AnimYUsage > 0 Or m_AnimZUsage > 0 Then
                    Return 1
                End If
                Return 0
            End Get
        End Property

#End Region

#Region "Constructors"

        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private Sub InitMatches()

            m_VertexMatches = New VOBJClasses.Import.Parsing.Matches

            Dim MyMatch As New VOBJClasses.Import.Parsing.Matches.Match
            With MyMatch
                ' Three comma-separated tokens of digits, dots, minus signs and 'e', anchored at
                ' both ends so a line with extra fields fails; "1.5,-2,3e2" matches.
                .q = "^([\-.\d]{1,}[\-\de]{0,20})\,([\-.\d]{1,}[\de\-]{0,20})\,([\-.\d]{1,}[\de\-]{0,20})$"
                .MatchType = Enums.MatchTypes.RegEx
                .MatchRegExOptions = System.Text.RegularExpressions.RegexOptions.IgnoreCase
            End With
            m_VertexMatches.Add(MyMatch)

            Dim MyParser As New VOBJClasses.Import.Parsing.Matches.Parser
            With MyParser
                ' Extracts the numbers one by one, e.g. "1.5", "-2" and "3e2" from the line above,
                ' giving three results.
                .r = "([-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)"
                .ParserType = Enums.ParserTypes.RegEx
                .ParserRegExOptions = System.Text.RegularExpressions.RegexOptions.IgnoreCase
                .OutputFormat = Enums.CheckTypes.ScientificFloat
                .SubParser = Nothing
            End With
            m_VertexMatches.AddParser(MyParser)

            MyMatch = New VOBJClasses.Import.Parsing.Matches.Match
            With MyMatch
                ' Adds a ball digit 0–7 and two fields that the alternation limits to 0–255, so
                ' "1,2,3,4,200,255" matches, but a ball of 8 or a size of 256 does not.
                .q = "^([\-.\d]{1,}[\-\de]{0,20})\,([\-.\d]{1,}[\de\-]{0,20})\,([\-.\d]{1,}[\de\-]{0,20})" & _
                     ",[0-7],((2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)),((2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d))$"
                .MatchType = Enums.MatchTypes.RegEx
                .MatchRegExOptions = System.Text.RegularExpressions.RegexOptions.IgnoreCase
            End With
            m_VertexMatches.Add(MyMatch)

            MyParser = New VOBJClasses.Import.Parsing.Matches.Parser
            With MyParser
                .r = "([-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)"
                .ParserType = Enums.ParserTypes.RegEx
                .ParserRegExOptions = System.Text.RegularExpressions.RegexOptions.IgnoreCase
                .OutputFormat = Enums.CheckTypes.ScientificFloat
                .SubParser = Nothing
            End With
            m_VertexMatches.AddParser(MyParser)

        End Sub

        Public Sub New(Optional ByVal ID As Integer = 0, Optional ByVal X As Double = 0, Optional ByVal Y As Double = 0, Optional ByVal Z As Double = 0, Optional ByVal Comment As String = "")
            MyBase.New(X, Y, Z)

            ' Negative IDs become 0.
            If ID >= 0 Then m_ID = ID Else m_ID = 0
            m_Ball = 0
            m_Size = 64
            m_Alpha = 0
            m_Comment = Comment

            ' Creates the shared message store on first use; the text constructor writes its
            ' warnings there.
            If Main.sysMessages Is Nothing Then Main.sysMessages = New VOBJClasses.Support.Messages
        End Sub
        Public Sub New(ByVal ID As Integer, ByVal X As Double, ByVal Y As Double, ByVal Z As Double, ByVal Ball As Integer, ByVal Size As Integer, ByVal Alpha As Integer, Optional ByVal Comment As String = "")
            MyBase.New(X, Y, Z)

            If ID >= 0 Then m_ID = ID Else m_ID = 0
            ' Each out-of-range argument falls back to a default: ball 0, size 64, alpha 0, so
            ' Size 300 becomes 64.
            If Ball >= 0 And Ball <= 7 Then m_Ball = Ball Else m_Ball = 0
            If Size >= 0 And Size <= 255 Then m_Size = Size Else m_Size = 64
            If Alpha >= 0 And Alpha <= 255 Then m_Alpha = Alpha Else m_Alpha = 0
            m_Comment = Comment

            If Main.sysMessages Is Nothing Then Main.sysMessages = New VOBJClasses.Support.Messages
        End Sub

        ''' <summary>
        ''' Builds a vertex from a text line. The comment is read with ';' as its marker, the rest
        ''' is prepared using the keyword and separator, and then it is matched and parsed into
        ''' coordinates and optional ball, size and alpha.
        ''' </summary>
        Public Sub New(ByVal str As String, Optional ByVal ID As Integer = 0, Optional ByVal sep As String = ",", Optional ByVal keyw As String = "Data")
            MyBase.New()

            If Main.sysMessages Is Nothing Then Main.sysMessages = New VOBJClasses.Support.Messages

            ' Must run before str is reassigned, because only StrInputPrep's output is passed on
            ' to the matcher.
            m_Comment = ParseComment(str, ";")
            str = StrInputPrep(str, keyw, sep, ";")

            ' StrInputPrep signals failure by returning text that starts with "ERROR!". That text
            ' becomes a warning and the vertex is reset to the origin with default values, without
            ' the matcher ever being built.
            If Microsoft.VisualBasic.Left(str, 6) = "ERROR!" Then
                Main.sysMessages.AddWarning(str)
                m_ID = 0
                Me.X = 0
                Me.Y = 0
                Me.Z = 0
                m_Ball = 0
                m_Size = 64
                m_Alpha = 0
                Exit Sub
            End If

            InitMatches()

            ' Coordinates stay at the origin unless a pattern matches and parsing succeeds;
            ' assigning Nothing to a numeric variable gives 0.
            Dim nx, ny, nz As Double : nx = 0 : ny = 0 : nz = Nothing
            Dim nball As Integer = Nothing
            Dim nsize As Integer = 64
            Dim nalpha As Integer = Nothing
            Dim num As Integer = 0

            ' -1 means no pattern matched. Otherwise m is the index of the matching pattern, and
            ' Parse returns how many values it extracted, or -1.
            Dim m As Integer = m_VertexMatches.CheckMatches(str)
            If m <> -1 Then
                num = m_VertexMatches.Parse(str, m)
                If num <> -1 Then
                    If num = 3 Or num = 6 Then
                        ' Coordinates are parsed with the invariant culture, so "1.5" reads the
                        ' same under any locale.
                        nx = Double.Parse(CStr(m_VertexMatches.ParseResults(0).value), Globalization.CultureInfo.InvariantCulture)
                        ny = Double.Parse(CStr(m_VertexMatches.ParseResults(1).value), Globalization.CultureInfo.InvariantCulture)
                        nz = Double.Parse(CStr(m_VertexMatches.ParseResults(2).value), Globalization.CultureInfo.InvariantCulture)
                    End If
                    If num = 6 Then
                        ' The parsed values are converted implicitly to Integer here.
                        nball = m_VertexMatches.ParseResults(3).value
                        nsize = m_VertexMatches.ParseResults(4).value
                        nalpha = m_VertexMatches.ParseResults(5).value
                    End If
                End If
            End If


            ' The ID is stored without the non-negative check used by the other constructors and
            ' the ID setter.
            m_ID = ID
            Me.X = nx
            Me.Y = ny
            Me.Z = nz

            ' Out-of-range values are skipped, leaving the field initialisers' 0, 64 and 255.
            If num = 6 Then
                If nball >= 0 And nball <= 7 Then m_Ball = nball
                If nsize >= 0 And nsize <= 255 Then m_Size = nsize
                If nalpha >= 0 And nalpha <= 255 Then m_Alpha = nalpha
            End If

        End Sub
#End Region

#Region "Properties"
        ''' <summary>
        ''' Writes "Data x,y,z", passing 8 to USStringRound for each coordinate, and appends
        ''' ";comment" only when a comment exists and NoComments is false; ball, size and alpha are
        ''' left out, unlike VOBJBallDef.
        ''' </summary>
        Public ReadOnly Property VOBJDataDef(Optional ByVal NoComments As Boolean = False) As String
            Get
                If m_Comment <> "" And Not NoComments Then
                    Return "Data " & USStringRound(X, 8) & "," & USStringRound(Y, 8) & "," & USStringRound(Z, 8) & ";" & Me.m_Comment
                Else
                    Return "Data " & USStringRound(X, 8) & "," & USStringRound(Y, 8) & "," & USStringRound(Z, 8)
                End If
            End Get
        End Property
        ''' <summary>
        ''' ID and coordinates joined by sep, for debug lines.
        ''' </summary>
        Public ReadOnly Property toStringList(Optional ByVal sep As String = ",") As String
            Get
                Return m_ID & sep & VertexString(sep)
            End Get
        End Property
        ''' <summary>
        ''' The coordinates as text, so equal points give equal hashes.
        ''' </summary>
        Public ReadOnly Property Hash() As String
            Get
                ' Uses a fixed "," separator, so the hash does not depend on any caller-chosen
                ' separator.
                Return VertexString(",")
            End Get
        End Property
#End Region

#Region "Methods"
        ''' <summary>
        ''' The copy keeps the coordinates, ball, size and alpha but gets ID 0 and an empty comment.
        ''' </summary>
        Public Function Replicate() As VVertex
            Dim NewVert As New VVertex(0, X, Y, Z, m_Ball, m_Size, m_Alpha)
            Return NewVert
        End Function
        ''' <summary>
        ''' Six-value form, matching the shape of the second pattern in InitMatches, so ball, size
        ''' and alpha are carried alongside the coordinates.
        ''' </summary>
        Public ReadOnly Property VOBJBallDef(Optional ByVal NoComments As Boolean = False) As String
            Get
                If m_Comment <> "" And Not NoComments Then
                    Return "Data " & USStringRound(X, 8) & "," & USStringRound(Y, 8) & "," & USStringRound(Z, 8) & "," & m_Ball & "," & m_Size & "," & m_Alpha & ";" & Me.m_Comment
                Else
                    Return "Data " & USStringRound(X, 8) & "," & USStringRound(Y, 8) & "," & USStringRound(Z, 8) & "," & m_Ball & "," & m_Size & "," & m_Alpha
                End If
            End Get
        End Property

        ''' <summary>
        ''' Passes straight to the base; Overloads keeps the base's other Scale signatures visible.
        ''' </summary>
        Public Overloads Sub Scale(ByVal Xf As Double, ByVal Yf As Double, ByVal Zf As Double)

            MyBase.Scale(Xf, Yf, Zf)

        End Sub
        Public Overloads Sub Precision(Optional ByVal prec As Integer = -1)

            MyBase.Precision(prec)

        End Sub

#End Region

    End Class
End Namespace
