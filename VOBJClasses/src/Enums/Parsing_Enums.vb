' Serializable enumerations that drive a configurable text importer. They describe the placeholder
' tokens, where markers sit in a line and how markers, cleaners and parsers are written. They also
' cover the stages of reading an object, value checks, the slots imported values go into,
' overwrite handling and format kinds.
Imports System

Namespace Enums
    <Serializable()> _
    Public Enum PlaceHolderCodes
        ''' <summary>
        ''' Codes run from 0 to 23 with no gaps, giving 24 placeholders in all.
        ''' </summary>
        NuLLV = 0 ' @NuLL@ 
        GVCNT = 1 ' @GVCNT@ 
        GPCNT = 2 ' @GPCNT@ 
        ONAME = 3 ' @ONAME@ 
        VERTX = 4 ' @VERTX@ 
        VERTY = 5 ' @VERTY@ 
        VERTZ = 6 ' @VERTZ@ 
        POLY1 = 7 ' @POLY1@ 
        POLY2 = 8 ' @POLY2@ 
        POLY3 = 9 ' @POLY3@ 
        POLY4 = 10
        POLYN = 11
        PLCNT = 12
        ALPHI = 13 ' @ALPHI@ 
        ALPHD = 14 ' @ALPHD@ 
        COLID = 15 ' @COLID@ 
        COLRI = 16 ' @COLRI@ 
        COLGI = 17 ' @COLGI@ 
        COLBI = 18 ' @COLBI@ 
        COLRD = 19 ' @COLRD@ 
        COLGD = 20 ' @COLGD@ 
        COLBD = 21 ' @COLBD@ 
        COLX6 = 22 ' @COLX6@ 
        COLX3 = 23 ' @COLX3@ 
    End Enum

    <Serializable()> _
    Public Enum MarkerLocations
        BeginOfLine = 1
        EndOfLine = 2
        ''' <summary>
        ''' AnyWhereInLine is zero, so a location left unset lets the marker match anywhere in the
        ''' line.
        ''' </summary>
        AnyWhereInLine = 0
    End Enum

    <Serializable()> _
    Public Enum BlockMarkerTypes
        RegEx = 1
        LiteralText = 2
    End Enum

    <Serializable()> _
    Public Enum CleanerTypes
        TextReplace = 1
        RegExReplace = 2
    End Enum

    <Serializable()> _
    Public Enum ParsePosition
        ''' <summary>
        ''' Values rise from file start to object end with gaps between them. Stages can therefore
        ''' be compared by size, and new stages can be slotted in without renumbering.
        ''' </summary>
        BeginOfFile = 0
        ObjectBegin = 5
        ObjectDef = 10
        VertexBlock = 20
        VertexBlockEnd = 25
        PolyBlock = 30
        PolyBlockEnd = 35
        EdgeBlock = 40
        EdgeBlockEnd = 45
        ObjectEnd = 100
    End Enum

    <Serializable()> _
    Public Enum ParserTypes
        RegEx = 1
        ''' <summary>
        ''' RegExReplace is 6 though listed second, so each member still has a distinct value from 1
        ''' to 6.
        ''' </summary>
        RegExReplace = 6
        Split = 2
        substr = 3
        left = 4
        right = 5
    End Enum

    <Serializable()> _
    Public Enum MatchTypes
        RegEx = 1
        Str = 2
    End Enum

    <Serializable()> _
    Public Enum CheckTypes
        ''' <summary>
        ''' Checks run from 0 to 13 without gaps, one value per distinct check.
        ''' </summary>
        ScientificFloat = 0
        Float = 1
        RGBFloat = 2
        RGBByte = 3
        UnsignedInt = 4
        SignedInt = 5
        Hundred = 6
        HexCStyle = 7
        HexVBStyle = 8
        VOBJColID = 9
        StringNoWhite = 10
        StringWSpc = 11
        Hex3ByteCStyle = 12
        Hex6ByteCStyle = 13
        ''' <summary>
        ''' Names the importers use for the checks above. TypeTest indexes its checks by value, so
        ''' each name shares the value of the check it stands for.
        ''' </summary>
        SignedDouble = ScientificFloat
        Vertex = ScientificFloat
        RGBSingle = ScientificFloat
        FloatRGB = RGBFloat
        FloatRGBA = RGBFloat
        IntRGB = RGBByte
        IntRGBA = RGBByte
        Group = UnsignedInt
        StringWhite = StringWSpc
        ObjectName = StringWSpc
        ''' <summary>
        ''' At -1, None lies below every check value, so it selects none of them.
        ''' </summary>
        None = -1
    End Enum

    <Serializable()> _
    Public Enum ImportValueMapper
        ''' <summary>
        ''' Values are spaced apart rather than consecutive, so an integer in a gap, such as 2 or
        ''' 11, converts to no named mapper.
        ''' </summary>
        ObjectName = 1
        NumPolys = 3
        NumVertex = 5
        VertexX = 10
        VertexY = 12
        VertexZ = 14
        PolyPoint1 = 20
        PolyPoint2 = 22
        PolyPoint3 = 24
        PolyPoint4 = 26
        PolyPointN = 28
        NumPolyPoints = 29
        TransPEval = 30
        TransPInt = 32
        TransPDbl = 34
        ColorRGBRed = 40
        ColorRGBGreen = 42
        ColorRGBBlue = 44
        ColorRGBRedDbl = 46
        ColorRGBGreenDbl = 48
        ColorRGBBlueDBbl = 50
        ColorMapped = 52
    End Enum

    <Serializable()> _
    Public Enum OverwriteOptions
        ''' <summary>
        ''' Overwrite is zero, the default of an unset field.
        ''' </summary>
        Overwrite = 0
        Skip = 1
        Ask = 2
        AutoRenameNew = 3
        AutoRenameExisting = 4
    End Enum

    <Serializable()> _
    Public Enum FormatType
        ''' <summary>
        ''' Numbering starts at 1, so zero names no format, and Undefined is 7 rather than zero.
        ''' </summary>
        Sectioned = 1
        DependOnCount = 2
        DependOnPrefix = 3
        Binary = 4
        OSDM = 5
        Special = 6
        Undefined = 7
        XML = 8
    End Enum



End Namespace
