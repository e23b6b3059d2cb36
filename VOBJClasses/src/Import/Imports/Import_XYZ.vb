' Recognises a grid-of-coordinates text layout and builds one mesh object of quadrilaterals from
' it. isFormat requires the AT3D_XYZ marker plus Rows, Columns, Order and Data header lines, and
' records a match in m_isFormat. Import clears that flag and re-checks the data. It then reads the
' headers and coordinate lines in one pass and afterwards joins neighbouring grid points into
' quads. A non-empty object passes through the base class's list, defaults and post-processing
' steps before the list is returned.
Imports System.Text.RegularExpressions
Imports VOBJClasses.Support
Imports VOBJClasses.Structures
Imports VOBJClasses.Lists
Imports VOBJClasses.Dynamic
Imports VOBJClasses.Import.Definitions

Namespace Import.Imports

    <Serializable(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
Friend Class Import_XYZ
        Inherits ImportBase

        ''' <summary>
        ''' Set by any match in isFormat and cleared by the constructor and at the start of Import.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_isFormat As Boolean

        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_Defaults As ImportDefaults

        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Graph Coordinates"
            End Get
        End Property

        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "XYZ"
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

                ' An empty argument answers from the stored flag instead of testing text.
                If str = "" Then
                    ret = m_isFormat
                ElseIf InStr(str, "AT3D_XYZ", CompareMethod.Text) > 0 And _
                RegExTest(str, "^Rows\s", RegexOptions.Multiline) And _
                RegExTest(str, "^Columns\s", RegexOptions.Multiline) And _
                RegExTest(str, "^Order\s", RegexOptions.Multiline) And _
                RegExTest(str, "^Data", RegexOptions.Multiline) Then
                    ' The marker may be anywhere, but with Multiline each ^ pattern must start a
                    ' line; Rows, Columns and Order need whitespace after the word, and Data does
                    ' not.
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
            ' The flag from an earlier isFormat call is cleared, so this data decides the result.
            If Me.isFormat(m_Defaults.ImportData) Is Nothing = False Then
                m_isFormat = True
            End If
            If m_isFormat = True Then
                m_VOBJList = New VOBJList
                ' Rows r and Columns c, then after Data r*c coordinate lines, row by row, their
                ' values in the axis order Order names (e.g. XYZ): a grid of (r-1)*(c-1) quads.
                Dim obj As New Objects.VOBJ
                obj.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                obj.FX = "Vector"
                obj.Name = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & "1"
                Dim clr As New Objects.VColor(1, Def.Color)
                clr.Alpha = Def.Alpha
                obj.Colors.AddByRef(clr)
                Dim r, c As Integer
                ' Used when no Order line has been read before the data.
                Dim order As String = "XYZ"
                ' k stays -1 until the Data line, so numeric lines before it are ignored; after
                ' that it counts the points read.
                Dim k As Integer = -1
                For Each line As String In Split(CStr(m_Defaults.ImportData), vbCrLf)
                    ' Fields are split on single spaces, and the keyword match below ignores case.
                    Dim f() As String = Split(line, " ")
                    Select Case UCase(f(0))
                        ' Rows and Columns have to come before the data lines, because each data
                        ' line is checked against r*c as it stands at that moment.
                        Case "ROWS" : r = CInt(f(1))
                        Case "COLUMNS" : c = CInt(f(1))
                        Case "ORDER" : order = UCase(f(1))
                        Case "DATA" : k = 0
                        Case Else
                            ' Only the first r*c lines with at least three fields are read; extra
                            ' fields and later lines are ignored.
                            If k >= 0 And k < r * c And UBound(f) >= 2 Then
                                Dim xyz(2) As Double
                                For a As Integer = 0 To 2
                                    ' Field a goes to the axis named by the a-th letter of order:
                                    ' with ZXY, field 0 lands in Z (index 2), field 1 in X and
                                    ' field 2 in Y.
                                    xyz(InStr("XYZ", Mid(order, a + 1, 1)) - 1) = Val(f(a))
                                Next
                                obj.Points.AddByRef(New Objects.VVertex(k, xyz(0), xyz(1), xyz(2)))
                                k += 1
                            End If
                    End Select
                Next
                ' Quads are built only when exactly r*c points were read; a short grid yields no
                ' polygons and so an empty list.
                If k = r * c Then
                    For i As Integer = 0 To r - 2
                        For j As Integer = 0 To c - 2
                            ' a is the grid point at row i, column j, and the quad runs right,
                            ' then to the next row, then back left; with r=2 and c=3 this gives
                            ' 0,1,4,3 and 1,2,5,4.
                            Dim a As Integer = i * c + j
                            Dim pl As New Objects.Anypolygon(a & "," & (a + 1) & "," & (a + c + 1) & "," & (a + c), clr, clr.Alpha, obj.Points)
                            ' IDs number the quads 0, 1, 2 and so on, row by row.
                            pl.ID = obj.AnyPolygons.Count
                            obj.AnyPolygons.Add(pl)
                        Next
                    Next
                End If
                If obj.AnyPolygons.Count > 0 Then
                    m_VOBJList.Add(obj)
                    ' The base class gets the list, then the defaults, then runs post-processing,
                    ' and its list becomes the result.
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    m_VOBJList = MyBase.VOBJList
                End If
            Else
                ' Without a match the caller gets Nothing, and VOBJList keeps its list.
                Return Nothing
            End If
            Return m_VOBJList
        End Function

        <Serializable(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
Friend Class Definition
            Inherits InputFormatDefinition
        End Class
    End Class
End Namespace
