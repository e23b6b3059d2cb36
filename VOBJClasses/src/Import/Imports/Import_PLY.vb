' Reads ASCII PLY text into one mesh object. The header is split from the body at end_header, and
' each element and property line is recorded in order, together with the body line where that
' element's rows begin. The vertex rows and face rows are then read by column position using those
' records. Vertex colours are kept in a list parallel to the vertex IDs, so faces without their
' own colour can average the colours of their corners. The detection test in isFormat must pass
' before Import parses anything, and the finished list is handed to the base class for
' post-processing.
Imports System.IO
Imports VOBJClasses.Enums
Imports VOBJClasses.Support
Imports VOBJClasses.Objects
Imports VOBJClasses.Structures
Imports VOBJClasses.Base
Imports VOBJClasses.Import.Parsing
Imports VOBJClasses.Import.Definitions

Namespace Import.Imports
    ''' <summary>
    ''' Per-import state is held in the fields m_Defaults and m_VOBJList, and each call to Import
    ''' replaces both.
    ''' </summary>
    <Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class Import_PLY
        Inherits ImportBase
        ''' <summary>
        ''' Set at the start of each Import call; it supplies the raw text, the default colour and
        ''' alpha, and the file name used for naming, and it is passed on to the base class
        ''' afterwards.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_Defaults As ImportDefaults
        ''' <summary>
        ''' One header property line. Type holds the label from plytypetovb, and for list properties
        ''' ListIdxType and ListValType hold the mapped count and value types; for other properties
        ''' both are empty.
        ''' </summary>
        <Serializable()> Private Structure propList
            Dim Name As String
            Dim Type As String
            Dim ListIdxType As String
            Dim ListValType As String
        End Structure
        ''' <summary>
        ''' One header element with its properties in header order; body values are matched to
        ''' properties only by this order, so a property's list position is its column index in a
        ''' row.
        ''' </summary>
        <Serializable()> Private Structure elemList
            Dim Name As String
            Dim Props As List(Of propList)
        End Structure
        ''' <summary>
        ''' Format description handed to the base class as ObjDev in the constructor.
        ''' </summary>
        <Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Friend Class Definition
            Inherits InputFormatDefinition
            Public Sub New()
                FormatType = FormatType.DependOnCount
            End Sub
        End Class
        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Standford Polygon File Format (ASCII)"
            End Get
        End Property
        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "PLY"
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
        ''' With text, reports the format only when the text starts with ply, contains format ascii,
        ''' end_header and face, and names neither binary format, with every test ignoring case.
        ''' With no text it returns the last stored result. A match returns FormatName and sets
        ''' m_isFormat; a non-match returns Nothing without clearing the flag.
        ''' </summary>
        Public Overloads Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim ThisisFormat As Boolean = False
                Dim sTemp As String = FormatName
                If str = "" Then
                    ThisisFormat = Me.m_isFormat
                Else
                    If InStr(str, "format binary_big_endian", CompareMethod.Text) = 0 And InStr(str, "format binary_little_endian", CompareMethod.Text) = 0 And _
                        LCase(Left(str, 3)) = "ply" And InStr(str, "format ascii", CompareMethod.Text) > 0 And InStr(str, "end_header", CompareMethod.Text) > 0 And InStr(str, "face", CompareMethod.Text) > 0 Then
                        ThisisFormat = True
                    End If
                End If
                If ThisisFormat = True Then
                    Me.m_isFormat = True
                    Return sTemp
                Else
                    Return Nothing
                End If
            End Get
        End Property
        ''' <summary>
        ''' Last positive detection; Import overwrites it on each call with the outcome for its own
        ''' data.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_isFormat As Boolean = False
        Public Overrides ReadOnly Property Myself() As ImportBase
            Get
                Return Me
            End Get
        End Property
        Public Overrides ReadOnly Property VOBJList() As Lists.VOBJList
            Get
                Return m_VOBJList
            End Get
        End Property
        ''' <summary>
        ''' Starts with an empty list, so VOBJList does not return Nothing before the first import.
        ''' </summary>
        Public Sub New()
            MyBase.ObjDev = New Definition
            m_VOBJList = New Lists.VOBJList
        End Sub
        ''' <summary>
        ''' Returns Nothing when the data fails detection, and an empty list with an info message
        ''' when no mesh could be built. Otherwise it returns the list as it stands after the base
        ''' class post-processing.
        ''' </summary>
        Public Overrides Function Import(ByVal Def As ImportDefaults) As Lists.VOBJList
            m_Defaults = Def
            If isFormat(CStr(m_Defaults.ImportData)) IsNot Nothing Then
                m_isFormat = True
            Else
                m_isFormat = False
            End If
            If m_isFormat Then
                m_VOBJList = New Lists.VOBJList
                Dim iNext As Integer
                Dim strGroup() As String
                Dim sTemp As String = ""
                Dim NewVerts As Boolean = False
                Dim NewFaces As Boolean = False
                Dim FirstElement As Boolean = True
                Dim Element As elemList
                Dim ElementList As New List(Of elemList)
                Dim Verts, Faces As Integer
                Dim PropDef As propList
                Dim PropDefs As New List(Of propList)
                Dim sData As String
                Dim sProperty As String = ""
                Dim colors As New List(Of Base.Color)
                Dim tempcolor As Base.Color
                Dim tempvertex As VVertex
                Dim currentvertex As Integer = 0
                Dim VOBJ As VOBJ = Nothing
                Dim EleNumber As Integer = 0
                Dim Verticies() As String = Nothing
                Dim NewAnyPolygons As Integer = 0
                Dim myColor As VColor
                Dim ThisPaint As VColor = New VColor(1, Def.Color, "")
                ThisPaint.Alpha = Def.Alpha
                Dim RealProperty As String = ""
                ' Index in ElementList of the vertex and face elements, and the body line where
                ' each element's rows start.
                Dim VertexList As Integer = 0
                Dim PolyList As Integer = 0
                Dim VertexStart As Integer = 0
                Dim PolyStart As Integer = 0
                ' Running total of rows declared by all elements seen so far, which gives each
                ' element its first body line.
                Dim LineCount As Integer = 0
                Dim PolyLine As String = ""
                Dim PropLine As String = ""
                Dim PropType As String = ""
                Dim PropC1 As String = ""
                Dim PropC2 As String = ""
                sData = m_Defaults.ImportData
                sData = StringFn.GeneralCleanUp(sData)
                ' Every end_header, in any case, is rewritten with line breaks around it, so the
                ' split works whether or not the marker already had its own line. More than one
                ' marker yields more than two parts, and then nothing is imported.
                sData = Replace(sData, "end_header", vbCrLf & "end_header" & vbCrLf, , , CompareMethod.Text)
                strGroup = Split(sData, vbCrLf & "end_header" & vbCrLf)
                If strGroup.Length = 2 Then
                    ' Where the marker already sat on its own line, the rewrite leaves a doubled
                    ' break: for "a CRLF end_header CRLF b" the parts are "a CRLF" and "CRLF b",
                    ' so one break is cut from each side.
                    If Right(strGroup(0), 2) = vbCrLf Then
                        strGroup(0) = Left(strGroup(0), Len(strGroup(0)) - 2)
                    End If
                    If Left(strGroup(1), 2) = vbCrLf Then
                        strGroup(1) = Right(strGroup(1), Len(strGroup(1)) - 2)
                    End If
                    Dim Header = Split(strGroup(0), vbCrLf)
                    Dim BodyL = Split(strGroup(1), vbCrLf)
                    'Process Header 
                    For iNext = 0 To UBound(Header)
                        ' Keywords are matched on a lower-cased copy, while sTemp keeps the
                        ' original text for slicing.
                        sTemp = Trim(Header(iNext))
                        sProperty = LCase(sTemp)
                        ' An element line closes the element before it, storing that element with
                        ' its properties. EleNumber counts stored elements, so it is also the
                        ' index this new element will get.
                        If Left(sProperty, 8) = "element " Then
                            sTemp = Trim(Right(sTemp, Len(sTemp) - 8))
                            sProperty = LCase(sTemp)
                            If FirstElement = False Then
                                Element.Props = PropDefs
                                ElementList.Add(Element)
                                EleNumber += 1
                            Else
                                FirstElement = False
                            End If
                            PropDefs = New List(Of propList)
                            Element = New elemList
                            ' The element name is the text before the first space of the
                            ' remainder.
                            Element.Name = Left(sProperty, InStr(sTemp, " ", CompareMethod.Text) - 1)
                            If Left(sProperty, 7) = "vertex " Then
                                sTemp = Trim(Right(sTemp, Len(sTemp) - 7))
                                VertexList = EleNumber
                                VertexStart = LineCount
                                Verts = CInt(sTemp)
                                NewFaces = False
                                NewVerts = True
                            ElseIf Left(sProperty, 5) = "face " Then
                                sTemp = Trim(Right(sTemp, Len(sTemp) - 5))
                                PolyList = EleNumber
                                PolyStart = LineCount
                                Faces = CInt(sTemp)
                                NewFaces = True
                                NewVerts = False
                            Else
                                ' For any other element the count is whatever follows the first
                                ' space; its rows are counted only so that later elements start at
                                ' the right line.
                                sTemp = Trim(Right(sTemp, Len(sTemp) - InStr(sTemp, " ", CompareMethod.Text)))
                                NewFaces = False
                                NewVerts = False
                            End If
                            LineCount += CInt(sTemp)
                        ElseIf Left(sProperty, 9) = "property " Then
                            sTemp = Trim(Right(sTemp, Len(sTemp) - 9))
                            sProperty = LCase(sTemp)
                            PropType = Left(sProperty, InStr(sProperty, " ", CompareMethod.Text) - 1)
                            sTemp = Trim(Right(sTemp, Len(sTemp) - InStr(sTemp, " ", CompareMethod.Text)))
                            sProperty = LCase(sTemp)
                            If PropType = "list" Then
                                PropLine = Left(sProperty, InStrRev(sTemp, " ", , CompareMethod.Text) - 1)
                                Dim line As String() = Split(PropLine, " ")
                                PropC1 = line(0)
                                PropC2 = line(1)
                                sTemp = Trim(Right(sTemp, Len(sTemp) - InStrRev(sTemp, " ", , CompareMethod.Text)))
                                sProperty = LCase(sTemp)
                                RealProperty = sProperty
                            Else
                                PropLine = ""
                                PropC1 = ""
                                PropC2 = ""
                                RealProperty = sProperty
                            End If

                            PropDef = New propList
                            PropDef.Name = RealProperty
                            ' plytypetovb returns list for any name it does not match, including
                            ' list itself, so the list branch below also catches unmatched scalar
                            ' names.
                            PropDef.Type = plytypetovb(PropType)
                            If PropDef.Type = "list" Then
                                PropDef.ListIdxType = plytypetovb(PropC1)
                                PropDef.ListValType = plytypetovb(PropC2)
                            Else
                                PropDef.ListIdxType = ""
                                PropDef.ListValType = ""
                            End If
                            PropDefs.Add(PropDef)
                        End If
                        ' Lets pending window messages run during long loops so the interface
                        ' stays responsive.
                        Application.DoEvents()
                    Next

                    ' Stores the last element, but only if it declared properties; an earlier
                    ' element with none is still stored when the next element line closes it.
                    If PropDefs.Count > 0 Then
                        Element.Props = PropDefs
                        ElementList.Add(Element)
                        EleNumber += 1
                    End If
                    ' A mesh is built only when both a positive vertex count and a positive face
                    ' count were declared; otherwise the list stays empty.
                    If Verts > 0 And Faces > 0 Then
                        Dim hascolor As Boolean = False
                        VOBJ = New VOBJ
                        VOBJ.VOBJOrigin = VOBJOrigin.From_Other_Mesh
                        VOBJ.visible = True
                        VOBJ.FX = "Vector"
                        VOBJ.Name = ""
                        ' The default paint is the mesh's first colour and the paint every face
                        ' uses until a coloured face changes it. A face without colour data keeps
                        ' the paint of the face before it.
                        ThisPaint = New VColor(1, Def.Color, "")
                        ThisPaint.Alpha = Def.Alpha
                        VOBJ.Colors.AddByRef(ThisPaint)
                        FirstElement = True
                        Element = ElementList.Item(VertexList)
                        ' Rows are split on single spaces, so each property's value is the token
                        ' at the property's position. Numbers are parsed with the invariant
                        ' culture, so the decimal separator is a dot whatever the machine's
                        ' locale.
                        For iNext = VertexStart To VertexStart + Verts - 1
                            Verticies = Split(BodyL(iNext), " ")
                            tempvertex = New VVertex(0, 0.0, 0.0, 0.0, "")

                            ' Each vertex colour starts as the default RGB with full alpha. A byte
                            ' property sets the integer channel; any other type sets the floating
                            ' channel.
                            tempcolor = New Base.Color(Def.Color.R, Def.Color.G, Def.Color.B, 255)
                            ' IDs run from zero in file order, so a vertex's ID equals its index
                            ' in colors and matches the indices the face rows refer to.
                            tempvertex.ID = currentvertex
                            For EleNum As Integer = 0 To Element.Props.Count - 1
                                PropDef = Element.Props.Item(EleNum)
                                Select Case PropDef.Name
                                    Case "x"
                                        tempvertex.X = Double.Parse(Verticies(EleNum), Globalization.CultureInfo.InvariantCulture)
                                    Case "y"
                                        tempvertex.Y = Double.Parse(Verticies(EleNum), Globalization.CultureInfo.InvariantCulture)
                                    Case "z"
                                        tempvertex.Z = Double.Parse(Verticies(EleNum), Globalization.CultureInfo.InvariantCulture)
                                    Case "red"
                                        PropDef = Element.Props.Item(EleNum)
                                        If PropDef.Type = "byte" Then
                                            tempcolor.R = CInt(Verticies(EleNum))
                                        Else
                                            tempcolor.dR = Double.Parse(Verticies(EleNum), Globalization.CultureInfo.InvariantCulture)
                                        End If
                                        ' Only a red property marks the file as having vertex
                                        ' colours; green, blue or alpha alone do not.
                                        hascolor = True
                                    Case "green"
                                        PropDef = Element.Props.Item(EleNum)
                                        If PropDef.Type = "byte" Then
                                            tempcolor.G = CInt(Verticies(EleNum))
                                        Else
                                            tempcolor.dG = Double.Parse(Verticies(EleNum), Globalization.CultureInfo.InvariantCulture)
                                        End If
                                    Case "blue"
                                        PropDef = Element.Props.Item(EleNum)
                                        If PropDef.Type = "byte" Then
                                            tempcolor.B = CInt(Verticies(EleNum))
                                        Else
                                            tempcolor.dB = Double.Parse(Verticies(EleNum), Globalization.CultureInfo.InvariantCulture)
                                        End If
                                    Case "alpha"
                                        PropDef = Element.Props.Item(EleNum)
                                        If PropDef.Type = "byte" Then
                                            tempcolor.Alpha = CInt(Verticies(EleNum))
                                        Else
                                            tempcolor.dAlpha = Double.Parse(Verticies(EleNum), Globalization.CultureInfo.InvariantCulture)
                                        End If
                                End Select
                            Next
                            VOBJ.Points.AddByRef(tempvertex)
                            currentvertex += 1
                            colors.Add(tempcolor)
                            Application.DoEvents()
                        Next
                        Element = ElementList.Item(PolyList)
                        For iNext = PolyStart To PolyStart + Faces - 1
                            Verticies = Split(BodyL(iNext), " ")
                            ' The row, with spaces turned to commas, is given to PolyParser, whose
                            ' pattern picks each integer token, optionally negative, that starts
                            ' the text or follows a separator.
                            PolyLine = Replace(BodyL(iNext), " ", ",", , , CompareMethod.Text)
                            Dim ptr As Integer = 0

                            ' A face's own colour starts from 255 values and is overwritten only
                            ' by colour properties present in the row.
                            myColor = New VColor(1, 255, 255, 255, "")

                            Dim Validcolor As Boolean = False
                            Dim hasAlpha As Boolean = False
                            Dim AnyPolys As Anypolygon = ImportFunctions.PolyParser(PolyLine, VOBJ.Points, currentvertex - 1, 0, False, 0, True, False, "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*") 'Use Regex to find Index

                            For Element1 As Integer = 0 To Element.Props.Count - 1
                                PropDef = Element.Props.Item(Element1)
                                Select Case PropDef.Name
                                    Case "vertex_indices"
                                        ' The list count shifts every later column: for row "3 0 1
                                        ' 2 255 0 0" with properties vertex_indices, red, green,
                                        ' blue, token 0 gives ptr 3, so red is read at 4, green at
                                        ' 5 and blue at 6.
                                        ptr += CDbl(Verticies(ptr + Element1))
                                    Case "red"
                                        PropDef = Element.Props.Item(Element1)
                                        If PropDef.Type = "byte" Then
                                            myColor.R = CInt(Verticies(ptr + Element1))
                                        Else
                                            myColor.dR = Double.Parse(Verticies(ptr + Element1), Globalization.CultureInfo.InvariantCulture)
                                        End If
                                        Validcolor = True
                                    Case "green"
                                        PropDef = Element.Props.Item(Element1)
                                        If PropDef.Type = "byte" Then
                                            myColor.G = CInt(Verticies(ptr + Element1))
                                        Else
                                            myColor.dG = Double.Parse(Verticies(ptr + Element1), Globalization.CultureInfo.InvariantCulture)
                                        End If
                                    Case "blue"
                                        PropDef = Element.Props.Item(Element1)
                                        If PropDef.Type = "byte" Then
                                            myColor.B = CInt(Verticies(ptr + Element1))
                                        Else
                                            myColor.dB = Double.Parse(Verticies(ptr + Element1), Globalization.CultureInfo.InvariantCulture)
                                        End If
                                    Case "alpha"
                                        PropDef = Element.Props.Item(Element1)
                                        If PropDef.Type = "byte" Then
                                            myColor.Alpha = CInt(Verticies(ptr + Element1))
                                        Else
                                            myColor.dAlpha = Double.Parse(Verticies(ptr + Element1), Globalization.CultureInfo.InvariantCulture)
                                        End If
                                        hasAlpha = True
                                End Select
                            Next
                            ' A face without its own colour takes the average of its corners'
                            ' vertex colours, looked up in colors by vertex ID. Alpha is averaged
                            ' separately: for corner alphas 255, 255 and 128, the sum 638 divided
                            ' by 3 is 212.67, stored in an Integer as 213.
                            If Validcolor = False Then
                                If hascolor = True AndAlso AnyPolys.Count > 0 Then
                                    Dim tempcolor2 As New Base.Color(255, 255, 255, 255)
                                    Dim tempUsed As Integer = 0
                                    For Element1 As Integer = 0 To AnyPolys.Count - 1
                                        If Element1 = 0 Then
                                            tempcolor2 = colors.Item(AnyPolys.Item(Element1).ID)
                                        Else
                                            tempcolor2.Average(colors.Item(AnyPolys.Item(Element1).ID))
                                        End If
                                        tempUsed += colors.Item(AnyPolys.Item(Element1).ID).Alpha
                                    Next
                                    tempUsed = tempUsed / AnyPolys.Count
                                    myColor.ID(False) = VOBJ.Colors.Count + 1
                                    myColor.Alpha = tempUsed
                                    myColor.R = tempcolor2.R
                                    myColor.G = tempcolor2.G
                                    myColor.B = tempcolor2.B
                                End If
                            End If
                            If Validcolor = True Or hascolor = True Then
                                myColor.ID(False) = VOBJ.Colors.Count + 1
                                ' Alpha 0 is read as fully opaque, and a pure black result is
                                ' replaced by the default colour, so on this path a face never
                                ' ends up black.
                                If myColor.Alpha = 0 Then myColor.Alpha = 255
                                If myColor.R = 0 And myColor.G = 0 And myColor.B = 0 Then
                                    myColor = New VColor(VOBJ.Colors.Count + 1, m_Defaults.Color, "")
                                End If

                                Dim tmpcolor As New VColor(1, 255, 255, 255, "")
                                ' Find is given the candidate colour. When the colour it returns
                                ' has a different ID from the current paint, that colour is added
                                ' and becomes the paint for this face and later ones.
                                tmpcolor = VOBJ.Colors.Find(myColor)
                                If tmpcolor.ID(False) <> ThisPaint.ID(False) Then
                                    VOBJ.Colors.AddByRef(tmpcolor)
                                    ThisPaint = tmpcolor
                                    ThisPaint.Alpha = myColor.Alpha
                                End If
                            End If
                            ' Every face takes the current paint and its alpha, whether or not its
                            ' row carried colour.
                            AnyPolys.Alpha = ThisPaint.Alpha
                            AnyPolys.Color = ThisPaint
                            VOBJ.AnyPolygons.Add(AnyPolys)
                            NewAnyPolygons += 1
                            Application.DoEvents()
                        Next
                        If NewAnyPolygons > 0 Then
                            ' The name is the file name without extension plus the list position
                            ' counting from one, for example bunny1.
                            If VOBJ.Name = "" Then VOBJ.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & CStr(m_VOBJList.Count + 1)
                            m_VOBJList.Add(VOBJ)
                        End If
                    End If
                End If
                Application.DoEvents()
                ' The base class receives the list and defaults before PostProcessing, and the
                ' list is read back from the base afterwards so the caller gets the processed
                ' result.
                If m_VOBJList.Count > 0 Then
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    m_VOBJList = MyBase.VOBJList
                Else
                    Main.sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            Else
                ' Failed detection yields Nothing rather than an empty list.
                m_VOBJList = Nothing
            End If
            Return m_VOBJList
        End Function
        ''' <summary>
        ''' Maps a PLY type name to the label stored in propList.Type. When colours are read, only
        ''' the label byte is tested, so every other label makes the value parse as a floating
        ''' number.
        ''' </summary>
        Private Function plytypetovb(ByVal sType) As String
            ' char character 1 
            ' uchar unsigned character 1 
            ' short short integer 2 
            ' ushort unsigned short integer 2 
            ' int integer 4 
            ' uint unsigned integer 4 
            ' float single-precision float 4 
            ' double double-precision float 8
            Select Case sType
                Case "uchar"
                    Return "byte"
                Case "int8"
                    Return "byte"
                Case "uint8"
                    Return "byte"
                Case "int16"
                    Return "word"
                Case "uint16"
                    Return "word"
                Case "int"
                    Return "dword"
                Case "int32"
                    Return "dword"
                Case "uint32"
                    Return "dword"
                Case "float"
                    Return "float"
                Case "float32"
                    Return "float"
                Case "float64"
                    Return "float64"
                Case Else
                    Return "list"
            End Select
        End Function
    End Class
End Namespace
