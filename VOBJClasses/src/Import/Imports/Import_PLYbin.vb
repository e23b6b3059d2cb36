' Imports binary PLY meshes into a VOBJList. isFormat recognises the content by its "ply" start
' and its binary format line, and then Import or the file constructor runs Convert. Convert reads
' the file once as text to find the header and parse it into elements with typed properties. It
' then moves a BinaryParser past the header and reads the payload element by element in header
' order, through ReadValue, which maps plytypetovb's reader names onto the parser and follows the
' byte order held in isBigEndian. Vertex items become points and per-vertex colours, face items
' become polygons, and other elements are read and discarded so the position stays aligned; Import
' adds base-class post-processing on top of Convert's result.
Imports VOBJClasses.Math.Math_Base
Imports VOBJClasses.Support
Imports VOBJClasses.Import.Parsing.ImportFunctions
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Base
Imports VOBJClasses.Objects
Imports VOBJClasses.Lists
Namespace Import.Imports
    ''' <summary>
    ''' isFormat only accepts the two binary format lines, so ASCII PLY content is not claimed by
    ''' this class.
    ''' </summary>
    <Serializable(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Class Import_PLYbin
        Inherits ImportBase

        ''' <summary>
        ''' Input format description whose only change from the base is that FormatType is Binary.
        ''' </summary>
        <Serializable(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Friend Class Definition
            Inherits Structures.InputFormatDefinition

            ''' <summary>
            ''' Runs the base setup first, so the Binary format type set afterwards is not
            ''' overwritten by it.
            ''' </summary>
            Public Sub New()
                MyBase.new()
                FormatType = Enums.FormatType.Binary

            End Sub

        End Class
        ''' <summary>
        ''' Settings for the current import, including ImportFileName and ImportData; Convert takes
        ''' the default colour and alpha from here.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Dim m_Defaults As ImportDefaults
        ''' <summary>
        ''' Cached recognition result: isFormat sets it True on a match and returns it when called
        ''' with an empty string, and Import resets it to False before each check.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Dim m_isFormat As Boolean = False

        Dim is64Bit As Boolean = False
        ''' <summary>
        ''' Set by Convert from the header's format line and read by ReadValue, so it must be set
        ''' before any payload value is read.
        ''' </summary>
        Dim isBigEndian As Boolean = False
        ''' <summary>
        ''' Created afresh by each Convert call on the import file; its CurrentPosition is the
        ''' shared read cursor that ReadValue and ReadBytesRev advance.
        ''' </summary>
        Dim oBin As BinaryParser
        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Polygon File Format (Binary)"
            End Get
        End Property

        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "PLY"
            End Get
        End Property
        Public Overrides ReadOnly Property Myself As ImportBase
            Get
                Return Me

            End Get
        End Property
        Public Overrides ReadOnly Property VOBJList() As Lists.VOBJList
            Get
                Return m_VOBJList
            End Get
        End Property

        Public Overrides ReadOnly Property isBinary As Boolean
            Get
                Return True
            End Get

        End Property

        Public Overrides ReadOnly Property Priority As Integer
            Get
                Return 100
            End Get
        End Property


        ''' <summary>
        ''' Uses Def when given, otherwise fresh defaults, and writes in3 into them as the file name
        ''' before the content check.
        ''' </summary>
        Public Sub New(ByVal in3 As String, Optional ByRef Def As ImportDefaults = Nothing, Optional ByVal outfile As String = "")
            If Def IsNot Nothing Then
                m_Defaults = Def
            Else
                m_Defaults = New ImportDefaults
            End If
            m_Defaults.ImportFileName = in3
            m_VOBJList = New Lists.VOBJList
            ' Me.isFormat(...) checks the content. This constructor converts right away
            ' but skips the post-processing that Import runs.
            If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then
                m_isFormat = True
            End If
            If m_isFormat Then


                Convert(Nothing)

            End If

        End Sub
        ''' <summary>
        ''' Leaves m_Defaults unset, so Import must supply defaults before any conversion can run;
        ''' the empty list keeps VOBJList from being Nothing.
        ''' </summary>
        Public Sub New()


            ObjDev = New Import_PLY.Definition()
            m_VOBJList = New Lists.VOBJList
        End Sub
        ''' <summary>
        ''' Returns Nothing when the data is not binary PLY, the empty list with an info message
        ''' when no mesh was built, and otherwise the list produced by the base class after
        ''' post-processing.
        ''' </summary>
        Public Overrides Function Import(ByVal Def As ImportDefaults) As Lists.VOBJList

            m_Defaults = Def
            ' Reset so that a match from an earlier import cannot carry over into this one.
            m_isFormat = False
            If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then
                m_isFormat = True
            End If
            If m_isFormat Then
                ' A fresh list, so objects from an earlier import are not returned again.
                m_VOBJList = New Lists.VOBJList
                Convert(Nothing)
                If m_VOBJList.Count > 0 Then

                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    ' PostProcessing may change the list, so the result is taken back from the
                    ' base class.
                    m_VOBJList = MyBase.VOBJList
                Else
                    sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            Else
                m_VOBJList = Nothing
            End If
            Return m_VOBJList
        End Function

        ''' <summary>
        ''' With an empty argument it returns the cached result. Otherwise the text must start with
        ''' "ply" in any case and contain one of the binary format lines, compared
        ''' case-insensitively. A match returns FormatName and sets the cache; a miss returns
        ''' Nothing and leaves the cache as it was. For example, text starting "PLY" with "format
        ''' binary_big_endian 1.0" matches, while "format ascii 1.0" does not.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim retb As Boolean = False
                Dim name As String = Me.FormatName

                If str = "" Then
                    retb = m_isFormat
                ElseIf (InStr(str, "format binary_little_endian", CompareMethod.Text) > 0 Or InStr(str, "format binary_big_endian", CompareMethod.Text) > 0) And LCase(Left(str, 3)) = "ply" Then
                    retb = True
                End If
                If retb Then
                    m_isFormat = True
                    Return name

                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' One declared property. Type holds the reader name from plytypetovb, which is "list" for
        ''' list properties; ListIdxType and ListValType then name the readers for the length prefix
        ''' and for the entries, and are empty otherwise.
        ''' </summary>
        <Serializable()> _
        Private Structure propList
            Dim Name As String
            Dim Type As String
            Dim ListIdxType As String
            Dim ListValType As String
        End Structure

        ''' <summary>
        ''' One header element: its lowercased name, its item count and its properties in
        ''' declaration order, which is the order in which each item's values appear in the payload.
        ''' </summary>
        <Serializable()> _
        Private Structure elemList
            Dim Name As String
            Dim NumItems As Integer
            Dim Props As List(Of propList)

        End Structure
        ''' <summary>
        ''' Parses the header into ElementList, then reads the payload in element order and adds one
        ''' VOBJ to m_VOBJList if at least one polygon was built. The payload is only read when the
        ''' header declares both a vertex and a face element with counts above zero.
        ''' </summary>
        Public Overloads Sub Convert(Optional ByVal oVobj As Objects.VOBJ = Nothing)
            Dim i As Integer
            Dim lastVertex As VVertex
            Dim lastPolygon As Anypolygon
            Dim lastVOBJ As VOBJ

            Dim detected As Integer = 0
            Dim file As String

            Dim Defaults As ImportDefaults = m_Defaults
            Dim header As String
            Dim AddedVertices As Integer = 0
            Dim cntPolys As Integer
            Dim cntVertex As Integer

            Dim CurrentVertexStart As Integer
            Dim CurrentVertexEnd As Integer
            Dim CurrentPolyStart As Integer
            Dim CurrentPolyEnd As Integer
            Dim CountElem As Integer = 0
            Dim vertexElem As Integer
            Dim polyElem As Integer
            Dim ElemIdx As Integer
            Dim IsVertex As Boolean
            Dim IsPoly As Boolean
            Dim FirstElem As Boolean = True
            Dim PolyHasColor As Boolean
            Dim PolyHasAlpha As Boolean

            Dim newColor As VColor
            Dim newVColor As VColor

            Dim lastColor As VColor
            Dim ElementList As New List(Of elemList)
            Dim curElem As elemList
            lastPolygon = Nothing
            Dim LocalPropList As New List(Of propList)
            Dim newProp As propList
            Dim sLine As String
            Dim sElement As String
            Dim sPropTypeA As String
            Dim sPropTypeB As String
            Dim sPropTypeC As String
            Dim lastProcessedProp As String
            Dim TESTOUT As String
            Dim UseVertexColor As Boolean = False
            Dim VertexColors As New List(Of Base.Color)
            lastVOBJ = Nothing
            Dim detectedPolyType As Integer
            Dim DetectedPoly As Integer
            Dim polyIndexList As String

            Dim BinLen As Integer

            cntPolys = 0
            cntVertex = 0
            sLine = ""
            CurrentPolyStart = 0
            CurrentVertexStart = 0
            IsPoly = False
            IsVertex = False
            polyElem = 0
            vertexElem = 0
            CurrentPolyEnd = 0
            CurrentVertexEnd = 0
            CountElem = 0
            FirstElem = True

            ' Default colour from the import settings; it is replaced again before the payload is
            ' read.
            newColor = New VColor(1, Defaults.Color, "")
            newColor.Alpha = Defaults.Alpha

            sElement = ""
            AddedVertices = 0
            sPropTypeC = ""
            lastProcessedProp = ""
            TESTOUT = ""
            sPropTypeA = ""
            sPropTypeB = ""

            If oVobj IsNot Nothing Then
                lastVOBJ = oVobj

            Else
                lastVOBJ = New VOBJ

            End If
            ' Returns at once when the name is empty or the file is missing, leaving m_VOBJList
            ' untouched.
            If m_Defaults.ImportFileName = "" Or IO.File.Exists(m_Defaults.ImportFileName) = False Then

                Exit Sub
            Else
                oBin = New BinaryParser(m_Defaults.ImportFileName)
                BinLen = oBin.size
                ' The whole file, payload included, is read as text only to locate the header; the
                ' payload itself is read through oBin.
                Using sr As New System.IO.StreamReader(m_Defaults.ImportFileName)
                    header = sr.ReadToEnd
                End Using
                Dim posEndHdr As Integer
                ' Rewrites any case variant of end_header to lowercase, so the searches and the
                ' length arithmetic below work on one spelling.
                header = Replace(header, "end_header", "end_header", 1, -1, CompareMethod.Text)
                ' Chooses the header length by the line ending after end_header. With p the
                ' 1-based start of end_header, Left keeps p+12 characters for CR LF or p+11 for
                ' LF, one past the line ending. For LF and p = 200 that gives 211 characters, so
                ' posEndHdr is 210, the zero-based offset of the first payload byte.
                If InStr(header, "end_header" & vbCrLf, CompareMethod.Text) > 0 Then

                    file = Microsoft.VisualBasic.Left(header, InStr(header, "end_header", CompareMethod.Text) + 12)
                Else
                    file = Left(header, InStr(header, "end_header", CompareMethod.Text) + 11)
                End If
                posEndHdr = file.Length() - 1
                ' Advances the cursor by that length, which lands on the first payload byte when
                ' the parser starts at offset zero.
                oBin.CurrentPosition += posEndHdr

                file = Replace(file, vbCrLf, vbLf, 1, -1, CompareMethod.Text)
                ' After CR LF becomes LF both cases end in "end_header", one LF and one payload
                ' character, twelve characters in all, so dropping twelve leaves only the header
                ' lines before end_header.
                file = Left(file, Len(file) - 12)
                ' The format line gives the byte order of every multi-byte value ReadValue reads.
                isBigEndian = InStr(file, "format binary_big_endian", CompareMethod.Text) > 0

                ' Each header line is handled on its own; lines other than element and property
                ' lines, such as ply, format or comment, are ignored.
                Dim lines As String() = Split(file, vbLf)
                For i = 0 To UBound(lines)
                    sLine = Trim(lines(i))

                    sElement = LCase(sLine)
                    ' An element line closes the previous element, whose properties were collected
                    ' in LocalPropList, and opens a new one; the first element has nothing to
                    ' close.
                    If Microsoft.VisualBasic.Left(sElement, 8) = "element " Then
                        sLine = Trim(Right(sLine, Len(sLine) - 8))
                        sElement = LCase(sLine)
                        ' First Elem ?
                        If FirstElem = False Then
                            'End of CurrentLine
                            curElem.Props = LocalPropList
                            ElementList.Add(curElem)

                            ' CountElem counts the saved elements, so it is also the index the
                            ' next element will take in ElementList.
                            CountElem = CountElem + 1
                        Else
                            FirstElem = False
                        End If
                        'next elem
                        LocalPropList = New List(Of propList)
                        curElem = New elemList

                        ' The name is the text before the first space, for example "vertex" from
                        ' "vertex 8".
                        curElem.Name = Left(sElement, InStr(sLine, " ", CompareMethod.Text) - 1)

                        If Left(sElement, 7) = "vertex " Then
                            sLine = Trim(Right(sLine, Len(sLine) - 7))
                            ' Records the index this element will get in ElementList: for a header
                            ' declaring vertex and then face, vertexElem is 0 and polyElem is 1.
                            ' Both stay 0 when the element is not declared.
                            vertexElem = CountElem
                            CurrentVertexStart = AddedVertices

                            ' Holds the declared vertex count, 8 for "vertex 8"; the face branch
                            ' stores the face count the same way.
                            CurrentVertexEnd = CInt(sLine)
                            IsPoly = False
                            IsVertex = True

                        ElseIf Left(sElement, 5) = "face " Then
                            sLine = Trim(Right(sLine, Len(sLine) - 5))
                            polyElem = CountElem
                            CurrentPolyStart = AddedVertices

                            CurrentPolyEnd = CInt(sLine)
                            IsPoly = True
                            IsVertex = False

                        Else
                            ' Any other element drops its name and keeps only the count text.
                            sLine = Trim(Right(sLine, Len(sLine) - InStr(sLine, " ", CompareMethod.Text)))
                            IsPoly = False
                            IsVertex = False
                        End If
                        ' CInt raises an exception for a count that is not numeric, and nothing in
                        ' this method catches it.
                        curElem.NumItems = CInt(sLine)


                        ' Running total of items over all elements so far, which feeds
                        ' CurrentVertexStart and CurrentPolyStart.
                        AddedVertices = AddedVertices + CInt(sLine)

                        sysMessages.AddDebug("Element Name: " & curElem.Name & ", Num: " & curElem.NumItems)
                    ElseIf Left(sElement, 9) = "property " Then

                        ' Removes "property " and splits off the first word as the type: for
                        ' "property float x", sPropTypeC is "float" and the rest is "x".
                        sLine = Trim(Right(sLine, Len(sLine) - 9))
                        sElement = LCase(sLine)
                        sPropTypeC = Left(sElement, InStr(sElement, " ", CompareMethod.Text) - 1)
                        sLine = Trim(Right(sLine, Len(sLine) - InStr(sLine, " ", CompareMethod.Text)))
                        sElement = LCase(sLine)
                        If sPropTypeC = "list" Then
                            ' For a list the rest holds two types and a name: "uchar int
                            ' vertex_indices" gives TESTOUT "uchar int", so A is "uchar", B is
                            ' "int" and the name is "vertex_indices".
                            TESTOUT = Left(sElement, InStrRev(sLine, " ", -1, CompareMethod.Text) - 1)
                            Dim xy As String() = Split(TESTOUT, " ")
                            sPropTypeA = xy(0)
                            sPropTypeB = xy(1)
                            sLine = Trim(Right(sLine, Len(sLine) - InStrRev(sLine, " ", -1, CompareMethod.Text)))
                            sElement = LCase(sLine)

                            lastProcessedProp = sElement
                        Else
                            TESTOUT = ""
                            sPropTypeA = ""
                            sPropTypeB = ""
                            lastProcessedProp = sElement
                        End If

                        ' Clears any fields left over from the previous property.
                        newProp = Nothing

                        newProp.Name = lastProcessedProp
                        ' plytypetovb has no case for "list", so the list keyword falls through to
                        ' "list" and marks the property as a list. For vertex_indices declared
                        ' with uchar and int, the readers become "byte" and "dword".
                        newProp.Type = plytypetovb(sPropTypeC)

                        If newProp.Type = "list" Then
                            newProp.ListIdxType = plytypetovb(sPropTypeA)
                            newProp.ListValType = plytypetovb(sPropTypeB)
                        Else
                            newProp.ListIdxType = ""
                            newProp.ListValType = ""
                        End If

                        LocalPropList.Add(newProp)
                        sysMessages.AddDebug("  - Property: " & newProp.Name & ", type: " & newProp.Type & ", IdxType: " & newProp.ListIdxType & ", " & "ValType: " & newProp.ListValType)
                    End If

                    ' Lets pending window messages run, so the interface stays responsive during
                    ' long files.
                    Application.DoEvents()
                Next
                ' Saves the last element, which no later element line closes; an element with no
                ' properties is not added here.
                If LocalPropList.Count > 0 Then
                    curElem.Props = LocalPropList
                    ElementList.Add(curElem)

                    CountElem = CountElem + 1
                End If
                sysMessages.AddInfo("Expected Vertex Count: " & CurrentVertexEnd & ", Expected Poly Count: " & CurrentPolyEnd)

                ' Nothing is built unless the header declares both vertices and faces, so a file
                ' holding only points gives no object.
                If CurrentVertexEnd > 0 And CurrentPolyEnd > 0 Then

                    UseVertexColor = False

                    lastVOBJ = New VOBJ
                    lastVOBJ.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                    lastVOBJ.visible = True
                    lastVOBJ.FX = "Vector"
                    lastVOBJ.Name = ""
                    'First Color is always default
                    newColor = New VColor(1, Defaults.Color, "")
                    newColor.Alpha = Defaults.Alpha
                    ' The default colour goes in first, so faces without colour data fall back to
                    ' it.
                    lastVOBJ.Colors.AddByRef(newColor)

                    FirstElem = True
                    ' Elements are read strictly in header order because their payloads follow
                    ' each other without separators; an element that is not used must still be
                    ' read so the later ones stay aligned.
                    For ElemIdx = 0 To ElementList.Count - 1
                        curElem = ElementList(ElemIdx)

                        If ElemIdx = vertexElem Then
                            sysMessages.AddDebug("Vertex Elements Num Items: " & CStr(curElem.NumItems))

                            ' CountElem is reused as the item counter now that header parsing is
                            ' done. Reading stops early once the cursor passes the file size.
                            For CountElem = 1 To curElem.NumItems
                                If oBin.CurrentPosition > BinLen Then Exit For
                                lastVertex = New VVertex(0, 0, 0, 0, "")
                                ' Starts from the default RGB with full alpha, so vertices without
                                ' colour properties keep the default.
                                Dim nextColor As New Base.Color(Defaults.Color.R, Defaults.Color.G, Defaults.Color.B, 255)
                                ' Zero-based ID matching the vertex's position in VertexColors,
                                ' which the face step looks up by ID.
                                lastVertex.ID = cntVertex
                                For i = 0 To curElem.Props.Count - 1

                                    newProp = curElem.Props(i)
                                    Select Case newProp.Name
                                        Case "x"
                                            lastVertex.X = ReadValue(curElem.Props(i).Type)
                                        Case "y"
                                            lastVertex.Y = ReadValue(curElem.Props(i).Type)
                                        Case "z"
                                            lastVertex.Z = ReadValue(curElem.Props(i).Type)
                                        Case "red"
                                            ' Byte values go straight into R, while other types go
                                            ' through dR. Only "red" sets UseVertexColor, so
                                            ' green, blue or alpha alone do not switch vertex
                                            ' colouring on.
                                            If curElem.Props(i).Type = "byte" Then
                                                nextColor.R = ReadValue(newProp.Type)
                                            Else
                                                nextColor.dR = ReadValue(curElem.Props(i).Type)
                                            End If
                                            UseVertexColor = True
                                        Case "green"
                                            If curElem.Props(i).Type = "byte" Then
                                                nextColor.G = ReadValue(newProp.Type)
                                            Else
                                                nextColor.dG = ReadValue(curElem.Props(i).Type)
                                            End If
                                        Case "blue"
                                            If curElem.Props(i).Type = "byte" Then
                                                nextColor.B = ReadValue(newProp.Type)
                                            Else
                                                nextColor.dB = ReadValue(curElem.Props(i).Type)
                                            End If
                                        Case "alpha"
                                            If curElem.Props(i).Type = "byte" Then
                                                nextColor.Alpha = ReadValue(newProp.Type)
                                            Else
                                                nextColor.dAlpha = ReadValue(curElem.Props(i).Type)
                                            End If
                                        Case Else

                                            ' Unrecognised properties are read and discarded so
                                            ' the following values stay in position: a list reads
                                            ' its length first, then that many entries.
                                            If curElem.Props(i).Type = "list" Then
                                                Dim ListLen As Integer = ReadValue(newProp.ListIdxType)
                                                Dim lIdx As Integer
                                                For lIdx = 1 To ListLen
                                                    If oBin.CurrentPosition > BinLen Then Exit For
                                                    Dim otherValue = ReadValue(curElem.Props(i).ListValType)
                                                Next
                                            Else
                                                'skip other types.
                                                Dim otherValue As Object = ReadValue(curElem.Props(i).Type)
                                            End If
                                    End Select
                                Next
                                ' Points are appended in file order, so their list position equals
                                ' the PLY vertex index that faces refer to.
                                lastVOBJ.Points.AddByRef(lastVertex)
                                cntVertex = cntVertex + 1
                                If cntVertex Mod 500 = 0 Then
                                    sysMessages.AddDebug(cntVertex & " Vertices Read")
                                End If
                                ' One colour per vertex, in the same order as the points; it is
                                ' the default when the vertex has no colour data.
                                VertexColors.Add(nextColor)
                                Application.DoEvents()
                            Next
                        End If

                        If ElemIdx = polyElem Then
                            sysMessages.AddDebug("Poly Elements Num Items: " & curElem.NumItems)
                            ' Each face starts as white, with no colour flags and no polygon, so a
                            ' face whose indices are skipped or fail adds nothing.
                            For CountElem = 1 To curElem.NumItems
                                If oBin.CurrentPosition > BinLen Then Exit For
                                detectedPolyType = 0
                                lastColor = New VColor(1, 255, 255, 255, "")
                                PolyHasColor = False
                                PolyHasAlpha = False
                                lastPolygon = Nothing
                                For i = 0 To curElem.Props.Count - 1

                                    Select Case curElem.Props(i).Name
                                        Case "vertex_indices"
                                            ' Any exception raised while reading or building this
                                            ' face is caught and ignored, and the loop goes on
                                            ' with the next property.
                                            Try
                                                ' The count is read with the list's index type, then
                                                ' that many indices with the value type; a triangle
                                                ' with indices 0, 1 and 2 becomes "0,1,2".
                                                DetectedPoly = ReadValue(curElem.Props(i).ListIdxType)
                                                Dim cnt As Integer
                                                polyIndexList = ""
                                                'Read index values to construct indexlist
                                                For cnt = 1 To DetectedPoly
                                                    If oBin.CurrentPosition > BinLen Then Exit For
                                                    Dim iVal = ReadValue(curElem.Props(i).ListValType)
                                                    polyIndexList = polyIndexList & iVal.ToString
                                                    If cnt < DetectedPoly Then
                                                        polyIndexList = polyIndexList & ","
                                                    End If
                                                Next

                                                ' Only counts from 1 to 99 build a polygon; a zero
                                                ' or larger count is still read in full, but the
                                                ' face is skipped.
                                                If DetectedPoly < 100 And DetectedPoly > 0 Then
                                                    sysMessages.AddDebug("vertex_indices: Count: " & DetectedPoly & " -> " & polyIndexList)
                                                    ' PolyParser builds the polygon from the comma list
                                                    ' against the points read so far. The pattern
                                                    ' captures each optionally negative integer that
                                                    ' starts the text or follows whitespace or one of
                                                    ' |,:;=, allowing slash suffixes after it.
                                                    lastPolygon = PolyParser(polyIndexList, lastVOBJ.Points, cntVertex - 1, detected, False, DetectedPoly, False, False, "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*")
                                                Else
                                                    sysMessages.AddDebug("vertex_indices: Count: " & DetectedPoly & " ... skipped")
                                                End If

                                            Catch ex As Exception

                                            End Try
                                        Case "red"
                                            ' Follows the same byte rule as for vertices. Only
                                            ' "red" marks the face as coloured, and only "alpha"
                                            ' sets PolyHasAlpha.
                                            If curElem.Props(i).Type = "byte" Then
                                                lastColor.R = ReadValue(curElem.Props(i).Type)

                                            Else
                                                lastColor.dR = ReadValue(curElem.Props(i).Type)

                                            End If
                                            PolyHasColor = True
                                        Case "green"
                                            If curElem.Props(i).Type = "byte" Then
                                                lastColor.G = ReadValue(curElem.Props(i).Type)

                                            Else
                                                lastColor.dG = ReadValue(curElem.Props(i).Type)

                                            End If
                                        Case "blue"
                                            If curElem.Props(i).Type = "byte" Then
                                                lastColor.B = ReadValue(curElem.Props(i).Type)

                                            Else
                                                lastColor.dB = ReadValue(curElem.Props(i).Type)

                                            End If
                                        Case "alpha"
                                            If curElem.Props(i).Type = "byte" Then
                                                lastColor.Alpha = ReadValue(curElem.Props(i).Type)

                                            Else
                                                lastColor.dAlpha = ReadValue(curElem.Props(i).Type)

                                            End If
                                            PolyHasAlpha = True
                                        Case Else
                                            ' Unused face properties are read and discarded in the
                                            ' same way as for vertices, to keep the cursor
                                            ' aligned.
                                            If curElem.Props(i).Type = "list" Then
                                                sysMessages.AddDebug(" Other Property. List.")
                                                Dim ListLen As Integer = ReadValue(curElem.Props(i).ListIdxType)
                                                Dim lIdx As Integer
                                                For lIdx = 1 To ListLen
                                                    If oBin.CurrentPosition > BinLen Then Exit For
                                                    Dim otherValue = ReadValue(curElem.Props(i).ListValType)
                                                Next
                                            Else
                                                sysMessages.AddDebug(" Other Property. NA")
                                                'skip other types.
                                                Dim otherValue As Object = ReadValue(curElem.Props(i).Type)
                                            End If
                                    End Select

                                    ' These messages run after each property, so a coloured face
                                    ' logs its colour once for every property that follows its
                                    ' red.
                                    If PolyHasColor = True Then
                                        sysMessages.AddDebug("Poly Color, Red: " & lastColor.R & ", Green: " & lastColor.G & ", Blue: " & lastColor.B)
                                    End If
                                    If PolyHasAlpha = True Then
                                        sysMessages.AddDebug("Poly Alpha: " & lastColor.Alpha)
                                    End If

                                Next
                                ' When the face has no colour of its own and any vertex had red,
                                ' the colour is built from the polygon's vertices.
                                If PolyHasColor = False Then
                                    'construct Color by interpolating the used vertices

                                    If UseVertexColor = True AndAlso lastPolygon IsNot Nothing AndAlso lastPolygon.Count > 0 Then
                                        Dim newA As New Base.Color(255, 255, 255, 255)
                                        Dim newAlpha As Integer = 0
                                        For i = 0 To lastPolygon.Count - 1
                                            If i = 0 Then
                                                ' The first vertex colour is taken as it is, and
                                                ' each later one is combined with it through
                                                ' Average.
                                                newA = VertexColors(lastPolygon(i).ID)
                                            Else
                                                newA.Average(VertexColors(lastPolygon(i).ID))
                                            End If
                                            newAlpha = newAlpha + VertexColors(lastPolygon(i).ID).Alpha
                                        Next
                                        ' The alpha is the plain mean: vertex alphas 255, 255 and
                                        ' 0 give 510 / 3 = 170. CInt rounds halves to the nearest
                                        ' even number.
                                        newAlpha = CInt(newAlpha / lastPolygon.Count)
                                        lastColor.ID(False) = lastVOBJ.Colors.Count + 1
                                        lastColor.Alpha = newAlpha
                                        lastColor.R = newA.R
                                        lastColor.G = newA.G
                                        lastColor.B = newA.B
                                        sysMessages.AddDebug("New Vertex Color: " & lastColor.R & "," & lastColor.G & "," & lastColor.B & ", " & lastColor.Alpha)

                                    End If
                                End If
                                ' Finalises the face colour when it came from the file or from the
                                ' vertices; otherwise the colour already in use is kept.
                                If PolyHasColor Or UseVertexColor Then
                                    lastColor.ID(False) = lastVOBJ.Colors.Count + 1


                                    ' An alpha of zero is taken as fully opaque.
                                    If lastColor.Alpha = 0 Then
                                        lastColor.Alpha = 255
                                    End If

                                    ' Pure black is replaced by the default colour, which takes
                                    ' the next free ID.
                                    If lastColor.R = 0 And lastColor.G = 0 And lastColor.B = 0 Then
                                        lastColor = New VColor(lastVOBJ.Colors.Count + 1, Defaults.Color, "")
                                    End If
                                    newVColor = New VColor(1, 255, 255, 255, "")
                                    ' Find's result is compared by ID with the colour in use. When
                                    ' they differ, it is added, becomes the colour in use and
                                    ' takes the face's alpha; when they match, nothing is added.
                                    newVColor = lastVOBJ.Colors.Find(lastColor)
                                    If newVColor.ID(False) <> newColor.ID(False) Then
                                        lastVOBJ.Colors.AddByRef(newVColor)
                                        newColor = newVColor
                                        newColor.Alpha = lastColor.Alpha
                                    End If
                                End If
                                ' newColor persists across faces, so a face without colour data
                                ' takes the last colour set, or the default.
                                If lastPolygon IsNot Nothing Then

                                    lastPolygon.Alpha = newColor.Alpha

                                    lastPolygon.Color = newColor

                                    lastVOBJ.AnyPolygons.Add(lastPolygon)
                                    cntPolys = cntPolys + 1
                                    If cntPolys Mod 500 = 0 Then
                                        sysMessages.AddDebug(cntPolys & " Polygons Read")
                                    End If

                                End If
                                Application.DoEvents()
                            Next
                        End If
                        ' Elements that are neither the vertex nor the face element are read item
                        ' by item and discarded, keeping the cursor aligned for later elements.
                        If ElemIdx <> polyElem And ElemIdx <> vertexElem Then
                            For CountElem = 1 To curElem.NumItems
                                If oBin.CurrentPosition > BinLen Then Exit For
                                For i = 0 To curElem.Props.Count - 1
                                    If curElem.Props(i).Type = "list" Then
                                        Dim ListLen As Integer = ReadValue(curElem.Props(i).ListIdxType)
                                        Dim lIdx As Integer
                                        For lIdx = 1 To ListLen
                                            If oBin.CurrentPosition > BinLen Then Exit For
                                            Dim otherValue = ReadValue(curElem.Props(i).ListValType)
                                        Next
                                    Else
                                        'skip other types.
                                        Dim otherValue As Object = ReadValue(curElem.Props(i).Type)
                                    End If
                                Next
                            Next
                        End If
                        Application.DoEvents()
                    Next
                    ' An object is added only if at least one polygon was built.
                    If cntPolys > 0 Then
                        If lastVOBJ.Name = "" Then
                            ' An unnamed object gets the file name plus the next list position,
                            ' for example "bunny1" for bunny.ply going into an empty list.
                            lastVOBJ.Name =
                            System.IO.Path.GetFileNameWithoutExtension(Defaults.ImportFileName) & CStr(m_VOBJList.Count + 1)
                        End If
                        m_VOBJList.Add(lastVOBJ)

                    End If
                End If
                Application.DoEvents()
            End If


        End Sub

        ''' <summary>
        ''' Signed and unsigned types of the same width share a reader, for example int8 and uint8
        ''' both become "byte". "short" alone is read as signed 16-bit. Names not in this list return
        ''' "list".
        ''' </summary>
        Private Function plytypetovb(ByVal sType As Object) As String


            ' Matching is case-sensitive, which works because Convert lowercases the property text
            ' before calling.
            Select Case sType
                Case "uchar" : Return "byte"
                Case "char" : Return "byte"
                Case "int8" : Return "byte"
                Case "uint8" : Return "byte"
                Case "int16" : Return "word"
                Case "uint16" : Return "word"
                Case "ushort" : Return "word"
                Case "short" : Return "short"
                Case "int" : Return "dword"
                Case "int32" : Return "dword"
                Case "uint32" : Return "dword"
                Case "uint" : Return "dword"
                Case "float" : Return "float"
                Case "float32" : Return "float"
                Case "float64" : Return "float64"
                Case "double" : Return "float64"

            End Select
            Return "list"
        End Function

        ''' <summary>
        ''' An unknown type name returns Nothing and reads no bytes, so the position does not move.
        ''' In a big-endian file multi-byte values are read with their bytes reversed.
        ''' </summary>
        Private Function ReadValue(ByVal sType As String) As Object
            Select Case sType
                Case "byte"
                    ' A single byte, so byte order does not apply.
                    Return oBin.ReadByte
                Case "word"
                    ' Unsigned 16-bit value; the big-endian path reverses its two bytes first.
                    If isBigEndian Then Return oBin.ConvertByteArrayToUInt16(ReadBytesRev(2))
                    Return oBin.ReadWord
                Case "short"
                    ' The same two bytes as "word", reinterpreted as a signed value.
                    If isBigEndian Then Return oBin.ConvertUnsignedInt16ToShort(oBin.ConvertByteArrayToUInt16(ReadBytesRev(2)))
                    Return oBin.ConvertUnsignedInt16ToShort(oBin.ReadWord)
                Case "dword"
                    ' Covers int, int32, uint32 and uint; the big-endian path reverses four bytes.
                    If isBigEndian Then Return CInt(oBin.ConvertByteArrayToInteger(ReadBytesRev(4)))
                    Return oBin.ReadDWord
                Case "float"
                    If isBigEndian Then Return oBin.ReadFloat32Rev
                    Return oBin.ReadFloat32
                Case "float64"
                    ' BitConverter reads in the machine's byte order, so reversing the bytes gives
                    ' the big-endian value on a little-endian host.
                    If isBigEndian Then Return BitConverter.ToDouble(ReadBytesRev(8), 0)
                    Return oBin.ReadFloat64

            End Select
            Return Nothing
        End Function

        ''' <summary>
        ''' Reads numb bytes last to first. Past the end of the file they stay zero and the
        ''' position still moves on, as in the little-endian readers.
        ''' </summary>
        Private Function ReadBytesRev(ByVal numb As Integer) As Byte()
            ' File bytes 00 01 leave the array as {01, 00}: the first byte read is stored last.
            Dim rev(numb - 1) As Byte
            For k As Integer = numb - 1 To 0 Step -1
                ' Each slot reads one byte while the cursor is inside the file; otherwise the
                ' cursor still moves on by one.
                If oBin.CurrentPosition < oBin.size Then rev(k) = oBin.ReadByte Else oBin.CurrentPosition += 1
            Next
            Return rev
        End Function

    End Class
End Namespace
