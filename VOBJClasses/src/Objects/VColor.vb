' Represents a numbered RGB color whose alpha is set to 255 by every constructor, built from
' integers, doubles, another color or a line of definition text. The text constructor takes the
' comment after ';', prepares the line with a keyword and separator, then tries the four regular
' expressions that InitMatches registers in a fixed order. The index of the first fitting pattern
' tells it whether an ID is present and whether the channels are bytes or fractions. IDs out of
' range fall back to 1, and text that cannot be parsed or that comes out black ends up mid grey.
' The color can be written back as a definition line, and a Friend usage counter is raised and
' lowered by other code.
#Region "Imports"
Imports System.Drawing
Imports System.ComponentModel
Imports System.Text.RegularExpressions

Imports VOBJClasses.Support
Imports VOBJClasses.Enums
Imports VOBJClasses.Base
Imports VOBJClasses.Import.Parsing
#End Region

Namespace Objects
    ''' <summary>
    ''' Adds an ID, a comment and a usage count to the base color; the R, G, B and dR, dG, dB
    ''' channel members used here come from the base class.
    ''' </summary>
    <Serializable()> Public Class VColor : Inherits VOBJClasses.Base.Color
        ''' <summary>
        ''' Holds the four patterns and their parsers; only InitMatches fills it, and only the
        ''' string constructor calls InitMatches, so it stays Nothing for colors built any other
        ''' way.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_ColorMatches As Matches
        'debug properties
        <EditorBrowsable(EditorBrowsableState.Never)> Private debugClassName As String = "VColor"
        ''' <summary>
        ''' Set by the string constructor and joined with debugClassName to label exceptions passed
        ''' to HandleException.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> Private debugName As String = ""
        <EditorBrowsable(EditorBrowsableState.Never)> Private debugType As String = ""
        '
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_ID As Int32 = 1
        ''' <summary>
        ''' Usage count that starts at 0; within this class it changes only through ResetUsage,
        ''' AddUsage and RemoveUsage.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> Friend m_PolyUsage As Int32 = 0
        ''' <summary>
        ''' An empty value means no comment, which is what VOBJColorDef checks before appending ';'
        ''' and the text.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> Private m_Comment As String = ""
        '
        '===================================================================================================
        '       Private Sub InitMatches()
        '       PURPOSE:  sets up the patterns used to check and parse a color definition
        '===================================================================================================
        <EditorBrowsable(EditorBrowsableState.Never)> Private Sub InitMatches()
            '
            Dim regex_options As New RegexOptions : regex_options = RegexOptions.IgnoreCase Or RegexOptions.Multiline
            ' The order of the Add calls fixes the indexes the string constructor switches on: 0
            ' is an ID plus three bytes, 1 is three bytes, 2 is an ID plus three fractions and 3
            ' is three fractions, with each parser added right after its pattern; byte
            ' alternatives accept 0 to 255, fractions accept forms like 1, 1.0, 0.5 and .5.
            m_ColorMatches = New Matches(Nothing, Nothing, Nothing)
            '
            '
            'byte
            m_ColorMatches.Add(New Matches.Match("^(\d{1,2})(\,(2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)){3}$", regex_options))
            '   pattern to separate the values if the string is checked as valid
            m_ColorMatches.AddParser(New Matches.Parser("((2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d))", CheckTypes.RGBByte, regex_options, -1, False, -1, False, Nothing))
            '
            '
            m_ColorMatches.Add(New Matches.Match("^((2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)\,){2}(2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)$", regex_options))
            '   pattern to separate the values if the string is checked as valid
            m_ColorMatches.AddParser(New Matches.Parser("((2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d))", CheckTypes.RGBByte, regex_options, -1, False, -1, False, Nothing))
            '
            'float
            m_ColorMatches.Add(New Matches.Match("^(\d{1,2})(\,((1\.{0,1}0*)|(0\.|\.)\d*)){3}$", regex_options))
            '   pattern to separate the values if the string is checked as valid
            m_ColorMatches.AddParser(New Matches.Parser("(^\d{1,2}|(1\.{0,1}0*)|(0\.|\.)\d*)", CheckTypes.ScientificFloat, regex_options, -1, False, -1, False, Nothing))
            '
            '
            m_ColorMatches.Add(New Matches.Match("^(((1\.{0,1}0*)|(0\.|\.)\d*)\,){2}((1\.{0,1}0*)|(0\.|\.)\d*)$", regex_options))
            '   pattern to separate the values if the string is checked as valid
            m_ColorMatches.AddParser(New Matches.Parser("((1\.{0,1}0*)|(0\.|\.)\d*)", CheckTypes.RGBFloat, regex_options, -1, False, -1, False, Nothing))
            '
        End Sub
        '===================================================================================================
        Default Public ReadOnly Property VColor(ByVal ID As Int32) As VColor
            Get
                ' Ignores ID and returns this same instance, so indexing a VColor with any number
                ' yields itself.
                Return Me
            End Get
        End Property
        '
        Public Sub New(Optional ByVal ID As Int32 = 1, Optional ByVal R As Int32 = 255, Optional ByVal G As Int32 = 255, Optional ByVal B As Int32 = 255, Optional ByVal Comment As String = "")
            ' The ID is kept only within 0..500, otherwise it becomes 1, e.g. ID 600 gives 1.
            MyBase.New(R, G, B, 255)
            '
            If ID >= 0 And ID <= 500 Then
                m_ID = ID
            Else
                m_ID = 1
            End If
            m_Comment = Comment
            '
            If sysMessages Is Nothing Then
                ' Created only when none exists yet, so an existing messages object is reused.
                sysMessages = New Support.Messages
            End If
            '
        End Sub
        '===================================================================================================
        '       Public Sub New(ID, R, G, B)
        '       PURPOSE:  overloading - New from float values
        '       RETURNS:  New Color
        '===================================================================================================
        Public Sub New(ByVal ID As Integer, ByVal R As Double, ByVal G As Double, ByVal B As Double)
            ' Passes the doubles straight to the base constructor; this overload takes no comment,
            ' so m_Comment stays empty.
            MyBase.New(R, G, B, 255.0)
            '
            If ID >= 0 And ID <= 500 Then
                m_ID = ID
            Else
                m_ID = 1
            End If
            '
            If sysMessages Is Nothing Then sysMessages = New Support.Messages
        End Sub
        '===================================================================================================
        '       Public Sub New(ID, oColor, Comment)
        '       PURPOSE:  overloading - New from an existing color
        '       RETURNS:  New Color
        '===================================================================================================
        Public Sub New(ByVal ID As Integer, ByVal oColor As VOBJClasses.Base.Color, Optional ByVal Comment As String = "")
            ' Copies only R, G and B from oColor; its alpha is not taken and the new color gets
            ' 255.
            MyBase.New(oColor.R, oColor.G, oColor.B, 255)
            '
            If ID >= 0 And ID <= 500 Then
                m_ID = ID
            Else
                m_ID = 1
            End If
            m_Comment = Comment
            '
            If sysMessages Is Nothing Then
                sysMessages = New Support.Messages
            End If
        End Sub
        '===================================================================================================
        Public Sub New(ByVal str As String, Optional ByVal sep As String = ",", Optional ByVal keyw As String = "Color", Optional ByVal coloff As Integer = 0)
            ' Starts as opaque white, so if parsing throws, the object still holds a color plus
            ' whatever values were set before the error.
            MyBase.New(255, 255, 255, 255)
            '
            '   parameters for all "new" routines
            '
            debugName = "New"
            debugType = "Method"
            '
            '   end of new Routine
            '
            Try : InitMatches()
                '
                '   start routine code
                '
                If sysMessages Is Nothing Then sysMessages = New Support.Messages
                ' Defaults used when nothing matches: ID 1 plus coloff and 128 per channel, e.g.
                ' coloff 10 with text that cannot be parsed gives ID 11 and 128,128,128.
                Dim tmp_id As Integer = 1 + coloff
                Dim f1 As Double = 128.0
                Dim f2 As Double = 128.0
                Dim f3 As Double = 128.0
                '
                m_Comment = Support.StringFn.ParseComment(str, ";")
                str = Support.StringFn.StrInputPrep(str, keyw, sep, ";")
                ' StrInputPrep reports failure as text starting with ERROR!; that text becomes a
                ' warning and the color is set to grey with ID 1 plus coloff, which is not range
                ' checked on this path.
                If Left(str, 6) = "ERROR!" Then
                    sysMessages.AddWarning(str)
                    m_ID = 1 + coloff : R = 128 : G = 128 : B = 128
                    Return
                End If
                '
                Dim match_index As Integer = m_ColorMatches.CheckMatches(str)
                ' A -1 from CheckMatches or Parse leaves the grey defaults and the default ID in
                ' place.
                Dim Result As Integer = -1
                If match_index <> -1 Then
                    Result = m_ColorMatches.Parse(str, match_index)
                    '
                    If Result <> -1 Then
                        ' Values are read only when Parse returns the count the pattern implies,
                        ' four with an ID and three without, and in the ID forms the first value
                        ' is the ID; '5,255,0,0' fits pattern 0 only, while '255,0,0' fits only
                        ' pattern 1 because pattern 0 allows at most two digits before the first
                        ' comma.
                        Select Case match_index
                            Case 0
                                If Result = 4 Then
                                    'id 0-500
                                    tmp_id = CInt(m_ColorMatches.ParseResults(0).value) + coloff
                                    '
                                    'bytes (0-255)
                                    f1 = CInt(m_ColorMatches.ParseResults(1).value)
                                    f2 = CInt(m_ColorMatches.ParseResults(2).value)
                                    f3 = CInt(m_ColorMatches.ParseResults(3).value)
                                End If
                            Case 1
                                If Result = 3 Then
                                    'bytes (0-255) <- no ID passed
                                    f1 = CInt(m_ColorMatches.ParseResults(0).value)
                                    f2 = CInt(m_ColorMatches.ParseResults(1).value)
                                    f3 = CInt(m_ColorMatches.ParseResults(2).value)
                                End If
                            ' Fractions are parsed with the invariant culture, so '.' is the
                            ' decimal mark whatever the machine locale; '2,0.5,1,.25' fits pattern
                            ' 2.
                            Case 2
                                If Result = 4 Then
                                    'id 0-500
                                    tmp_id = CInt(m_ColorMatches.ParseResults(0).value) + coloff
                                    '
                                    'floats (0-1)
                                    f1 = Double.Parse(CStr(m_ColorMatches.ParseResults(1).value), Globalization.CultureInfo.InvariantCulture)
                                    f2 = Double.Parse(CStr(m_ColorMatches.ParseResults(2).value), Globalization.CultureInfo.InvariantCulture)
                                    f3 = Double.Parse(CStr(m_ColorMatches.ParseResults(3).value), Globalization.CultureInfo.InvariantCulture)
                                End If
                            Case 3
                                If Result = 3 Then
                                    'floats (0-1) <- no ID passed
                                    f1 = Double.Parse(CStr(m_ColorMatches.ParseResults(0).value), Globalization.CultureInfo.InvariantCulture)
                                    f2 = Double.Parse(CStr(m_ColorMatches.ParseResults(1).value), Globalization.CultureInfo.InvariantCulture)
                                    f3 = Double.Parse(CStr(m_ColorMatches.ParseResults(2).value), Globalization.CultureInfo.InvariantCulture)
                                End If
                        End Select
                    End If
                End If
                '
                '   assigning values
                '
                If tmp_id >= 1 And tmp_id <= 500 Then
                    ' The parsed ID is kept only within 1..500, otherwise m_ID keeps its initial
                    ' 1, so an ID of 0 in text is not taken although the numeric constructors
                    ' accept 0.
                    m_ID = tmp_id
                End If
                ' The fraction patterns set the double channels; every other case, including no
                ' match, sets the byte channels, so the 128 defaults land as bytes.
                If match_index = 2 Or match_index = 3 Then
                    'float values
                    Me.dR = f1
                    Me.dG = f2
                    Me.dB = f3
                Else
                    'byte values
                    Me.R = CInt(f1)
                    Me.G = CInt(f2)
                    ' Once the channels are set, an all-zero R, G, B is turned into 128 grey, so
                    ' text such as '0,0,0' cannot produce black.
                    Me.B = CInt(f3)
                End If
                '
                '
                If Me.R = 0 And Me.G = 0 And Me.B = 0 Then Me.R = 128 : Me.G = 128 : Me.B = 128
            Catch ex As Exception
                ' Exceptions are not rethrown; they go to HandleException with a label such as
                ' 'Class: VColor.New {Method)', and construction ends with the values set so far.
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try
        End Sub
        '===================================================================================================
        '   public properties
        '===================================================================================================
        'ID - 1 to 99
        '   - returns and sets m_ID
        '   - OK
        Public Property ID(Optional ByVal override As Boolean = False) As Integer
            Get
                Return m_ID
            End Get
            Set(ByVal Value As Integer)
                ' Only 1..99 is accepted unless override is True, which skips every range check;
                ' e.g. 150 becomes 1, but 150 with override stays 150.
                If (Value >= 1) And (Value <= 99) Or override = True Then
                    m_ID = Value
                Else
                    m_ID = 1
                End If
            End Set
        End Property
        '===================================================================================================
        'Comment
        '   - sets and gets the color comment
        '   - OK
        Public Property Comment() As String
            Get
                Return m_Comment
            End Get
            Set(ByVal Value As String)
                m_Comment = Value
            End Set
        End Property
        '===================================================================================================
        'VOBJColorDef
        '   - returns the color as a complete VOBJ color definition
        '   - OK
        Public ReadOnly Property VOBJColorDef(Optional ByVal NoComments As Boolean = False) As String
            Get
                ' Always writes the byte channels, even for a color built from fractions; ID 5
                ' with 255,0,0 and comment 'red' gives 'Color 5,255,0,0;red', and NoComments drops
                ' ';red'.
                If m_Comment <> "" And NoComments = False Then
                    Return "Color " & CStr(m_ID) & "," & Me.R & "," & Me.G & "," & Me.B & ";" & m_Comment
                Else
                    Return "Color " & CStr(m_ID) & "," & Me.R & "," & Me.G & "," & Me.B
                End If
            End Get
        End Property
        '===================================================================================================
        'PolyUsage
        '   - returns the m_PolyUsage
        '   - OK
        Public ReadOnly Property PolyUsage()
            Get
                ' The property is declared without a type, so callers receive the Integer counter
                ' as Object.
                Return m_PolyUsage
            End Get
        End Property
        '===================================================================================================
        '   friend methods
        '===================================================================================================
        <EditorBrowsable(EditorBrowsableState.Never)> Friend Sub ResetUsage()
            ' Clears the count so that later AddUsage calls can rebuild it from zero.
            m_PolyUsage = 0
        End Sub
        '===================================================================================================
        <EditorBrowsable(EditorBrowsableState.Never)> Friend Sub AddUsage()
            m_PolyUsage = m_PolyUsage + 1
        End Sub
        '===================================================================================================
        <EditorBrowsable(EditorBrowsableState.Never)> Friend Sub RemoveUsage()
            ' Nothing stops the count from going below zero, so each call should pair with an
            ' earlier AddUsage.
            m_PolyUsage = m_PolyUsage - 1
        End Sub
        '===================================================================================================
    End Class
End Namespace
