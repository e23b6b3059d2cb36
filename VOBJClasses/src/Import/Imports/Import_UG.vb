' Reads Unigrafix-style text into a list of VOBJ objects: "v" lines declare named vertices, "f"
' lines list faces by those names in parentheses, "def" lines name a block and "end;" closes it.
' isFormat recognises the text by requiring both a vertex line and a face line, and Import uses
' that check as a gate before parsing. Parsing is one pass over the lines that tracks a current
' object, its vertex and face counts, and a list of vertex names whose positions become the point
' indices used in faces. Finished objects go through the inherited PostProcessing, and the
' processed list is returned.
Imports System.Text.RegularExpressions
Imports VOBJClasses.Structures
Imports VOBJClasses.Enums
Imports VOBJClasses.Support
Imports VOBJClasses.VOBJEnumerations
Imports VOBJClasses.Objects
Imports VOBJClasses.Lists
Imports VOBJClasses.Import.Parsing.ImportFunctions

Namespace Import.Imports
''' <summary>
''' Import for  Objects into VMS. Import 
''' </summary>
''' <remarks></remarks>

<Serializable()> _
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Class Import_UG
    Inherits ImportBase

    <Serializable()> _
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Friend Class Definition
        Inherits InputFormatDefinition
        Public Sub New()
            MyBase.New()
            FormatType = Enums.FormatType.DependOnPrefix
        End Sub

    End Class

    ''' <summary>
    ''' These fields are separate from the base class's private fields of the same names, so the
    ''' base only sees these options after Import calls SetDefaults.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_Defaults As Definitions.ImportDefaults
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_isFormat As Boolean = False


    ''' <summary>Name of Import Format</summary>
    Public Overrides ReadOnly Property FormatName() As String
        Get
            Return "Unigrafix"
        End Get
    End Property

    Public Overrides ReadOnly Property Extensions() As String
        Get
            Return "UG"
        End Get
    End Property
    Overrides ReadOnly Property Myself() As ImportBase
        Get
            Myself = Me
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
    ''' Both patterns are multiline, so they may match different lines. One line must start with
    ''' "v", whitespace and end with ";" (a trailing carriage return is allowed), and another line
    ''' must start with "f" and contain a parenthesised group. If either fails, the result is
    ''' Nothing; a success also sets m_isFormat.
    ''' </summary>
    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
        Get
            Dim result As Boolean = False
            Dim retval As String = FormatName
            If str = "" Then
                result = m_isFormat
            ElseIf StringFn.RegExTest(str, "^v\s(.*);\r?$", RegexOptions.IgnoreCase Or RegexOptions.Multiline) And StringFn.RegExTest(str, "^f.*\((.*)\).*$", RegexOptions.IgnoreCase Or RegexOptions.Multiline) Then
                result = True
            End If

            If result Then
                m_isFormat = True
                Return retval
            End If

            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' The base constructor has already built a default definition, list and options; this
    ''' constructor replaces the definition and the list, and Import replaces the options.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ObjDev = New Definition()
        m_VOBJList = New VOBJClasses.Lists.VOBJList
    End Sub



    Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
        m_Defaults = Def
        ' Resetting the flag first stops a match from an earlier call from letting non-matching
        ' text through.
        m_isFormat = False
        If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then
            m_isFormat = True
        End If
        If m_isFormat Then
            m_VOBJList = New VOBJClasses.Lists.VOBJList
            Dim VOBJ1 As VOBJ = Nothing
            Dim VertexCount As Integer = 0
            Dim line As String = ""
            Dim FacesCount As Integer = 0
            Dim Vert As Integer = 0
            Dim seqStrings As String()
            Dim AVert As VVertex
            Dim Faces As Anypolygon
            Dim FaceString As String = ""
            Dim Newobject As Boolean = True
            Dim VColor As New VColor(1, Def.Color)
            VColor.Alpha = Def.Alpha
            Dim Ignore As Boolean = False
            Dim VertexKeys As New List(Of String)
            Dim ImportData As String = Def.ImportData
            ' Lines are split on vbNewLine, so the line breaks must match it; input of three lines
            ' or fewer is not parsed and yields an empty list.
            Dim lines As String() = Split(ImportData, vbNewLine)

            If lines.Length > 3 Then
                For pos As Integer = 0 To UBound(lines)
                    line = Trim(lines(pos))
                    Ignore = False
                    ' Only one branch may handle a line: a branch that consumes it sets Ignore, so
                    ' the rewritten text in line is not tested again by the later branches.
                    If LCase(Left(line, 2)) = "v " And Not Ignore Then     ' Vectors
                        line = Trim(Right(line, Len(line) - 2))
                        ' Newobject is True only for the first object; later objects are created
                        ' when an "end;" closes a block.
                        If Newobject Then
                            VOBJ1 = New VOBJ
                            VOBJ1.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                            VOBJ1.FX = "Vector"
                            VOBJ1.Name = ""
                            VColor = New VColor(1, Def.Color)
                            VColor.Alpha = Def.Alpha
                            VOBJ1.Colors.AddByRef(VColor)
                            Newobject = False
                            VertexKeys = New List(Of String)
                        End If
                        ' Everything after the first ";" is dropped. The rest must be a key and
                        ' three coordinates separated by single spaces; for example, "a 1.5 2 3"
                        ' gives key "a" with X 1.5, Y 2 and Z 3, parsed with the invariant culture
                        ' so "." is the decimal mark. A vertex line without ";" is not stored.
                        If InStr(line, ";", CompareMethod.Text) > 0 Then
                            line = Left(line, InStr(line, ";", CompareMethod.Text) - 1)
                            seqStrings = Split(line, " ")
                            AVert = New VVertex(0)

                            AVert.ID = Vert
                            ' The key's position in VertexKeys matches the point's order in
                            ' VOBJ1.Points, which is how face keys are turned into indices below.
                            VertexKeys.Add(seqStrings(0))
                            AVert.X = Double.Parse(seqStrings(1), Globalization.CultureInfo.InvariantCulture)
                            AVert.Y = Double.Parse(seqStrings(2), Globalization.CultureInfo.InvariantCulture)
                            AVert.Z = Double.Parse(seqStrings(3), Globalization.CultureInfo.InvariantCulture)
                            VOBJ1.Points.AddByRef(AVert)   ' Add the vertex Object to VOBJ1
                            Vert += 1
                            Ignore = True
                        End If
                    End If
                    If (LCase(Left(line, 2)) = "f " Or LCase(Left(line, 2)) = "f(") And Not Ignore Then    ' Triangles
                        line = Trim(Right(line, Len(line) - 1))
                        ' A face may span several lines. Following lines are appended without a
                        ' separator until a ";" appears or the input ends, and pos advances so the
                        ' outer loop skips those lines.
                        Do Until InStr(line, ";", CompareMethod.Text) <> 0 Or pos >= UBound(lines)
                            pos += 1
                            line &= lines(pos)
                        Loop
                        ' The text up to and including the first "(" is removed, and the rest is
                        ' split on "(", so each piece holds one key list ending at ")".
                        If Left(line, 1) <> "(" Then
                            line = Right(line, Len(line) - InStr(line, "(", CompareMethod.Text))
                        Else
                            line = Right(line, Len(line) - 1)
                        End If
                        Dim seqString As String() = Split(line, "(")
                        Dim fa As String
                        For seqlop As Integer = 0 To UBound(seqString)
                            fa = Trim(seqString(seqlop))
                            If fa <> "" Then
                                If InStr(fa, ")", CompareMethod.Text) > 0 Then
                                    fa = Trim(Left(fa, InStr(fa, ")", CompareMethod.Text) - 1))
                                    seqStrings = Split(fa, " ")
                                    FaceString = ""
                                    For i1 As Integer = 0 To UBound(seqStrings)
                                        ' Each key is looked up linearly and replaced by its
                                        ' position, and keys that are not found are skipped; for
                                        ' example, with keys a, b and c in that order, "(c a b)"
                                        ' becomes "2,0,1".
                                        For i2 As Integer = 0 To VertexKeys.Count - 1
                                            If VertexKeys(i2) = seqStrings(i1) Then
                                                FaceString &= i2
                                                If i1 >= UBound(seqStrings) Then
                                                Else
                                                    FaceString &= ","
                                                End If
                                                Exit For
                                            End If
                                        Next
                                    Next
                                    If FaceString <> "" Then
                                        ' The index string is turned into a polygon over the
                                        ' current points; a Nothing result is dropped without
                                        ' using up a face ID.
                                        Faces = PolyParser(FaceString, VOBJ1.Points, Vert - 1, 0)
                                        If Faces IsNot Nothing Then
                                            Faces.ID = FacesCount
                                            ' Every face takes the object's single color, never a
                                            ' color from the file.
                                            Faces.Color = VColor
                                            Faces.Alpha = VColor.Alpha
                                            VOBJ1.AnyPolygons.AddByRef(Faces)
                                            FacesCount += 1
                                        End If
                                    End If
                                End If
                            End If
                        Next  ''seqlop 

                        Ignore = True
                    End If
                    ' The def text names the current object only if it has no name yet.
                    If LCase(Left(line, 4)) = "def " And Not Ignore Then    ' VOBJ
                        line = Trim(Right(line, Len(line) - 4))
                        If Newobject Then
                            VOBJ1 = New VOBJ
                            VOBJ1.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                            VOBJ1.FX = "Vector"
                            VOBJ1.Name = ""
                            VColor = New VColor(1, Def.Color)
                            VColor.Alpha = Def.Alpha
                            VOBJ1.Colors.AddByRef(VColor)
                            Newobject = False
                            VertexKeys = New List(Of String)
                        End If
                        If VOBJ1.Name = "" Then
                            VOBJ1.Name = line
                        End If
                        Ignore = True
                    End If
                    ' An object is stored only when it has both vertices and faces. Otherwise
                    ' nothing is reset, so the next block's vertices and faces go into the same
                    ' object and its earlier name is kept.
                    If LCase(Left(line, 4)) = "end;" And Not Ignore Then    ' Chapter
                        If Vert > 0 And FacesCount > 0 Then
                            m_VOBJList.Add(VOBJ1)
                            VOBJ1 = New VOBJ
                            VOBJ1.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                            VOBJ1.FX = "Vector"
                            VOBJ1.Name = ""
                            VColor = New VColor(1, Def.Color)
                            VColor.Alpha = Def.Alpha
                            VOBJ1.Colors.AddByRef(VColor)
                            ' Vertex IDs, face IDs and key lookups restart at zero for each new
                            ' object.
                            Vert = 0
                            FacesCount = 0
                            VertexKeys = New List(Of String)
                        End If

                        Ignore = True
                    End If
                Next
                ' The last object is stored even without a closing "end;". If it has no def name,
                ' it is named after the file plus its one-based position, for example "model3"
                ' when two objects come before it.
                If Vert > 0 And FacesCount > 0 Then
                    If VOBJ1.Name = "" Then
                        VOBJ1.Name = System.IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & CStr(m_VOBJList.Count + 1)
                    End If
                    m_VOBJList.Add(VOBJ1)
                End If
            End If

            ' SetDefaults hands these options to the base field that PostProcessing reads.
            ' m_VOBJList is the inherited field, so MyBase.VOBJList returns the same processed
            ' list. An empty list skips post-processing and is returned as it is.
            If m_VOBJList.Count > 0 Then
                Me.SetVOBJList(m_VOBJList)
                Me.SetDefaults(m_Defaults)
                Me.PostProcessing()
                m_VOBJList = MyBase.VOBJList
            End If

        Else
            ' Non-matching text returns Nothing, while matching text that yields no objects
            ' returns an empty list.
            m_VOBJList = Nothing
        End If

        Return m_VOBJList
    End Function

End Class
End Namespace
