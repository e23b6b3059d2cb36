' Reads Simple Mesh Format text into a list of VOBJ meshes. isFormat checks the text for an SMF
' version marker, or for v lines with f or t lines, and rejects text carrying tokens of other
' formats. It caches a positive result in m_isFormat. Import repeats that check, reads the
' optional vertex and face count headers, strips # comments and splits the text into CRLF lines.
' It dispatches each line by its prefix to build the current mesh, and closes a mesh when its
' declared counts are reached, on begin/end lines, or at the end of the text. The finished list
' goes through the base class's post-processing before it is returned.
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports ComponentModel = System.ComponentModel
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Import.Parsing.ImportFunctions
Imports VOBJClasses.Import.Parsing
Imports VOBJClasses.Support
Imports VOBJClasses.Base
Imports VOBJClasses.Objects
Imports VOBJClasses.Lists
Imports VOBJClasses.Structures
Imports VOBJClasses.Enums

Namespace Import.Imports
	<Serializable()> Public Class Import_SMF
        Inherits ImportBase


		''' <summary>
		''' Kept from the last Import call and handed to SetDefaults before post-processing.
		''' </summary>
		<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Defaults As ImportDefaults
		''' <summary>
		''' Detection result: set True by isFormat on a match, cleared at the start of Import, and
		''' returned by isFormat when it is called with an empty string.
		''' </summary>
		<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_isFormat As Boolean = False
		''' <summary>
		''' isFormat returns this name when the text is detected as SMF.
		''' </summary>
		Public Overrides ReadOnly Property FormatName() As String
			Get
				Return "Simple Mesh Format"
			End Get
		End Property
		Public Overrides ReadOnly Property Extensions() As String
			Get
				Return "SMF"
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
        Public Overrides ReadOnly Property isBinary As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property Priority As Integer
            Get
                Return 100
            End Get
        End Property

        ''' <summary>
        ''' Returns FormatName when the text looks like SMF and Nothing otherwise; an empty argument
        ''' reports the cached m_isFormat instead of scanning.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim detected As Boolean = False
                Dim fmtName As String = Me.FormatName
                If str = "" Then
                    detected = m_isFormat
                Else
                    ' Accepts text with either SMF version marker, or with lines starting "v "
                    ' together with lines starting "f " or "t ". VB Or and And do not
                    ' short-circuit, so every regex runs over the whole text.
                    If InStr(str, "#$SMF 1.0", CompareMethod.Text) > 0 Or InStr(str, "#SMF2.0", CompareMethod.Text) > 0 Or (RegExTest(str, "^f (.*)$", RegexOptions.IgnoreCase Or RegexOptions.Multiline) And RegExTest(str, "^v (.*)$", RegexOptions.IgnoreCase Or RegexOptions.Multiline)) Or (RegExTest(str, "^t (.*)$", RegexOptions.IgnoreCase Or RegexOptions.Multiline) And RegExTest(str, "^v (.*)$", RegexOptions.IgnoreCase Or RegexOptions.Multiline)) Then
                        ' Any one of these rejects the candidate, even when a version marker
                        ' matched: usemtl, def or end; anywhere, a v line ending in a semicolon,
                        ' or lines starting with g or o.
                        If InStr(str, "usemtl ", CompareMethod.Text) = 0 And InStr(str, "def ", CompareMethod.Text) = 0 And InStr(str, "end;", CompareMethod.Text) = 0 And Not RegExTest(str, "^v (.*);$", RegexOptions.IgnoreCase Or RegexOptions.Multiline) And Not RegExTest(str, "^g (.*)$", RegexOptions.IgnoreCase Or RegexOptions.Multiline) And Not RegExTest(str, "^o (.*)$", RegexOptions.IgnoreCase Or RegexOptions.Multiline) Then
                            detected = True
                        End If
                    End If
                End If
                If detected Then
                    ' The flag is only ever set True here; Import clears it before calling.
                    m_isFormat = True
                    Return fmtName
                End If
                Return Nothing
            End Get
        End Property

		''' <summary>
		''' ObjDev gets the nested Definition, whose Maybe settings make Import look for the
		''' #$vertices and #$faces headers.
		''' </summary>
		Public Sub New()
			MyBase.New()
			ObjDev = New Definition
			m_VOBJList = New VOBJList
		End Sub

        ''' <summary>
        ''' Returns Nothing when the text is not detected as SMF. Otherwise it returns the
        ''' post-processed mesh list, which may be empty; in that case only an info message is
        ''' logged.
        ''' </summary>
        Public Overrides Function Import(Def As ImportDefaults) As Lists.VOBJList
            m_Defaults = Def

            m_isFormat = False
            ' Detection runs on the raw text, before comments are stripped, so the #$SMF 1.0 and
            ' #SMF2.0 markers are still present.
            If isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True
            If m_isFormat Then
                m_VOBJList = New VOBJList
                Dim curObj As VOBJ = Nothing

                Dim cmd As String = ""
                Dim strings() As String
                ' p is the line index. P1 and V hold the vertex and face counts declared by the
                ' headers, while P4 and P5 count the vertices and faces read into the current
                ' mesh. All four are zeroed whenever a mesh is closed.
                Dim p, P1, V, P4, P5 As Integer : p = 0 : cmd = "" : P4 = 0 : P5 = 0 : P1 = 0 : V = 0
                Dim data As String
                Dim anyp As Integer = 1
                Dim first_vertex As Boolean = True
                Dim tmpcol As New VColor(1, Def.Color, "")
                tmpcol.Alpha = Def.Alpha
                Dim isShadowHack As Boolean = False
                ' Set by "bind c vertex" and cleared by "bind c face". While it is set, c lines
                ' change the current colour but leave existing polygons alone.
                Dim isVertexBound As Boolean = False
                ' Counts c lines in the current mesh and picks which polygon the next c line
                ' colours.
                Dim t As Integer = 0
                Dim is_vector_colour_done As Boolean = False
                ' Translation and per-axis rotation collected from trans and rot lines. They are
                ' applied to a mesh when it is closed, translation first, and then reset to zero
                ' for the next mesh.
                Dim act_origin_translate As Vertex
                act_origin_translate = New Vertex(0.0, 0.0, 0.0)
                Dim act_origin_rotate_x As Integer = 0, act_origin_rotate_y As Integer = 0, act_origin_rotate_z As Integer = 0
                data = Def.ImportData

                ' The headers start with #, so they are read here before CommentStripper runs
                ' below.
                If Not Me.ObjDev.hasVertexCountDef = hasDef.No Then
                    Dim groupNames As New List(Of String)
                    Dim expMatches As List(Of Object)

                    groupNames.Add("GVCNT")
                    expMatches = RegExMatchGroups(data, "(^#\$vertices\s+(?'GVCNT'\d+))", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Multiline, groupNames)
                    If expMatches IsNot Nothing Then
                        Dim a As Integer
                        For a = 0 To expMatches.Count - 1
                            If expMatches(a)(0) = "GVCNT" Then
                                ' Each entry is a name/value pair; only the first GVCNT entry is
                                ' used.
                                P1 = expMatches(a)(1)
                                Exit For
                            End If
                        Next

                    End If


                End If

                If Not Me.ObjDev.hasPolyCountDef = hasDef.No Then
                    Dim groupNames As New List(Of String)
                    Dim expMatches As List(Of Object)

                    groupNames.Add("GPCNT")
                    expMatches = RegExMatchGroups(data, "(^#\$faces\s+(?'GPCNT'\d+))", System.Text.RegularExpressions.RegexOptions.IgnoreCase Or System.Text.RegularExpressions.RegexOptions.Multiline, groupNames)
                    If expMatches IsNot Nothing Then
                        Dim a As Integer
                        For a = 0 To expMatches.Count - 1
                            If expMatches(a)(0) = "GPCNT" Then
                                V = expMatches(a)(1)
                                Exit For
                            End If
                        Next

                    End If

                End If

                data = CommentStripper(data, "#", "", "")
                data = GeneralCleanUp(data)

                ' Lines must be CRLF-separated. Text without any CRLF leaves a single empty slot,
                ' and the UBound check below then skips parsing.
                If InStr(data, vbCrLf, CompareMethod.Text) > 0 Then
                    strings = Split(data, vbCrLf)
                Else
                    ReDim strings(0)
                End If

                ' Text with fewer than six lines after clean-up is not parsed at all, which leaves
                ' the list empty.
                If UBound(strings) > 4 Then
                    For p = 0 To UBound(strings)
                        cmd = Trim(strings(p))
                        ' Each branch strips its prefix from cmd, so later prefix tests would see
                        ' only the remainder. cmdProcessed stops a second branch from handling the
                        ' same line.
                        Dim cmdProcessed As Boolean = False

                        ' Prefix tests are case-insensitive here and in every branch below.
                        If LCase(Left(cmd, 2)) = "v " And Not cmdProcessed Then
                            Dim Vert As VVertex

                            cmd = Trim(Right(cmd, Len(cmd) - 2))

                            ' Only the first v line of the text opens a mesh here; later meshes
                            ' are opened whenever one is closed.
                            If first_vertex Then
                                curObj = New VOBJ
                                curObj.VOBJOrigin = VOBJOrigin.From_Other_Mesh
                                curObj.FX = "Vector"
                                ' Names are the file name plus the 1-based position the mesh will
                                ' take; a file cube.smf gives cube1 for an empty list.
                                curObj.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & m_VOBJList.Count + 1
                                tmpcol = New VColor(1, Def.Color, "")
                                tmpcol.Alpha = Def.Alpha
                                ' Each mesh starts with one colour built from Def.Color and
                                ' Def.Alpha, and uses it until a c line replaces it.
                                curObj.Colors.AddByRef(tmpcol)
                                first_vertex = False
                            End If

                            ' When both headers gave counts and the mesh holds exactly that many
                            ' vertices and faces, this v line starts a new mesh. Example: with
                            ' #$vertices 4 and #$faces 2, after four v and two f lines the fifth v
                            ' line closes the mesh. V and P1 are zeroed then and the headers are
                            ' not read again, so only the first mesh can close this way.
                            If V > 0 And V = P5 And P1 > 0 And P1 = P4 Then
                                If curObj.Name = "" Then curObj.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & m_VOBJList.Count + 1
                                If act_origin_translate.X <> 0.0 Or act_origin_translate.Y <> 0.0 Or act_origin_translate.Z <> 0.0 Then curObj.Translate(act_origin_translate.X, act_origin_translate.Y, act_origin_translate.Z)
                                If act_origin_rotate_x <> 0 Or act_origin_rotate_y <> 0 Or act_origin_rotate_z <> 0 Then curObj.Rotate(act_origin_rotate_x, act_origin_rotate_y, act_origin_rotate_z)
                                act_origin_translate = New Vertex(0.0, 0.0, 0.0) : act_origin_rotate_x = 0 : act_origin_rotate_y = 0 : act_origin_rotate_z = 0
                                m_VOBJList.Add(curObj)
                                curObj = New VOBJ
                                curObj.VOBJOrigin = VOBJOrigin.From_Other_Mesh
                                curObj.FX = "Vector"
                                curObj.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & m_VOBJList.Count + 1
                                tmpcol = New VColor(1, Def.Color, "")
                                tmpcol.Alpha = Def.Alpha
                                curObj.Colors.AddByRef(tmpcol)
                                P4 = 0
                                P1 = 0
                                V = 0
                                P5 = 0
                                t = 0
                            End If

                            ' Takes three numbers, each allowing a sign, decimals and an exponent,
                            ' separated by spaces, commas, letters or colons. When VertexParser
                            ' returns Nothing, the line adds no vertex.
                            Vert = VertexParser(cmd, "[\s|,|a-zA-Z:]*(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)")
                            If Vert IsNot Nothing Then
                                ' Vertex IDs are 0-based within the current mesh.
                                Vert.ID = P4
                                curObj.Points.AddByRef(Vert)
                                P4 += 1
                            End If

                            cmdProcessed = True
                        End If 'v

                        If LCase(Left(cmd, 2)) = "f " And Not cmdProcessed Then
                            Dim Poly As Objects.Anypolygon
                            cmd = Trim(Right(cmd, Len(cmd) - 2))

                            With curObj
                                ' The pattern takes each integer index, possibly negative, and
                                ' skips any slash-separated numbers after it, as in 1/2/3. P4-1 is
                                ' the last vertex index of the mesh so far.
                                Poly = ImportFunctions.PolyParser(cmd, .Points, P4 - 1, anyp, False, 0, False, False, "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*")
                            End With

                            If Poly IsNot Nothing Then
                                Poly.ID = P5
                                ' A face takes the current colour; a later c line may recolour it
                                ' by its position.
                                Poly.Color = tmpcol
                                Poly.Alpha = tmpcol.Alpha
                                curObj.AnyPolygons.AddByRef(Poly)
                                P5 += 1
                            End If

                            cmdProcessed = True
                        End If 'f


                        If LCase(Left(cmd, 2)) = "t " And Not cmdProcessed Then
                            Dim Poly As Objects.Anypolygon
                            cmd = Trim(Right(cmd, Len(cmd) - 2))

                            With curObj
                                ' Handled like an f line except for the 3 passed to PolyParser.
                                Poly = ImportFunctions.PolyParser(cmd, .Points, P4 - 1, anyp, False, 3, False, False, "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*")
                            End With

                            If Poly IsNot Nothing Then
                                Poly.ID = P5
                                Poly.Color = tmpcol
                                Poly.Alpha = tmpcol.Alpha
                                curObj.AnyPolygons.AddByRef(Poly)
                                P5 += 1
                            End If

                            cmdProcessed = True
                        End If 't

                        ' "bind c face" switches c lines back to colouring polygons.
                        If LCase(Left(cmd, 11)) = "bind c face" And Not cmdProcessed Then
                            isShadowHack = True
                            isVertexBound = False
                            cmdProcessed = True
                        End If

                        If LCase(Left(cmd, 13)) = "bind c vertex" And Not cmdProcessed Then
                            isVertexBound = True
                            cmdProcessed = True
                        End If

                        If LCase(Left(cmd, 2)) = "c " And Not cmdProcessed Then
                            Dim tmp() As String
                            cmd = Trim(Right(cmd, Len(cmd) - 2))
                            tmp = Split(cmd, " ")
                            If UBound(tmp) = 2 Then
                                Dim tmpc As VColor, tmpc1 As VColor
                                tmpc = New VColor(1, 255, 255, 255, "")
                                tmpc.dR = Double.Parse(tmp(0), Globalization.CultureInfo.InvariantCulture)
                                tmpc.dG = Double.Parse(tmp(1), Globalization.CultureInfo.InvariantCulture)
                                tmpc.dB = Double.Parse(tmp(2), Globalization.CultureInfo.InvariantCulture)
                                ' The parsed colour gets the next palette ID and the current
                                ' alpha.
                                tmpc.ID(False) = curObj.Colors.Count + 1
                                tmpc.Alpha = tmpcol.Alpha
                                tmpc1 = New VColor(1, 255, 255, 255, "")
                                tmpc1 = curObj.Colors.Find(tmpc)
                                ' The colour is added and made current, for this polygon and the
                                ' faces that follow, only when the colour returned by Find differs
                                ' in ID from the current one.
                                If tmpc1.ID(False) <> tmpcol.ID(False) Then
                                    curObj.Colors.AddByRef(tmpc1)
                                    tmpcol = tmpc1
                                End If
                                ' Unless colours are bound per vertex, the nth c line colours the
                                ' polygon at index n, counted by t. A c
                                ' line that is not exactly three space-separated values still
                                ' advances t, so later colours stay aligned with their polygons.
                                If Not isVertexBound Then curObj.AnyPolygons(t, True).Color = tmpcol
                            End If
                            t += 1
                            cmdProcessed = True
                        End If

                        ' A begin or end line closes the mesh only when it has both faces and
                        ' vertices; otherwise the line is just consumed. The test matches any line
                        ' starting with end, not only end itself.
                        If (LCase(Left(cmd, 5)) = "begin" Or LCase(Left(cmd, 3)) = "end") And Not cmdProcessed Then
                            If P5 > 0 And P4 > 0 Then

                                If curObj.Name = "" Then curObj.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & m_VOBJList.Count + 1
                                ' Translation is applied before rotation, as at every other place
                                ' a mesh is closed.
                                If act_origin_translate.X <> 0.0 Or act_origin_translate.Y <> 0.0 Or act_origin_translate.Z <> 0.0 Then curObj.Translate(act_origin_translate.X, act_origin_translate.Y, act_origin_translate.Z)
                                If act_origin_rotate_x <> 0 Or act_origin_rotate_y <> 0 Or act_origin_rotate_z <> 0 Then curObj.Rotate(act_origin_rotate_x, act_origin_rotate_y, act_origin_rotate_z)
                                act_origin_translate = New Vertex(0.0, 0.0, 0.0) : act_origin_rotate_x = 0 : act_origin_rotate_y = 0 : act_origin_rotate_z = 0

                                m_VOBJList.Add(curObj)

                                curObj = New VOBJ
                                curObj.VOBJOrigin = VOBJOrigin.From_Other_Mesh
                                curObj.FX = "Vector"
                                curObj.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & m_VOBJList.Count + 1
                                tmpcol = New VColor(1, Def.Color, "")
                                tmpcol.Alpha = Def.Alpha
                                curObj.Colors.AddByRef(tmpcol)
                                P1 = 0
                                P4 = 0
                                V = 0
                                P5 = 0
                                t = 0
                            End If
                            cmdProcessed = True
                        End If

                        If LCase(Left(cmd, 6)) = "trans " And Not cmdProcessed Then
                            Dim tmp() As String
                            Dim act_trans As Vertex
                            cmd = Trim(Right(cmd, Len(cmd) - 6))
                            tmp = Split(cmd, " ")
                            ' The text must split on single spaces into exactly three parts;
                            ' anything else is ignored. Successive trans lines add up.
                            If UBound(tmp) = 2 Then
                                ' Double.Parse throws on a non-numeric part, which aborts the import.
                                act_trans = New Vertex(Double.Parse(tmp(0), Globalization.CultureInfo.InvariantCulture), Double.Parse(tmp(1), Globalization.CultureInfo.InvariantCulture), Double.Parse(tmp(2), Globalization.CultureInfo.InvariantCulture))
                                act_origin_translate.Add(act_trans)
                            End If
                            cmdProcessed = True
                        End If

                        If LCase(Left(cmd, 4)) = "rot " And Not cmdProcessed Then
                            cmd = Trim(Right(cmd, Len(cmd) - 4))

                            ' Only x, y or z followed by a space is recognised; other rot lines
                            ' are consumed with no effect.
                            Select Case LCase(Left(cmd, 2))
                                Case "x "
                                    cmd = Trim(Right(cmd, Len(cmd) - 2))
                                    ' IsNumeric guards the conversion, and CInt rounds fractions ("1.5"
                                    ' becomes 2). Repeated rot lines on the same axis add up.
                                    If IsNumeric(cmd) Then act_origin_rotate_x += CInt(Double.Parse(cmd, Globalization.CultureInfo.InvariantCulture))
                                Case "y "
                                    cmd = Trim(Right(cmd, Len(cmd) - 2))
                                    If IsNumeric(cmd) Then act_origin_rotate_y += CInt(Double.Parse(cmd, Globalization.CultureInfo.InvariantCulture))
                                Case "z "
                                    cmd = Trim(Right(cmd, Len(cmd) - 2))
                                    If IsNumeric(cmd) Then act_origin_rotate_z += CInt(Double.Parse(cmd, Globalization.CultureInfo.InvariantCulture))
                            End Select

                            cmdProcessed = True
                        End If

                        ' Lets the UI process pending messages after each line during long
                        ' imports.
                        Application.DoEvents()
                    Next p

                    ' The last mesh is added if it has any faces, without the vertex check that
                    ' begin/end lines use.
                    If P5 > 0 Then
                        If curObj.Name = "" Then curObj.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & m_VOBJList.Count + 1 : Application.DoEvents()
                        If (act_origin_translate.X <> 0.0 Or act_origin_translate.Y <> 0.0 Or act_origin_translate.Z <> 0.0) Then curObj.Translate(act_origin_translate.X, act_origin_translate.Y, act_origin_translate.Z) : Application.DoEvents()
                        If act_origin_rotate_x <> 0 Or act_origin_rotate_y <> 0 Or act_origin_rotate_z <> 0 Then curObj.Rotate(act_origin_rotate_x, act_origin_rotate_y, act_origin_rotate_z) : Application.DoEvents()
                        m_VOBJList.Add(curObj)
                    End If
                End If

                If m_VOBJList.Count > 0 Then
                    ' The list and defaults are handed to the base class before PostProcessing
                    ' runs, and the processed list is then read back from MyBase.VOBJList.
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    m_VOBJList = MyBase.VOBJList
                Else
                    sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            Else
                ' Undetected text returns Nothing, whereas detected text that yields no meshes
                ' returns an empty list.
                m_VOBJList = Nothing
            End If
            Return m_VOBJList
        End Function
	End Class
End Namespace
