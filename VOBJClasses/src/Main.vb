' Holds library-wide state and helpers: the shared message log, the flags that Messages reads to
' decide whether warnings and debug output are kept, and preset en-US number formats. The nfi
' fields and USStringRound both rely on SetCultureInfo. It builds a fresh culture on each call, so
' each preset carries its own digit count without affecting the others.
Imports VOBJClasses.Support
Imports System.Runtime.InteropServices
Imports System.ComponentModel

<Serializable()>
<EditorBrowsable(EditorBrowsableState.Never)>
Public Module Main
#Region "Module-level Props/iVars"
    <EditorBrowsable(EditorBrowsableState.Always)>
    Public WithEvents sysMessages As New Support.Messages
    <EditorBrowsable(EditorBrowsableState.Always)>
    Public DebugEnabled As Boolean = False
    <EditorBrowsable(EditorBrowsableState.Always)>
    Public ShowWarnings As Boolean = False

    Public FaceDepth As Single()
    Public FaceOrder As Integer()

    ''' <summary>
    ''' Presets named by digit count: nfiN has NumberDecimalDigits set to N, which the "N" and "F"
    ''' format strings use when no precision is given.
    ''' </summary>
    Public nfi0 As Globalization.CultureInfo = SetCultureInfo(0)
    Public nfi1 As Globalization.CultureInfo = SetCultureInfo(1)
    Public nfi2 As Globalization.CultureInfo = SetCultureInfo(2)
    Public nfi3 As Globalization.CultureInfo = SetCultureInfo(3)
    Public nfi4 As Globalization.CultureInfo = SetCultureInfo(4)
    Public nfi5 As Globalization.CultureInfo = SetCultureInfo(5)
    Public nfi6 As Globalization.CultureInfo = SetCultureInfo(6)
    Public nfi7 As Globalization.CultureInfo = SetCultureInfo(7)
    Public nfi8 As Globalization.CultureInfo = SetCultureInfo(8)
    Public nfi9 As Globalization.CultureInfo = SetCultureInfo(9)
    Public nfi10 As Globalization.CultureInfo = SetCultureInfo(10)

    ''' <summary>
    ''' Passing False for useUserOverride keeps local machine settings from changing the separators,
    ''' so parsing and printing with this culture behave the same everywhere.
    ''' </summary>
    Public USNum As New Globalization.CultureInfo("en-US", False)

    Public GlobalAutoUpdate As Boolean = True   ' Used to control automatic recursive updating of objects between one another.
    Public GlobalAutoDeDupe As Boolean = False      ' Used to control automatic de-duplicating of ridgid lists
    Public SelfIntersectPolyCheck As Boolean = False              ' Check if polygons intersect themselves
    Public GlobalUniscaleMax As Double = 5
    Public AnimationsEnabled As Boolean = False
#End Region
    <EditorBrowsable(EditorBrowsableState.Never)>
    Public myListener As System.Diagnostics.TextWriterTraceListener
#Region "General"
    ''' <summary>
    ''' The body is empty because the attribute binds calls to the MoveFileW entry point of the
    ''' named native library; SetLastError lets callers read the failure code afterward.
    ''' </summary>
    <DllImport("Assimp32.dll", EntryPoint:="MoveFileW", ExactSpelling:=True, SetLastError:=True, CharSet:=CharSet.Unicode, CallingConvention:=CallingConvention.StdCall)>
    Public Function MoveFile(src As String, dst As String) As Boolean
    End Function


    Public Function SetCultureInfo(NumDigits As Integer) As Globalization.CultureInfo
        Dim procCultureInfo As System.Globalization.CultureInfo
        procCultureInfo = New System.Globalization.CultureInfo("en-US")
        ' Set the default properties that are culture sensitive
        procCultureInfo.NumberFormat.NumberDecimalDigits = NumDigits
        ' Explicity set them.  
        procCultureInfo.NumberFormat.NumberDecimalSeparator = "."
        procCultureInfo.NumberFormat.NumberGroupSeparator = ","
        Return procCultureInfo
    End Function
    ''' <summary>
    ''' Formats with "F" at numdigits decimals, parses that back, rounds again and prints with
    ''' USNum, which drops trailing zeros: 1.5 with 3 digits gives "1.500", then 1.5, then "1.5".
    ''' </summary>
    Public Function USStringRound(Value As Double, numdigits As Integer) As String
        Dim st As String = Value.ToString("F", SetCultureInfo(numdigits))
        Dim res As Double = Math.Round(Double.Parse(st, USNum), numdigits)
        Return res.ToString(USNum)
    End Function
#End Region
End Module
