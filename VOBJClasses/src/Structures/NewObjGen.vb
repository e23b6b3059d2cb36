' Groups settings for each parameter of a primitive in parallel sets: an on flag, a label, a tip
' text and a default value. Radius, amplitude, loop and segment inputs have all four, while width,
' height and depth lack a label and ColorSchemaOn is a lone flag.
Namespace Structures
Public Structure NewObjGen
    ''' <summary>
    ''' Dim fields in a Structure are public.
    ''' </summary>
    Dim Rad1On As Boolean
    Dim Rad2On As Boolean
    Dim AmpOn As Boolean
    Dim LoopOn As Boolean
    Dim Seg1On As Boolean
    Dim Seg2On As Boolean
    Dim Seg3On As Boolean
    Dim Seg4On As Boolean
    Dim WidthOn As Boolean
    Dim HeightOn As Boolean
    Dim DepthOn As Boolean
    Dim ColorSchemaOn As Boolean

    Dim Rad1Lbl As String
    Dim Rad2Lbl As String
    Dim AmpLbl As String
    Dim LoopLbl As String
    Dim Seg1Lbl As String
    Dim Seg2Lbl As String
    Dim Seg3Lbl As String
    Dim Seg4Lbl As String

    Dim Rad1Tip As String
    Dim Rad2Tip As String
    Dim AmpTip As String
    Dim LoopTip As String
    Dim Seg1Tip As String
    Dim Seg2Tip As String
    Dim Seg3Tip As String
    Dim Seg4Tip As String
    Dim WidthTip As String
    Dim HeightTip As String
    Dim DepthTip As String

    Dim Rad1Def As Double
    Dim Rad2Def As Double
    Dim AmpDef As Double
    Dim LoopDef As Double
    ''' <summary>
    ''' Segment defaults are Integer, while every other default is Double.
    ''' </summary>
    Dim Seg1Def As Integer
    Dim Seg2Def As Integer
    Dim Seg3Def As Integer
    Dim Seg4Def As Integer
    Dim WidthDef As Double
    Dim HeightDef As Double
    Dim DepthDef As Double
End Structure
End Namespace
