Public Module Globals

    ''' <summary>
    ''' Members number from 0 in this order, so reordering them changes any stored numeric values.
    ''' </summary>
    Public Enum DataTypes
        SignedLong
        UnsignedLong
        SignedInteger
        UnsignedInteger
        Rotation
        ColorRGBInt
        ColorRGBDbl
        Shadow
        Name
        FileName
        Directory
        Anything
    End Enum

    Public Enum ExtendedCheck
        None
        EmptyIsOkay
        NoZero
        CheckInputFile
        CheckOutputFile
        CheckDirectory
    End Enum

    ''' <summary>
    ''' Values differ from DataTypes (UnsignedInteger is 0 here, 3 there), so casting between them
    ''' by number mismatches.
    ''' </summary>
    Public Enum intDataTypes
        UnsignedInteger
        Rotation
        ColorRGBInt
        Shadow
        Alpha
    End Enum

    Public Enum intExtendedCheck
        None
        NoZero
    End Enum

End Module
