' Reads Wavefront OBJ text into a list of VOBJ meshes for the import framework. A caller
' constructs the importer, which installs the format description from the nested Definition class,
' and then calls Import with the import defaults. Import runs the isFormat content test, loads the
' material resolver named by the definition, strips comments, splits the text into lines and walks
' them once. Lines starting with o or g open objects, v lines add points, f lines add polygons,
' and usemtl lines switch the colour given to later polygons. Finished objects are handed to the
' base class for post-processing.
Option Infer On

Imports System.ComponentModel
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports VOBJClasses.Objects
Imports VOBJClasses.Support
Imports VOBJClasses.Structures
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Import.Parsing
Imports VOBJClasses.Base
Imports VOBJClasses.Enums
Imports VOBJClasses.Lists


Namespace Import.Imports
#Region "Wavefront OBJ"
''' <summary>
''' Mesh Definition according to Uni tübingen source:
''' http://medien.informatik.uni-tuebingen.de/lehre/ss2009/blender/doc/wavefront.txt
''' </summary>
<Serializable()> _
Public Class Import_OBJ
    Inherits ImportBase

    ''' <summary>
    ''' The defaults passed to the latest Import call, stored before any other step so that
    ''' base-class code invoked later can read them.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private m_Defaults As ImportDefaults

    ''' <summary>
    ''' Set when a content test succeeds and reset at the start of each Import. An isFormat call
    ''' with an empty string only reports it, so a positive result stays until the next Import.
    ''' </summary>
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Private m_isFormat As Boolean = False

    Public Overrides ReadOnly Property FormatName() As String
        Get
            Return "Alias Wavefront"
        End Get
    End Property

    Public Overrides ReadOnly Property Extensions() As String
        Get
            Return "OBJ"
        End Get
    End Property

    Public Overrides ReadOnly Property Myself() As VOBJClasses.Import.Imports.ImportBase
        Get
            Return Me
        End Get
    End Property

    Public Overrides ReadOnly Property VOBJList() As VOBJClasses.Lists.VOBJList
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

    ''' <summary>
    ''' Returns the format name when the text looks like OBJ and Nothing otherwise, so callers test
    ''' the result against Nothing.
    ''' </summary>
    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
        Get
            Dim isFmt As Boolean = False
            Dim retval As String = FormatName
            If str = "" Then
                isFmt = m_isFormat
            Else
                ' VB's And binds tighter than Or, so the text passes if it names both usemtl and
                ' mtllib, or if it has a three-number v line, an f line with at least three
                ' indices and an o or g line. Every test runs, since And and Or don't
                ' short-circuit. For example, "v 1 2 3", "f 1 2 3" and "g cube" on separate lines
                ' pass without any material lines.
                If InStr(str, "usemtl", CompareMethod.Text) > 0 And InStr(str, "mtllib", CompareMethod.Text) > 0 Or _
                    StringFn.RegExTest(str, "v\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?", RegexOptions.IgnoreCase + RegexOptions.Multiline) And _
                    StringFn.RegExTest(str, "^f(\s\d+/*\d*/*\d*){3,}", RegexOptions.IgnoreCase + RegexOptions.Multiline) And _
                    (StringFn.RegExTest(str, "^g (.*)$", RegexOptions.IgnoreCase + RegexOptions.Multiline) Or _
                     StringFn.RegExTest(str, "^o (.*)$", RegexOptions.IgnoreCase + RegexOptions.Multiline)) Then

                    'Partly simplified regex match.
                    'any Vertex
                    'and any face
                    'and any o or g
                    isFmt = True
                End If
            End If
            ' A positive test is recorded in m_isFormat so that later empty-string calls keep
            ' answering yes.
            If isFmt Then
                m_isFormat = True
                Return retval
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Declares OBJ's syntax in the terms of the generic InputFormatDefinition. The Import method
    ''' in this class reads only CustomMatDefName and CustomMatDef from it; its line loop applies
    ''' its own patterns.
    ''' </summary>
    <Serializable()> _
    <EditorBrowsable(EditorBrowsableState.Never)> _
    Friend Class Definition
        Inherits InputFormatDefinition
        Public Sub New()
            Dim options As RegexOptions

            ' These are the RegexOptions values IgnoreCase = 1, Multiline = 2 and ExplicitCapture
            ' = 16. Options becomes 1 + 16 = 17, so the patterns here match case-insensitively and
            ' only named groups capture.
            Dim i As Integer = 1 'or .IgnoreCase
            Dim om As Integer = 2 'or .Multiline
            Dim oe As Integer = 16 'or .ExplicitCapture
            FormatType = VOBJClasses.Enums.FormatType.DependOnPrefix
            hasPolyCountDef = hasDef.No
            hasVertexCountDef = hasDef.No
            hasVertexCountDef = hasDef.No
            hasPolyCountDef = hasDef.No
            DefaultClockWisePoly = True
            ClockWiseOptSetMatches = Nothing

            ' OBJ names objects with optional o or g lines, hence Maybe; both patterns below feed
            ' the same name list.
            ObjectNameAvailable = VOBJClasses.Enums.hasDef.Maybe
            options = i + oe

            Dim m As New VOBJClasses.Import.Parsing.Matches
            m.Add(New Parsing.Matches.Match("^o\s(\w\s)+$", options))
            m.AddParser(New Parsing.Matches.Parser( _
                                                    3, _
                                                    True, _
                                         CheckTypes.StringNoWhite))
            ObjectNameMatches.Add(m)
            m = New Parsing.Matches
            m.Add(New Parsing.Matches.Match("^g\s(\w\s)+$", options))
            m.AddParser(New Parsing.Matches.Parser( _
                                        3, _
                                        True, _
                             CheckTypes.StringNoWhite))
            ObjectNameMatches.Add(m)


            'STARTS WITH v - Vertex
            CommentIndicator = "#"
            FileFormatIndicator = Nothing
            hasObjectBeginMarker = hasDef.Maybe
            ' Any line starting with o or g begins a new object, and with EndObjectIsNewObject
            ' set, the start of one object also ends the previous one, so no end marker is
            ' defined.
            NewObjectIndicator = New BlockMarker("^[o|g]", BlockMarkerTypes.RegEx, options)
            EndObjectIsNewObject = True
            EndObjectIndicator = Nothing

            VertexRecSep = New BlockMarker(vbCrLf, BlockMarkerTypes.LiteralText)
            VertexSep = New BlockMarker(" ", BlockMarkerTypes.LiteralText)
            ' Vertex records are single lines that start with "v " and hold space-separated
            ' coordinates.
            VertexPrefix = New BlockMarker("v ", BlockMarkerTypes.LiteralText, , , MarkerLocations.BeginOfLine)
            VertexTrailStrip = Nothing

            m = New Parsing.Matches
            m.Add(New Matches.Match("v\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?\s[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?", options))
            ' The named groups capture three coordinates as signed decimals with an optional
            ' exponent; "v -1.5 2 3e-2" gives -1.5, 2 and 0.03.
            m.AddParser(New Parsing.Matches.Parser("^v\s(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)\s(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)\s(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)", _
                                         CheckTypes.SignedDouble, options, -1, False, -1, False, True, New List(Of String)(New String() {"VERX", "VERTY", "VERTZ"})))
            VertexMatches.Add(m)

            PolyRecSep = New BlockMarker(vbCrLf, BlockMarkerTypes.LiteralText)
            PolyPointSep = New BlockMarker(" ", BlockMarkerTypes.LiteralText)
            PolyPrefix = New BlockMarker("f ", BlockMarkerTypes.LiteralText, , , MarkerLocations.BeginOfLine)
            PolyTrailStrip = Nothing

            Dim pps As New PolyParsers
            Dim pp As New PolyParser
            pp.hasPolyPointCount = False
            pp.ColorsIncludedinPolyPointMatches = False
            ' A face line needs at least three indices. Each may carry /texture/normal parts, and
            ' the parser keeps only the leading, possibly negative, vertex index, so "f 1/4/7
            ' 2/5/8 3/6/9" yields 1, 2 and 3.
            pp.PolyPoints.Add(New Matches.Match("^f(\s\d+/*\d*/*\d*){3,}", options))
            pp.PolyPoints.AddParser(New Parsing.Matches.Parser("\s([-]?\d+)/*\d*/*\d*", _
                                         CheckTypes.SignedInt, options))
            pps.Add(pp)
            PolyMatches = pps

            m = New Parsing.Matches
            ' A usemtl line names a material; its whole remainder, spaces included, is captured as
            ' COLID.
            m.Add(New Matches.Match("^usemtl\s.+$", options))
            m.AddParser(New Parsing.Matches.Parser("^usemtl\s(?'COLID'.+)$", _
                                         CheckTypes.StringWhite, options, -1, False, -1, False, True, _
                                         New List(Of String)(New String() {"COLID"})))
            CustomMatMatches.Add(m)
            hasCustomMatDef = hasDef.Yes
            ' Type name resolved by reflection in Import, within the executing assembly, to build
            ' the material-to-colour resolver.
            CustomMatDefName = "VOBJClasses.Import.Support.WavefrontMAT"


            PolyPointCountIndicatorCondition = ""
            ' OBJ indices start at 1, count across the whole file rather than per object, and may
            ' be negative to count back from the latest vertex.
            VertexNumberingStart = 1
            VertexNumRefer = VertexNumReferers.isGlobal
            AllowsRelativeVertexRef = True
        End Sub

    End Class

    ''' <summary>
    ''' Each importer owns its own definition and starts with an empty result list.
    ''' </summary>
    Public Sub New()
        ObjDev = New Definition
        m_VOBJList = New VOBJClasses.Lists.VOBJList
    End Sub

    ''' <summary>
    ''' Import the data of the given defaults into the VOBJ list.
    ''' </summary>
    Public Overrides Function Import(ByVal Def As ImportDefaults) As VOBJClasses.Lists.VOBJList

        'Set Defaults
        'they need to be set here, because the fallthrough functions
        'may need the defaults.
        m_Defaults = Def

        ' Cleared so that a positive test left over from earlier data can't let this data through;
        ' isFormat sets it again only if the new text passes.
        m_isFormat = False
        'Check File
        If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then
            ' Set here because Import goes on to read the flag, cleared above for this data.
            m_isFormat = True
        End If

        If m_isFormat Then
            m_VOBJList = New VOBJClasses.Lists.VOBJList
            Dim importdata As String()
            Dim NoError As Boolean
            Dim Vnum As Integer
            Dim Polynum As Integer
            Dim PVnum As Integer
            Dim vo As VOBJ
            Dim importdatum As String
            Dim importtext As String
            Dim Vertexglobalcount As Integer
            ' When the definition names a material type found in this assembly, an instance is
            ' created and GenNew builds the working resolver from the file name, the raw data and
            ' the default colour and alpha. If the type isn't found, usemtl lines change nothing.
            If ObjDev.CustomMatDefName <> "" Then
                Dim inst As Type

                inst = System.Reflection.Assembly.GetExecutingAssembly().GetType(ObjDev.CustomMatDefName)

                If inst IsNot Nothing Then
                    ObjDev.CustomMatDef = Activator.CreateInstance(inst)
                    ObjDev.CustomMatDef = ObjDev.CustomMatDef.GenNew(Def.ImportFileName, Def.ImportData, Def.Color.R, Def.Color.G, Def.Color.B, Def.Alpha)
                End If
            End If

            ' Vnum is the line index, and PVnum and Polynum count the points and polygons of the
            ' open object. Vertexglobalcount is the file-wide 1-based number of the open object's
            ' first vertex. NoError stays True until the first object is created, so it marks that
            ' no object exists yet.
            vo = Nothing
            Vnum = 0
            importdatum = ""
            Polynum = 0
            PVnum = 0
            Vertexglobalcount = 1
            NoError = True

            ' The colour given to polygons until a usemtl line replaces it; each new object gets a
            ' fresh copy as its first colour.
            Dim defaultuseColor As New VColor(1, Def.Color)
            defaultuseColor.Alpha = Def.Alpha

            importtext = Def.ImportData

            importtext = StringFn.CommentStripper(importtext, "#")

            importtext = StringFn.GeneralCleanUp(importtext)

            ' Text without any CRLF becomes a one-entry array, which the size check below rejects.
            If InStr(importtext, vbCrLf, CompareMethod.Text) > 0 Then
                importdata = Split(importtext, vbCrLf, , CompareMethod.Binary)
            Else
                ReDim importdata(0)
            End If

            ' Text of fewer than six lines is not imported at all, leaving the list empty.
            If UBound(importdata) > 4 Then

                For Vnum = 0 To UBound(importdata)

                    ' After trimming, each line is classified by its first two or seven
                    ' characters; vt and vn lines match none of the tests and are skipped.
                    importdatum = Trim(importdata(Vnum))

                    If LCase(Left(importdatum, 2)) = "o " Or LCase(Left(importdatum, 2)) = "g " Then

                        importdatum = Trim(Right(importdatum, Len(importdatum) - 2))

                        'start new object,...
                        If (PVnum = 0 And Polynum = 0 And NoError) Or (PVnum <> 0 And Polynum <> 0) Then
                            ' Closing an object adds its point count to Vertexglobalcount, so
                            ' after a first object of 8 points the next starts at global vertex 9.
                            ' An unnamed object takes the file name plus its position in the list,
                            ' such as "cube2".
                            If Not NoError Then
                                'anyway closing only with polygons or triangles or anypolygons allowed, so no check before
                                If vo.Name = "" Then vo.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & (m_VOBJList.Count + 1).ToString
                                m_VOBJList.Add(vo)
                                Vertexglobalcount += PVnum
                                PVnum = 0
                                Polynum = 0
                            Else
                                NoError = False
                            End If
                            vo = New VOBJ
                            vo.VOBJOrigin = VOBJOrigin.From_Other_Mesh
                            vo.fX = "Vector"
                            vo.Name = importdatum
                            defaultuseColor = New VColor(1, Def.Color)
                            defaultuseColor.Alpha = Def.Alpha
                            vo.Colors.AddByRef(defaultuseColor)
                        ElseIf vo.Name = "" Then
                            'and just set the objects name.
                            vo.Name = importdatum
                        End If
                    End If

                    If LCase(Left(importdatum, 2)) = "v " Then

                        importdatum = Trim(Right(importdatum, Len(importdatum) - 2))
                        ' A v line that follows both points and faces means a new mesh began
                        ' without an o or g line, so the open one is closed and an unnamed one is
                        ' started in the same way.
                        If PVnum <> 0 And Polynum <> 0 Then
                            If vo.Name = "" Then vo.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & (m_VOBJList.Count + 1).ToString
                            m_VOBJList.Add(vo)
                            Vertexglobalcount += PVnum
                            vo = New VOBJClasses.Objects.VOBJ
                            vo.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
                            vo.fX = "Vector"
                            vo.Name = ""
                            defaultuseColor = New VColor(1, Def.Color)
                            defaultuseColor.Alpha = Def.Alpha
                            vo.Colors.AddByRef(defaultuseColor)
                            PVnum = 0
                            Polynum = 0
                        End If
                        ' Creates the first object when the file has v lines before any o or g
                        ' line.
                        If NoError Then
                            vo = New VOBJClasses.Objects.VOBJ
                            vo.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
                            vo.fX = "Vector"
                            vo.Name = ""
                            defaultuseColor = New VColor(1, Def.Color)
                            defaultuseColor.Alpha = Def.Alpha
                            vo.Colors.AddByRef(defaultuseColor)
                            NoError = False
                        End If

                        'Parse Vertex
                        Dim vertex As VOBJClasses.Objects.VVertex
                        ' The pattern tolerates commas, colons and letters between the numbers and
                        ' takes the first three numbers found.
                        vertex = ImportFunctions.VertexParser(importdatum, "[\s|,|a-zA-Z:]*(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)")

                        If vertex IsNot Nothing Then
                            ' Point IDs count from 0 within each object.
                            vertex.ID = PVnum
                            vo.Points.AddByRef(vertex)
                            PVnum += 1
                        End If

                    End If
                    If LCase(Left(importdatum, 2)) = "f " Then
                        importdatum = Trim(Right(importdatum, Len(importdatum) - 2))
                        Dim anypolygon As VOBJClasses.Objects.Anypolygon
                        ' PVnum - 1 is the last local point index, and Vertexglobalcount is the
                        ' global number of the object's first point. The pattern keeps the vertex
                        ' index from each v/vt/vn group and accepts a leading minus for relative
                        ' references.
                        anypolygon = ImportFunctions.PolyParser(importdatum, vo.Points, PVnum - 1, Vertexglobalcount, False, 0, False, False, "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*")
                        If anypolygon IsNot Nothing Then
                            anypolygon.ID = Polynum
                            ' Each polygon takes the colour current at its f line, so a usemtl
                            ' line affects only the faces after it.
                            anypolygon.Color = defaultuseColor
                            anypolygon.Alpha = defaultuseColor.Alpha
                            vo.AnyPolygons.Add(anypolygon)
                            Polynum += 1
                        End If
                    End If
                    If LCase(Left(importdatum, 7)) = "usemtl " Then
                        importdatum = Trim(Right(importdatum, Len(importdatum) - 7))
                        If ObjDev.CustomMatDef IsNot Nothing Then
                            Dim thCol = New VColor(1, 255, 255, 255)
                            ' RGBA returns red, green, blue and alpha for the material name, in
                            ' that order.
                            Dim ColArray As Integer() = ObjDev.CustomMatDef.RGBA(importdatum)
                            thCol.R = ColArray(0)
                            thCol.G = ColArray(1)
                            thCol.B = ColArray(2)
                            thCol.Alpha = ColArray(3)

                            ' The candidate's ID would be the next free slot. Find's result is
                            ' compared by ID with the current colour, and only a different colour
                            ' is added and becomes current.
                            thCol.ID = vo.Colors.Count + 1
                            Dim thColT As New VColor(1, 255, 255, 255)
                            thColT = vo.Colors.Find(thCol)
                            If thColT.ID <> defaultuseColor.ID Then
                                vo.Colors.AddByRef(thColT)
                                defaultuseColor = thColT
                            End If
                        End If
                    End If

                    ' Yields to the Windows message loop once per line so that the UI keeps
                    ' responding during long imports.
                    Application.DoEvents()
                Next

                ' Only an open object with polygons is kept at the end; trailing points without
                ' any face are dropped.
                If Polynum > 0 Then
                    'anyway closing only with polygons or triangles or anypolygons allowed, so no check before
                    If vo.Name = "" Then vo.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & (m_VOBJList.Count + 1).ToString
                    m_VOBJList.Add(vo)
                End If
            End If

            If m_VOBJList.Count > 0 Then
                ' The base class receives the list and the defaults, post-processes them, and its
                ' resulting list replaces the local one.
                MyBase.SetVOBJList(m_VOBJList)
                MyBase.SetDefaults(m_Defaults)
                MyBase.PostProcessing()
                m_VOBJList = MyBase.VOBJList
            Else
                ' An empty result is still returned as an empty list, not Nothing, with only an
                ' info message.
                Main.sysMessages.AddInfo("File processing done. But no Data found.")
            End If
        Else
            ' Text that fails the content test returns Nothing rather than an empty list.
            m_VOBJList = Nothing
        End If

        Return m_VOBJList
    End Function

End Class
#End Region
End Namespace
