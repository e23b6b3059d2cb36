' Holds the settings that describe how one text input format lays out its object, vertex and
' polygon records, as a serializable bag of values built from Import.Parsing types. The settings
' fall into groups: hasDef presence flags and Booleans saying which optional pieces a format
' carries, lists of Matches for counts, names, colours, transparency and materials, BlockMarker
' values for file, object, vertex, polygon, colour and transparency markers, and plain strings for
' comment syntax and trailing strips. The constructor puts every setting a property exposes into a
' fixed default state, so a caller only fills what a format uses. Every property is a plain
' get/set pair with no validation. Getters hand back the stored list and marker objects
' themselves, so edits made through a getter change this definition directly.
Imports System.Text.RegularExpressions
Imports VOBJClasses.Import.Parsing
Imports VOBJClasses.Enums

Namespace Structures
    ''' <summary>
    ''' Defines an input format definition for an object type
    ''' </summary>
    <Serializable()> _
    Public Class InputFormatDefinition

        ''' <summary>
        ''' EditorBrowsable(Never) on each field only hides it from editor member lists and has no
        ''' effect at run time or during serialization. The format kind starts as Undefined and
        ''' changes only through the FormatType setter; nothing in this class works it out from the
        ''' other settings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_FormatType As Enums.FormatType = Enums.FormatType.Undefined
        ''' <summary>
        ''' Every hasDef presence flag starts as No, both here and again in the constructor. Each
        ''' flag is read and written by exactly one property of the same name, except
        ''' m_hasObjectName, which two properties share.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasObjectBeginMarker As hasDef = hasDef.No
        ''' <summary>
        ''' Nothing in this class ties a presence flag to its related match list. Setting this flag
        ''' to another value does not add entries to ObjectCountsMatches, and filling that list does
        ''' not change the flag. Keeping the two consistent is up to the code that configures the
        ''' definition.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasPerObjectCountDef As hasDef = hasDef.No
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasVertexCountDef As hasDef = hasDef.No
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasPolyCountDef As hasDef = hasDef.No
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasClockWiseOptSet As hasDef = hasDef.No
        ''' <summary>
        ''' Backing field for both hasObjectName and ObjectNameAvailable, so a write through either
        ''' property is returned by the other.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasObjectName As hasDef = hasDef.No
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasPolyPointCount As hasDef = hasDef.No
        ''' <summary>
        ''' Unlike the flags around it, this one is a Boolean rather than a hasDef. It can only be
        ''' on or off, while the hasDef flags can hold whatever values that enum defines.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasNoPolyDefs As Boolean = False
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasGlobalColorDef As hasDef = hasDef.No
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasGlobalAlphaDef As hasDef = hasDef.No
        ''' <summary>
        ''' Plain Boolean, False by default. This class reads and writes it independently of
        ''' m_hasClockWiseOptSet and ClockWiseOptSetMatches, so changing one never updates the
        ''' others.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_DefaultClockWisePoly As Boolean = False
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasSepFaceColorDef As hasDef = hasDef.No
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasSepFaceAlphaDef As hasDef = hasDef.No
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasCustomMatDef As hasDef = hasDef.No
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasPolyColor As hasDef = hasDef.No
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasPolyAlpha As hasDef = hasDef.No
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_hasPolyMat As hasDef = hasDef.No
        ''' <summary>
        ''' The Sectioner is created here and created again in the constructor. Each instance
        ''' therefore owns its own Sectioner until a caller assigns another one through Sections.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_sections As New Sectioner
        ''' <summary>
        ''' Each list field with an initializer gets a second, fresh list from the constructor. The
        ''' list a new instance exposes is the one the constructor builds, not the one created here.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_ClockWiseOptSetMatches As New List(Of Matches)
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_ObjectNameMatches As New List(Of Matches)
        ''' <summary>
        ''' The three comment strings start empty and are stored exactly as given. This class does
        ''' not check that a block start has a matching block end, and it does not trim or escape
        ''' them.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CommentIndicator As String = ""
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CommentBlockStart As String = ""
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CommentBlockEnd As String = ""
        ''' <summary>
        ''' Typed as Object, so any value can be stored. Because the class is marked Serializable,
        ''' whatever is placed here must itself be serializable for binary serialization of the
        ''' definition to succeed.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CustomMatDef As Object = Nothing
        ''' <summary>
        ''' Kept separately from m_CustomMatDef; assigning one never changes the other.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CustomMatDefName As String = ""
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_TranspValConv As String = ""
        ''' <summary>
        ''' Marker fields have no initializer, and the constructor gives each one its own
        ''' BlockMarker. Changing one marker therefore never affects another, unless a caller passes
        ''' the same instance to two setters.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_FileFormatIndicator As BlockMarker
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_NewObjectIndicator As BlockMarker
        ''' <summary>
        ''' Implicitly False for a Boolean field; the constructor also sets it to False explicitly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_EndObjectIsNewObject As Boolean
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_EndObjectIndicator As BlockMarker
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_VertexRecSep As BlockMarker
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_VertexSep As BlockMarker
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_VertexPrefix As BlockMarker
        ''' <summary>
        ''' The trailing-strip settings for vertices, polygons, colours and transparency are plain
        ''' strings rather than BlockMarkers, so they carry no marker type, regex options or
        ''' location.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_VertexTrailStrip As String = ""
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_PolyPointSep As BlockMarker
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_PolyRecSep As BlockMarker
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_PolyPrefix As BlockMarker
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_PolyTrailStrip As String = ""
        ''' <summary>
        ''' Stored as free text. This class does not parse or evaluate it, and the constructor
        ''' resets it to an empty string.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_PolyPointCountIndicatorCondition As String = ""
        '=====for vertexdefinition mode
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_VertexMatches As New List(Of Matches)
        ''' <summary>
        ''' Polygon matching uses a dedicated PolyParsers object, while vertex matching uses a
        ''' List(Of Matches). This field has no initializer and is created only in the constructor.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_PolyMatches As PolyParsers
        ''' <summary>
        ''' The object, vertex and polygon count lists are separate lists, each starting empty, and
        ''' each is exposed through its own property.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_ObjectCountsMatches As New List(Of Matches)
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_VertexCountMatches As New List(Of Matches)
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_PolyCountMatches As New List(Of Matches)
        ''' <summary>
        ''' The global colour and alpha lists are kept apart from m_ColorMatches and m_AlphaMatches.
        ''' All four are independent lists and are never merged here.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_GlobalColorMatches As New List(Of Matches)
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_GlobalAlphaMatches As New List(Of Matches)
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_AlphaMatches As New List(Of Matches)
        ''' <summary>
        ''' Starts empty. It is exposed through CustomMatMatches and has no link to
        ''' m_hasCustomMatDef or m_CustomMatDef.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_CustomMatMatches As New List(Of Matches)
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_ColorMatches As New List(Of Matches)
        '====for polydefinition mode
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Ignores As List(Of Matches)
        ''' <summary>
        ''' Created both here and in the constructor, so a new instance exposes the constructor's
        ''' empty list.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_TranspMatches As New List(Of Matches)
        ''' <summary>
        ''' Integer with no range check. The default is 0, and the setter accepts any Integer,
        ''' including negative values.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_VertexNumberingStart As Integer
        ''' <summary>
        ''' Defaults to perObject both here and in the constructor.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_VertexNumRefer As VertexNumReferers = VertexNumReferers.perObject
        ''' <summary>
        ''' Implicitly False and set to False again by the constructor.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_AllowsRelativeVertexRef As Boolean
        'allows to define a uniform color
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_ColorPerFace As Boolean = False
        ''' <summary>
        ''' The colour prefix and value-separator markers are built by the constructor with the same
        ''' arguments as every other marker.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_ColorPrefix As BlockMarker
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_ColorValSep As BlockMarker
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_ColorTrailStrip As String = ""
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_TranspPerFace As Boolean = False
        ''' <summary>
        ''' The transparency prefix marker is the only BlockMarker in the transparency group. Its
        ''' value conversion and trailing strip are plain strings.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_TranspPrefix As BlockMarker
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_TranspTrailStrip As String = ""

        ''' <summary>
        ''' Assigns a default to every field that a property exposes, including those that already
        ''' have declaration initializers. It also creates the objects that have no initializer: the
        ''' Ignores list, PolyMatches and all twelve BlockMarkers. After construction, CustomMatDef
        ''' is the only exposed reference setting that is still Nothing.
        ''' </summary>
        Public Sub New()
            m_FormatType = Enums.FormatType.Undefined
            m_hasObjectBeginMarker = hasDef.No
            m_hasPerObjectCountDef = hasDef.No
            m_hasVertexCountDef = hasDef.No
            m_hasPolyCountDef = hasDef.No
            m_hasClockWiseOptSet = hasDef.No
            m_hasObjectName = hasDef.No
            m_hasPolyPointCount = hasDef.No
            m_hasNoPolyDefs = False
            m_hasGlobalColorDef = hasDef.No
            m_hasGlobalAlphaDef = hasDef.No
            m_DefaultClockWisePoly = False
            m_hasSepFaceColorDef = hasDef.No
            m_hasSepFaceAlphaDef = hasDef.No
            m_hasCustomMatDef = hasDef.No
            m_hasPolyColor = hasDef.No
            m_hasPolyAlpha = hasDef.No
            m_hasPolyMat = hasDef.No

            'comment definition
            m_CommentIndicator = ""
            m_CommentBlockStart = ""
            m_CommentBlockEnd = ""

            'parser options
            m_sections = New Sectioner

            'pre object processing
            m_ObjectCountsMatches = New List(Of Matches)
            m_VertexCountMatches = New List(Of Matches)
            m_PolyCountMatches = New List(Of Matches)

            'global declarations
            m_GlobalColorMatches = New List(Of Matches)
            m_GlobalAlphaMatches = New List(Of Matches)
            m_AlphaMatches = New List(Of Matches)
            m_CustomMatMatches = New List(Of Matches)
            m_ColorMatches = New List(Of Matches)
            ' m_Ignores has no declaration initializer, so this line is what keeps Ignores from
            ' returning Nothing on a new instance.
            m_Ignores = New List(Of Matches)

            'object definition
            m_ClockWiseOptSetMatches = New List(Of Matches)
            m_ObjectNameMatches = New List(Of Matches)

            'object begins
            m_FileFormatIndicator = New BlockMarker("", BlockMarkerTypes.LiteralText, RegexOptions.None, CompareMethod.Text, MarkerLocations.AnyWhereInLine, False)
            m_NewObjectIndicator = New BlockMarker("", BlockMarkerTypes.LiteralText, RegexOptions.None, CompareMethod.Text, MarkerLocations.AnyWhereInLine, False)
            m_EndObjectIndicator = New BlockMarker("", BlockMarkerTypes.LiteralText, RegexOptions.None, CompareMethod.Text, MarkerLocations.AnyWhereInLine, False)

            'vertex n polygon definitions
            m_VertexRecSep = New BlockMarker("", BlockMarkerTypes.LiteralText, RegexOptions.None, CompareMethod.Text, MarkerLocations.AnyWhereInLine, False)
            m_VertexSep = New BlockMarker("", BlockMarkerTypes.LiteralText, RegexOptions.None, CompareMethod.Text, MarkerLocations.AnyWhereInLine, False)
            m_VertexPrefix = New BlockMarker("", BlockMarkerTypes.LiteralText, RegexOptions.None, CompareMethod.Text, MarkerLocations.AnyWhereInLine, False)
            m_VertexTrailStrip = ""
            m_VertexMatches = New List(Of Matches)

            'poly n poly pont definition
            m_PolyPointSep = New BlockMarker("", BlockMarkerTypes.LiteralText, RegexOptions.None, CompareMethod.Text, MarkerLocations.AnyWhereInLine, False)
            m_PolyRecSep = New BlockMarker("", BlockMarkerTypes.LiteralText, RegexOptions.None, CompareMethod.Text, MarkerLocations.AnyWhereInLine, False)
            m_PolyPrefix = New BlockMarker("", BlockMarkerTypes.LiteralText, RegexOptions.None, CompareMethod.Text, MarkerLocations.AnyWhereInLine, False)
            m_PolyTrailStrip = ""
            ' PolyMatches has no declaration initializer, so this is where a new definition gets
            ' its empty PolyParsers.
            m_PolyMatches = New PolyParsers
            m_PolyPointCountIndicatorCondition = ""

            'vertexNumbering
            m_VertexNumberingStart = 0
            m_VertexNumRefer = VertexNumReferers.perObject
            m_AllowsRelativeVertexRef = False

            'color definition
            m_ColorPrefix = New BlockMarker("", BlockMarkerTypes.LiteralText, RegexOptions.None, CompareMethod.Text, MarkerLocations.AnyWhereInLine, False)
            m_ColorValSep = New BlockMarker("", BlockMarkerTypes.LiteralText, RegexOptions.None, CompareMethod.Text, MarkerLocations.AnyWhereInLine, False)
            m_ColorTrailStrip = ""

            'transparency definition
            m_TranspPrefix = New BlockMarker("", BlockMarkerTypes.LiteralText, RegexOptions.None, CompareMethod.Text, MarkerLocations.AnyWhereInLine, False)
            ' The transparency value conversion starts as an empty string. The class only stores
            ' it and applies no conversion itself.
            m_TranspValConv = ""
            m_TranspTrailStrip = ""
            m_TranspMatches = New List(Of Matches)

            ' Turned off by default, so a new definition keeps its end-object and new-object
            ' markers as separate settings.
            m_EndObjectIsNewObject = False
            ' Left as Nothing, so code that reads CustomMatDef must allow for a missing value.
            m_CustomMatDef = Nothing
            m_CustomMatDefName = ""
        End Sub

#Region "Parser Options"
        ''' <summary>
        ''' The setter stores whatever it receives, including Nothing. After that, Sections returns
        ''' Nothing instead of a Sectioner.
        ''' </summary>
        Public Property Sections() As Import.Parsing.Sectioner
            Get
                Return m_sections
            End Get
            Set(ByVal value As Import.Parsing.Sectioner)
                m_sections = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored list itself. Adding a Matches to the returned list changes this
        ''' definition without calling the setter.
        ''' </summary>
        Public Property Ignores() As List(Of Matches)
            Get
                Return m_Ignores
            End Get
            Set(ByVal value As List(Of Matches))
                m_Ignores = value
            End Set
        End Property

        ''' <summary>
        ''' No validation. Any FormatType value, including Undefined, can be written back.
        ''' </summary>
        Public Property FormatType() As Enums.FormatType
            Get
                Return m_FormatType
            End Get
            Set(ByVal value As Enums.FormatType)
                m_FormatType = value
            End Set
        End Property

        Public Property hasObjectBeginMarker() As hasDef
            Get
                Return m_hasObjectBeginMarker
            End Get
            Set(ByVal value As hasDef)
                m_hasObjectBeginMarker = value
            End Set
        End Property

        Public Property hasPerObjectCountDef() As hasDef
            Get
                Return m_hasPerObjectCountDef
            End Get
            Set(ByVal value As hasDef)
                m_hasPerObjectCountDef = value
            End Set
        End Property

        Public Property hasVertexCountDef() As hasDef
            Get
                Return m_hasVertexCountDef
            End Get
            Set(ByVal value As hasDef)
                m_hasVertexCountDef = value
            End Set
        End Property

        Public Property hasPolyCountDef() As hasDef
            Get
                Return m_hasPolyCountDef
            End Get
            Set(ByVal value As hasDef)
                m_hasPolyCountDef = value
            End Set
        End Property

        Public Property hasClockWiseOptSet() As hasDef
            Get
                Return m_hasClockWiseOptSet
            End Get
            Set(ByVal value As hasDef)
                m_hasClockWiseOptSet = value
            End Set
        End Property

        ''' <summary>
        ''' Shares m_hasObjectName with ObjectNameAvailable. For example, setting
        ''' ObjectNameAvailable to hasDef.No makes this property return hasDef.No as well.
        ''' </summary>
        Public Property hasObjectName() As hasDef
            Get
                Return m_hasObjectName
            End Get
            Set(ByVal value As hasDef)
                m_hasObjectName = value
            End Set
        End Property

        Public Property hasPolyPointCount() As hasDef
            Get
                Return m_hasPolyPointCount
            End Get
            Set(ByVal value As hasDef)
                m_hasPolyPointCount = value
            End Set
        End Property

        ''' <summary>
        ''' Independent Boolean. Setting it does not change hasPolyPointCount, hasPolyColor or any
        ''' other polygon flag.
        ''' </summary>
        Public Property hasNoPolyDefs() As Boolean
            Get
                Return m_hasNoPolyDefs
            End Get
            Set(ByVal value As Boolean)
                m_hasNoPolyDefs = value
            End Set
        End Property

        Public Property hasGlobalColorDef() As hasDef
            Get
                Return m_hasGlobalColorDef
            End Get
            Set(ByVal value As hasDef)
                m_hasGlobalColorDef = value
            End Set
        End Property

        Public Property hasGlobalAlphaDef() As hasDef
            Get
                Return m_hasGlobalAlphaDef
            End Get
            Set(ByVal value As hasDef)
                m_hasGlobalAlphaDef = value
            End Set
        End Property

        Public Property DefaultClockWisePoly() As Boolean
            Get
                Return m_DefaultClockWisePoly
            End Get
            Set(ByVal value As Boolean)
                m_DefaultClockWisePoly = value
            End Set
        End Property

        Public Property hasSepFaceColorDef() As hasDef
            Get
                Return m_hasSepFaceColorDef
            End Get
            Set(ByVal value As hasDef)
                m_hasSepFaceColorDef = value
            End Set
        End Property

        Public Property hasSepFaceAlphaDef() As hasDef
            Get
                Return m_hasSepFaceAlphaDef
            End Get
            Set(ByVal value As hasDef)
                m_hasSepFaceAlphaDef = value
            End Set
        End Property

        Public Property hasCustomMatDef() As hasDef
            Get
                Return m_hasCustomMatDef
            End Get
            Set(ByVal value As hasDef)
                m_hasCustomMatDef = value
            End Set
        End Property

        Public Property hasPolyColor() As hasDef
            Get
                Return m_hasPolyColor
            End Get
            Set(ByVal value As hasDef)
                m_hasPolyColor = value
            End Set
        End Property

        Public Property hasPolyAlpha() As hasDef
            Get
                Return m_hasPolyAlpha
            End Get
            Set(ByVal value As hasDef)
                m_hasPolyAlpha = value
            End Set
        End Property

        Public Property hasPolyMat() As hasDef
            Get
                Return m_hasPolyMat
            End Get
            Set(ByVal value As hasDef)
                m_hasPolyMat = value
            End Set
        End Property

        ''' <summary>
        ''' Stored and returned unchanged; an empty string is what a new definition holds.
        ''' </summary>
        Public Property CommentIndicator() As String
            Get
                Return m_CommentIndicator
            End Get
            Set(ByVal value As String)
                m_CommentIndicator = value
            End Set
        End Property

        Public Property CommentBlockStart() As String
            Get
                Return m_CommentBlockStart
            End Get
            Set(ByVal value As String)
                m_CommentBlockStart = value
            End Set
        End Property

        Public Property CommentBlockEnd() As String
            Get
                Return m_CommentBlockEnd
            End Get
            Set(ByVal value As String)
                m_CommentBlockEnd = value
            End Set
        End Property

        ''' <summary>
        ''' Returned as Object, so callers must cast it to the type they stored.
        ''' </summary>
        Public Property CustomMatDef() As Object
            Get
                Return m_CustomMatDef
            End Get
            Set(ByVal value As Object)
                m_CustomMatDef = value
            End Set
        End Property

        Public Property CustomMatDefName() As String
            Get
                Return m_CustomMatDefName
            End Get
            Set(ByVal value As String)
                m_CustomMatDefName = value
            End Set
        End Property

#End Region

#Region "Pre Object Processing"

        ''' <summary>
        ''' Returns the live list. If two definitions are given the same list through this setter, a
        ''' Matches added through one definition's getter also appears in the other.
        ''' </summary>
        Public Property ObjectCountsMatches() As List(Of Import.Parsing.Matches)
            Get
                Return m_ObjectCountsMatches
            End Get
            Set(ByVal value As List(Of Import.Parsing.Matches))
                m_ObjectCountsMatches = value
            End Set
        End Property

        Public Property VertexCountMatches() As List(Of Import.Parsing.Matches)
            Get
                Return m_VertexCountMatches
            End Get
            Set(ByVal value As List(Of Import.Parsing.Matches))
                m_VertexCountMatches = value
            End Set
        End Property

        Public Property PolyCountMatches() As List(Of Import.Parsing.Matches)
            Get
                Return m_PolyCountMatches
            End Get
            Set(ByVal value As List(Of Import.Parsing.Matches))
                m_PolyCountMatches = value
            End Set
        End Property

#Region "Global Process Parsers"
        ''' <summary>
        ''' Works like the other list properties: it returns the stored list and stores any list, or
        ''' Nothing, without copying it.
        ''' </summary>
        Public Property GlobalColorMatches() As List(Of Import.Parsing.Matches)
            Get
                Return m_GlobalColorMatches
            End Get
            Set(ByVal value As List(Of Import.Parsing.Matches))
                m_GlobalColorMatches = value
            End Set
        End Property

        Public Property GlobalAlphaMatches() As List(Of Import.Parsing.Matches)
            Get
                Return m_GlobalAlphaMatches
            End Get
            Set(ByVal value As List(Of Import.Parsing.Matches))
                m_GlobalAlphaMatches = value
            End Set
        End Property

        Public Property AlphaMatches() As List(Of Import.Parsing.Matches)
            Get
                Return m_AlphaMatches
            End Get
            Set(ByVal value As List(Of Import.Parsing.Matches))
                m_AlphaMatches = value
            End Set
        End Property

        Public Property CustomMatMatches() As List(Of Import.Parsing.Matches)
            Get
                Return m_CustomMatMatches
            End Get
            Set(ByVal value As List(Of Import.Parsing.Matches))
                m_CustomMatMatches = value
            End Set
        End Property

#End Region

#End Region

#Region "Object definition"
        ''' <summary>
        ''' Stores the list given without copying it. The hasClockWiseOptSet flag is not updated
        ''' when this list changes.
        ''' </summary>
        Public Property ClockWiseOptSetMatches() As List(Of Import.Parsing.Matches)
            Get
                Return m_ClockWiseOptSetMatches
            End Get
            Set(ByVal value As List(Of Import.Parsing.Matches))
                m_ClockWiseOptSetMatches = value
            End Set
        End Property

        ''' <summary>
        ''' Second property over m_hasObjectName. Writing hasDef.No here and then reading
        ''' hasObjectName returns hasDef.No, because both properties use the same field.
        ''' </summary>
        Public Property ObjectNameAvailable() As Enums.hasDef
            Get
                Return m_hasObjectName
            End Get
            Set(ByVal value As Enums.hasDef)
                m_hasObjectName = value
            End Set
        End Property

        Public Property ObjectNameMatches() As List(Of Import.Parsing.Matches)
            Get
                Return m_ObjectNameMatches
            End Get
            Set(ByVal value As List(Of Import.Parsing.Matches))
                m_ObjectNameMatches = value
            End Set
        End Property

#End Region

#Region "Object Begins"
        ''' <summary>
        ''' Returns the stored marker. Whether changes to the returned value affect this definition
        ''' depends on BlockMarker being a reference type.
        ''' </summary>
        Public Property FileFormatIndicator() As BlockMarker
            Get
                Return m_FileFormatIndicator
            End Get
            Set(ByVal value As BlockMarker)
                m_FileFormatIndicator = value
            End Set
        End Property

        Public Property NewObjectIndicator() As BlockMarker
            Get
                Return m_NewObjectIndicator
            End Get
            Set(ByVal value As BlockMarker)
                m_NewObjectIndicator = value
            End Set
        End Property

        ''' <summary>
        ''' Plain Boolean. Setting it does not change EndObjectIndicator or NewObjectIndicator.
        ''' </summary>
        Public Property EndObjectIsNewObject() As Boolean
            Get
                Return m_EndObjectIsNewObject
            End Get
            Set(ByVal value As Boolean)
                m_EndObjectIsNewObject = value
            End Set
        End Property

        Public Property EndObjectIndicator() As BlockMarker
            Get
                Return m_EndObjectIndicator
            End Get
            Set(ByVal value As BlockMarker)
                m_EndObjectIndicator = value
            End Set
        End Property

#End Region

#Region "Vertex Definition"

        ''' <summary>
        ''' The vertex separators and prefix are stored independently, so one can be changed without
        ''' touching the others.
        ''' </summary>
        Public Property VertexRecSep() As BlockMarker
            Get
                Return m_VertexRecSep
            End Get
            Set(ByVal value As BlockMarker)
                m_VertexRecSep = value
            End Set
        End Property

        Public Property VertexSep() As BlockMarker
            Get
                Return m_VertexSep
            End Get
            Set(ByVal value As BlockMarker)
                m_VertexSep = value
            End Set
        End Property

        Public Property VertexPrefix() As BlockMarker
            Get
                Return m_VertexPrefix
            End Get
            Set(ByVal value As BlockMarker)
                m_VertexPrefix = value
            End Set
        End Property

        Public Property VertexTrailStrip() As String
            Get
                Return m_VertexTrailStrip
            End Get
            Set(ByVal value As String)
                m_VertexTrailStrip = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the live vertex match list. Replacing it with Nothing makes later reads return
        ''' Nothing rather than an empty list.
        ''' </summary>
        Public Property VertexMatches() As List(Of Matches)
            Get
                Return m_VertexMatches
            End Get
            Set(ByVal value As List(Of Matches))
                m_VertexMatches = value
            End Set
        End Property
#End Region

#Region "Polygon Definition"
        Public Property PolyPointSep() As BlockMarker
            Get
                Return m_PolyPointSep
            End Get
            Set(ByVal value As BlockMarker)
                m_PolyPointSep = value
            End Set
        End Property

        Public Property PolyRecSep() As BlockMarker
            Get
                Return m_PolyRecSep
            End Get
            Set(ByVal value As BlockMarker)
                m_PolyRecSep = value
            End Set
        End Property

        Public Property PolyPrefix() As BlockMarker
            Get
                Return m_PolyPrefix
            End Get
            Set(ByVal value As BlockMarker)
                m_PolyPrefix = value
            End Set
        End Property

        Public Property PolyTrailStrip() As String
            Get
                Return m_PolyTrailStrip
            End Get
            Set(ByVal value As String)
                m_PolyTrailStrip = value
            End Set
        End Property

        ''' <summary>
        ''' Exposes the PolyParsers the constructor created, unless a caller replaces it. The setter
        ''' accepts Nothing.
        ''' </summary>
        Public Property PolyMatches() As PolyParsers
            Get
                Return m_PolyMatches
            End Get
            Set(ByVal value As PolyParsers)
                m_PolyMatches = value
            End Set
        End Property

        Public Property PolyPointCountIndicatorCondition() As String
            Get
                Return m_PolyPointCountIndicatorCondition
            End Get
            Set(ByVal value As String)
                m_PolyPointCountIndicatorCondition = value
            End Set
        End Property

#End Region

#Region "VertexRefer"
        ''' <summary>
        ''' Stores any Integer unchanged. For example, writing 1 and reading it back returns 1, with
        ''' no offset applied here.
        ''' </summary>
        Public Property VertexNumberingStart() As Integer
            Get
                Return m_VertexNumberingStart
            End Get
            Set(ByVal value As Integer)
                m_VertexNumberingStart = value
            End Set
        End Property

        ''' <summary>
        ''' Stores any VertexNumReferers value; perObject is the default.
        ''' </summary>
        Public Property VertexNumRefer() As VertexNumReferers
            Get
                Return m_VertexNumRefer
            End Get
            Set(ByVal value As VertexNumReferers)
                m_VertexNumRefer = value
            End Set
        End Property

        Public Property AllowsRelativeVertexRef() As Boolean
            Get
                Return m_AllowsRelativeVertexRef
            End Get
            Set(ByVal value As Boolean)
                m_AllowsRelativeVertexRef = value
            End Set
        End Property

#End Region

#Region "color"
        '=========color definition props
        Public Property ColorPrefix() As BlockMarker
            Get
                ' Returns the marker built by the constructor unless a caller has replaced it.
                Return m_ColorPrefix
            End Get
            Set(ByVal value As BlockMarker)
                m_ColorPrefix = value
            End Set
        End Property

        Public Property ColorValSep() As BlockMarker
            Get
                Return m_ColorValSep
            End Get
            Set(ByVal value As BlockMarker)
                m_ColorValSep = value
            End Set
        End Property

        Public Property ColorTrailStrip() As String
            Get
                Return m_ColorTrailStrip
            End Get
            Set(ByVal value As String)
                m_ColorTrailStrip = value
            End Set
        End Property

        ''' <summary>
        ''' Per-record colour matches, kept separate from GlobalColorMatches. Filling one list
        ''' leaves the other as it was.
        ''' </summary>
        Public Property ColorMatches() As List(Of Import.Parsing.Matches)
            Get
                Return m_ColorMatches
            End Get
            Set(ByVal value As List(Of Import.Parsing.Matches))
                m_ColorMatches = value
            End Set
        End Property

#End Region

#Region "Transparency"
        'transparency definition
        '========transparency prop
        Public Property TranspPrefix() As BlockMarker
            Get
                Return m_TranspPrefix
            End Get
            Set(ByVal value As BlockMarker)
                m_TranspPrefix = value
            End Set
        End Property

        ''' <summary>
        ''' Stored as text only. This class never applies the conversion, and an empty string is the
        ''' default.
        ''' </summary>
        Public Property TranspValConv() As String
            Get
                Return m_TranspValConv
            End Get
            Set(ByVal value As String)
                m_TranspValConv = value
            End Set
        End Property

        Public Property TranspTrailStrip() As String
            Get
                Return m_TranspTrailStrip
            End Get
            Set(ByVal value As String)
                m_TranspTrailStrip = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the stored transparency match list, so additions made through the getter change
        ''' this definition directly.
        ''' </summary>
        Public Property TranspMatches() As List(Of Matches)
            Get
                Return m_TranspMatches
            End Get
            Set(ByVal value As List(Of Matches))
                m_TranspMatches = value
            End Set
        End Property

#End Region

    End Class


End Namespace
