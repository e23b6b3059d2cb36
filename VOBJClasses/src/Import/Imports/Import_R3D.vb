' Reads binary Real 3D 4.0 files, a stream of four-character chunk tags each followed by a 4-byte
' size, and turns every OBJS chunk into a VOBJ with points, edges, coloured polygons and a name.
' isFormat recognises the data by finding FORM and R3D4 near its start. The constructor or Import
' then runs Convert, which walks the top-level chunks and hands the byte range of each OBJS to
' ReadSubChunks. Both methods share class fields: the binary reader, the VOBJ being built, the
' working colour and the counters. Finished objects collect in m_VOBJList, which is passed to the
' base class for defaults and post-processing.
Imports VOBJClasses.Enums
Imports VOBJClasses.Lists
Imports VOBJClasses.Base
Imports VOBJClasses.Objects
Imports VOBJClasses.Support
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Structures
Imports System.IO
Namespace Import.Imports
    ''' <summary>
    ''' Parsing state is kept in fields rather than locals so that Convert and ReadSubChunks can
    ''' share the open reader, the object under construction and its running vertex and polygon
    ''' counts.
    ''' </summary>
    <Serializable()> Public Class Import_R3D
        Inherits ImportBase
        '  Structure
        '      FORM 46DD29B2  [ fileSz ]  'R3D4'
        '
        '      OBJS xxxxxxxx
        '          COLR xxxxxxxx  [ v ]
        '          SHAP xxxxxxxx  [ a ]
        '          TRAN xxxxxxxx  [ t ]
        '          NAME xxxxxxxx  [ a ]
        '          PNTS xxxxxxxx  [ v ]
        '          EDGE xxxxxxxx  [ v ]
        '          FACE xxxxxxxx  [ p ]
        '  Legend
        '      v  -  number of vertices
        '      a  -  number of characters in text string (including terminating null)
        '      t  -  number of components in transformation
        '      p  -  number of vertices/edges in polygon

        Dim oV As New VOBJ
        ''' <summary>
        ''' Both parsing methods move this reader. Every chunk handler must leave CurrentPosition at
        ''' the next chunk header, or the following tag and size are read from the wrong bytes.
        ''' </summary>
        Dim oBin As BinaryParser
        ''' <summary>
        ''' Per-object counts. They are reset for each OBJS, and Convert keeps an object only when
        ''' both are above zero.
        ''' </summary>
        Dim iVertexCount As Integer = 0
        Dim iPolyCount As Integer = 0
        Dim iMatCount As Integer = 0
        Dim iEdgeCount As Integer = 0
        Dim iExpectedEdgeCount As Integer = 0
        Dim iVertexOffset As Integer = 0
        Dim m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults
        Dim m_InFileName As String = ""
        Dim m_isFormat As Boolean = False
        ''' <summary>
        ''' WorkColor is the colour given to each new polygon. Its RGB and alpha are carried into
        ''' every new OBJS object.
        ''' </summary>
        Dim DifColors As List(Of Color), DifOpaque As List(Of Integer), DefaultColor As New Color(255, 255, 255, 255), WorkColor As New VColor(1, 255, 255, 255, "")
        Dim SurfaceList As List(Of Integer)
        Dim oColor As VColor = Nothing, iColorID As Integer = -1, Transp As Integer = -1
        Dim iExpectedPolyCount As Integer = 0
        Dim iExpectedVertexCount As Integer = 0
        Dim iExpectedMaterialCount As Integer = 0
        Dim iMaterialCount As Integer = 0, iMaterialFaceCount As Integer = 0, iExpectedMaterialFaceCount As Integer = 0
        ''' <summary>
        ''' Set on each header read. Chunk bodies are padded to an even length, so an odd stored
        ''' size is rounded up before skipping.
        ''' </summary>
        Dim OddChunksize As Boolean = False
        Dim outfile As StreamWriter
        ''' <summary>
        ''' Translation and scale from the POSI and SIZE sub-chunks. They are reset to 0,0,0 and
        ''' 1,1,1 at the start of each object.
        ''' </summary>
        Dim mTranslate As VVertex
        Dim mScale As VVertex
        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Real 3D 4.0"
            End Get
        End Property
        Public Overrides ReadOnly Property Extensions As String
            Get
                Return "R3D"
            End Get
        End Property
        Public Overrides ReadOnly Property Myself As ImportBase
            Get
                Return Me
            End Get
        End Property
        Public Overrides ReadOnly Property VOBJList As Lists.VOBJList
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
        ''' With an empty argument it returns the result cached from an earlier match. Otherwise it
        ''' tests the given data. It returns FormatName on a match and Nothing otherwise, so callers
        ''' test for Nothing rather than for a Boolean.
        ''' </summary>
        Public Overrides Overloads ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim ret As Boolean = False, name As String = FormatName
                If str = "" Then
                    ret = m_isFormat
                Else
                    With Microsoft.VisualBasic.Left(str, 30)
                        ' Both tags must appear somewhere in the first 30 characters, ignoring
                        ' case. InStr gives a 1-based position and 0 when a tag is absent, so a
                        ' header "FORM????R3D4" passes with positions 1 and 9.
                        If InStr(.ToString, "FORM", CompareMethod.Text) > 0 And InStr(.ToString, "R3D4", CompareMethod.Text) > 0 Then
                            ret = True
                        End If
                    End With
                End If
                ' A match sets the cache, and nothing in this property clears it again. Import
                ' resets it before testing new data.
                If ret Then
                    m_isFormat = True
                    Return name
                Else
                    Return Nothing
                End If
            End Get
        End Property
        Public Property Defaults() As Object
            Get
                Return m_Defaults
            End Get
            Set(ByVal value As Object)
                m_Defaults = value
            End Set
        End Property
        Public Property InFileName() As String
            Get
                Return m_InFileName
            End Get
            Set(ByVal value As String)
                m_InFileName = value
            End Set
        End Property
        ''' <summary>
        ''' Imports at construction time. It stores the file name in the defaults, converts only
        ''' when the data is recognised, and leaves an empty list otherwise.
        ''' </summary>
        Public Sub New(ByVal in3 As String, Optional ByRef Def As ImportDefaults = Nothing, Optional ByVal outfile As String = "")
            If Def IsNot Nothing Then
                m_Defaults = Def
            Else
                m_Defaults = New ImportDefaults
            End If
            m_Defaults.ImportFileName = in3
            m_VOBJList = New VOBJList
            If isFormat(m_Defaults.ImportData) IsNot Nothing Then
                m_isFormat = True
            End If
            If m_isFormat Then
                Convert()
                ' An empty list means no OBJS chunk produced both points and faces.
                If m_VOBJList.Count > 0 Then
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    ' The list is read back from the base class after post-processing, so callers
                    ' see the processed objects.
                    m_VOBJList = MyBase.VOBJList
                    sysMessages.AddInfo("File processing done.")
                Else
                    sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            End If
        End Sub
        ''' <summary>
        ''' Prepares an instance for later use through Import. No file is read here.
        ''' </summary>
        Public Sub New()
            MyBase.ObjDev = New Import_GVO.Definition
            m_VOBJList = New VOBJList
        End Sub

        ''' <summary>
        ''' Unlike the constructor, this returns Nothing when the data is not recognised and a fresh
        ''' list otherwise. That list is possibly empty when no object had geometry.
        ''' </summary>
        Public Overrides Function Import(ByVal Def As ImportDefaults) As VOBJList
            m_Defaults = Def
            ' Cleared first so that a match from an earlier import does not carry over to this
            ' data.
            m_isFormat = False
            If isFormat(m_Defaults.ImportData) IsNot Nothing Then
                m_isFormat = True
            End If
            If m_isFormat Then
                m_VOBJList = New VOBJList
                Convert()
                If m_VOBJList.Count > 0 Then
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    m_VOBJList = MyBase.VOBJList
                    sysMessages.AddInfo("File processing done.")
                Else
                    sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            Else
                m_VOBJList = Nothing
            End If
            Return m_VOBJList
        End Function
        ''' <summary>
        ''' An optional VOBJ can be supplied as the starting object. It is only kept if geometry is
        ''' read before the first OBJS chunk.
        ''' </summary>
        Public Sub Convert(Optional ByVal oVobj As VOBJ = Nothing)
            Dim Q As Boolean = True, x#, y#, z#, ch1#, ch2#, ch3#
            Dim iPos As Integer = 0
            Dim Foffset As Integer, Coffset As Integer, CoffsetHas1 As Integer = -1, ii As Integer = 0, jj As Integer = 0, i As Integer = 0, pID As Integer, vID As Integer, n2 As Integer = 0
            Dim EndPF As Boolean = False, ParsingStructure As Boolean = False, Skip As Boolean = False, Skipper As Integer = 3, StructLevel As Integer = 0
            Dim F As Boolean = True, M As Boolean = True, O As Boolean = True, C As Boolean = True
            Dim bh As Integer, bi As Integer, bj As Integer, bz As Boolean = False
            Dim Hexr As String, Hexg As String, Hexb As String
            Dim Hexx As String, Hexy As String, Hexz As String
            Dim xf As Single = 0, yf As Single = 0, zf As Single = 0
            Dim ChunkID As String, ChunkSize As Integer, CurPos As Integer, ReadSize As Integer
            If Not IsNothing(oVobj) Then
                oV = oVobj
            Else
                oV = New VOBJ
            End If
            Dim fileSize As Integer
            SurfaceList = New List(Of Integer)
            ' A missing or empty file name ends the conversion with nothing added, and the callers
            ' then report that no data was found.
            If m_Defaults.ImportFileName = "" Or Not File.Exists(m_Defaults.ImportFileName) Then Exit Sub
            iMatCount = 0
            iPolyCount = 0
            iVertexCount = 0
            iEdgeCount = 0
            iExpectedMaterialCount = 0
            iExpectedPolyCount = 0
            iExpectedVertexCount = 0
            iExpectedEdgeCount = 0
            ' Sets up the first object and seeds its colour list with the default colour and
            ' alpha. That colour becomes the working colour until a COLR chunk replaces it.
            oV.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
            oV.FX = "Vector"
            oV.Name = ""
            oV.AutoDeDupe = False
            WorkColor = New VColor(1, m_Defaults.Color, "")
            WorkColor.Alpha = m_Defaults.Alpha
            oV.Colors.AddByRef(WorkColor)
            mTranslate = New VVertex(0, 0, 0, 0)
            mScale = New VVertex(1, 1, 1, 0)
            Dim tempFile As String = Path.GetTempFileName()
            File.Delete(tempFile)
            oBin = New BinaryParser(m_Defaults.ImportFileName)
            fileSize = oBin.size()
            If fileSize = 0 Then Exit Sub
            ' Each pass reads one tag and, except for R3D4, a 4-byte size. Only OBJS and unknown
            ' chunks move the position past their body.
            While oBin.CurrentPosition < fileSize
                ChunkID = oBin.ReadChunkHead
                ' R3D4 is the type tag that follows the FORM size and has no size of its own, so
                ' its chunk size is 0.
                If ChunkID <> "R3D4" Then
                    ChunkSize = oBin.Read4ByteChunkSize
                    ' Example: a stored size of 7 becomes 8, so skipping lands on the next
                    ' even-aligned header.
                    If ChunkSize Mod 2 <> 0 Then
                        OddChunksize = True
                        ChunkSize += 1 'Multiple of 2
                    Else
                        OddChunksize = False
                    End If
                Else
                    ChunkSize = 0
                End If
                sysMessages.AddDebug("Chunk: " & ChunkID & ", Size: " & ChunkSize & " (Odd:" & OddChunksize & ")")
                Select Case ChunkID
                    ' FORM is not skipped. The position stays just after its size, so the chunks
                    ' inside FORM are read by this same loop as if they were top level.
                    Case "FORM"
                    Case "R3D4"
                    Case "OBJS"
                        ' Flushes the object built so far before starting a new one. Objects
                        ' without both vertices and polygons are dropped.
                        If iVertexCount > 0 And iPolyCount > 0 Then
                            If oV.Name = "" Then
                                ' Unnamed objects get the file name plus a 1-based index. In VB, +
                                ' binds tighter than &, so with two objects already listed,
                                ' ship.r3d gives "ship3".
                                oV.Name = Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & m_VOBJList.Count + 1
                            End If
                            m_VOBJList.Add(oV)
                            iVertexOffset += iVertexCount
                        End If
                        oV = New VOBJ
                        oV.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
                        oV.FX = "Vector"
                        oV.Name = ""
                        ' A new colour object with ID 1 copies the previous RGB and alpha. Each
                        ' VOBJ therefore starts with its own colour instance in the last colour
                        ' read.
                        Dim alpha As Integer = WorkColor.Alpha
                        WorkColor = New VColor(1, WorkColor.R, WorkColor.G, WorkColor.B, "")
                        WorkColor.Alpha = alpha
                        oV.Colors.AddByRef(WorkColor)
                        mTranslate = New VVertex(0, 0, 0, 0)
                        mScale = New VVertex(1, 1, 1, 0)
                        iVertexCount = 0
                        iPolyCount = 0
                        CurPos = oBin.CurrentPosition
                        ' The sub-chunk reader stops at the end of this OBJS body, with padding
                        ' included.
                        ReadSubChunks(CurPos + ChunkSize)
                    Case Else
                        ' Unknown top-level chunks are skipped by their padded size.
                        oBin.CurrentPosition += ChunkSize
                End Select
            End While
            ' The last object has no following OBJS to trigger its flush, so it is added here
            ' under the same conditions.
            If iVertexCount > 0 And iPolyCount > 0 Then
                If oV.Name = "" Then
                    oV.Name = Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & m_VOBJList.Count + 1
                End If
                m_VOBJList.Add(oV)
                iVertexOffset += iVertexCount
                iVertexCount = 0
                iPolyCount = 0
            End If
        End Sub
        ''' <summary>
        ''' Reads sub-chunks from the current position up to SeekStop and fills the current object
        ''' from them. Edge indices refer to points, and face indices refer to edges, so within an
        ''' object PNTS must come before EDGE and EDGE before FACE.
        ''' </summary>
        Private Sub ReadSubChunks(ByVal SeekStop As Integer)
            Dim ChunkID As String, ChunkSize As Integer, CurPos As Integer, ReadSize As Integer
            Dim Col As VColor, Vert As VVertex, Edge As Edge, Poly As Polygon, NQP As Integer = 0
            Dim bh As Integer, bi As Integer, bj As Integer, bx As Single, bx1 As Single, bx2 As Single, bx3 As Single
            Dim ex As New List(Of Integer), ex2 As New List(Of Integer)
            ' A stop position of 0 means there is no range to read.
            If SeekStop = 0 Then Exit Sub
            While oBin.CurrentPosition < SeekStop
                ChunkID = oBin.ReadChunkHead
                ChunkSize = oBin.Read4ByteChunkSize
                If ChunkSize Mod 2 <> 0 Then
                    OddChunksize = True
                    ChunkSize += 1 'Multiple of 2
                Else
                    OddChunksize = False
                End If
                sysMessages.AddDebug("Sub Chunk: " & ChunkID & ", Size: " & ChunkSize & " (Odd:" & OddChunksize & ")")
                Select Case ChunkID
                    Case "COLR" 'Color
                        Dim RFF As Integer = 0, ColorIndex As Integer, r As Integer
                        Dim g As Integer, b As Integer, a As Integer
                        Dim Hexr As String, Hexg As String, Hexb As String
                        ' Exactly four bytes are read: one leading byte, then red, green and blue.
                        ' The handler relies on the body being that long, since it does not skip
                        ' to the chunk end.
                        RFF = oBin.ReadByte ' Always FF
                        r = oBin.ReadByte      'Red
                        g = oBin.ReadByte      'Green
                        b = oBin.ReadByte      'Blue
                        sysMessages.AddDebug("Color: R=" & r & ", G:" & g & ", B:" & b)
                        ' The new colour gets the ID one past the current colour count. The entry
                        ' found in the list is then used in its place.
                        Col = New VColor(oV.ColorCount + 1, r, g, b, "")
                        oV.Colors.AddByRef(Col)
                        oColor = oV.Colors.Find(Col)
                        Dim nColor As New VColor(1, 255, 255, 255, "")
                        nColor = oV.Colors.Find(Col)
                        ' When the colour differs from the working one, it becomes the working
                        ' colour. All polygons already made in this object are recoloured, so the
                        ' last COLR read decides the colour of the whole object.
                        If nColor.ID <> WorkColor.ID Then
                            oV.Colors.AddByRef(nColor)
                            WorkColor = nColor
                            If iPolyCount > 0 Then
                                For x As Integer = 0 To oV.Surfaces.Count - 1
                                    oV.Surfaces(x).Color = WorkColor
                                Next x
                            End If
                        End If
                    Case "POSI"
                        Dim tHexx As String, tHexy As String, tHexz As String, tx As Double, ty As Double, tz As Double
                        tHexx = oBin.Read4ByteChunkSize
                        tHexy = oBin.Read4ByteChunkSize
                        tHexz = oBin.Read4ByteChunkSize
                        ' Values are 16.16 fixed point. A raw 98304 divided by 65536 gives 1.5
                        ' before shiftb. Zero skips the conversion, and formatting with F12 rounds
                        ' the result to 12 decimals before it is stored as a Double.
                        If tHexx = 0 Then tx = 0 Else tx = oBin.shiftb(tHexx / 65536).ToString("F12")
                        If tHexy = 0 Then ty = 0 Else ty = oBin.shiftb(tHexy / 65536).ToString("F12")
                        If tHexz = 0 Then tz = 0 Else tz = oBin.shiftb(tHexz / 65536).ToString("F12")
                        sysMessages.AddDebug("Position = " & tx & "," & ty & "," & tz)
                        mTranslate.X = tx : mTranslate.Y = ty : mTranslate.Z = tz
                    Case "SIZE"
                        Dim tHexx As String, tHexy As String, tHexz As String, tx As Double, ty As Double, tz As Double
                        tHexx = oBin.Read4ByteChunkSize
                        tHexy = oBin.Read4ByteChunkSize
                        tHexz = oBin.Read4ByteChunkSize
                        If tHexx = 0 Then tx = 0 Else tx = oBin.shiftb(tHexx / 65536).ToString("F12")
                        If tHexy = 0 Then ty = 0 Else ty = oBin.shiftb(tHexy / 65536).ToString("F12")
                        If tHexz = 0 Then tz = 0 Else tz = oBin.shiftb(tHexz / 65536).ToString("F12")
                        sysMessages.AddDebug("Size = " & tx & "," & ty & "," & tz)
                        mScale.X = tx : mScale.Y = ty : mScale.Z = tz
                    ' Three axis vectors of three fixed-point values each, 36 bytes in all. They
                    ' are read only so they can be logged.
                    Case "AXIS"
                        Dim tHexx As String, tHexy As String, tHexz As String, tx As Double, ty As Double, tz As Double, temp As String = ""
                        sysMessages.AddDebug("AXIS!")
                        For x As Integer = 0 To 2
                            Select Case x
                                Case 0
                                    temp = "xAxis"
                                Case 1
                                    temp = "yAxis"
                                Case 2
                                    temp = "zAxis"
                            End Select
                            tHexx = oBin.Read4ByteChunkSize
                            tHexy = oBin.Read4ByteChunkSize
                            tHexz = oBin.Read4ByteChunkSize
                            If tHexx = 0 Then tx = 0 Else tx = oBin.shiftb(tHexx / 65536).ToString("F12")
                            If tHexy = 0 Then ty = 0 Else ty = oBin.shiftb(tHexy / 65536).ToString("F12")
                            If tHexz = 0 Then tz = 0 Else tz = oBin.shiftb(tHexz / 65536).ToString("F12")
                            sysMessages.AddDebug(temp & " = " & tx & "," & ty & "," & tz)
                        Next
                    ' Two 2-byte values. The first selects the shape kind named in the debug
                    ' message, and neither value changes the object.
                    Case "SHAP"
                        Dim shape As Integer, something As Integer
                        shape = oBin.Read2ByteChunkSize()
                        something = oBin.Read2ByteChunkSize()
                        If shape = 0 Then
                            sysMessages.AddDebug("Shape: Sphere : " & shape)
                        ElseIf shape = 2 Then
                            sysMessages.AddDebug("Shape: Axis (Mesh) : " & shape)
                        ElseIf shape = 5 Then
                            sysMessages.AddDebug("Shape: Ground : " & shape)
                        Else
                            sysMessages.AddDebug("Shape: N/A: " & shape)
                        End If
                    ' Transformation data is not interpreted and is skipped by its padded size.
                    Case "TRAN"
                        oBin.CurrentPosition += ChunkSize
                    Case "NAME"
                        Dim CurrentPos As Integer = oBin.CurrentPosition, temp2 As String
                        ' The position is saved first and restored afterwards, so the next header
                        ' is found at the chunk start plus the padded size, however many bytes
                        ' ReadString consumed.
                        temp2 = oBin.ReadString(True, True, -1)
                        If temp2 <> "" Then
                            oV.Name = temp2
                            sysMessages.AddDebug("Name=" & temp2)
                        End If
                        oBin.CurrentPosition = CurrentPos + ChunkSize
                    Case "PNTS"
                        ' A 2-byte count is followed by three 4-byte values per vertex, 12 bytes
                        ' each. Vertex IDs restart at 0 in every PNTS chunk.
                        iExpectedVertexCount = oBin.Read2ByteChunkSize
                        sysMessages.AddDebug("Vertex Count=" & iExpectedVertexCount)
                        For x As Integer = 0 To iExpectedVertexCount - 1
                            Dim hex1 As String, hex2 As String, hex3 As String, ch1 As Double, ch2 As Double, ch3 As Double
                            hex1 = oBin.Read4ByteChunkSize
                            hex2 = oBin.Read4ByteChunkSize
                            hex3 = oBin.Read4ByteChunkSize
                            If hex1 = 0 Then ch1 = 0 Else ch1 = oBin.shiftb(hex1 / 65536).ToString("F12")
                            If hex2 = 0 Then ch2 = 0 Else ch2 = oBin.shiftb(hex2 / 65536).ToString("F12")
                            If hex3 = 0 Then ch3 = 0 Else ch3 = oBin.shiftb(hex3 / 65536).ToString("F12")

                            sysMessages.AddDebug("Vertex #" & x & "=" & ch1 & "," & ch2 & "," & ch3)
                            Dim nV As Object
                            nV = New VVertex(x, ch1, ch2, ch3)
                            oV.Points.AddByRef(nV)
                            iVertexCount += 1
                        Next x
                    Case "EDGE"
                        iExpectedEdgeCount = oBin.Read2ByteChunkSize
                        sysMessages.AddDebug("Edge Count=" & iExpectedEdgeCount)
                        For x As Integer = 0 To iExpectedEdgeCount - 1
                            Dim v1 As Integer = oBin.Read2ByteChunkSize
                            Dim v2 As Integer = oBin.Read2ByteChunkSize
                            sysMessages.AddDebug("Edge #" & x & " = " & v1 & ", " & v2)
                            ' Pairs that point outside the loaded points are dropped. Every later
                            ' edge then shifts down one place, which changes the edge that a FACE
                            ' index names.
                            If v1 < 0 OrElse v1 >= oV.Points.Count OrElse v2 < 0 OrElse v2 >= oV.Points.Count Then Continue For
                            ' The edge ID is the current edge count, so IDs follow the order in
                            ' which edges were added.
                            Edge = New Edge(oV.EdgeCount, oV.Points(v1), oV.Points(v2), "")
                            oV.Edges.AddByRef(Edge)
                            iEdgeCount += 1
                        Next
                    Case "FACE"
                        ' Each face is three 2-byte edge indices, 6 bytes. Before the last face,
                        ' the next face is read ahead so that two triangles sharing an edge can be
                        ' merged into one quad.
                        iExpectedPolyCount = oBin.Read2ByteChunkSize
                        sysMessages.AddDebug("Poly Count=" & iExpectedPolyCount)
                        Dim sb As String = "", iv1 As Integer, iv2 As Integer, iv3 As Integer
                        Dim RV1 As VVertex = Nothing, RV2 As VVertex = Nothing, RV3 As VVertex = Nothing, RV4 As VVertex = Nothing, canBeQuad As Boolean = True, canBeQuad2 As Boolean = False
                        For x As Integer = 0 To iExpectedPolyCount - 1
                            canBeQuad = True : canBeQuad2 = False : sb = ""
                            iv1 = oBin.Read2ByteChunkSize()
                            iv2 = oBin.Read2ByteChunkSize()
                            iv3 = oBin.Read2ByteChunkSize()
                            ' canBeQuad2 records that 6 look-ahead bytes were consumed. They must
                            ' be given back by rewinding whenever the next face is not merged.
                            If x < iExpectedPolyCount - 1 Then
                                bh = oBin.Read2ByteChunkSize()
                                bi = oBin.Read2ByteChunkSize()
                                bj = oBin.Read2ByteChunkSize()
                                canBeQuad2 = True
                                ' Merging needs the third edge of this face to be the first edge
                                ' of the next. For example, faces 0,1,2 and 2,3,4 qualify.
                                If iv3 <> bh Then canBeQuad = False
                            Else
                                canBeQuad = False
                            End If
                            ' A face naming a missing edge is dropped. Any look-ahead is rewound
                            ' first so the next face is still read.
                            If iv1 < 0 OrElse iv1 >= oV.Edges.Count OrElse iv2 < 0 OrElse iv2 >= oV.Edges.Count OrElse iv3 < 0 OrElse iv3 >= oV.Edges.Count Then
                                If canBeQuad2 Then oBin.CurrentPosition -= 6
                                Continue For
                            End If
                            If canBeQuad2 AndAlso (bh < 0 OrElse bh >= oV.Edges.Count OrElse bi < 0 OrElse bi >= oV.Edges.Count OrElse bj < 0 OrElse bj >= oV.Edges.Count) Then canBeQuad = False
                            Dim EdgeA As Edge = oV.Edges(iv1)
                            Dim EdgeB As Edge = oV.Edges(iv2)
                            Dim EdgeC As Edge = oV.Edges(iv3)
                            Dim temp2 As String = EdgeA.P1 & vbTab & EdgeA.P2
                            Dim temp1 As String = EdgeB.P1 & vbTab & EdgeB.P2
                            Dim temp As String = EdgeC.P1 & vbTab & EdgeC.P2
                            If canBeQuad = True And canBeQuad2 = True Then
                                Dim EdgeA1 As Edge = oV.Edges(bh), EdgeB1 As Edge = oV.Edges(bi), EdgeC1 As Edge = oV.Edges(bj)
                                ' The quad is only built when the endpoints line up as tested. Its
                                ' corners are both ends of edge A, the first point of edge B, and
                                ' the first point of the look-ahead face's second edge.
                                If EdgeA.P1 = EdgeB1.P2 And EdgeB.P1 = EdgeC.P2 And EdgeA.P2 <> EdgeB1.P1 Then
                                    RV1 = oV.Edges(iv1).P1V
                                    RV2 = oV.Edges(iv1).P2V
                                    RV3 = oV.Edges(iv2).P1V : RV4 = oV.Edges(bi).P1V
                                    ' Advancing the loop counter here makes the loop skip the face
                                    ' already consumed by the look-ahead, which is why no rewind
                                    ' happens on this path.
                                    x += 1
                                    sb = "Quad Poly Made #" & x & " = " & EdgeA.P1 & ", " & EdgeA.P2 & ", " & EdgeB.P1 & ", " & EdgeB1.P1
                                Else
                                    canBeQuad = False
                                End If
                            End If
                            If canBeQuad = False Then
                                ' Triangle path: the first two corners come from edge A. The third
                                ' is the first endpoint of edge B or edge C that is not on edge A,
                                ' and if none is found it falls back to the second point of edge
                                ' C.
                                RV1 = oV.Edges(iv1).P1V : RV2 = oV.Edges(iv1).P2V
                                ' Is the Second edge (B) Connected to Edge A? if so RV3 must be it's P2.
                                If EdgeB.P1 <> EdgeA.P1 And EdgeB.P1 <> EdgeA.P2 Then
                                    RV3 = oV.Edges(iv2).P1V 'Not, so  must be it's P1
                                ElseIf EdgeB.P2 <> EdgeA.P1 And EdgeB.P2 <> EdgeA.P2 Then
                                    RV3 = oV.Edges(iv2).P2V 'Not, so  must be it's P2
                                ElseIf EdgeC.P1 <> EdgeA.P1 And EdgeC.P1 <> EdgeA.P2 Then
                                    RV3 = oV.Edges(iv3).P1V 'Not, so  must be it's P1
                                Else
                                    RV3 = oV.Edges(iv3).P2V 'Not, so  must be it's P2
                                End If
                                ' A triangle is stored as a four-corner polygon whose last corner
                                ' repeats the first.
                                RV4 = RV1
                                If canBeQuad2 Then oBin.CurrentPosition -= 6
                                sb = "Poly# " & x & vbTab & iv1 & "|" & temp2 & "," & iv2 & "|" & temp1 & "," & iv3 & "|" & temp & ";"
                                sb &= "Point" & vbTab & RV1.ID & " " & RV2.ID & " " & RV3.ID & " " & RV1.ID
                            End If
                            sysMessages.AddDebug(sb)

                            ' Each polygon takes the working colour and its alpha and the default
                            ' shadow setting. Its ID is the current polygon count.
                            Dim newPoly As VOBJClasses.Objects.Polygon = New Objects.Polygon(oV.PolyCount, RV1, RV2, RV3, RV4, WorkColor, WorkColor.Alpha, m_Defaults.Shadow)
                            oV.Surfaces.AddByRef(newPoly)
                            iPolyCount += 1
                        Next x
                    Case "CLST"
                        oBin.CurrentPosition += ChunkSize
                    Case "VTRN"
                        oBin.CurrentPosition += ChunkSize
                    Case Else
                        oBin.CurrentPosition += ChunkSize
                End Select
                ' Lets the UI process messages after each sub-chunk while a large file is parsed.
                Application.DoEvents()
            End While
        End Sub
        ''' <summary>
        ''' Describes this import format to the framework as binary.
        ''' </summary>
        <Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Friend Class Definition
            Inherits InputFormatDefinition
            Public Sub New()
                FormatType = FormatType.Binary
            End Sub
        End Class
    End Class
End Namespace
