' Serializable enumerations for an object's origin, colour notations and small choice sets. Most
' of them start at one, so a field left at its default of zero matches no named member of those
' enums.
Imports System

Namespace Enums
    <Serializable()> _
    Public Enum VOBJOrigin
        From_VOBJ_File = 1
        From_Other_Mesh = 2
        From_Primitives_Creator = 3
        Merged_Object = 4
        Unknown_Origin = 5
    End Enum

    <Serializable()> _
    Public Enum comparison
        theFirst = 1
        theSecond = 2
    End Enum

    <Serializable()> _
    Public Enum hasDef
        Yes = 1
        No = 2
        Maybe = 3
    End Enum


    <Serializable()> _
    Public Enum VertexNumReferers
        ''' <summary>
        ''' Zero is the default value, so a field that is never set reads as isGlobal.
        ''' </summary>
        isGlobal = 0
        perObject = 1
    End Enum

    <Serializable()> _
    Public Enum ColorTypes
        cHex6 = 1
        cHex3 = 2
        RGBAInt = 3
        RGBADbl = 4
        RGBInt = 5
        RGBDbl = 6
        CustomCol = 7
        CustomAlpha = 8
    End Enum

    ''' <summary>
    ''' PrimitivesCreatorBase.ColorSchema values: 0 is one solid colour, 1 to 4 the colour schemas
    ''' of the ColorSchema control.
    ''' </summary>
    <Serializable()> _
    Public Enum createColorSchema
        ''' <summary>
        ''' Solid is the zero default, so an unset schema gives one solid colour.
        ''' </summary>
        Solid = 0
    End Enum

End Namespace
