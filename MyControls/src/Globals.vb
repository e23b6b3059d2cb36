''' <summary>
''' Declares shared enumerations that name data-type categories and extra validation checks: one
''' pair for general values and a smaller pair for integer values, with members numbered from zero
''' in order and some members acting as aliases for earlier ones.
''' </summary>
Public Module Globals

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
        Text
        UnsignedNormal
        UnsignedByte
        Suffix
        Path
        Angle
        Percent
        [Double]
        UnsignedDouble
        IntegerValue
        FloatValue
        Int
        [Decimal]
        NonNegativeDouble
        d_double
        d_single
        d_string
    End Enum

    ''' <summary>
    ''' An alias compares equal to its target, so PathExists equals CheckOutputFile (5), and
    ''' ToString on such a value may return either name.
    ''' </summary>
    Public Enum ExtendedCheck
        None
        EmptyIsOkay
        NoZero
        CheckInputFile
        CheckOutputFile
        CheckDirectory
        MustBeLargerThanZero
        boundary
        numeric
        OnlyIfEnabled
        ' Other names for the checks above, kept last so the members above keep their values.
        FileExistsNoEmpty = CheckInputFile
        PathExists = CheckOutputFile
        FolderExists = CheckDirectory
        NonZero = NoZero
        NoSpecialChecks = None
    End Enum

    ''' <summary>
    ''' These values restart at zero, so intDataTypes.Rotation (1) differs from DataTypes.Rotation
    ''' (4), and casting one enum to the other by value pairs unrelated members.
    ''' </summary>
    Public Enum intDataTypes
        UnsignedInteger
        Rotation
        ColorRGBInt
        Shadow
        Alpha
        Any
        Int
        Int_255
        d_byte_integer
        d_sbyte_integer
    End Enum

    ''' <summary>
    ''' NotZero and NoZero both equal 1, while Standard equals None (0), which is also the default
    ''' value of an unassigned intExtendedCheck.
    ''' </summary>
    Public Enum intExtendedCheck
        None
        NoZero
        NotZero = NoZero
        Standard = None
    End Enum

End Module
