#Region " Namespace Import "

Imports VOBJClasses.Support

#End Region

#Region " NameSpace VOBJClasses/Setup "
Namespace Import.Imports

#End Region

#Region " Class Import_NFF "

    ''' <summary>
    ''' Text importer for Sense8 NFF/WTK files. It holds the format definition and passes parsing to
    ''' the shared DependOnCount importer.
    ''' </summary>
    <Serializable()> Public Class Import_NFF : Inherits ImportBase

#Region " Class Vars "

        'Class Vars

        ''' <summary>
        ''' Holds the Apps Import Defaults settings. Global to all Imports
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Private m_Defaults As Definitions.ImportDefaults


        ''' <summary>
        ''' At Instancing we tell caller if it wrecks a known/possible format-file
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Private m_isFormat As Boolean


#End Region

#Region " Class Properties "

        ''' <summary>
        ''' Returns Actual Objects Definitions. Import-Specific 
        ''' Needed for PRocess Selector to select correct Import-Process
        ''' </summary>
        Public Overrides Property ObjectDefinition() As Structures.InputFormatDefinition
            Get
                ' Set to a new Definition in the constructor.
                Return ObjDev
            End Get
            Set(ByVal value As Structures.InputFormatDefinition)
                ObjDev = value
            End Set
        End Property

        ''' <summary>
        ''' Get the Human-Read-Able Format-Name
        ''' </summary>
        ''' <returns>String</returns>
        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Sense8 WorldToolkit"
            End Get
        End Property

        ''' <summary>
        ''' Get preconfigured Extensions
        ''' </summary>
        ''' <returns>String with Extensions separated by |</returns>
        Public Overrides ReadOnly Property Extensions() As String
            Get
                ' The extensions are separated by a pipe character.
                Return "NFF|WTK"
            End Get
        End Property

        ''' <summary>
        ''' Get Myself with Full Class and Subs
        ''' </summary>
        ''' <returns>Pointer to Actual Object</returns>
        ''' <remarks>Actual Object, not a copy</remarks>
        Public Overrides ReadOnly Property Myself() As ImportBase
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Get the VOBJList with Objects in it
        ''' </summary>
        ''' <remarks>Gives access to VObjectList</remarks>
        Public Overrides ReadOnly Property VOBJList() As Lists.VOBJList
            Get
                Return m_VOBJList
            End Get
        End Property

        ''' <summary>
        ''' Get wheiter this is a specialized Format or unspecialized one
        ''' </summary>
        ''' <returns>True if Binary Format
        ''' False if Format is Text-Only</returns>
        Public Overrides ReadOnly Property isBinary() As Boolean
            Get
                ' Text-only format.
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Set the Base Priority
        ''' </summary>
        ''' <returns>Integer for Priority Position</returns>
        ''' <remarks>If same type of format exists multiple Times
        ''' and one has common extensions with another, then set the importance.
        ''' this will increase Position of this instance. by default 100 is set</remarks>
        Public Overrides ReadOnly Property Priority() As Integer
            Get
                ' This is the default of 100. Raise it only to outrank another importer that
                ' shares these extensions.
                Return 100
            End Get
        End Property

        ''' <summary>
        ''' Reports either predefined JOKER or if specific format then it also returns 
        ''' Human Readable Name-String. Even when in single-Use-Mode.
        ''' </summary>
        ''' <value>Taken by Definition returns Status that it wrecks this Format type.
        ''' Value can be True, if it wrecks this Format</value>
        ''' <returns>String if containing Valid Data. NULL Otherwise</returns>
        ''' <remarks>Used by ImportManager to select the correct Format+Type for processing</remarks>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim Result As Boolean = False
                Dim fName As String = FormatName

                ' An empty argument returns the cached result. Once a check succeeds, m_isFormat
                ' stays True for this instance until the constructor or a failed check in Import clears it.
                If str = "" Then
                    Result = m_isFormat ' Return what ever this instance of this class holds
                Else
                    ' Detection needs all three tests to pass: a line that is exactly NFF or s8, a
                    ' line that starts with three numbers, and a line of at least four integers
                    ' (point count plus three indices, e.g. "3 0 1 2"). A header like "nff2" fails
                    ' the first test.
                    If (StringFn.RegExTest(str, "^NFF\r?$", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Multiline) Or StringFn.RegExTest(str, "^s8\r?$", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Multiline)) And StringFn.RegExTest(str, "^[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\r?$|\s[norm|uv]", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Multiline) And StringFn.RegExTest(str, "^([-]?\d+\s){3,}[-]?\d+", Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Multiline) Then
                        Result = True
                    End If

                End If

                ' A match returns the format name as a string and a failure returns Nothing, never
                ' a Boolean, so callers test for Nothing.
                If Result Then
                    m_isFormat = True
                    Return fName
                Else
                    Return Nothing
                End If

            End Get
        End Property

#End Region

#Region " Class Definition for this Format "

        ''' <summary>
        ''' Define the Format-Structure
        ''' </summary>
        ''' <remarks>Strictly Used for easy reading by IDE</remarks>
        <Serializable(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Friend Class Definition : Inherits Structures.InputFormatDefinition

            ''' <summary>
            ''' Builds the regex rules for this format: vertices, polygons with point counts, hex
            ''' colours, transparency, the vertex, polygon and name lines, and the ignored header
            ''' lines.
            ''' </summary>
            Sub New()

                Dim IgnoreCase As Text.RegularExpressions.RegexOptions = Text.RegularExpressions.RegexOptions.IgnoreCase
                Dim Multiline As Text.RegularExpressions.RegexOptions = Text.RegularExpressions.RegexOptions.Multiline


                Dim UseStrings As New Parsing.Matches
                Dim VertexStrings As Parsing.Matches


                'Our Format is based on main Attributes for parsing.

                Me.FormatType = Enums.FormatType.DependOnCount

                ' in General we have an Object begin Marker. This Format Doesn't have
                Me.hasObjectBeginMarker = Enums.hasDef.No
                ' there is no Definition of Objects in the file
                Me.hasPerObjectCountDef = Enums.hasDef.No
                ' but a Vertex-Count definition for Mesh-Data
                Me.hasVertexCountDef = Enums.hasDef.Yes
                ' and Polygon definitions for Mesh-Data
                Me.hasPolyCountDef = Enums.hasDef.Yes

                ' and no clockwise Option-Statement
                Me.hasClockWiseOptSet = Enums.hasDef.No
                ' but an Object-Name or Identifier on an new Line
                Me.hasObjectName = Enums.hasDef.Maybe
                ' each Poly has a Point-Count
                Me.hasPolyPointCount = Enums.hasDef.Yes

                ' Some Formats like STL have no poly defs at all.. 
                ' so set it to FALSE for all other formats...
                ' this variable means that face-definition do not start
                ' with a Point-Number.
                Me.hasNoPolyDefs = False

                ' Colours come only per polygon, never as a file-wide setting.
                Me.hasGlobalColorDef = Enums.hasDef.No
                Me.hasGlobalAlphaDef = Enums.hasDef.No

                'NFF is clockwise
                Me.DefaultClockWisePoly = True

                Me.hasSepFaceColorDef = Enums.hasDef.No
                Me.hasSepFaceAlphaDef = Enums.hasDef.No

                Me.hasCustomMatDef = Enums.hasDef.No

                ' each single poly has color and/or alpha definitions
                Me.hasPolyColor = Enums.hasDef.Maybe
                ' Colour, alpha and material may each be present or absent on any polygon.
                Me.hasPolyAlpha = Enums.hasDef.Maybe
                Me.hasPolyMat = Enums.hasDef.Maybe

                ' and has have comments set...
                Me.CommentIndicator = "//"
                ' Empty block markers mean only "//" line comments are recognised.
                Me.CommentBlockStart = ""
                Me.CommentBlockEnd = ""

                ' define the Regex Match for the vertex defs
                VertexStrings = New Parsing.Matches
                VertexStrings.Add(New Parsing.Matches.Match("^[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?$|\s[norm|uv]", IgnoreCase Or Multiline))
                VertexStrings.AddParser(New Parsing.Matches.Parser("^(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)\s(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)\s(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)", VOBJClasses.Enums.CheckTypes.RGBSingle, Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Multiline, -1, False, -1, False, True, New List(Of String) From {"VERTX", "VERTY", "VERTZ"}))
                VertexMatches.Add(VertexStrings)

                VertexStrings = New Parsing.Matches
                ' This copy has no end anchor, so it also accepts lines with further values after
                ' the three coordinates. The parser keeps only the first three.
                VertexStrings.Add(New Parsing.Matches.Match("^[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?", IgnoreCase Or Multiline))
                VertexStrings.AddParser(New Parsing.Matches.Parser("^(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)\s(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)\s(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)", VOBJClasses.Enums.CheckTypes.RGBSingle, Text.RegularExpressions.RegexOptions.IgnoreCase Or Text.RegularExpressions.RegexOptions.Multiline, -1, False, -1, False, True, New List(Of String) From {"VERTX", "VERTY", "VERTZ"}))
                VertexMatches.Add(VertexStrings)

                'define the Regex Match for the poly defs
                Dim RegexPolys As New Parsing.PolyParsers
                Dim RegexPoly As New Parsing.PolyParser()

                'Point-Count
                RegexPoly.hasPolyPointCount = True
                RegexPoly.isPolyPointCountIncludedInPolyPointMatches = False
                RegexPoly.ColorsIncludedinPolyPointMatches = False
                ' At least four integers are needed, so a bare count line such as "8" can never be
                ' read as a polygon.
                RegexPoly.PolyPoints.Add(New Parsing.Matches.Match("^([-]?\d+\s){3,}[-]?\d+", IgnoreCase Or Multiline))
                ' Each point must be preceded by whitespace, so the leading point count at line
                ' start is not captured as an index. This matches
                ' isPolyPointCountIncludedInPolyPointMatches = False.
                RegexPoly.PolyPoints.AddParser(New VOBJClasses.Import.Parsing.Matches.Parser("\s(\b[-]?\d+\b)", VOBJClasses.Enums.CheckTypes.StringWSpc, IgnoreCase Or Multiline, , , , , New VOBJClasses.Import.Parsing.Matches.Parser("(\b[-]?\d+\b)", VOBJClasses.Enums.CheckTypes.SignedInt, IgnoreCase Or Multiline)))
                RegexPoly.PolyPointCount = New Parsing.Matches
                ' The point count is the unsigned integer at the start of the polygon line. For "4
                ' 0 1 2 3" it is 4, followed by four indices.
                RegexPoly.PolyPointCount.Add(New Parsing.Matches.Match("^\d+", IgnoreCase Or Multiline))
                RegexPoly.PolyPointCount.AddParser(New VOBJClasses.Import.Parsing.Matches.Parser("^(\d+)", VOBJClasses.Enums.CheckTypes.UnsignedInt, IgnoreCase Or Multiline))

                ' Add that to the Match-List.. 
                RegexPolys.Add(RegexPoly)


                'Set additional Color Matches.
                RegexPolys.CheckHex3Color = New Parsing.Matches
                RegexPolys.hasHex3Color = True
                ' The word boundaries stop this pattern from matching the first three digits of a
                ' six-digit value, so 0x12AB34 is read only as Hex6.
                RegexPolys.CheckHex3Color.Add(New Parsing.Matches.Match("(\b0[xX][0-9a-fA-F]{3}\b)", IgnoreCase Or Multiline))
                RegexPolys.CheckHex3Color.AddParser(New VOBJClasses.Import.Parsing.Matches.Parser("(\b0[xX][0-9a-fA-F]{3}\b)", VOBJClasses.Enums.CheckTypes.Hex3ByteCStyle, IgnoreCase Or Multiline))

                RegexPolys.CheckHex6Color = New Parsing.Matches
                RegexPolys.hasHex6Color = True
                RegexPolys.CheckHex6Color.Add(New Parsing.Matches.Match("(\b0[xX][0-9a-fA-F]{6}\b)", IgnoreCase Or Multiline))
                RegexPolys.CheckHex6Color.AddParser(New VOBJClasses.Import.Parsing.Matches.Parser("(\b0[xX][0-9a-fA-F]{6}\b)", VOBJClasses.Enums.CheckTypes.Hex6ByteCStyle, IgnoreCase Or Multiline))


                ' Set additional Transparency Matching
                ' Same as for COLOR-Defs.
                ' we do not algin ourself just match for transparence 
                RegexPolys.CheckTrans = New VOBJClasses.Import.Parsing.Matches
                RegexPolys.hasTrans = True
                ' The value follows the word trans, as in "trans 0.5". The integer part allows
                ' only the digits 0 and 1.
                RegexPolys.CheckTrans.Add(New Parsing.Matches.Match("\strans\s(\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)", IgnoreCase Or Multiline))
                RegexPolys.CheckTrans.AddParser(New VOBJClasses.Import.Parsing.Matches.Parser("\strans\s(\b[0-1]+(?:\.[0-9]*)?|\.[0-9]+\b)", VOBJClasses.Enums.CheckTypes.RGBFloat, IgnoreCase Or Multiline))


                Me.PolyMatches = RegexPolys

                ' for this format we have a different translation of 
                ' internal color vals to Transparence-byte.
                Me.TranspValConv = "(255 * ALPHA)"

                'Define Vertex Count
                UseStrings = New Parsing.Matches
                UseStrings.Add(New Parsing.Matches.Match("^\d+$", IgnoreCase Or Multiline))
                UseStrings.AddParser(New VOBJClasses.Import.Parsing.Matches.Parser("(^(?'GVCNT'\d+)$)", VOBJClasses.Enums.CheckTypes.Group, IgnoreCase Or Multiline, -1, False, -1, False, True, New List(Of String) From {"GVCNT"}))
                VertexCountMatches.Add(UseStrings)

                'if Object-Count is 0 and Global-Vertex-Count != 0 then 
                'we would be in single-mode and have one Global Object... 
                'with all Vertices in there......

                'Define Poly-Count
                UseStrings = New Parsing.Matches
                ' This pattern is identical to the vertex count, so a bare integer line alone
                ' cannot tell the two counts apart.
                UseStrings.Add(New Parsing.Matches.Match("^\d+$", IgnoreCase Or Multiline))
                UseStrings.AddParser(New VOBJClasses.Import.Parsing.Matches.Parser("(^(?'GPCNT'\d+)$)", VOBJClasses.Enums.CheckTypes.Group, IgnoreCase Or Multiline, -1, False, -1, False, True, New List(Of String) From {"GPCNT"}))
                PolyCountMatches.Add(UseStrings)

                'Define Object Name
                UseStrings = New Parsing.Matches
                ' Any non-empty line matches, since hasObjectName is only Maybe.
                UseStrings.Add(New Parsing.Matches.Match("^.+$", IgnoreCase Or Multiline))
                UseStrings.AddParser(New VOBJClasses.Import.Parsing.Matches.Parser("(^(?'NAME'.*)$)", VOBJClasses.Enums.CheckTypes.ObjectName, IgnoreCase Or Multiline, -1, False, -1, False, True, New List(Of String) From {"NAME"}))
                ObjectNameMatches.Add(UseStrings)

                'this is from form like Sense8 
                UseStrings = New Parsing.Matches
                ' These patterns have no end anchor, so any line starting with nff or s8 is
                ' ignored, even though detection needs the exact word.
                UseStrings.Add(New Parsing.Matches.Match("^nff", IgnoreCase Or Multiline))
                UseStrings.Add(New Parsing.Matches.Match("^s8", IgnoreCase Or Multiline))
                'this is normal for Sense8 too
                UseStrings.Add(New Parsing.Matches.Match("^version\s", IgnoreCase Or Multiline))
                UseStrings.Add(New Parsing.Matches.Match("^viewpos\s", IgnoreCase Or Multiline))
                UseStrings.Add(New Parsing.Matches.Match("^viewdir\s", IgnoreCase Or Multiline))
                ' These header lines (the nff/s8 marker, version, viewpos and viewdir) are
                ' skipped, not parsed as data.
                Ignores.Add(UseStrings)

            End Sub

        End Class

#End Region

#Region " Class Constructor and Main "

        ''' <summary>
        ''' Main Initializer for this class
        ''' </summary>
        Public Sub New()
            MyBase.New()
            ' The flag starts False and is set only by a successful format check.
            m_isFormat = False

            'Define the Class-Defs
            MyBase.ObjDev = New Import_NFF.Definition

            ' Starts empty so VOBJList is never Nothing before Import runs.
            m_VOBJList = New Lists.VOBJList

        End Sub

        ''' <summary>
        ''' Import the DATA
        ''' </summary>
        ''' <param name="Def">Import-Manager Defaults</param>
        ''' <returns>VOBJList with Objects contained in the Import-File</returns>
        ''' <remarks>Has to be here for direct access to Import-Classes</remarks>
        Public Overrides Function [Import](ByVal [Def] As Definitions.ImportDefaults) As Lists.VOBJList


            ' remember values.
            m_Defaults = Def

            ' CHECK IF DATA IS COMPATIBLE TO STANDARD FORMAT

            If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then
                m_isFormat = True
            Else
                m_isFormat = False
            End If


            ' m_isFormat now reflects the check on this data, so parsing runs only if it passed.
            If m_isFormat Then

                ' so now we have retts if it's a format. But this instance 
                ' is a non-typed Format check. We do have loads of "standard-NAMES"
                ' so this instance now tries to parse the data for this 
                ' standard file-format...

                m_VOBJList = Support.Importers.Import_DependOnCount(MyBase.ObjDev, [Def])


                ' An empty result skips post-processing and is returned as an empty list, not
                ' Nothing. Nothing means only that the data was not recognised as this format.
                If m_VOBJList.Count > 0 Then

                    ' since we are doing parsing ourself we  need to take care for 
                    ' getting only pre-Processed stuff to our subsystem (pployhedronpp)
                    ' or probably whatelse. so at File-Parsing we parse the file and 
                    ' dont take care for needed indexes, points, polysdefinitions (like deg2rad etc)

                    SetVOBJList(m_VOBJList)
                    ' The list and defaults are handed to the base before PostProcessing, which
                    ' works on the base's copy. The result is then read back from MyBase.VOBJList.
                    SetDefaults(m_Defaults)

                    PostProcessing()

                    ' Get Data back to Import Manager
                    m_VOBJList = MyBase.VOBJList

                Else

                    ' This is an info message, not an error. The empty list is still returned.
                    Main.sysMessages.AddInfo("File processing done. But no Data found.")

                End If


            Else
                ' return null/nothing
                m_VOBJList = Nothing

            End If

            ' Nothing if the data was not recognised, otherwise the processed list, which may be
            ' empty.
            Return m_VOBJList

        End Function

#End Region

    End Class

#End Region '-> Class

#Region " NameSpace VOBJClasses/Setup "
End Namespace
#End Region
