' Recognises RenderMan-style scene text and collects the polygons it declares into a single mesh
' object. isFormat checks for the word RenderMan or a matching Begin/End pair and records a match
' in m_isFormat. Import clears that flag, re-checks the data, joins its lines into one string and
' scans it with one regular expression, appending each match's points and polygons to the same
' object. A non-empty object passes through the base class's list, defaults and post-processing
' steps before the list is returned.
Imports VOBJClasses.Support
Imports VOBJClasses.Structures
Imports VOBJClasses.Lists
Imports VOBJClasses.Dynamic
Imports VOBJClasses.Import.Definitions
Imports System.Text.RegularExpressions

Namespace Import.Imports

    <Serializable(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
Friend Class Import_RIB
        Inherits ImportBase

        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_Defaults As ImportDefaults

        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_isFormat As Boolean

        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "RenderMan"
            End Get
        End Property

        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "RIB"
            End Get
        End Property

        Public Overrides ReadOnly Property Myself() As ImportBase
            Get
                Return Me
            End Get
        End Property

        Public Overrides ReadOnly Property VOBJList() As VOBJList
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


        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim ret As Boolean = False
                Dim s As String = FormatName

                ' An empty argument answers from the flag set by the last match; otherwise the
                ' text is tested.
                If str = "" Then
                    ret = m_isFormat
                ElseIf InStr(str, "RenderMan", CompareMethod.Text) > 0 Or _
                (InStr(str, "WorldBegin", CompareMethod.Text) > 0 And InStr(str, "WorldEnd", CompareMethod.Text) > 0) Or _
                (InStr(str, "TransformBegin", CompareMethod.Text) > 0 And InStr(str, "TransformEnd", CompareMethod.Text) > 0) Or _
                (InStr(str, "AttributeBegin", CompareMethod.Text) > 0 And InStr(str, "AttributeEnd", CompareMethod.Text) > 0) Then
                    ' Either RenderMan anywhere or both words of any one Begin/End pair is enough,
                    ' and the test ignores case.
                    ret = True
                End If

                If ret Then
                    m_isFormat = True
                    Return s
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Sub New()
            m_isFormat = False
            ObjDev = New Definition
            m_VOBJList = New VOBJList
        End Sub

        Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
            m_Defaults = Def
            m_isFormat = False
            If Me.isFormat(m_Defaults.ImportData) Is Nothing = False Then
                m_isFormat = True
            End If
            If m_isFormat = True Then
                m_VOBJList = New VOBJList
                ' PointsPolygons [nverts] [vertids] ... "P" [x y z ...] adds its polygons, and
                ' Polygon ... "P" [x y z ...] one polygon through its points, all into one object.
                ' Arrays may run over several lines.
                Dim txt As String = Replace(CStr(m_Defaults.ImportData), vbCrLf, " ")
                Dim obj As New Objects.VOBJ
                obj.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                obj.FX = "Vector"
                ' All matches share this one object and colour, so the name always ends in 1.
                obj.Name = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & "1"
                Dim clr As New Objects.VColor(1, Def.Color)
                clr.Alpha = Def.Alpha
                obj.Colors.AddByRef(clr)
                ' np counts the points added so far, and each match's own vertex ids are offset by
                ' its value at the start of that match.
                Dim np As Integer = 0
                ' Group 1 holds the vertex counts and group 2 the vertex ids of PointsPolygons,
                ' and group 3 the P values; a bare Polygon leaves groups 1 and 2 unmatched.
                ' \bPolygon\b skips the Polygons inside PointsPolygons, and the lazy .*? stops at
                ' the first "P" [ after the keyword.
                For Each m As Match In Regex.Matches(txt, "(?:\bPointsPolygons\s*\[([^\]]*)\]\s*\[([^\]]*)\]|\bPolygon\b).*?""P""\s*\[([^\]]*)\]")
                    Dim base As Integer = np
                    Dim p() As String = Split(Trim(m.Groups(3).Value), " ")
                    ' Values are taken three at a time, so [0 0 0 1 0 0 1 1 0] gives points np,
                    ' np+1 and np+2, and one or two trailing values are dropped.
                    For j As Integer = 0 To UBound(p) - 2 Step 3
                        obj.Points.AddByRef(New Objects.VVertex(np, Val(p(j)), Val(p(j + 1)), Val(p(j + 2))))
                        np += 1
                    Next
                    Dim vi() As String = Split(Trim(m.Groups(2).Value), " ")
                    Dim k As Integer = 0
                    ' PointsPolygons gives one polygon per count, while Polygon gets a single
                    ' count equal to the points this match added.
                    For Each c As String In If(m.Groups(1).Success, Split(Trim(m.Groups(1).Value), " "), New String() {CStr(np - base)})
                        Dim idx As String = ""
                        For j As Integer = 1 To CInt(c)
                            ' Each count consumes that many ids in order: counts [3 3] with ids [0
                            ' 1 2 2 1 3] and base 4 give "4,5,6" and "6,5,7". For Polygon the ids
                            ' are just base, base+1 and so on.
                            idx &= "," & CStr(base + If(m.Groups(1).Success, CInt(vi(k)), k))
                            k += 1
                        Next
                        Dim pl As New Objects.Anypolygon(Mid(idx, 2), clr, clr.Alpha, obj.Points)
                        ' IDs run 0, 1, 2 and so on across all matches, because they come from the
                        ' object's polygon count.
                        pl.ID = obj.AnyPolygons.Count
                        obj.AnyPolygons.Add(pl)
                    Next
                Next
                ' With no polygons the empty list is returned, not Nothing.
                If obj.AnyPolygons.Count > 0 Then
                    m_VOBJList.Add(obj)
                    ' The base class gets the list, then the defaults, then runs its
                    ' post-processing, and its list becomes the return value.
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    m_VOBJList = MyBase.VOBJList
                End If
            Else
                ' Non-matching data returns Nothing.
                m_VOBJList = Nothing
            End If
            Return m_VOBJList
        End Function

        <Serializable(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
Friend Class Definition
            Inherits InputFormatDefinition
        End Class
    End Class
End Namespace
