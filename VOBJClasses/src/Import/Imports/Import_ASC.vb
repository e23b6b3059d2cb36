' Reads 3D Studio ASCII mesh text into a list of VOBJ objects, one per named object or ambient
' light section. isFormat recognises the text by six marker phrases and caches a positive result
' in m_isFormat, which Import clears and re-checks before parsing. Import then walks the cleaned
' lines as a state machine: object lines start a new VOBJ, header lines set the vertex and face
' limits, list flags decide how the following lines are read, and a material line directly after a
' face sets that face's colour. Each triangle is held back one step so that it can be joined with
' the next face into a quad. Filled objects are handed to the base class for post-processing.
Imports VOBJClasses.Enums
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Support

Namespace Import.Imports
    <Serializable()> _
    Public Class Import_ASC
        Inherits ImportBase

#Region "Variables / Propertys..."

        ''' <summary>
        ''' Nested format definition that the constructor assigns to ObjDev; its only change from
        ''' the base definition is the DependOnPrefix format type.
        ''' </summary>
        <Serializable()> _
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Friend Class Definition
            Inherits VOBJClasses.Structures.InputFormatDefinition
            Sub New()
                FormatType = VOBJClasses.Enums.FormatType.DependOnPrefix
            End Sub
        End Class

        ''' <summary>
        ''' Import settings from the last Import call: the data, colour, alpha, shadow and file name
        ''' are read from it, and it is passed on through SetDefaults before post-processing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Defaults As ImportDefaults
        ''' <summary>
        ''' Set to True by isFormat whenever a non-empty string matches, but cleared only at the
        ''' start of Import, so calling isFormat with no argument reports whether any earlier check
        ''' succeeded.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_isFormat As Boolean = False 'Value, if the file format is found

        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "3D Studio ASCII"
            End Get
        End Property

        ''' <summary>
        ''' Pipe-separated list of the file extensions this importer claims.
        ''' </summary>
        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "ASC|ASE"
            End Get
        End Property

        ''' <summary>
        ''' Returns this same instance, not a copy.
        ''' </summary>
        Public Overrides ReadOnly Property Myself() As ImportBase
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Holds the result of the last Import: the post-processed list, an empty list when nothing
        ''' was found, or Nothing when the text did not match the format.
        ''' </summary>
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
        ''' Returns FormatName as an Object when the text is recognised and Nothing otherwise, so
        ''' callers test the result against Nothing rather than for True.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim result As Boolean = False  'Value, if the file format is found
                Dim sName As String = Me.FormatName
                ' With no text given, the answer comes only from the cached flag left by an
                ' earlier check.
                If str = "" Then
                    result = m_isFormat
                Else
                    ' All six phrases must occur somewhere in the text, matched case-insensitively
                    ' and in any order; text that lacks only "Face list:" is still rejected. Plain
                    ' And evaluates every search even after one fails.
                    If InStr(str, "Tri-mesh", CompareMethod.Text) > 0 And _
                       InStr(str, "Vertices:", CompareMethod.Text) > 0 And _
                       InStr(str, "Faces:", CompareMethod.Text) > 0 And _
                       InStr(str, "Vertex ", CompareMethod.Text) > 0 And _
                       InStr(str, "Face list:", CompareMethod.Text) > 0 And _
                       InStr(str, "Vertex list:", CompareMethod.Text) > 0 Then
                        result = True
                    End If
                End If

                ' A match sets the cache, but a failed check leaves an earlier True in place.
                If result Then
                    m_isFormat = True
                    Return sName
                Else
                    Return Nothing
                End If

            End Get
        End Property

#End Region

        ''' <summary>
        ''' ObjDev and an empty list are set up here, so VOBJList is never Nothing before the first
        ''' Import call.
        ''' </summary>
        Public Sub New()
            MyBase.ObjDev = New Definition
            m_VOBJList = New Lists.VOBJList()
        End Sub

        ''' <summary>
        ''' Parses Def.ImportData when it matches the format and returns the resulting list;
        ''' otherwise it returns Nothing. The list passes through SetVOBJList, SetDefaults and
        ''' PostProcessing before it is returned.
        ''' </summary>
        Public Overrides Function Import(ByVal Def As ImportDefaults) As VOBJClasses.Lists.VOBJList
            Dim ln() As String 'Array with each line

            m_Defaults = Def
            m_isFormat = False
            ' Uses the default isFormat property, which also sets m_isFormat. A True left over
            ' from an earlier check is cleared first, so only this data decides.
            If Me.isFormat(CStr(m_Defaults.ImportData)) IsNot Nothing Then
                m_isFormat = True
            End If

            ' Text that does not match skips all parsing and goes to the Else branch, which leaves
            ' the list as Nothing.
            If m_isFormat Then
                ' A new list for every call, so objects from an earlier import are not carried
                ' over.
                m_VOBJList = New Lists.VOBJList()
                Dim tmp As String, tmp2 As String
                Dim subs() As String 'and even sub Arrays...
                Dim n As Integer
                Dim vtn As Integer
                ' Vertex count from the current "Tri-mesh," header; 0 means no limit, and the
                ' vertex list then ends only at a new list or object line.
                Dim AlignedPoints As Integer
                ' Holds the face count from the "Tri-mesh," header, not a vertex count; 0 means no
                ' limit on the face list.
                Dim VCount As Integer
                Dim FoundVertex As Boolean
                Dim FoundFace As Boolean
                Dim NewPoint As VOBJClasses.Objects.VVertex
                ' The face just read, built as a triangle with its fourth corner equal to its
                ' first.
                Dim pendingTriangle As VOBJClasses.Objects.Polygon

                Dim PCount As Integer = 0
                ' Stays Nothing until an ambient light or named object line creates an object, so
                ' vertex and face lines depend on one of those lines coming first.
                Dim ascObject As VOBJClasses.Objects.VOBJ = Nothing
                Dim outCnt As Integer = 0
                Dim ObjectCnt As Integer = 0
                Dim Name As String = ""
                Dim CurrentColor As New VOBJClasses.Objects.VColor(1, Def.Color, "")
                CurrentColor.Alpha = m_Defaults.Alpha

                Dim NextSurface As New VOBJClasses.Objects.VColor(1, 255, 255, 255, "")
                Dim NewSurface As New VOBJClasses.Objects.VColor(1, 255, 255, 255, "")

                ' The held-back triangle. Its colour, alpha and comment are used when it is
                ' finally written, either alone or as the first half of a quad.
                Dim PolyNew As VOBJClasses.Objects.Polygon = Nothing
                ' Counts polygons written for the current object; the end-of-data block checks it
                ' for zero to decide whether a lone face still has to be written.
                Dim LastPolygonNeededFor As Integer = 0

                ' Point indices of the held-back triangle; -1 in all three means no triangle is
                ' held.
                Dim A1 As Integer = -1
                Dim B1 As Integer = -1
                Dim C1 As Integer = -1

                tmp = m_Defaults.ImportData
                ' The "#" comment pass and the general clean-up run on the whole text before it is
                ' split into lines.
                tmp = VOBJClasses.Support.StringFn.CommentStripper(tmp, "#", "", "")
                tmp = VOBJClasses.Support.StringFn.GeneralCleanUp(tmp)
                Dim PointCnt As Integer = 0
                Dim FaceCnt As Integer = 0
                ' When True, the next "vertex " or "face " line is treated as the list header line
                ' and is not parsed as data.
                Dim IsListHeader As Boolean = True

                ' The text is split on vbNewLine (CR LF), and each element is handled as one line.
                ln = Split(tmp, vbNewLine)

                Dim ReadVertexList As Boolean = False
                Dim HasPoly As Boolean = False
                Dim ReadFaceList As Boolean = False
                Dim IsQuad As Boolean = False

                ' Point indices of the most recent face. They stay set after the loop, where the
                ' end-of-data blocks compare them with the held triangle.
                Dim tmpVertexA As Integer = -1
                Dim tmpVertexB As Integer = -1
                Dim tmpVertexC As Integer = -1
                Dim tmpVertexD As Integer = -1


                Dim pVertexA As New VOBJClasses.Objects.VVertex(0, 0.0, 0.0, 0.0, "")
                Dim pVertexB As New VOBJClasses.Objects.VVertex(0, 0.0, 0.0, 0.0, "")
                Dim pVertexC As New VOBJClasses.Objects.VVertex(0, 0.0, 0.0, 0.0, "")
                Dim pVertexD As New VOBJClasses.Objects.VVertex(0, 0.0, 0.0, 0.0, "")

                ' Gathers comment text and the face number from the file; the collected text
                ' becomes the comment of the next polygon built.
                Dim Anweisung As String = ""
                Dim srcX As Integer = 1
                Dim tmpID As String = ""
                Dim FaceListFound As Boolean = False
                Dim HasAmbientLight As Boolean = False

                ' LineNo is also advanced inside the loop when a material line after a face is
                ' consumed.
                For LineNo As Integer = 0 To UBound(ln)

                    tmp2 = Strings.Trim(ln(LineNo))

                    If tmp2 <> "" Then
                        ' A whole-line comment is kept with ";" in place of "#" and is added to
                        ' the pending polygon comment.
                        If Left(tmp2, 1) = "#" Then 'Try to find out Polygon ID from Comment
                            Anweisung &= Replace(tmp2, "#", ";") & vbNewLine
                        Else
                            ' A trailing comment is moved into Anweisung and cut from the line, so
                            ' the prefix tests below see only the data part.
                            If InStr(tmp2, "#") > 0 Then
                                Anweisung &= ";" & Right(tmp2, Len(tmp2) - InStr(tmp2, "#"))
                                tmp2 = Trim(Left(tmp2, InStr(tmp2, "#") - 1))
                            End If
                            ' tmp holds the lower-cased line for the prefix tests, while tmp2
                            ' keeps the original case for names and values.
                            tmp = LCase(tmp2)
                            'Find Color/Ambient

                            If Left(LCase(tmp2), 21) = "ambient light color: " Then
                                'Found Ambient light
                                HasAmbientLight = True
                                ' A new object replaces ascObject and all counters restart, so the
                                ' light's colour begins a fresh object, named later by any
                                ' following named object line.
                                ascObject = New VOBJClasses.Objects.VOBJ
                                ascObject.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
                                ascObject.FX = "Vector"
                                ascObject.Name() = ""

                                CurrentColor = New VOBJClasses.Objects.VColor(1, Def.Color, "")

                                CurrentColor.Alpha = Def.Alpha

                                ascObject.Colors.AddByRef(CurrentColor)

                                ReadVertexList = False
                                HasPoly = False
                                ReadFaceList = False
                                ' PolyNew ends as Nothing; together with A1..C1 set to -1 this
                                ' means no triangle is held back.
                                PolyNew = New VOBJClasses.Objects.Polygon(0, 0, 0, 0, 0, 1, 255, 10, "")
                                PolyNew = Nothing
                                LastPolygonNeededFor = 0

                                FaceCnt = 0
                                PointCnt = 0
                                A1 = -1
                                B1 = -1
                                C1 = -1

                                ' Removes the 21-character prefix and then the Red=, Green= and
                                ' Blue= labels, leaving three space-separated numbers.
                                tmp2 = Strings.Trim(Strings.Right(tmp2, Len(tmp2) - 21))
                                tmp2 = Replace(tmp2, "Red=", "", , , CompareMethod.Text)
                                tmp2 = Replace(tmp2, "Green=", "", , , CompareMethod.Text)
                                tmp2 = Replace(tmp2, "Blue=", "", , , CompareMethod.Text)

                                subs = Split(tmp2, " ")
                                ' The colour is taken only when exactly three non-empty numeric
                                ' fields remain; otherwise the object keeps the default colour.
                                If UBound(subs) = 2 AndAlso (subs(0) <> "" And IsNumeric(subs(0)) _
                                And subs(1) <> "" And IsNumeric(subs(1)) _
                                And subs(2) <> "" And IsNumeric(subs(2))) Then
                                    ' Fractions are scaled to 0..255 and rounded to even on a tie;
                                    ' 0.5 gives 127.5, which rounds to 128.
                                    subs(0) = Math.Round(255 * Double.Parse(subs(0), Globalization.CultureInfo.InvariantCulture), 0)
                                    subs(1) = Math.Round(255 * Double.Parse(subs(1), Globalization.CultureInfo.InvariantCulture), 0)
                                    subs(2) = Math.Round(255 * Double.Parse(subs(2), Globalization.CultureInfo.InvariantCulture), 0)

                                    ' The candidate colour takes the current count of Colors as
                                    ' its ID.
                                    NextSurface = New VOBJClasses.Objects.VColor(ascObject.Colors.Count, CInt(subs(0)), CInt(subs(1)), CInt(subs(2)), "")
                                    NextSurface.Alpha = CurrentColor.Alpha
                                    NewSurface = New VOBJClasses.Objects.VColor(1, 255, 255, 255, "")
                                    NewSurface = ascObject.Colors.Find(NextSurface)

                                    ' The result of Colors.Find is added and made current only
                                    ' when its ID differs from the current colour's ID.
                                    If NewSurface.ID(False) <> CurrentColor.ID(False) Then
                                        ascObject.Colors.AddByRef(NewSurface)
                                        CurrentColor = NewSurface
                                    End If

                                    Anweisung = ""
                                    HasPoly = True
                                End If


                            End If

                            'LightWave Layers
                            If Left(tmp, 14) = "named object: " Then
                                ' The name is taken from tmp2, so its case is kept, and double
                                ' quotes are removed; Named object: "Box01" gives Box01.
                                Dim ObjName As String = Replace(Strings.Right(tmp2, Len(tmp2) - 14), Chr(34), "")


                                ' Once any ambient light line has been seen, a named object line
                                ' only renames the object that line created, until that object has
                                ' faces. A previous object with faces is stored first, together
                                ' with its held-back triangle.
                                If HasAmbientLight = False Or FaceCnt > 0 Then 'Found Layer
                                    ' Before the object is replaced, a held-back triangle is
                                    ' written as a degenerate quad with its fourth corner equal to
                                    ' its first, and the object is added to the list.
                                    If FaceCnt > 0 Then
                                        If A1 <> -1 Then ascObject.Surfaces.AddByRef(New VOBJClasses.Objects.Polygon(ascObject.PolyCount, ascObject.Points(A1, True), ascObject.Points(B1, True), ascObject.Points(C1, True), ascObject.Points(A1, True), PolyNew.Color, PolyNew.Alpha, m_Defaults.Shadow, PolyNew.Comment))
                                        ' An unnamed object gets the import file name without
                                        ' extension plus its position in the list, e.g. chair.asc
                                        ' with one object already stored gives chair2.
                                        If ascObject.Name() = "" Then ascObject.Name() = System.IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & CStr(m_VOBJList.Count + 1)
                                        m_VOBJList.Add(ascObject)
                                    End If
                                    ' The new object starts with one colour, the default from Def,
                                    ' and empty vertex and face state.
                                    ascObject = New VOBJClasses.Objects.VOBJ
                                    ascObject.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
                                    ascObject.FX = "Vector"
                                    ascObject.Name = ObjName

                                    CurrentColor = New VOBJClasses.Objects.VColor(1, Def.Color, "")

                                    CurrentColor.Alpha = Def.Alpha

                                    ascObject.Colors.AddByRef(CurrentColor)

                                    ReadVertexList = False
                                    HasPoly = False
                                    ReadFaceList = False
                                    FaceCnt = 0
                                    PointCnt = 0
                                    PolyNew = New VOBJClasses.Objects.Polygon(0, 0, 0, 0, 0, 1, 255, 10, "")
                                    PolyNew = Nothing
                                    LastPolygonNeededFor = 0
                                    A1 = -1
                                    B1 = -1
                                    C1 = -1
                                    ' Only tmpVertexA is reset. That alone keeps the end-of-data
                                    ' single-face block, which needs all three indices set, from
                                    ' using the previous object's last face.
                                    tmpVertexA = -1

                                Else
                                    ' Still inside the ambient light object with no faces yet, so
                                    ' the line only renames that object.
                                    ascObject.Name() = ObjName
                                End If
                                ' Limits and list flags are cleared, so the next "Tri-mesh,"
                                ' header and list lines must supply them again.
                                AlignedPoints = 0

                                VCount = 0
                                FoundVertex = False
                                FoundFace = False
                                tmpID = ""
                                ' A fresh default colour is made current but not added to Colors
                                ' here. It takes the ID of the last stored colour, so a new face
                                ' colour (next free ID) is told apart from it.
                                CurrentColor = New VOBJClasses.Objects.VColor(ascObject.ColorCount, Def.Color, "")
                                CurrentColor.Alpha = m_Defaults.Alpha
                                ObjName = ""

                            End If

                            ' Example: "Tri-mesh, Vertices: 8 Faces: 12" becomes "8 12", giving
                            ' AlignedPoints 8 and VCount 12.
                            If Left(tmp, 10) = "tri-mesh, " Then 'New mesh

                                'Read Vertex and Face Count
                                tmp2 = Strings.Trim(Strings.Right(tmp2, Len(tmp2) - 10))

                                tmp2 = Replace(tmp2, "Vertices: ", "", , , CompareMethod.Text)
                                tmp2 = Replace(tmp2, "Faces: ", "", , , CompareMethod.Text)
                                subs = Split(tmp2, " ")
                                ' Anything other than exactly two fields leaves both limits
                                ' unchanged.
                                If UBound(subs) = 1 Then
                                    AlignedPoints = CInt(subs(0))
                                    VCount = CInt(subs(1))
                                End If

                            End If

                            'Read Vertex List
                            If Left(tmp, 12) = "vertex list:" Then
                                ' The "Vertex list:" line itself also starts with "vertex ", so it
                                ' is consumed below as the list header and its text is never
                                ' parsed as a point.
                                FoundVertex = True

                                FoundFace = False
                                IsListHeader = True
                            End If

                            ' Same as above: the "Face list:" line starts with "face " and is the
                            ' header that is skipped.
                            If Left(tmp, 10) = "face list:" Then
                                FoundVertex = False
                                FoundFace = True
                                IsListHeader = True
                            End If


                            'Add Vertex (Point)

                            If FoundVertex Then
                                If Left(tmp, 7) = "vertex " Then

                                    If IsListHeader Then
                                        IsListHeader = False
                                    Else
                                        tmp2 = Strings.Trim(Strings.Right(tmp2, Len(tmp2) - 7)) 'read number and coords
                                        ' Texture coordinates after "U:" are cut off only when
                                        ' "X:" comes before them, e.g. "0: X:1 Y:2 Z:3 U:0.5
                                        ' V:0.5" keeps "0: X:1 Y:2 Z:3".
                                        n = InStr(1, tmp2, "X:", CompareMethod.Text)
                                        vtn = InStr(1, tmp2, "U:", CompareMethod.Text)
                                        If n > 0 And n < vtn And vtn > 0 Then
                                            tmp2 = Strings.Trim(Left(tmp2, vtn - 1))

                                        End If

                                        tmp2 = Replace(tmp2, "X:", "", , , CompareMethod.Text)
                                        tmp2 = Replace(tmp2, "Y:", "", , , CompareMethod.Text)
                                        tmp2 = Replace(tmp2, "Z:", "", , , CompareMethod.Text)
                                        ' One Replace pass halves runs of spaces but does not
                                        ' collapse them, so a line that still has double spaces
                                        ' splits into empty fields and fails the field-count test
                                        ' below.
                                        tmp2 = Replace(tmp2, "  ", " ", , , CompareMethod.Text)

                                        subs = Split(tmp2, " ")
                                        ' Four fields are required: the index with its colon
                                        ' ("0:") followed by X, Y and Z. The file's own index is
                                        ' not used. The numbers are read with a dot as decimal
                                        ' separator under any locale.
                                        If UBound(subs) = 3 Then 'Check type
                                            sysMessages.AddDebug("Point " & subs(0) & ": " & subs(1) & "," & subs(2) & "," & subs(3))
                                            NewPoint = New VOBJClasses.Objects.VVertex(0, 0.0, 0.0, 0.0, "")
                                            ' Points are numbered 0, 1, 2 … in the order they are
                                            ' read within the current object; face indices are
                                            ' looked up against this numbering.
                                            NewPoint.ID = PointCnt
                                            NewPoint.X = Double.Parse(subs(1), Globalization.CultureInfo.InvariantCulture)
                                            NewPoint.Y = Double.Parse(subs(2), Globalization.CultureInfo.InvariantCulture)
                                            NewPoint.Z = Double.Parse(subs(3), Globalization.CultureInfo.InvariantCulture)

                                            ascObject.Points.AddByRef(NewPoint)

                                            PointCnt += 1
                                            Anweisung = ""
                                            ' Once the header's vertex count is reached, later
                                            ' "vertex " lines are ignored until the next list
                                            ' header.
                                            If AlignedPoints > 0 And PointCnt = AlignedPoints Then FoundVertex = False
                                        End If
                                    End If
                                End If
                            End If

                            'Read Face List
                            If FoundFace Then
                                If Left(tmp, 5) = "face " Then
                                    If IsListHeader Then
                                        IsListHeader = False
                                    Else
                                        ' All four indices are reset for each face, so a line the
                                        ' regex does not match leaves them at -1 and is skipped by
                                        ' the check below.
                                        tmpVertexA = -1
                                        tmpVertexB = -1
                                        tmpVertexC = -1
                                        tmpVertexD = -1

                                        pVertexA = New VOBJClasses.Objects.VVertex(0, 0.0, 0.0, 0.0, "")
                                        pVertexB = New VOBJClasses.Objects.VVertex(0, 0.0, 0.0, 0.0, "")
                                        pVertexC = New VOBJClasses.Objects.VVertex(0, 0.0, 0.0, 0.0, "")
                                        pVertexD = New VOBJClasses.Objects.VVertex(0, 0.0, 0.0, 0.0, "")
                                        tmp2 = Strings.Trim(Strings.Right(tmp2, Len(tmp2) - 5)) 'read number and coords
                                        ' Group names that RegExMatchGroups is asked to report;
                                        ' each result entry is read as a name at index 0 and its
                                        ' captured text at index 1.
                                        Dim colon = New System.Collections.Generic.List(Of String)
                                        colon.Add("POLYN")
                                        colon.Add("POLY1")
                                        colon.Add("POLY2")
                                        colon.Add("POLY3")
                                        Anweisung = ""

                                        ' Example: "3: A:0 B:1 C:2 AB:1 BC:1 CA:0" gives POLYN 3,
                                        ' POLY1 0, POLY2 1 and POLY3 2; edge flags after C are
                                        ' ignored.
                                        Dim matches As System.Collections.Generic.List(Of Object) = _
                                            VOBJClasses.Support.StringFn.RegExMatchGroups(tmp2, _
                                             "((?'POLYN'\d+):\s*A:(?'POLY1'\d+)\s+B:(?'POLY2'\d+)\s+C:(?'POLY3'\d+))", _
                                             System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Multiline, colon)

                                        If matches IsNot Nothing Then
                                            For i As Integer = 0 To matches.Count - 1
                                                If matches(i)(0) = "POLYN" Then
                                                    Anweisung = Anweisung & " " & matches(i)(1)
                                                End If
                                                If matches(i)(0) = "POLY1" Then
                                                    tmpVertexA = matches(i)(1)
                                                    ' The captured text is converted to an Integer when
                                                    ' it is assigned, and the point is looked up by that
                                                    ' index.
                                                    pVertexA = ascObject.Points(tmpVertexA, True)

                                                End If
                                                If matches(i)(0) = "POLY2" Then
                                                    tmpVertexB = matches(i)(1)
                                                    pVertexB = ascObject.Points(tmpVertexB, True)

                                                End If
                                                If matches(i)(0) = "POLY3" Then
                                                    tmpVertexC = matches(i)(1)
                                                    pVertexC = ascObject.Points(tmpVertexC, True)
                                                End If

                                            Next
                                        End If


                                        sysMessages.AddDebug("Face " & Anweisung & ": " & CStr(tmpVertexA) & "," & CStr(tmpVertexB) & "," & CStr(tmpVertexC))
                                        ' A face is kept only when all three corners were found.
                                        If tmpVertexA <> -1 And tmpVertexB <> -1 And tmpVertexC <> -1 Then
                                            ' Looks ahead at the next raw line, if there is one,
                                            ' for a material that applies to this face.
                                            If LineNo < UBound(ln) Then

                                                'missing Face material in "tri-mesh, "else we read it from the nexst line's "material"
                                                tmp2 = Strings.Trim(ln(LineNo + 1))
                                                If Left(LCase(tmp2), 9) = LCase("Material:") Then
                                                    'Found Color Info - next Line after Face!
                                                    'Face-Material: "RawWalls" r51g152b204f8
                                                    tmp2 = Strings.Trim(Replace(Right(tmp2, Len(tmp2) - 9), Chr(34), "", , , CompareMethod.Text))

                                                    Dim R As Integer = -1
                                                    Dim G As Integer = -1
                                                    Dim B As Integer = -1
                                                    Dim A As Integer = -1

                                                    ' R:225.555555555556 G:205.555555555556 B:105.555555555556 

                                                    Dim ref_match = New System.Collections.Generic.List(Of String)
                                                    ref_match.Add("R")
                                                    ref_match.Add("G")
                                                    ref_match.Add("B")
                                                    ref_match.Add("A")

                                                    ' Matches rNgNbN with an optional aN,
                                                    ' case-insensitively; r51g152b204a64 gives R 51, G
                                                    ' 152, B 204 and A 64, while a trailing f8 is simply
                                                    ' not matched.
                                                    matches = _
                                                        VOBJClasses.Support.StringFn.RegExMatchGroups(tmp2, _
                                                        "(r(?'R'\d+)g(?'G'\d+)b(?'B'\d+)(?:a(?'A'\d+)){0,1})", _
                                                        System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Multiline, ref_match)

                                                    If matches IsNot Nothing Then
                                                        For i As Integer = 0 To matches.Count - 1
                                                            If matches(i)(0) = "R" Then
                                                                R = matches(i)(1)
                                                            End If
                                                            If matches(i)(0) = "G" Then
                                                                G = matches(i)(1)
                                                            End If
                                                            If matches(i)(0) = "B" Then
                                                                B = matches(i)(1)
                                                            End If
                                                            If matches(i)(0) = "A" Then
                                                                A = matches(i)(1)
                                                            End If

                                                        Next
                                                    End If



                                                    ' The colour changes only when R, G and B were all
                                                    ' found; the new candidate's ID is one above the
                                                    ' current colour count.
                                                    If R <> -1 And G <> -1 And B <> -1 Then
                                                        sysMessages.AddDebug("Color: R=" & CStr(R) & ", G:" & CStr(G) & ", B:" & CStr(B))
                                                        NextSurface = New VOBJClasses.Objects.VColor(ascObject.ColorCount + 1, CInt(R), CInt(G), CInt(B), "")
                                                        NewSurface = New VOBJClasses.Objects.VColor(1, 255, 255, 255, "")
                                                        NewSurface = ascObject.Colors.Find(NextSurface)

                                                        ' As for the ambient colour, the found colour is
                                                        ' added and made current only when its ID differs
                                                        ' from the current colour's ID.
                                                        If NewSurface.ID(False) <> CurrentColor.ID(False) Then
                                                            ascObject.Colors.AddByRef(NewSurface)
                                                            CurrentColor = NewSurface
                                                        End If
                                                    End If

                                                    If A <> -1 Then
                                                        ' The file value is inverted: a64 gives alpha 191.
                                                        ' It changes the current colour, which later faces
                                                        ' share.
                                                        CurrentColor.Alpha = 255 - A
                                                        sysMessages.AddDebug("Alpha: " & CStr(255 - A))
                                                    End If
                                                    ' Skips the material line so that the next pass of
                                                    ' the loop does not read it again.
                                                    LineNo += 1
                                                End If
                                            End If
                                            ' The fourth corner repeats the first, so the polygon
                                            ' is a triangle.
                                            pendingTriangle = New VOBJClasses.Objects.Polygon(ascObject.PolyCount, pVertexA, pVertexB, pVertexC, pVertexA, CurrentColor, CurrentColor.Alpha, m_Defaults.Shadow, Anweisung)
                                            IsQuad = False
                                            ' With a triangle held back, the held one is written
                                            ' now, either alone or joined with the new face.
                                            If A1 <> -1 And B1 <> -1 And C1 <> -1 Then
                                                pVertexA = ascObject.Points(A1, True)
                                                pVertexB = ascObject.Points(B1, True)
                                                pVertexC = ascObject.Points(C1, True)

                                                ' Joins when the new face starts at the held A,
                                                ' continues at the held C, adds a different point,
                                                ' and has the same colour. Example: held 0,1,2 and
                                                ' new 0,2,3 give the quad 0,1,2,3.
                                                If A1 = tmpVertexA And C1 = tmpVertexB And B1 <> tmpVertexC And CurrentColor.ID(False) = PolyNew.ColorID Then
                                                    pVertexD = ascObject.Points(tmpVertexC, True)
                                                    IsQuad = True
                                                Else

                                                    ' No join: the held triangle is written with its
                                                    ' fourth corner equal to its first.
                                                    pVertexD = pVertexA

                                                End If
                                                ' Uses the held triangle's colour, alpha and
                                                ' comment, even when the new face's corner completes
                                                ' a quad.
                                                Dim newPolygon As New VOBJClasses.Objects.Polygon(ascObject.PolyCount, pVertexA, pVertexB, pVertexC, pVertexD, PolyNew.Color, PolyNew.Alpha, m_Defaults.Shadow, PolyNew.Comment)
                                                ascObject.Surfaces.AddByRef(newPolygon)
                                                LastPolygonNeededFor += 1
                                                Anweisung = ""
                                            End If

                                            ' After a join both faces are used up, so nothing is
                                            ' held; otherwise the new face becomes the held
                                            ' triangle.
                                            If IsQuad Then
                                                pendingTriangle = Nothing
                                                PolyNew = Nothing
                                                A1 = -1
                                                B1 = -1
                                                C1 = -1

                                            Else
                                                PolyNew = pendingTriangle
                                                A1 = tmpVertexA
                                                B1 = tmpVertexB
                                                C1 = tmpVertexC


                                            End If
                                            ' Counts face lines read, not polygons written, so two
                                            ' faces joined into one quad still add two.
                                            FaceCnt += 1

                                            ' Stops reading faces once the header's face count is
                                            ' reached.
                                            If VCount > 0 And FaceCnt = VCount Then FoundFace = False
                                        End If
                                    End If
                                End If
                            End If


                        End If
                    End If

                    ' Processes pending Windows messages once per line, so the UI can respond
                    ' during long imports and events can run in the middle of parsing.
                    System.Windows.Forms.Application.DoEvents()
                Next

                ' After the last line, the triangle still held back is written the same way as
                ' inside the loop.
                IsQuad = False

                If A1 <> -1 And B1 <> -1 And C1 <> -1 Then
                    pVertexA = ascObject.Points(A1, True)
                    pVertexB = ascObject.Points(B1, True)
                    pVertexC = ascObject.Points(C1, True)
                    If A1 = tmpVertexA And C1 = tmpVertexB And B1 <> tmpVertexC And CurrentColor.ID(False) = PolyNew.ColorID Then
                        pVertexD = ascObject.Points(tmpVertexC, True)
                        IsQuad = True
                    Else
                        pVertexD = pVertexA
                    End If
                    Dim newPolygon As New VOBJClasses.Objects.Polygon(ascObject.PolyCount, pVertexA, pVertexB, pVertexC, pVertexD, PolyNew.Color, PolyNew.Alpha, m_Defaults.Shadow, PolyNew.Comment)
                    ascObject.Surfaces.AddByRef(newPolygon)

                    LastPolygonNeededFor += 1
                    FaceCnt += 1
                    Anweisung = ""

                End If
                ' Runs only if nothing was written: the last face is written above or joined in the loop.
                If tmpVertexA <> -1 And tmpVertexB <> -1 And tmpVertexC <> -1 And LastPolygonNeededFor = 0 Then
                    pVertexA = ascObject.Points(tmpVertexA, True)
                    pVertexB = ascObject.Points(tmpVertexB, True)
                    pVertexC = ascObject.Points(tmpVertexC, True)
                    pVertexD = pVertexA
                    ' Uses the current colour and the collected comment, since no held triangle
                    ' exists to supply them.
                    Dim newPolygon As New VOBJClasses.Objects.Polygon(ascObject.PolyCount, pVertexA, pVertexB, pVertexC, pVertexD, CurrentColor, CurrentColor.Alpha, m_Defaults.Shadow, Anweisung)
                    ascObject.Surfaces.AddByRef(newPolygon)
                    LastPolygonNeededFor += 1
                    FaceCnt += 1
                    Anweisung = ""

                End If

                'Process Last Mesh?
                If FaceCnt > 0 Then 'New mesh

                    ' The last object is stored only when it received faces; an object with points
                    ' but no faces is dropped.
                    If ascObject.Name() = "" Then
                        ascObject.Name() = System.IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & CStr(m_VOBJList.Count + 1)
                    End If

                    m_VOBJList.Add(ascObject)

                End If

                ' The base class receives the list and the defaults, runs its post-processing, and
                ' the list is then read back from the base property.
                If m_VOBJList.Count > 0 Then
                    Me.SetVOBJList(m_VOBJList)
                    Me.SetDefaults(m_Defaults)
                    Me.PostProcessing()
                    m_VOBJList = MyBase.VOBJList
                Else
                    ' The list stays empty and is still returned, unlike a format mismatch, which
                    ' returns Nothing.
                    sysMessages.AddInfo("File processing done. But no Data found.")
                End If

            Else
                m_VOBJList = Nothing
            End If
            ' Returns Nothing when the text did not match, an empty list when nothing was found,
            ' and the post-processed list otherwise.
            Return m_VOBJList
        End Function
    End Class
End Namespace
