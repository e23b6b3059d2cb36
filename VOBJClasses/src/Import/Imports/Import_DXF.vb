' Builds one VOBJ from every 3DFACE entity in ASCII DXF text. isFormat accepts the text only when
' five section and entity keywords all occur, and it records a match in m_isFormat. Import resets
' that flag and rechecks the data. It then walks the group-code/value line pairs and turns each
' finished face into points plus one polygon, all in a single colour taken from the defaults. When
' at least one face was read, the list and defaults go to the base class for PostProcessing, and
' the base class's list is returned. Recognised text without any 3DFACE gives an empty list rather
' than Nothing.
Namespace Import.Imports
<System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never), Serializable()> Friend Class Import_DXF
    Inherits VOBJClasses.Import.Imports.ImportBase
    Public Sub New()
        ' The nested Definition marks this importer's ObjDev as a Sectioned format.
        ObjDev = New Definition
        m_VOBJList = New VOBJClasses.Lists.VOBJList
    End Sub

    Public Overrides ReadOnly Property FormatName() As String
        Get
            Return "Autocad ASCII"
        End Get
    End Property

    Public Overrides ReadOnly Property Extensions() As String
        Get
            Return "DXF"
        End Get
    End Property
    Public Overrides ReadOnly Property Myself() As VOBJClasses.Import.Imports.ImportBase
        Get
            Return Me
        End Get
    End Property

    Public Overrides ReadOnly Property VOBJList() As Lists.VOBJList
        Get
            Return m_VOBJList
        End Get
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never)> Private m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults

    <Serializable(), System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never)> Friend Class Definition
        Inherits Structures.InputFormatDefinition
        Public Sub New()
            MyBase.New()
            FormatType = Enums.FormatType.Sectioned
        End Sub
    End Class


    <System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never)> Private m_isFormat As Boolean = False
    Public Overrides ReadOnly Property isBinary() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property Priority() As Integer
        Get
            ' Higher than the 50 returned by the two OSDM importers.
            Return 100
        End Get
    End Property

    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
        Get
            Dim success As Boolean = False
            Dim FormatDef As String = Me.FormatName
            If str = "" Then
                success = m_isFormat
            ElseIf InStr(str, "ENTITIES", CompareMethod.Text) > 0 And InStr(str, "SECTION", CompareMethod.Text) > 0 And InStr(str, "ENDSEC", CompareMethod.Text) > 0 And InStr(str, "EOF", CompareMethod.Text) > 0 And InStr(str, "3DFACE", CompareMethod.Text) > 0 Then
                success = True
            End If
            If success = True Then
                ' This flag is cleared again at the start of each import.
                m_isFormat = True
                Return FormatDef
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
        Me.m_Defaults = Def
        Me.m_isFormat = False
        If Me.isFormat(Me.m_Defaults.ImportData) IsNot Nothing Then Me.m_isFormat = True
        If Me.m_isFormat = True Then
            m_VOBJList = New VOBJClasses.Lists.VOBJList
            ' Group code and value lines alternate. A 3DFACE runs to the next code 0; codes 10/20/30
            ' .. 13/23/33 give its four corners, and a 4th corner equal to the 3rd makes a triangle.
            Dim lines() As String = Split(CStr(Me.m_Defaults.ImportData), vbCrLf)
            Dim obj As New Objects.VOBJ
            obj.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
            obj.FX = "Vector"
            ' The name is the import file's base name plus 1, so house.dxf gives house1.
            obj.Name = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & "1"
            ' A single colour, built from Def.Color with Def.Alpha, is shared by every face.
            Dim clr As New Objects.VColor(1, Def.Color)
            clr.Alpha = Def.Alpha
            obj.Colors.AddByRef(clr)
            ' c holds the current face's four corners, indexed by corner 0-3 and axis 0=X, 1=Y,
            ' 2=Z. The ReDim at each code 0 clears it back to zeros.
            Dim c(3, 2) As Double
            Dim inFace As Boolean = False
            Dim np As Integer = 0
            ' Going up to UBound-1 in steps of 2 keeps i+1 in range. With an odd number of lines,
            ' the last unpaired line is skipped.
            For i As Integer = 0 To UBound(lines) - 1 Step 2
                ' Val reads a leading number and gives 0 for non-numeric text, so a non-numeric
                ' code line acts as code 0 and closes any open face.
                Dim code As Integer = CInt(Val(lines(i)))
                ' A code 0 both finishes the face collected so far and, through its value, decides
                ' whether the next entity is a face. A face is therefore only emitted when the
                ' following entity begins.
                If code = 0 Then
                    If inFace Then
                        ' Corner 4 is compared exactly with corner 3. For example, corners
                        ' (0,0,0), (1,0,0), (1,1,0), (1,1,0) give cnt 3 and a three-index polygon.
                        Dim cnt As Integer = If(c(3, 0) = c(2, 0) And c(3, 1) = c(2, 1) And c(3, 2) = c(2, 2), 3, 4)
                        Dim idx As String = ""
                        For j As Integer = 0 To cnt - 1
                            ' Polygons index points in the order they were added, shared corners
                            ' included, so np counts every corner.
                            obj.Points.AddByRef(New Objects.VVertex(np, c(j, 0), c(j, 1), c(j, 2)))
                            ' idx grows like ",0,1,2", and Mid(idx, 2) drops the leading comma.
                            idx &= "," & CStr(np)
                            np += 1
                        Next
                        Dim pl As New Objects.Anypolygon(Mid(idx, 2), clr, clr.Alpha, obj.Points)
                        ' The ID is the polygon's position in the list, so IDs run 0, 1, 2 in face
                        ' order.
                        pl.ID = obj.AnyPolygons.Count
                        obj.AnyPolygons.Add(pl)
                    End If
                    inFace = (UCase(Trim(lines(i + 1))) = "3DFACE")
                    ReDim c(3, 2)
                ElseIf inFace And code >= 10 And code <= 33 And code Mod 10 <= 3 Then
                    c(code Mod 10, code \ 10 - 1) = Val(lines(i + 1))
                End If
            Next
            ' The base-class steps only run when at least one face was read. Otherwise the empty
            ' list created above is returned unchanged.
            If obj.AnyPolygons.Count > 0 Then
                m_VOBJList.Add(obj)
                ' The list and defaults are pushed into the base class before PostProcessing. The
                ' result is then read from MyBase.VOBJList, which bypasses this class's override
                ' that returns the field.
                Me.SetVOBJList(m_VOBJList)
                Me.SetDefaults(Me.m_Defaults)
                Me.PostProcessing()
                m_VOBJList = MyBase.VOBJList
            End If
        Else
            ' Unrecognised data returns Nothing, and the list field is recreated on the next
            ' recognised import.
            m_VOBJList = Nothing
        End If
        Return m_VOBJList
    End Function
End Class
End Namespace
