' Reads a binary 3D Studio file chunk by chunk and turns each mesh object in it into a VOBJ added
' to a VOBJList. Convert walks the top-level chunks, and the ReadChunk methods descend through
' main, editor, object and mesh chunks, using CheckChunk to peek at an ID, SeekChunk to enter a
' chunk and SkipChunk to pass over it, all sharing one BinaryParser cursor. Material chunks in the
' editor fill DifColors and DifOpaque, which later objects use in order for their default color,
' so materials count only for objects read after them. Vertices and faces go into the current
' object oV, which is stored when the next object starts or the file ends, provided it has both
' points and polygons. Lights, cameras, axes and the key-framer hierarchy are read only to move
' past them and to write debug messages.
Imports System.ComponentModel

Namespace Import.Imports
'// 3DS
'//////////////////////////////////////////////////////////////////////////////////////////////////////
<Serializable()> _
Public Class Import_3DS
    Inherits VOBJClasses.Import.Imports.ImportBase

    '/////////////////////////////////////////////help information///////////////////////////////////
    '1. The unit is meter. So hit can occur easily. Scale down the model when exporting to 3ds.
    '2. The ultimate goal of this conversion is to convert to vobj.
    '3. Conversion of colors could be to time comsuming (avoid loops) => extra file step?
    Private Const ChunkMain = &H4D4D
    ''' <summary>
    ''' Chunk IDs compared with the 16-bit word at the start of each chunk. Every chunk is a word ID
    ''' followed by a double-word length that also counts the six header bytes, which is how
    ''' SeekChunk and SkipChunk find where a chunk ends.
    ''' </summary>
    Private Const ChunkEditor = &H3D3D
    Private Const ChunkObject = &H4000
    Private Const ChunkMesh = &H4100
    Private Const ChunkVertex = &H4110
    Private Const ChunkAxis = &H4160
    Private Const ChunkFace = &H4120
    Private Const ChunkKeyFramer = &HB000
    Private Const ChunkObjectDescription = &HB002
    Private Const ChunkObjectHierarchy = &HB010
    Private Const ChunkLight = &H4600
    Private Const ChunkColor = &H10
    Private Const ChunkLightSpotLight = &H4610
    Private Const ChunkLightOn = &H4620
    Private Const ChunkCamera = &H4700

    ''' <summary>
    ''' Sub-chunk IDs for per-face materials and for the material block; MAT_DIFFUSE and
    ''' MAT_TRNSPARENCY feed DifColors and DifOpaque in ReadChunkMaterial.
    ''' </summary>
    Private Const FaceMATERIAL = &H4130
    Private Const MATERIAL = &HAFFF
    Private Const MATNAME = &HA000
    Private Const MAT_DIFFUSE = &HA020
    Private Const MAT_TRNSPARENCY = &HA050

#Region "Local Variables"
    ''' <summary>
    ''' Object currently being filled with points, colors and polygons; ReadChunkObject replaces it
    ''' for each object chunk after storing the previous one.
    ''' </summary>
    Private oV As VOBJClasses.Objects.VOBJ = New VOBJClasses.Objects.VOBJ()
    ''' <summary>
    ''' Parser over the import file; its CurrentPosition is the single read cursor shared by every
    ''' chunk method, so each method has to leave it at the end of what it consumed.
    ''' </summary>
    Private oBin As BinaryParser
    ''' <summary>
    ''' Counts of vertices and polygons read into oV since it was last stored; both must be above
    ''' zero for oV to be added to the list, and both go back to zero when it is.
    ''' </summary>
    Private iVertexCount As Integer = 0
    Private iPolyCount As Integer = 0
    ''' <summary>
    ''' Running total of vertices in stored objects, increased by iVertexCount at each store.
    ''' </summary>
    Private iVertexOffset As Integer = 0
#End Region

#Region "Import Definitions"

    Private m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults
#End Region

#Region "Properties"
    Public Overrides ReadOnly Property FormatName() As String
        Get
            Return "3D Studio"
        End Get
    End Property

    Public Overrides ReadOnly Property Extensions() As String
        Get
            Return "3DS"
        End Get
    End Property
    Public Overrides ReadOnly Property Myself As VOBJClasses.Import.Imports.ImportBase
        Get
            Return Me
        End Get
    End Property

    Public Overrides ReadOnly Property VOBJList As VOBJClasses.Lists.VOBJList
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
    Private m_InFileName As String = ""
    Private m_isFormat As Boolean = False
    ''' <summary>
    ''' Returns FormatName when the data is recognised and Nothing otherwise, so callers test the
    ''' result with Is Nothing rather than as a Boolean. A non-empty string is recognised only by
    ''' its first two characters being "MM"; a string that does not match leaves m_isFormat as it
    ''' was.
    ''' </summary>
    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
        Get
            'Formatformat erkennen
            Dim b As Boolean = False
            Dim Ret As String = FormatName
            ' An empty string answers from the remembered result. Once a file is recognised,
            ' m_isFormat stays True until the next Import checks new data.
            If str = "" Then
                b = m_isFormat
            ElseIf Left(str, 2) = "MM" Then
                b = True
            End If

            If b Then
                m_isFormat = True
                isFormat = Ret
            Else
                isFormat = Nothing
            End If
        End Get

    End Property
    Public Property Defaults As Object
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
#End Region

#Region "Constructors"
    ''' <summary>
    ''' Builds an importer for the named file and converts it at once when ImportData is recognised.
    ''' Unlike Import, the result stays in m_VOBJList without being passed to the base class or
    ''' post-processed, and ObjDev is not set here.
    ''' </summary>
    Public Sub New(ByVal in3 As String, Optional ByRef Def As VOBJClasses.Import.Definitions.ImportDefaults = Nothing, Optional ByVal outfile As String = "")

        If Not Def Is Nothing Then
            m_Defaults = Def
        Else
            m_Defaults = New VOBJClasses.Import.Definitions.ImportDefaults
        End If
        m_Defaults.ImportFileName = in3
        m_VOBJList = New VOBJClasses.Lists.VOBJList
        If Not Me.isFormat(m_Defaults.ImportData) Is Nothing Then m_isFormat = True
        If m_isFormat Then Convert()
    End Sub

    ''' <summary>
    ''' Parameterless form that sets ObjDev to a binary Definition and creates an empty list; Import
    ''' must then be called with defaults before anything is read.
    ''' </summary>
    Public Sub New()
        MyBase.ObjDev = New Definition
        m_VOBJList = New VOBJClasses.Lists.VOBJList

    End Sub

    ''' <summary>
    ''' Resetting m_isFormat first matters because isFormat with an empty string answers from that
    ''' flag: with empty ImportData after an earlier success, the flag would otherwise report this
    ''' format again. On a match the list is rebuilt by Convert, handed to the base class through
    ''' SetVOBJList and SetDefaults, post-processed, and the base class list is returned; an
    ''' unrecognised format returns Nothing.
    ''' </summary>
    Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
        m_Defaults = Def
        m_isFormat = False
        If Not Me.isFormat(m_Defaults.ImportData) Is Nothing Then m_isFormat = True
        If m_isFormat Then
            m_VOBJList = New VOBJClasses.Lists.VOBJList
            Convert()
            If m_VOBJList.Count > 0 Then
                SetVOBJList(m_VOBJList)
                SetDefaults(m_Defaults)
                PostProcessing()
                m_VOBJList = MyBase.VOBJList
            Else
                VOBJClasses.Main.sysMessages.AddInfo("File processing done. But no Data found.")
            End If
        Else
            m_VOBJList = Nothing
        End If
        Return m_VOBJList 'Converte to vobj list
    End Function
#End Region

#Region "Public Functions"

    ''' <summary>
    ''' Parses the file named in m_Defaults.ImportFileName. An oVobj passed in is only the starting
    ''' object: the first object chunk either stores it or drops it and starts a fresh VOBJ. Nothing
    ''' is read when the name is empty or the file does not exist.
    ''' </summary>
    Public Sub Convert(Optional ByVal oVobj As VOBJClasses.Objects.VOBJ = Nothing)

        If Not oVobj Is Nothing Then
            oV = oVobj
        Else
            oV = New VOBJClasses.Objects.VOBJ()
        End If
        If m_Defaults.ImportFileName = "" Or System.IO.File.Exists(m_Defaults.ImportFileName) = False Then Exit Sub
        oBin = New BinaryParser(m_Defaults.ImportFileName)
        Dim FileSize As Integer = oBin.size
        ' Material colors and opacities are collected anew for each file; ReadChunkObject picks
        ' from them by how many objects are already stored.
        DifColors = New List(Of Base.Color)
        DifOpaque = New List(Of Integer)
        If FileSize <> 0 Then
            ' At the top level only a main chunk is descended into; any other chunk is passed over
            ' whole by its length.
            While oBin.CurrentPosition < FileSize
                Select Case CheckChunk()
                    Case ChunkMain
                        ReadChunkMain(FileSize)
                    Case Else
                        SkipChunk()
                End Select
            End While
        End If
        'HandleLast
        If iVertexCount > 0 And iPolyCount > 0 Then
            ' The last object is stored here because no following object chunk will do it. A
            ' missing name becomes the file name plus the next list position, e.g. "chair" with
            ' two objects already stored gives "chair3".
            If oV.Name = "" Then
                oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & CStr((m_VOBJList.Count + 1))
            End If

            m_VOBJList.Add(oV)
            iVertexOffset += iVertexCount
            iVertexCount = 0
            iPolyCount = 0
        End If
    End Sub
    ''' <summary>
    ''' Peeks at the next chunk ID: reads the word, then steps back two bytes so the reader chosen
    ''' for that ID, or SkipChunk, sees the full header again.
    ''' </summary>
    Private Function CheckChunk() As Int32
        Dim ID As Int32 = oBin.ReadWord
        oBin.CurrentPosition -= 2
        Return ID
    End Function
    ''' <summary>
    ''' Consumes the axis data as four three-float vectors (48 bytes) without keeping them, so the
    ''' mesh loop continues after it.
    ''' </summary>
    Private Sub ReadChunkAxis(ByVal SeekStop As Integer, ByVal MeshIndex As Integer)
        Dim LenNext As Integer = SeekChunk(ChunkAxis, SeekStop)
        If LenNext = 0 Then Exit Sub

        Read3dsVector()
        Read3dsVector()
        Read3dsVector()
        Read3dsVector()
    End Sub
    ''' <summary>
    ''' Scales each of three floats by 255 and converts with CInt, which rounds half to even, e.g.
    ''' 0.5 gives 127.5 and then 128. The color takes the next free index in oV's color list.
    ''' </summary>
    Private Sub Read3dsColor()
        Dim iRed As Integer = CInt(oBin.ReadSingle * 255)
        Dim iGreen As Integer = CInt(oBin.ReadSingle * 255)
        Dim iBlue As Integer = CInt(oBin.ReadSingle * 255)

        Dim color = New VOBJClasses.Objects.VColor(oV.ColorCount + 1, iRed, iGreen, iBlue, "")
        oV.Colors.AddByRef(color)
        sysMessages.AddDebug("Add Color: " & iRed & "," & iGreen & "," & iBlue)
    End Sub

    ''' <summary>
    ''' Finds a color sub-chunk before SeekStop and adds its float color to oV through Read3dsColor.
    ''' </summary>
    Private Sub ReadChunkColor(ByVal SeekStop As Integer, ByVal Color As VOBJClasses.Base.Color)
        Dim iLen As Integer = SeekChunk(ChunkColor, SeekStop) ' find it
        ' If Not found, exit
        If iLen = 0 Then Exit Sub

        'Face material, read info
        Read3dsColor()
    End Sub

    ''' <summary>
    ''' Walks the editor chunk, sending object chunks to ReadChunkObject and material chunks to
    ''' ReadChunkMaterial; everything else is skipped by length. DoEvents lets pending window
    ''' messages run while a long file is parsed.
    ''' </summary>
    Private Sub ReadChunkEditor(ByVal SeekStop As Integer)
        System.Windows.Forms.Application.DoEvents()
        Dim iLen As Integer = SeekChunk(ChunkEditor, SeekStop) ' find it
        ' If Not found, exit
        If iLen = 0 Then Exit Sub

        While oBin.CurrentPosition < iLen
            Select Case CheckChunk()
                Case ChunkObject
                    ReadChunkObject(iLen)
                Case MATERIAL
                    ReadChunkMaterial(iLen)
                Case Else
                    ' It is some info other than Mesh, so skip.
                    SkipChunk()

            End Select
        End While
    End Sub
    ''' <summary>
    ''' Reads a face list: a word count, then for each face three vertex-index words and a flags
    ''' word, 8 bytes in all. Two neighbouring triangles are joined into one quad when the second
    ''' starts at the first's first vertex, ends at its second vertex and brings a new vertex.
    ''' Indices are shifted by VertexOffset before points are looked up, and every polygon takes
    ''' oV's color 1 and that color's alpha.
    ''' </summary>
    Private Sub ReadChunkFaces(ByVal SeekStop As Integer, ByVal MeshIndex As Integer, ByVal VertexOffset As Integer)
        ' Find chunk
        System.Windows.Forms.Application.DoEvents()
        Dim iLen As Integer = SeekChunk(ChunkFace, SeekStop)
        ' If Not found, exit
        Dim p, p1, p2, p3, i, i1, p7, p4 As Int32
        Dim empty = True
        Dim nextempty = False
        If iLen = 0 Then Exit Sub


        Dim iNumPoly As Int32 = oBin.ReadWord

        Main.sysMessages.AddDebug("Num Poly: " & iNumPoly)
        ' p7 is the face counter, starting at zero as an Integer local; it grows by two when a
        ' pair is merged.
        While p7 < iNumPoly

            empty = True
            nextempty = False
            ' Get the Face triangles, polyvertices
            p = oBin.ReadWord + VertexOffset
            p1 = oBin.ReadWord + VertexOffset
            p2 = oBin.ReadWord + VertexOffset
            oBin.ReadWord() ' skip rendering info
            ' When another face follows it is read ahead here; if it cannot be merged, the cursor
            ' is moved back 8 bytes further down so it is read again as the current face.
            If p7 < iNumPoly - 1 Then
                p3 = oBin.ReadWord + VertexOffset
                i1 = oBin.ReadWord + VertexOffset
                p4 = oBin.ReadWord + VertexOffset
                oBin.ReadWord()
                nextempty = True
                If p <> p3 Or p1 <> p4 Or p2 = i1 Then

                    empty = False
                End If
            Else
                empty = False

            End If
            If empty = True And nextempty = True Then
                ' Example: faces (0,1,2) and (0,3,1) give p=0, p1=1, p2=2, p3=0, i1=3, p4=1, so
                ' they merge into the quad 0,2,1,3 and both faces count as read.
                If p = p3 And p1 = p4 And p2 <> i1 Then
                    i = i1
                    p7 += 1
                Else
                    empty = False
                End If
            End If

            ' For an unmerged face the fourth corner repeats the first, giving a triangle stored
            ' as a four-point polygon. The last face has no look-ahead, so no rewind happens for
            ' it.
            If Not empty Then
                i = p
                If nextempty Then
                    oBin.CurrentPosition -= 8
                End If
            End If

            ' Corners are stored as p, p2, p1, the reverse of the file's order. The polygon ID is
            ' p7, which for a merged pair is the index of the second triangle; iPolyCount grows by
            ' one per polygon, not per file face.
            sysMessages.AddDebug("Face " & p7 & ": " & p & "," & p2 & "," & p1 & "," & i)
            oV.Surfaces.AddByRef(New VOBJClasses.Objects.Polygon(p7, _
                                                               oV.Points.Item(p, True), oV.Points.Item(p2, True), _
                                                                oV.Points.Item(p1, True), oV.Points.Item(i, True), _
                                                                oV.Colors.Item(1, True), oV.Colors.Item(1, True).Alpha, m_Defaults.Shadow, ""))

            iPolyCount += 1
            p7 += 1

        End While
    End Sub
    ''' <summary>
    ''' Finds the key-framer chunk and reads its object description and hierarchy, starting from
    ''' index 0 and level 0; only debug messages result.
    ''' </summary>
    Private Sub ReadChunkKeyFramer(ByVal SeekStop As Integer)
        System.Windows.Forms.Application.DoEvents()
        Dim iLen As Integer = SeekChunk(ChunkKeyFramer, SeekStop) ' find it
        ' If Not found, exit
        If iLen = 0 Then Exit Sub

        ReadChunkObjectDescription(iLen, 0, 0)

    End Sub

    ''' <summary>
    ''' Moves through a light chunk: its position vector is read and dropped, the on/off sub-chunk
    ''' is skipped, and a spotlight sub-chunk is read and dropped, so nothing reaches oV. The early
    ''' exit tests SeekStop, so it is taken only when the caller's bound is 0.
    ''' </summary>
    Private Sub ReadChunkLight(ByVal SeekStop As Integer, ByVal LightName As String)
        System.Windows.Forms.Application.DoEvents()


        Dim iLightId As Int32
        Dim iLen As Integer = SeekChunk(ChunkLight, SeekStop) ' find it
        ' If Not found, exit
        If SeekStop = 0 Then Exit Sub

        Read3dsVector()

        While oBin.CurrentPosition < iLen
            Select Case CheckChunk()
                Case ChunkLightOn
                    SkipChunk()
                Case ChunkLightSpotLight
                    ReadChunkLightSpotLight(iLen, iLightId)
                Case Else
                    ' It is some info other than Mesh, so skip.
                    SkipChunk()
            End Select
        End While

    End Sub
    ''' <summary>
    ''' Reads eight floats from the camera chunk and discards them without looping over sub-chunks;
    ''' as in ReadChunkLight, the early exit is taken only when SeekStop is 0.
    ''' </summary>
    Private Sub ReadChunkCamera(ByVal SeekStop As Integer, ByVal CameraName As String)
        System.Windows.Forms.Application.DoEvents()
        Dim iLen As Integer = SeekChunk(ChunkCamera, SeekStop) ' find it
        ' If Not found, exit
        If SeekStop = 0 Then Exit Sub

        oBin.ReadSingle()
        oBin.ReadSingle()
        oBin.ReadSingle()

        oBin.ReadSingle()
        oBin.ReadSingle()
        oBin.ReadSingle()

        oBin.ReadSingle()
        oBin.ReadSingle()

    End Sub
    Private Sub ReadChunkLightOn(ByVal SeekStop As Integer, ByVal LightOn As Boolean)
        Dim iLen As Integer = SeekChunk(ChunkLightOn, SeekStop) ' find it

        If iLen <> 0 Then
            LightOn = False
        End If
    End Sub

    ''' <summary>
    ''' Reads five floats of spotlight data and discards them.
    ''' </summary>
    Private Sub ReadChunkLightSpotLight(ByVal SeekStop As Integer, ByVal LightIndex As Integer)
        Dim iLen As Integer = SeekChunk(ChunkLightSpotLight, SeekStop) ' find it
        ' If Not found, exit
        If iLen = 0 Then Exit Sub

        oBin.ReadSingle()
        oBin.ReadSingle()
        oBin.ReadSingle()
        oBin.ReadSingle()

        oBin.ReadSingle()
    End Sub

    ''' <summary>
    ''' Enters the main chunk and dispatches the editor and key-framer chunks inside it, bounded by
    ''' the main chunk's end as returned by SeekChunk.
    ''' </summary>
    Private Sub ReadChunkMain(ByVal SeekStop As Integer)
        Dim iLen As Integer = SeekChunk(ChunkMain, SeekStop) ' find it
        ' If Not found, exit
        If iLen = 0 Then Exit Sub

        While oBin.CurrentPosition < iLen
            Select Case CheckChunk()
                Case ChunkEditor
                    ReadChunkEditor(iLen)
                Case ChunkKeyFramer
                    ReadChunkKeyFramer(iLen)
                Case Else
                    ' It is some info other than Mesh, so skip.
                    SkipChunk()
            End Select
            System.Windows.Forms.Application.DoEvents()
        End While

    End Sub

    ''' <summary>
    ''' Loops over a mesh chunk's sub-chunks: vertices, faces and axis have readers, while a
    ''' face-material chunk only has its header logged. Faces are read with a vertex offset of 0, so
    ''' their indices are matched against the IDs ReadChunkVertices gives within this object.
    ''' </summary>
    Private Sub ReadChunkMesh(ByVal SeekStop As Integer, ByVal MeshName As String)

        Dim MatFaceID As Integer
        Dim MatFaceLength As Long

        Dim MeshIndex As Int32
        'Find the Mesh chunk
        Dim iLen As Integer = SeekChunk(ChunkMesh, SeekStop) ' find it
        ' If Not found, exit
        If iLen = 0 Then Exit Sub


        ' Loop through all chunk
        While oBin.CurrentPosition < iLen

            'Load current chunk, do NOT skip
            Select Case CheckChunk()
                'find vertice
                Case ChunkVertex
                    ReadChunkVertices(iLen, MeshIndex)
                Case ChunkFace
                    ReadChunkFaces(iLen, MeshIndex, 0)
                ' The header is read only for the debug message; the cursor then goes back six
                ' bytes so SkipChunk reads it again and skips the whole chunk. Face material
                ' assignments are therefore not applied, and every face keeps color 1.
                Case FaceMATERIAL
                    MatFaceID = oBin.ReadWord
                    MatFaceLength = oBin.ReadDWord
                    sysMessages.AddDebug("FaceMATERIAL. CurrentChunkID:" & MatFaceID & _
                                         ",CurrentChunkLength:" & MatFaceLength & vbNewLine)
                    oBin.CurrentPosition -= 6
                    SkipChunk()
                Case ChunkAxis
                    ReadChunkAxis(iLen, MeshIndex)
                Case Else
                    ' It is some info other than Mesh, so skip.
                    SkipChunk()
            End Select
            System.Windows.Forms.Application.DoEvents()
        End While


    End Sub

    ''' <summary>
    ''' Starts a new object. The previous oV is stored first if it has vertices and polygons,
    ''' otherwise it is dropped. The new object's color comes from the material lists at the
    ''' position equal to the number of stored objects; e.g. with two objects stored, DifColors(2)
    ''' and DifOpaque(2) are used. Without a color there, m_Defaults.Color is used, with the
    ''' material opacity if one exists at that position, else m_Defaults.Alpha.
    ''' </summary>
    Private Sub ReadChunkObject(ByVal SeekStop As Integer)
        ' Find chunk
        Dim iLen As Integer = SeekChunk(ChunkObject, SeekStop)
        ' If Not found, exit
        If iLen = 0 Then Exit Sub
        If iVertexCount > 0 And iPolyCount > 0 Then
            If oV.Name = "" Then
                oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & CStr((m_VOBJList.Count + 1))
            End If
            m_VOBJList.Add(oV)
            iVertexOffset += iVertexCount
            iVertexCount = 0
            iPolyCount = 0
        End If

        ' all default settings for 3ds lwo/o without color
        Dim defColor As VOBJClasses.Objects.VColor
        If VOBJList.Count < DifColors.Count Then
            defColor = New VOBJClasses.Objects.VColor(1, DifColors.Item(VOBJList.Count), "")
            If VOBJList.Count < DifOpaque.Count Then
                defColor.Alpha = DifOpaque.Item(VOBJList.Count)
            End If
        Else
            defColor = New VOBJClasses.Objects.VColor(1, m_Defaults.Color, "")
            If VOBJList.Count < DifOpaque.Count Then
                defColor.Alpha = DifOpaque.Item(VOBJList.Count)
            Else
                defColor.Alpha = m_Defaults.Alpha
            End If
        End If


        ' A fresh VOBJ gets the default color as color 1, which ReadChunkFaces uses for every
        ' polygon; the object name is a string right after the header, so it is read before the
        ' sub-chunk loop.
        oV = New VOBJClasses.Objects.VOBJ()
        oV.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
        oV.FX = "Vector"
        oV.Colors.AddByRef(defColor)

        ' Name of object
        oV.Name = oBin.ReadString(False, True, -1)
        sysMessages.AddDebug("New Object, Name: " & oV.Name)
        ' Loop to read objects in chunk
        While oBin.CurrentPosition < iLen
            Select Case CheckChunk()
                Case ChunkMesh
                    ReadChunkMesh(iLen, oV.Name)
                Case ChunkCamera
                    ReadChunkCamera(iLen, oV.Name)
                Case ChunkLight
                    ReadChunkLight(iLen, oV.Name)
                Case Else
                    ' It is some MESH info other than, so skip.
                    SkipChunk()

            End Select
            System.Windows.Forms.Application.DoEvents()
        End While

    End Sub


    ''' <summary>
    ''' Walks a material block. Diffuse and transparency sub-chunks are read at fixed offsets, then
    ''' the cursor is moved back to the sub-chunk start so SkipChunk passes it by its stated length,
    ''' whatever its real size. Each diffuse chunk appends one color and each transparency chunk one
    ''' opacity, in file order.
    ''' </summary>
    Public Sub ReadChunkMaterial(ByVal SeekStop As Integer)

        Dim iLen As Integer
        iLen = SeekChunk(MATERIAL, SeekStop) ' find it
        ' If Not found, exit
        If iLen = 0 Then Exit Sub
        Dim rD As Byte
        Dim gD As Byte
        Dim bD As Byte
        Dim DifColor As VOBJClasses.Base.Color
        While oBin.CurrentPosition < iLen

            Select Case CheckChunk()
                Case MATERIAL
                    Dim ChunkID = oBin.ReadWord
                    Dim Len = oBin.ReadDWord
                    ' The name is read only for the debug message; SavePosition and
                    ' RestorePosition put the cursor back to where it was before the name.
                    oBin.SavePosition()

                    sysMessages.AddDebug("ReadChunkMaterial. MATNAME CurrentChunkID:" & ChunkID & _
                                         ",CurrentChunkLength:" & Len & vbNewLine)
                    sysMessages.AddDebug("ReadChunkMaterial. MATNAME." & oBin.ReadString(False, True, -1) & vbNewLine)
                    oBin.RestorePosition()
                    SkipChunk()

                Case MAT_DIFFUSE
                    Dim ChunkID = oBin.ReadWord
                    Dim Len = oBin.ReadDWord

                    ' Six header bytes, a six-byte color sub-chunk header and three color bytes
                    ' make the 15 bytes the rewind below undoes; sig is not checked, so the three
                    ' bytes are always taken as byte RGB.
                    Dim sig = oBin.ReadWord
                    Dim ld = oBin.ReadDWord

                    rD = oBin.ReadByte
                    gD = oBin.ReadByte
                    bD = oBin.ReadByte

                    DifColor = New VOBJClasses.Base.Color(rD, gD, bD, 255)
                    DifColors.Add(DifColor)
                    oBin.CurrentPosition -= 15
                    SkipChunk()

                    sysMessages.AddDebug("ReadChunkMaterial. MAT_DIFUSE CurrentChunkID:" & ChunkID & _
                                         ",CurrentChunkLength:" & Len & ", Color: " & rD & "," & gD & "," & bD)
                Case MAT_TRNSPARENCY
                    Dim ChunkID = oBin.ReadWord
                    Dim Len = oBin.ReadDWord
                    'MATVAL_TRANSPARENSE: from thin 100 to dense 0
                    'VOBJ_TRANSPARENSE: from dense 0 to thin 255
                    Dim sig = oBin.ReadWord
                    Dim ld = oBin.ReadDWord

                    Dim t As Byte = oBin.ReadByte
                    ' Transparency is a percentage turned into opacity: t=25 gives
                    ' (100-25)/100=0.75 and CInt(191.25)=191; t=0 gives 255 and t=100 gives 0. The
                    ' 13-byte rewind covers the two headers plus the one byte read.
                    Dim td As Double = (100 - t) / 100
                    Dim ti As Integer = CInt(td * 255)
                    DifOpaque.Add(ti)
                    oBin.CurrentPosition -= 13
                    sysMessages.AddDebug("ReadChunkMaterial. MAT_TRNSPARENCY CurrentChunkID:" & ChunkID & _
                                         ",CurrentChunkLength:" & Len & ", t: " & t & ", td: " & td & ", ti: " & ti)

                    SkipChunk()

                Case Else
                    SkipChunk()
            End Select
            System.Windows.Forms.Application.DoEvents()

        End While
    End Sub
    ''' <summary>
    ''' Finds an object description chunk and reads the hierarchy chunk after it. True is returned
    ''' whenever SeekChunk gives a nonzero end, and SeekChunk gives SeekStop when nothing matches,
    ''' so False comes only with a zero bound.
    ''' </summary>
    Private Function ReadChunkObjectDescription(ByVal SeekStop As Integer, ByVal LastIndex As Integer, ByVal LastHierarchy As Integer) As Boolean

        Dim iLen As Integer = SeekChunk(ChunkObjectDescription, SeekStop) ' find it
        ' If Not found, exit
        If iLen = 0 Then Exit Function
        ReadChunkObjectDescription = True
        ReadChunkObjectHierarchy(SeekStop, LastIndex, LastHierarchy)


    End Function
    ''' <summary>
    ''' Reads a hierarchy entry: a name, two skipped words, then the level. A level of -1 resets the
    ''' previous index and level to 0. A level above the previous one reads further descriptions
    ''' recursively, repeating while a level one below the previous is seen. Only locals and debug
    ''' messages change; no object is modified.
    ''' </summary>
    Private Sub ReadChunkObjectHierarchy(ByVal SeekStop As Integer, ByVal LastIndex As Integer, ByVal LastHierarchy As Integer)
        Dim linked As Boolean
        Dim iLen As Integer = SeekChunk(ChunkObjectHierarchy, SeekStop) ' find it
        ' If Not found, exit

        If iLen = 0 Then Exit Sub
        Dim ThisIndex As Integer
        Dim ThisHierarchy As Integer = -1

        Dim strName = oBin.ReadString(False, True, -1)
        oBin.ReadWord()
        oBin.ReadWord()
        ThisHierarchy = oBin.ReadWord
        If ThisHierarchy = -1 Then
            LastIndex = 0
            LastHierarchy = 0
        End If
        If ThisHierarchy = -1 Or ThisHierarchy > LastHierarchy Then

            If LastIndex <> 0 Then
                sysMessages.AddDebug(ThisIndex & " linked to " & LastIndex)
            End If
            Do
                If linked Then
                    linked = False
                    sysMessages.AddDebug(LastIndex & " linked to " & ThisIndex)
                Else
                    LastIndex = ThisIndex
                    LastHierarchy = ThisHierarchy
                End If
                If ReadChunkObjectDescription(SeekStop, LastIndex, LastHierarchy) Then Exit Do

                If LastHierarchy - 1 = ThisHierarchy Then
                    linked = True
                End If
                System.Windows.Forms.Application.DoEvents()
            Loop While linked
        Else
            LastIndex = ThisIndex
            LastHierarchy = ThisHierarchy
        End If

    End Sub

    ''' <summary>
    ''' Locates a face material chunk, logs the six bytes after its header as an ID and a length,
    ''' then calls SkipChunk from that point.
    ''' </summary>
    Public Sub ReadChunkFaceMaterial(ByVal SeekStop As Integer, ByVal MeshIndex As Integer)
        Dim MatFaceID As Integer
        Dim MatFaceLength As Long

        Dim iLen As Integer = SeekChunk(FaceMATERIAL, SeekStop) ' find it
        ' If Not found, exit
        If iLen = 0 Then Exit Sub

        MatFaceID = oBin.ReadWord
        MatFaceLength = oBin.ReadDWord
        sysMessages.AddDebug("ReadChunkFaceMaterial. CurrentChunkID:" & MatFaceID & _
                             ",CurrentChunkLength:" & MatFaceLength & vbNewLine)
        SkipChunk()

    End Sub

    ''' <summary>
    ''' Reads a word count, then that many three-float points, giving them IDs 0 to count-1 within
    ''' the object and adding one to iVertexCount for each. Reading stops early if the cursor sits
    ''' on the file's last byte.
    ''' </summary>
    Private Sub ReadChunkVertices(ByVal SeekStop As Integer, ByVal MeshIndex As Integer)

        'Find the Vertice chunk
        Dim iLen As Integer = SeekChunk(ChunkVertex, SeekStop) ' find it
        ' If Not found, exit
        If iLen = 0 Then Exit Sub

        ' Read the vertices we need to create items

        Dim iNumPoints As Integer = oBin.ReadWord
        sysMessages.AddDebug("NumPoints: " & iNumPoints)
        For i As Int32 = 0 To iNumPoints - 1
            If oBin.CurrentPosition = oBin.size - 1 Then Exit Sub

            Read3dsVector(i, False)
            iVertexCount += 1

        Next

    End Sub
    ''' <summary>
    ''' Reads one 12-byte point. By default it is only consumed; with dontadd False the values go to
    ''' VVertex in the order X, Z, Y and are added to oV.
    ''' </summary>
    Private Sub Read3dsVector(Optional ByVal iID As Integer = 0, Optional ByVal dontadd As Boolean = True)
        Dim fX = oBin.ReadSingle()
        Dim fY As Single = oBin.ReadSingle()
        Dim fZ As Single = oBin.ReadSingle()
        'this swap Y-Z.. upside down when not used in vobj polygon (cube side bottom upside down but OK (table with 3 legs, one upside down use Mres or base).
        If dontadd = False Then
            Dim vertex = New VOBJClasses.Objects.VVertex(iID, fX, fZ, fY, "")
            sysMessages.AddDebug("Point " & iID & ": " & fX & "," & fZ & "," & fY)
            oV.Points.AddByRef(vertex)
        End If
    End Sub

    ''' <summary>
    ''' Reads one face of three index words and a flags word and adds it as the polygon P1, P3, P2
    ''' with P1 repeated as the fourth corner; unlike ReadChunkFaces it leaves iPolyCount unchanged.
    ''' </summary>
    Private Sub Read3dsFace(ByVal VertexOffset As Integer, ByVal PolyID As Integer)

        Dim P1 As Int32 = oBin.ReadWord + VertexOffset
        Dim P2 As Int32 = oBin.ReadWord + VertexOffset
        Dim P3 As Int32 = oBin.ReadWord + VertexOffset
        oBin.ReadWord() ' Flags not used yet.

        Dim iface = New VOBJClasses.Objects.Polygon(PolyID, oV.Points.Item(P1, True), oV.Points.Item(P3, True), _
                                                    oV.Points.Item(P2, True), oV.Points.Item(P1, True), _
                                         oV.Colors.Item(1, True), oV.Colors.Item(1, True).Alpha, m_Defaults.Shadow, "")
        sysMessages.AddDebug("Face " & PolyID & ": " & P1 & "," & P3 & "," & P2)
        oV.Surfaces.AddByRef(iface)
    End Sub
    ''' <summary>
    ''' Scans sibling chunks from the cursor for ChunkID. On a match the cursor is left just after
    ''' that chunk's six-byte header and the chunk's end is returned; other chunks are jumped over
    ''' by their length. The scan stops at SeekStop or the file's last byte, and if nothing matched
    ''' SeekStop itself is returned, so the result is 0 only when SeekStop is 0.
    ''' </summary>
    Private Function SeekChunk(ByVal ChunkID As Integer, _
                                   ByVal SeekStop As Integer) As Integer

        Dim CurrentChunkID As Integer
        Dim CurrentChunkLength As Long
        Dim ThisSeekStop As Integer = SeekStop

        Do Until ((oBin.CurrentPosition = oBin.size - 1) Or (oBin.CurrentPosition >= SeekStop))
            CurrentChunkID = oBin.ReadWord()
            CurrentChunkLength = oBin.ReadDWord
            Dim ChunkStop As Integer = ChunkEnd(oBin.CurrentPosition - 6, CurrentChunkLength)
            'check for ChunkID
            If ChunkID = CurrentChunkID Then
                ThisSeekStop = ChunkStop
                Exit Do
                ' Else skip chunk
            Else
                oBin.CurrentPosition = ChunkStop
                Main.sysMessages.AddDebug(ChunkStop + CurrentChunkLength & ": Looking for " & _
                    Hex(ChunkID) & " -> Found " & Hex(CurrentChunkID) & " of LEN: " & CurrentChunkLength)
            End If
        Loop
        SeekChunk = ThisSeekStop
    End Function

    ''' <summary>
    ''' Reads a header at the cursor, moves to the end of that chunk and returns its ID; the cursor
    ''' has to be on a chunk header, which CheckChunk's rewind provides.
    ''' </summary>
    Private Function SkipChunk() As Int32
        Dim CurrentChunkLength As Long
        Dim ChunkStop As Int32
        Dim CurrentChunkID As Int32 = oBin.ReadWord()
        CurrentChunkLength = oBin.ReadDWord
        ChunkStop = ChunkEnd(oBin.CurrentPosition - 6, CurrentChunkLength)
        oBin.CurrentPosition = ChunkStop
        SkipChunk = CurrentChunkID
    End Function

    ''' <summary>
    ''' Returns where a chunk ends, limited to the file size. A length below six cannot cover the
    ''' header and a length reaching past the file is cut, so both give the file end; this also
    ''' keeps the cursor from moving back or standing still, which would loop forever. E.g. start
    ''' 100, length 20 gives 120; start 100, length 4 gives the file size.
    ''' </summary>
    Private Function ChunkEnd(ByVal ChunkStart As Long, ByVal ChunkLength As Long) As Integer
        Dim FileEnd As Long = oBin.size
        If ChunkLength < 6 OrElse ChunkStart + ChunkLength > FileEnd Then Return CInt(FileEnd)
        Return CInt(ChunkStart + ChunkLength)
    End Function

#End Region

#Region "Working"
    ''' <summary>
    ''' Diffuse colors and opacities from material chunks in file order; reset by Convert and read
    ''' by ReadChunkObject by object position.
    ''' </summary>
    Private DifColors As List(Of VOBJClasses.Base.Color)
    Private DifOpaque As List(Of Integer)
    Private DefaultColor As New VOBJClasses.Base.Color(255, 255, 255, 255)
    Private WorkColor As New VOBJClasses.Objects.VColor(1, 255, 255, 255, "")
#End Region

    ''' <summary>
    ''' Format definition marking the input as binary; the parameterless constructor assigns it to
    ''' ObjDev.
    ''' </summary>
    <Serializable(), EditorBrowsable(EditorBrowsableState.Never)> _
    Friend Class Definition
        Inherits VOBJClasses.Structures.InputFormatDefinition
        Public Sub New()
            FormatType = VOBJClasses.Enums.FormatType.Binary
        End Sub

    End Class

End Class

End Namespace
'//////////////////////////////////////////////////////////////////////////////////////////////////////
