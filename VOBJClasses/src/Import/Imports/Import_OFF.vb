Imports System.IO
Imports System.Text.RegularExpressions

Imports VOBJClasses.Support
Imports VOBJClasses.Support.StringFn
Imports VOBJClasses.Enums
Imports VOBJClasses.Objects
Imports VOBJClasses.Import.Parsing
Imports VOBJClasses.Import.Utility.Cast
Imports VOBJClasses.Import.Utility

Namespace Import.Imports
  ''' <summary>
  ''' Importer for Geomview OFF and 3DG1 text meshes. Import walks the lines as a state machine: a
  ''' counts line, then VertexCount vertex lines, then polygon lines with optional face colours.
  ''' This repeats for each further object in the data.
  ''' </summary>
  <Serializable()> Public Class Import_OFF
    Inherits ImportBase

#Region "Definitions"

    ''' <summary>
    ''' Match and parser definitions for the format, held in ObjDev. Import passes its own patterns
    ''' for counts, vertices and polygon lines, so editing those here does not change how Import
    ''' reads them.
    ''' </summary>
    <Serializable()> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Friend Class Definition ' OFF
      Inherits VOBJClasses.Structures.InputFormatDefinition
      Public Sub New()
        MyBase.New()
        Dim tmpMatch As Matches = Nothing

        ' Regex Options used by all Matches
        Dim RegOpts As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Multiline

        ' Type
        FormatType = VOBJClasses.Enums.FormatType.DependOnCount

        ' Offset of ObjectMarker
        hasObjectBeginMarker = VOBJClasses.Enums.hasDef.No

        ' Object count
        hasPerObjectCountDef = VOBJClasses.Enums.hasDef.Yes

        ' Does This Format have these defs before or within the VertexList
        hasVertexCountDef = VOBJClasses.Enums.hasDef.No
        hasPolyCountDef = VOBJClasses.Enums.hasDef.No

        hasClockWiseOptSet = VOBJClasses.Enums.hasDef.No
        hasObjectName = VOBJClasses.Enums.hasDef.No

        ' Does every Polygon have a poly count
        hasPolyPointCount = VOBJClasses.Enums.hasDef.Yes

        hasNoPolyDefs = False   ' Has no poly counts either

        hasGlobalColorDef = VOBJClasses.Enums.hasDef.No
        hasGlobalAlphaDef = VOBJClasses.Enums.hasDef.No

        ' Nescessary for Poly Processing
        DefaultClockWisePoly = True

        ' Does every polygon have a Distinct Color/Mat Definition
        hasSepFaceColorDef = VOBJClasses.Enums.hasDef.No
        hasSepFaceAlphaDef = VOBJClasses.Enums.hasDef.No

        ' Does every polygon have a Precede Color/Mat Definition
        hasPolyColor = VOBJClasses.Enums.hasDef.Maybe
        hasPolyAlpha = VOBJClasses.Enums.hasDef.Maybe
        hasPolyMat = VOBJClasses.Enums.hasDef.Maybe

        ' Comment Defs
        CommentIndicator = "#"
        CommentBlockStart = ""
        CommentBlockEnd = ""

        ' Custom Material Definition
        hasCustomMatDef = VOBJClasses.Enums.hasDef.Yes
        ' Import loads this type by name through reflection, so it must stay the full name of a
        ' type in this assembly.
        CustomMatDefName = "VOBJClasses.Import.Support.OFFColors"

#Region "Parsing Defs"
        ' Vertex Match

        tmpMatch = New Matches()
        ' Three numbers separated by single whitespace characters, each with an optional sign,
        ' fraction and exponent, e.g. -1.5 2e3 .25.
        tmpMatch.Add( _
                 New Matches.Match( _
                                    "^[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?", _
                                    RegOpts _
                           ) _
                         )

        tmpMatch.AddParser( _
                 New Matches.Parser( _
                                                    "^(?'VERTX'" & _
                                                         "[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?" & _
                                                    ")\s(?'VERTY'" & _
                                                         "[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?" & _
                                                    ")\s(?'VERTZ'" & _
                                                         "[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?" & _
                                                    ")", _
                                    VOBJClasses.Enums.CheckTypes.Vertex, RegOpts, -1, False, -1, False, True, _
                                    New List(Of String)(New String() {"VERTX", "VERTY", "VERTZ"}), _
                                    Nothing _
                                  ) _
                         )

        VertexMatches.Add(tmpMatch)

        ' PolyMatches

        ' create holder for Poly Parsers
        Dim ColPolyParser As New PolyParsers
        Dim PolyParser As PolyParser

        PolyParser = New PolyParser

        ' Every polygon line starts with its point count, e.g. 3 0 1 2 for a triangle. That count
        ' is matched on its own and not taken as a point.
        PolyParser.hasPolyPointCount = True
        PolyParser.PolyCount = 0

        ' The whole-line match below needs at least four integers, the count plus three indices,
        ' so a line with fewer than three points does not match it.
        PolyParser.isPolyPointCountIncludedInPolyPointMatches = False
        PolyParser.ColorsIncludedinPolyPointMatches = True

        ' Match whole Line
        PolyParser.PolyPoints.Add(New Matches.Match("^([-]?\d+\s){3,}[-]?\d+", RegOpts))

        ' Only tokens preceded by whitespace are taken, so the leading point count is not
        ' captured. Each token is then read as a signed integer.
        PolyParser.PolyPoints.AddParser( _
                                    New Matches.Parser( _
                                                        "\s(\b[-]?[\d\.]+\b)", _
                                                        VOBJClasses.Enums.CheckTypes.StringWSpc, RegOpts, -1, False, -1, False, _
                                                        New Matches.Parser( _
                                                                            "(\b[-]?\d+\b)", _
                                                                            VOBJClasses.Enums.CheckTypes.SignedInt, RegOpts, -1, False, -1, False, _
                                                                            Nothing _
                                                                          ) _
                                                      ) _
                                  )

        ' Poly Point Counts
        ' check for a leading number
        PolyParser.PolyPointCount = New Matches()
        PolyParser.PolyPointCount.Add(New Matches.Match("^\d+", RegOpts))
        PolyParser.PolyPointCount.AddParser( _
                                    New Matches.Parser( _
                                                        "^(\d+)", _
                                                        VOBJClasses.Enums.CheckTypes.UnsignedInt, RegOpts, -1, False, -1, False, _
                                                        Nothing _
                                                      ) _
                                  )

        ColPolyParser.Add(PolyParser)

        ColPolyParser.SimpleParse = True

        ' Check for unsigned int Color Def Or Simple VColor
        ColPolyParser.CheckCustColor = New Matches()
        ColPolyParser.hasCustColor = True
        ColPolyParser.CheckCustColor.Add( _
                   New Matches.Match( _
                                      "(\b\d+\b)", _
                                      RegOpts _
                             ) _
                           )

        ColPolyParser.CheckCustColor.AddParser( _
                   New Matches.Parser( _
                                         "(\b\d+\b)", _
                                        VOBJClasses.Enums.CheckTypes.UnsignedInt, RegOpts, -1, False, -1, False, _
                                        Nothing _
                                     ) _
                           )

        ' Float components allow only the digits 0 and 1 before the point, so 0.5, 1 and .25 match
        ' but 2.0 does not. Separators are whitespace, comma, semicolon, colon, equals or a pipe,
        ' since the pipes sit inside the character class.
        ColPolyParser.CheckFloatRGBA = New Matches
        ColPolyParser.hasFloatRGBA = True
        ColPolyParser.CheckFloatRGBA.Add( _
                                New Matches.Match( _
                                               "(?:^|[\s|,|;|:|=])(?'COLRD'" & _
                                                    "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                               ")[\s|,|;|:|=](?'COLGD'" & _
                                                    "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                               ")[\s|,|;|:|=](?'COLBD'" & _
                                                    "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                               ")[\s|,|;|:|=](?'ALPHD'" & _
                                                    "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                               ")(?:$|[\s|,|;|:|=])", _
                                               RegOpts _
                                        ) _
                             )

        ColPolyParser.CheckFloatRGBA.AddParser( _
                                New Matches.Parser( _
                                     "(?:^|[\s|,|;|:|=])(?'COLRD'" & _
                                               "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                          ")[\s|,|;|:|=](?'COLGD'" & _
                                               "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                          ")[\s|,|;|:|=](?'COLBD'" & _
                                               "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                          ")[\s|,|;|:|=](?'ALPHD'" & _
                                               "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                          ")(?:$|[\s|,|;|:|=])", _
                                          VOBJClasses.Enums.CheckTypes.FloatRGBA, RegOpts, -1, False, -1, False, True, _
                                          New List(Of String)(New String() {"COLRD", "COLGD", "COLBD", "ALPHD"}), _
                                          Nothing _
                                        ) _
                             )

        ColPolyParser.CheckFloatRGB = New Matches
        ColPolyParser.hasFloatRGB = True
        ColPolyParser.CheckFloatRGB.Add( _
                                New Matches.Match( _
                                               "(?:^|[\s|,|;|:|=])(?'COLRD'" & _
                                                    "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                               ")[\s|,|;|:|=](?'COLGD'" & _
                                                    "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                               ")[\s|,|;|:|=](?'COLBD'" & _
                                                    "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                               ")(?:$|[\s|,|;|:|=])", _
                                               RegOpts _
                                        ) _
                             )

        ColPolyParser.CheckFloatRGB.AddParser( _
                                New Matches.Parser( _
                                     "(?:^|[\s|,|;|:|=])(?'COLRD'" & _
                                               "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                          ")[\s|,|;|:|=](?'COLGD'" & _
                                               "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                          ")[\s|,|;|:|=](?'COLBD'" & _
                                               "(?:\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)" & _
                                          ")(?:$|[\s|,|;|:|=])", _
                                          VOBJClasses.Enums.CheckTypes.FloatRGB, RegOpts, -1, False, -1, False, True, _
                                          New List(Of String)(New String() {"COLRD", "COLGD", "COLBD"}), _
                                          Nothing _
                                        ) _
                             )

        ' Each integer component must be 0 to 255, and it has to be followed by a separator or the
        ' line end, so 256 does not match.
        ColPolyParser.CheckIntRGBA = New Matches
        ColPolyParser.hasIntRGBA = True
        ColPolyParser.CheckIntRGBA.Add( _
                                New Matches.Match( _
                                               "(?:^|[\s|,|;|:|=])(?'COLRI'" & _
                                                     "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                               ")[\s|,|;|:|=](?'COLGI'" & _
                                                    "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                               ")[\s|,|;|:|=](?'COLBI'" & _
                                                    "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                               ")[\s|,|;|:|=](?'ALPHI'" & _
                                                    "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                               ")(?:$|[\s|,|;|:|=])", _
                                               RegOpts _
                                        ) _
                             )

        ColPolyParser.CheckIntRGBA.AddParser( _
                                New Matches.Parser( _
                                     "(?:^|[\s|,|;|:|=])(?'COLRI'" & _
                                          "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                     ")[\s|,|;|:|=](?'COLGI'" & _
                                          "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                     ")[\s|,|;|:|=](?'COLBI'" & _
                                          "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                     ")[\s|,|;|:|=](?'ALPHI'" & _
                                          "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                     ")(?:$|[\s|,|;|:|=])", _
                                          VOBJClasses.Enums.CheckTypes.IntRGBA, RegOpts, -1, False, -1, False, True, _
                                          New List(Of String)(New String() {"COLRI", "COLGI", "COLBI", "ALPHI"}), _
                                          Nothing _
                                      ) _
                             )

        ColPolyParser.CheckIntRGB = New Matches
        ColPolyParser.hasIntRGB = True
        ColPolyParser.CheckIntRGB.Add( _
                                New Matches.Match( _
                                               "(?:^|[\s|,|;|:|=])(?'COLRI'" & _
                                                    "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                               ")[\s|,|;|:|=](?'COLGI'" & _
                                                    "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                               ")[\s|,|;|:|=](?'COLBI'" & _
                                                    "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                               ")(?:$|[\s|,|;|:|=])", _
                                               RegOpts _
                                        ) _
                             )

        ColPolyParser.CheckIntRGB.AddParser( _
                                New Matches.Parser( _
                                     "(?:^|[\s|,|;|:|=])(?'COLRI'" & _
                                          "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                     ")[\s|,|;|:|=](?'COLGI'" & _
                                          "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                     ")[\s|,|;|:|=](?'COLBI'" & _
                                          "2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d" & _
                                     ")(?:$|[\s|,|;|:|=])", _
                                        VOBJClasses.Enums.CheckTypes.IntRGB, RegOpts, -1, False, -1, False, True, _
                                        New List(Of String)(New String() {"COLRI", "COLGI", "COLBI"}), _
                                        Nothing _
                                      ) _
                             )


        PolyMatches = ColPolyParser
#End Region

#Region "Other Parse Defs"

#Region "Object Dev"
        ' Object Counts
        tmpMatch = New Matches()
        tmpMatch.Add(New Matches.Match("^\d+\s\d+", RegOpts))
        tmpMatch.AddParser( _
                 New Matches.Parser( _
                                     "(^(?'GPCNT'\d+)\s(?'GVCNT'\d+))", _
                                     VOBJClasses.Enums.CheckTypes.UnsignedInt, RegOpts, -1, False, -1, False, True, _
                                     New List(Of String)(New String() {"GVCNT", "GPCNT"}), _
                                     Nothing _
                                   ) _
                         )
        ObjectCountsMatches.Add(tmpMatch)
#End Region


#Region "Ignores"
        ' Header Marker
        tmpMatch = New Matches()
        ' Any line beginning with OFF or 3DG1, in any letter case, is ignored as a header.
        tmpMatch.Add( _
                    New Matches.Match( _
                                      "^OFF", _
                                      RegOpts _
                      ) _
                )
        Ignores.Add(tmpMatch)

        ' Header Marker
        tmpMatch = New Matches()
        tmpMatch.Add( _
                    New Matches.Match( _
                                      "^3DG1", _
                                      RegOpts _
                      ) _
                )
        Ignores.Add(tmpMatch)
#End Region

#End Region

      End Sub
    End Class

#End Region

#Region "Define Properties"
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
               Private m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
               Private m_isFormat As Boolean = False

    Public Overrides ReadOnly Property FormatName() As String
      Get
        Return "Geomview"
      End Get
    End Property

    Public Overrides ReadOnly Property Extensions() As String
      Get
        ' Pipe-separated list of extensions without dots.
        Return "GEO|OFF|GEM"
      End Get
    End Property

    Public Overrides ReadOnly Property Myself() As ImportBase
      Get
        Return Me
      End Get
    End Property

    Public Overrides ReadOnly Property VOBJList() As Lists.VOBJList
      Get
        Return m_VOBJList
      End Get
    End Property

    Public Overrides ReadOnly Property isBinary() As Boolean
      Get
        Return False
      End Get
    End Property

    Public Overrides ReadOnly Property Priority() As Integer
      Get
        Return 100
      End Get
    End Property

    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
      Get
        Dim ret As Boolean = False
        Dim retstr As String = FormatName
        ' An empty argument returns the cached result of an earlier test. Any other string is
        ' tested by whether it starts with OFF or 3DG1.
        If str = "" Then
          ret = m_isFormat
        Else
          ' Test
          If Left(str, 3) = "OFF" Or (Left(str, CInt("4")) = "3DG1") Then
            ret = True
          End If
        End If
        ' A match returns FormatName and is remembered; no match returns Nothing.
        If ret Then
          m_isFormat = True
          Return retstr
        Else
          Return Nothing
        End If
      End Get
    End Property

#End Region

#Region "Constructors"
    Public Sub New()

      MyBase.New()

      MyBase.ObjDev = New Import_OFF.Definition

      Try

      Catch ex As System.Exception
        ' Report Exception
        StringFn.HandleException("Class: " & debugClassName & "." & debugName & " - Import_OFF.Definition {" & debugType & ")", ex)
      End Try
    End Sub
#End Region

#Region "Class debug Related String variables"
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
               Private debugClassName As String = "Import_OFF"
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
               Private debugName As String = "New"
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
               Private debugType As String = "Method"
#End Region

#Region "Import Function"
    ' Import Function
    ' bringst data into temporary format and then starts transfer into drawing Format.

    Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As Lists.VOBJList

      ' Debug Vars
      debugName = "Import"
      debugType = "Method"

      ' Init VOBJList
      m_VOBJList = New Lists.VOBJList
      m_Defaults = New VOBJClasses.Import.Definitions.ImportDefaults

      ' pass all other defs
      m_Defaults = Def

      m_isFormat = False
      ' assume all data is from this format
      ' check if data has Format tags ' make sure correct format was assigned
      If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then
        ' m_isFormat is cleared above, so only data that passes the test here is imported.
        m_isFormat = True
      End If

      If m_isFormat Then

        ' Init Custom Material Definition
        If ObjDev.CustomMatDefName <> "" Then
          ' Any failure here is reported and the import continues without a palette.
          Try
            ' The palette type is looked up by CustomMatDefName in the executing assembly. If no
            ' type there has that name, nothing is created and CustomMatDef keeps its previous
            ' value.
            Dim CustMatType As System.Type = System.Reflection.Assembly.GetExecutingAssembly().GetType(ObjDev.CustomMatDefName)
            If CustMatType IsNot Nothing Then
              ObjDev.CustomMatDef = Activator.CreateInstance(CustMatType)
              ' GenNew returns the instance that is kept. It is built from the file name, the
              ' data, and the default colour and alpha.
              ObjDev.CustomMatDef = ObjDev.CustomMatDef.GenNew(Def.ImportFileName, Def.ImportData, Def.Color.R, Def.Color.G, Def.Color.B, Def.Alpha)
            End If
          Catch ex As System.Exception
            ' Report Exception
            StringFn.HandleException("Class: " & debugClassName & "." & debugName & " - Custom Material Init {" & debugType & ")", ex)
          End Try
        End If

        ' Extract Lines from File and Trim Lines
        Dim Lines() As String

        ' Local variables 
        Dim VOBJ As VOBJ = Nothing
        Dim poly As Anypolygon
        Dim vtx As VVertex
        Dim splitarray() As String
        Dim currcolor As VColor
        Dim newcolor As VColor


        Dim pos As ParsePosition
        Dim lineIdx As Integer = 0
        Dim line As String = ""

        ' Additional variables holding info about object
        Dim PolyCounter, PolyPointsCount As Integer
        Dim VertexCounter, VertexCount As Integer
        Dim MatchFound As Boolean = False

        ' Start Color Def
        currcolor = New VColor(1, Def.Color)
        currcolor.Alpha = Def.Alpha

        Dim ObjComplete As Object = False

        ' deal with comments and remove all blank lines
        Dim DoProcess As Boolean = False

        ' Init Holder data String
        Dim datad As String = CStr(Def.ImportData)

        ' Strip Comments from complete data block
        datad = StringFn.CommentStripper(datad, MyBase.ObjDev.CommentIndicator)

        ' cleanup
        datad = StringFn.GeneralCleanUp(datad)

        ' Split into Lines
        If InStr(datad, vbCrLf, CompareMethod.Text) > 0 Then
          Lines = Split(datad, vbCrLf)
        Else
          ' Data without vbCrLf becomes one empty line, which the size check below rejects.
          ReDim Lines(0)
        End If

        ' Files with fewer than 6 lines are not processed
        If UBound(Lines) > 4 Then

          ' Start Cycle
          pos = ParsePosition.BeginOfFile

          For lineIdx = 0 To UBound(Lines)

            ' get line
            line = Trim(Lines(lineIdx))

            ' Check for empty Line
            If Not (line = "") Then
              DoProcess = False
            End If

            ' simplify tests
            If (UCase(line) = "OFF") Or (UCase(line) = "3DG1") Then
              DoProcess = True
            End If

            ' DoProcess True means the line is skipped. Only a line that is exactly OFF or 3DG1
            ' sets it, and an empty line keeps the previous value, so blank lines right after a
            ' header are skipped too.
            If Not DoProcess Then

              ' reset counter
              MatchFound = False

              '
              ' Pos Tests
              '

              ' check start position - only false first pass
              If pos = ParsePosition.BeginOfFile Then
                ' Runs once, for the first processed line; later objects are created in the
                ' ObjectEnd branch instead.
                VOBJ = New VOBJ
                VOBJ.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                VOBJ.FX = "Vector"
                VOBJ.Name = ""

                ' Start Color Def
                currcolor = New VColor(1, Def.Color)
                currcolor.Alpha = Def.Alpha

                VOBJ.Colors.AddByRef(currcolor)

                ' Set into declaration position
                pos = ParsePosition.ObjectBegin
              End If

              ' check End Position
              If pos = ParsePosition.ObjectEnd And MatchFound = False Then
                ' Reached on the line after an object ends. This branch falls through to
                ' ObjectBegin and ObjectDef on the same line, so that line is read as the next
                ' object's counts.
                PolyCounter = 0
                PolyPointsCount = 0
                VertexCounter = 0
                VertexCount = 0
                ObjComplete = False
                VOBJ = New VOBJ
                VOBJ.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh

                ' Set header variables
                VOBJ.FX = "Vector"
                ' Start Color Def
                currcolor = New VColor(1, Def.Color)
                currcolor.Alpha = Def.Alpha

                VOBJ.Colors.AddByRef(currcolor)

                ' Set into declaration position
                pos = ParsePosition.ObjectBegin
              End If

              ' check if we are at start
              If pos = ParsePosition.ObjectBegin And MatchFound = False Then

                ' by definition - only comments
                ' set into ObjectDef

                ' Set into declaration position
                pos = ParsePosition.ObjectDef

                MatchFound = False

              End If

              If pos = ParsePosition.ObjectDef And MatchFound = False Then

                ' have what we were searching for
                ' Count of Vertex Record = Count of polygons to follow
                ' rec counts, unit

                If RegExTest(line, "^\d+\s\d+", RegexOptions.IgnoreCase) Then
                  ' Counts are the first two space-separated fields: "8 6 12" gives 8 vertices and
                  ' 6 polygons, and the third field is not read.
                  splitarray = Split(line, " ")
                  VertexCount = CInt(splitarray(0))
                  PolyPointsCount = CInt(splitarray(1))

                  ' Set MatchFound to True 
                  MatchFound = True

                  ' Set position
                  pos = ParsePosition.VertexBlock

                End If

                ' has rec counts but no object is to follow
                If RegExTest(line, "^\d+$", RegexOptions.IgnoreCase) Then
                  ' A lone count gives the vertex count only; polygons are then read with no
                  ' limit.
                  VertexCount = CInt(line)
                  PolyPointsCount = 0

                  ' Set MatchFound to True 
                  MatchFound = True

                  ' Set position
                  pos = ParsePosition.VertexBlock

                End If
              End If

              ' check if we are at Vertex List
              If pos = ParsePosition.VertexBlock And MatchFound = False Then

                ' if we are at definition list
                ' look for vertex def
                ' find Vertex Definitions   
                vtx = ImportFunctions.VertexParser(line, _
                                                   "[\s|,|a-zA-Z:]*(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)" & _
                                                   "[\s|,|a-zA-Z:]*(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)" & _
                                                   "[\s|,|a-zA-Z:]*(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)")

                ' check if we have wrong format out 
                If (Not vtx Is Nothing) Then
                  ' IDs are zero-based and given only to lines that parsed, so they line up with
                  ' the zero-based indices used by OFF polygon lines.
                  vtx.ID = VertexCounter
                  VOBJ.Points.AddByRef(vtx)

                  ' increment counter to match 
                  VertexCounter += 1
                End If

                ' Checked after every line, parsed or not. On reaching the count MatchFound is
                ' set, so this last vertex line is not also read as a polygon.
                If VertexCounter = VertexCount Then
                  ' switch Position
                  pos = ParsePosition.PolyBlock
                  ' Set MatchFound to True 
                  MatchFound = True

                End If

              End If

              ' check if we are at Polyblock Entry Section
              If pos = ParsePosition.PolyBlock And MatchFound = False Then


                ' VertexCounter - 1 is the ID of the last vertex read, since IDs start at 0. A
                ' line that gives no polygon is skipped and not counted.
                poly = ImportFunctions.PolyParser(line, VOBJ.Points, VertexCounter - 1, 0, False, 0, True, False, _
                                                  "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*")

                If Not poly Is Nothing Then

                  ' Colour forms are tried in the order float RGBA, int RGBA, float RGB, int RGB,
                  ' then palette index. The first that yields a colour sets AddedNewMat and the
                  ' rest are skipped, so reordering changes which reading wins for a line that
                  ' fits more than one form.
                  Dim AddedNewMat As Boolean = False

                  ' 
                  ' Test if
                  ' There is a COLOR DEF in here
                  ' can be one of following
                  ' SInt RelColorindex; Int R; Int G; int B; Int A
                  ' Single RelColorindex; Single R; Single G; Single B; Single A

                  If Not line = "" And Not AddedNewMat Then

                    ' Look for Custom Color
                    '
                    ' Test for Double Float RGBA - no index
                    newcolor = ImportFunctions.ColorParser(line, Enums.ColorTypes.RGBADbl)

                    ' The next free ID is Colors.Count + 1; with three colours held the new one
                    ' gets ID 4.
                    If Not newcolor Is Nothing Then

                      ' get a new ID for the global color
                      newcolor.ID = VOBJ.Colors.Count + 1

                      ' Test if same color
                      Dim complete_checked_color As New VColor(1, 255, 255, 255)

                      ' The found colour is only added when its ID differs from the current
                      ' colour's, so consecutive faces with the same colour do not grow the list.
                      complete_checked_color = VOBJ.Colors.Find(newcolor)

                      ' Set Current Color to last color 
                      If Not complete_checked_color.ID = currcolor.ID Then

                        ' Add Color to VOBJ Color List
                        VOBJ.Colors.AddByRef(complete_checked_color)

                        ' Set Current Color to last color 
                        currcolor = complete_checked_color

                      End If

                      AddedNewMat = True
                    End If

                  End If

                  If Not line = "" And Not AddedNewMat Then

                    ' Look for Custom Color
                    '
                    ' Test for Int RGBa - no index
                    newcolor = ImportFunctions.ColorParser(line, Enums.ColorTypes.RGBAInt)

                    If Not newcolor Is Nothing Then

                      ' get a new ID for the global color
                      newcolor.ID = VOBJ.Colors.Count + 1

                      ' Test if same color
                      Dim complete_checked_color As New VColor(1, 255, 255, 255)
                      complete_checked_color = VOBJ.Colors.Find(newcolor)

                      ' Set Current Color to last color 
                      If Not complete_checked_color.ID = currcolor.ID Then

                        ' Add Color to VOBJ Color List
                        VOBJ.Colors.AddByRef(complete_checked_color)

                        ' Set Current Color to last color 
                        currcolor = complete_checked_color

                      End If

                      AddedNewMat = True
                    End If

                  End If

                  If Not line = "" And Not AddedNewMat Then
                    newcolor = ImportFunctions.ColorParser(line, Enums.ColorTypes.RGBDbl)

                    ' RGB forms carry no alpha, so the current colour's alpha is kept: after a
                    ' face with RGBA alpha 0.5, later RGB faces also get 0.5.
                    If Not newcolor Is Nothing Then

                      ' get a new ID for the global color
                      newcolor.ID = VOBJ.Colors.Count + 1

                      ' add given Alpha to color - no Alpha provides in the RGB color
                      newcolor.Alpha = currcolor.Alpha

                      ' Test if same color
                      Dim complete_checked_color As New VColor(1, 255, 255, 255)

                      complete_checked_color = VOBJ.Colors.Find(newcolor)

                      ' Set Current Color to last color 
                      If Not complete_checked_color.ID = currcolor.ID Then

                        ' Add Color to VOBJ Color List
                        VOBJ.Colors.AddByRef(complete_checked_color)

                        ' Set Current Color to last color 
                        currcolor = complete_checked_color

                      End If

                      AddedNewMat = True
                    End If

                  End If

                  If Not line = "" And Not AddedNewMat Then

                    ' look for Int RGB
                    newcolor = ImportFunctions.ColorParser(line, Enums.ColorTypes.RGBInt)

                    If Not newcolor Is Nothing Then

                      ' get a new ID for the global color
                      newcolor.ID = VOBJ.Colors.Count + 1

                      ' add given Alpha to color - no Alpha provides in the RGB color
                      newcolor.Alpha = currcolor.Alpha

                      ' Test if same color
                      Dim complete_checked_color As New VColor(1, 255, 255, 255)
                      complete_checked_color = VOBJ.Colors.Find(newcolor)

                      ' Set Current Color to last color 
                      If Not complete_checked_color.ID = currcolor.ID Then

                        ' Add Color to VOBJ Color List
                        VOBJ.Colors.AddByRef(complete_checked_color)

                        ' Set Current Color to last color 
                        currcolor = complete_checked_color

                      End If

                      AddedNewMat = True
                    End If

                  End If

                  If Not line = "" And Not AddedNewMat Then

                    ' read Custom Color Index from Poly Entry
                    newcolor = ImportFunctions.ColorParser(line, Enums.ColorTypes.CustomCol, , _
                                                            ObjDev.CustomMatDef)

                    If Not newcolor Is Nothing Then

                      ' get a new ID for the global color
                      newcolor.ID = VOBJ.Colors.Count + 1

                      ' add given Alpha to color - no Alpha provides in the RGB color
                      newcolor.Alpha = currcolor.Alpha

                      ' Test if same color
                      Dim complete_checked_color As New VColor(1, 255, 255, 255)
                      complete_checked_color = VOBJ.Colors.Find(newcolor)

                      ' Set Current Color to last color 
                      If Not complete_checked_color.ID = currcolor.ID Then

                        ' Add Color to VOBJ Color List
                        VOBJ.Colors.AddByRef(complete_checked_color)

                        ' Set Current Color to last color 
                        currcolor = complete_checked_color

                      End If

                      AddedNewMat = True
                    End If

                  End If
                  ' End Poly Def Color Test


                  ' add in index and set color ID
                  poly.ID = PolyCounter

                  ' Set to last used color
                  poly.Color = currcolor
                  ' Face colour is sticky: a face line without a colour gets the last colour
                  ' parsed on an earlier face of this object, or the default colour if none was.
                  poly.Alpha = currcolor.Alpha

                  '  Add to VOBJ
                  VOBJ.AnyPolygons.Add(poly)

                  ' increment Index
                  PolyCounter += 1

                End If

                ' With a single-count header PolyPointsCount is 0, so this never fires and every
                ' later polygon line goes into the same object until the data ends.
                If PolyCounter = PolyPointsCount And Not PolyPointsCount = 0 Then
                  ' switch Position
                  pos = ParsePosition.PolyBlockEnd
                  ' Reset MatchFound
                  MatchFound = False

                End If

              End If

              ' check if we are at End of Polyblock
              If pos = ParsePosition.PolyBlockEnd Then

                ' test if we are done
                If PolyPointsCount = PolyCounter And VertexCount = VertexCounter Then
                  ' VertexCount always equals VertexCounter here, since the polygon block is only
                  ' entered once they match.
                  ObjComplete = True
                End If

                ' or start over
                If ObjComplete = True Then

                  If VOBJ.Name = "" Then
                    ' The default name is the file name plus the object's 1-based position: the
                    ' first object of cube.off becomes cube1.
                    VOBJ.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & (m_VOBJList.Count + 1)
                  End If

                  ' Add to drawing
                  m_VOBJList.Add(VOBJ)

                  ' Reset so the check after the loop does not add this object a second time.
                  PolyCounter = 0
                  VertexCounter = 0

                End If

                ' switch to next entry
                pos = ParsePosition.ObjectEnd
              End If
            End If

            ' DoEvents in Loop
            System.Windows.Forms.Application.DoEvents()
          Next

          ' Add Last VOBJ - if still there
          If PolyCounter > 0 Then
            ' Reached when the data ends while polygons are still being read, as after a
            ' single-count header. Completed objects were already added and their counter reset.
            ' An unfinished object with no polygons is dropped.
            If VOBJ.Name = "" Then
              VOBJ.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & (m_VOBJList.Count + 1)
            End If
            ' Add to drawing
            m_VOBJList.Add(VOBJ)
          End If

          ' now store object into base VOBJList
          If m_VOBJList.Count > 0 Then
            ' import into base
            Me.SetVOBJList(m_VOBJList)
            ' Defaults must be on the base before PostProcessing runs. The list is read back from
            ' the base afterwards, so the caller gets the processed objects.
            Me.SetDefaults(m_Defaults)
            PostProcessing()
            m_VOBJList = MyBase.VOBJList
          Else
            sysMessages.AddInfo("File processing done. But no Data found.")
          End If

        Else

          ' Set Return object null 
          Me.m_VOBJList = Nothing

        End If

      End If
      ' Nothing only when the data had fewer than six lines; an empty list when no object was
      ' found or when the data was not taken as this format.
      Return m_VOBJList
    End Function
#End Region

  End Class
End Namespace
