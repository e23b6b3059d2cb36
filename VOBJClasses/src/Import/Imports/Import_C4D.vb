' Reads a Cinema 4D binary file as a chain of four-letter chunks and turns each object chunk into
' a VOBJ mesh with vertices, edges, coloured polygons and a name. Import or the path constructor
' checks the header text, runs Convert, then hands the list to the base class for post-processing.
' Convert walks the top-level chunks and starts a fresh VOBJ at each OBJS chunk. ReadSubChunks
' fills that current object and reads through the shared oBin parser. The object in oV, its
' running counts and WorkColor are class fields shared by both methods, so Convert must reset them
' before ReadSubChunks runs.
Imports System.Windows.Forms
Imports ComponentModel = System.ComponentModel

Namespace Import.Imports
''' <summary>
''' Import handler for the Cinema 4D format; one instance keeps its parse state in fields, so each
''' Convert run reuses and resets them.
''' </summary>
<Serializable()> Public Class Import_C4D
	Inherits VOBJClasses.Import.Imports.ImportBase


    ''' <summary>
    ''' The object being filled right now; Convert swaps it for a new VOBJ at each OBJS chunk once
    ''' the previous one has been stored.
    ''' </summary>
    Private oV As New VOBJClasses.Objects.VOBJ

    ''' <summary>
    ''' Shared reader over the input file; both Convert and ReadSubChunks move its CurrentPosition,
    ''' so its position is the only record of how far parsing has got.
    ''' </summary>
    Private oBin As BinaryParser
    ''' <summary>
    ''' Vertices and polygons added to the current object; an object is kept only when both are
    ''' above zero.
    ''' </summary>
    Private iVertexCount As Integer = 0
    Private iPolyCount As Integer = 0
    Private iMatCount As Integer = 0

    Private iEdgeCount As Integer = 0
    Private iExpectedEdgeCount As Integer = 0
    ''' <summary>
    ''' Running total of vertices from objects already stored; Convert does not reset it, so it
    ''' keeps growing across repeated imports on one instance.
    ''' </summary>
    Private iVertexOffset As Integer = 0

    Dim m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults

    Private m_InFileName As String = ""

    ''' <summary>
    ''' Cached result of the last header check; isFormat returns it when called with an empty
    ''' string.
    ''' </summary>
    Dim m_isFormat As Boolean = False

    Public Overrides ReadOnly Property FormatName As String
        Get
            Return "Cinema 4D"
        End Get
    End Property
    Public Overrides ReadOnly Property Extensions As String
        Get
            Return "C4D"
        End Get
    End Property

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
    Public Overrides ReadOnly Property isBinary() As Boolean
        Get
            Return True
        End Get
    End Property

    Private DifColors As List(Of VOBJClasses.Base.Color)
    Private DifOpaque As List(Of Integer)

    Private DefaultColor As New VOBJClasses.Base.Color(255, 255, 255, 255)

    ''' <summary>
    ''' Colour given to each new polygon; a COLR sub-chunk replaces it, and each OBJS chunk gives it
    ''' a fresh copy so objects don't share one colour instance.
    ''' </summary>
    Private WorkColor As New VOBJClasses.Objects.VColor(1, 255, 255, 255, "")
    Private SurfaceList As List(Of Integer)
    Private oColor As VOBJClasses.Objects.VColor = Nothing
    Private iColorID As Integer = -1
    Private Transp As Integer = -1

    Private iExpectedPolyCount As Integer = 0
    Private iExpectedVertexCount As Integer = 0
    Private iExpectedMaterialCount As Integer = 0
    Private iMaterialCount As Integer = 0
    Private iMaterialFaceCount As Integer = 0
    Private iExpectedMaterialFaceCount As Integer = 0

    ''' <summary>
    ''' Whether the last chunk size read was odd and padded up by one; it is only written to the
    ''' debug log.
    ''' </summary>
    Private OddChunksize As Boolean = False

    Public Overrides ReadOnly Property Priority() As Integer
        Get
            Return 100
        End Get
    End Property
    ''' <summary>
    ''' Recognises the format when both "FORM" and "MC4D" appear, in any letter case, within the
    ''' first 30 characters of the given text. An empty argument returns the cached m_isFormat
    ''' instead. A match also sets m_isFormat, so later empty-argument calls report true.
    ''' </summary>
    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object

        Get
            Dim bID As Boolean = False
            Dim sID As String = FormatName
            If str = "" Then
                bID = m_isFormat
            Else
                ' Only the start of the data is searched, so markers that appear later in the file
                ' do not count.
                Dim s1 As String = Left(str, 30)
                If InStr(s1, "FORM", CompareMethod.Text) > 0 And InStr(s1, "MC4D", CompareMethod.Text) > 0 Then bID = True
            End If
            ' The format name is returned as the match value and Nothing means no match, which is
            ' why callers test IsNot Nothing.
            If bID Then
                m_isFormat = True
                Return sID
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


    Public Property InFileName As String
        Get
            Return m_InFileName
        End Get
        Set(value As String)
            m_InFileName = value
        End Set
    End Property


    ''' <summary>
    ''' Parses at once: it stores the file name, checks the header in ImportData and, on a match,
    ''' converts and post-processes straight away, so the list is ready when construction returns.
    ''' </summary>
    Public Sub New(ByVal in3 As String, Optional ByRef Def As VOBJClasses.Import.Definitions.ImportDefaults = Nothing, Optional ByVal outfile As String = "")
        MyBase.New()
        If Not Def Is Nothing Then
            m_Defaults = Def
        Else
            m_Defaults = New VOBJClasses.Import.Definitions.ImportDefaults
        End If
        m_Defaults.ImportFileName = in3

        m_VOBJList = New Lists.VOBJList

        ' isFormat has already set m_isFormat on a match; this assignment does the same again.
        If isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True

        If m_isFormat Then
            Convert()
            If m_VOBJList.Count > 0 Then
                Me.SetVOBJList(m_VOBJList)
                Me.SetDefaults(m_Defaults)
                Me.PostProcessing()
                ' After PostProcessing the base class owns the result, so the local list is
                ' replaced by the base list the base class now holds.
                m_VOBJList = MyBase.VOBJList
                Main.sysMessages.AddInfo("File processing done.")
            Else
                Main.sysMessages.AddInfo("File processing done. But no Data found.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Builds an empty handler for format discovery; no file is read until Import is called.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        MyBase.ObjDev = New Import_GVO.Definition
        m_VOBJList = New VOBJClasses.Lists.VOBJList
    End Sub

    ''' <summary>
    ''' The header check is done afresh for each call by clearing m_isFormat first, so an earlier
    ''' match can't make a different file pass.
    ''' </summary>
    Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
        m_Defaults = Def
        m_isFormat = False
        If isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True
        If m_isFormat Then
            m_VOBJList = New Lists.VOBJList
            Convert()

            If m_VOBJList.Count > 0 Then
                Me.SetVOBJList(m_VOBJList)
                Me.SetDefaults(m_Defaults)
                Me.PostProcessing()
                m_VOBJList = MyBase.VOBJList
                Main.sysMessages.AddInfo("File processing done.")
            Else
                Main.sysMessages.AddInfo("File processing done. But no Data found.")
            End If
        Else
            ' A file that is not recognised returns Nothing rather than an empty list, so callers
            ' can tell "not this format" from "no data".
            m_VOBJList = Nothing
        End If
        Return m_VOBJList
    End Function

    Private outfile As IO.StreamWriter
    Private mTranslate As Objects.VVertex
    ''' <summary>
    ''' Position and size of the current object, read from POSI and SIZE; both are reset to zero and
    ''' one at each new object.
    ''' </summary>
    Private mScale As Objects.VVertex

    ''' <summary>
    ''' Walks the top-level chunks. FORM is not skipped, so its contents are read as the following
    ''' chunks, and MC4D has no size field. Each OBJS chunk ends the previous object and opens a new
    ''' one whose sub-chunks are read by ReadSubChunks. Any other chunk is skipped by its padded
    ''' size. A caller may pass an existing VOBJ to become the first object that gets filled.
    ''' </summary>
    Public Sub Convert(Optional ByVal oVobj As VOBJClasses.Objects.VOBJ = Nothing)
        If oVobj IsNot Nothing Then :
            oV = oVobj
        Else :
            oV = New Objects.VOBJ
        End If

        SurfaceList = New List(Of Integer)

        ' With no file name or a missing file, the method stops after setting oV and SurfaceList,
        ' so m_VOBJList stays empty and the caller reports that no data was found.
        If m_Defaults.ImportFileName = "" Or Not IO.File.Exists(m_Defaults.ImportFileName) Then Exit Sub

        Dim iFileSize As Integer
        iMatCount = 0
        iPolyCount = 0
        iVertexCount = 0
        iEdgeCount = 0
        iExpectedMaterialCount = 0
        iExpectedPolyCount = 0
        iExpectedVertexCount = 0
        iExpectedEdgeCount = 0
        oV.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
        oV.FX = "Vector"
        oV.Name = ""
        oV.AutoDeDupe = False
        ' The first colour comes from the import defaults; polygons use it until a COLR sub-chunk
        ' replaces it.
        WorkColor = New Objects.VColor(1, m_Defaults.Color, "")
        WorkColor.Alpha = m_Defaults.Alpha
        oV.Colors.AddByRef(WorkColor)

        mTranslate = New Objects.VVertex(0, 0.0, 0.0, 0.0, "")
        mScale = New Objects.VVertex(1, 1.0, 1.0, 0.0, "")
        Dim sTempfile As String = IO.Path.GetTempFileName


        ' iFileSize bounds the main loop, so an empty file leaves the list empty.
        oBin = New BinaryParser(m_Defaults.ImportFileName)
        iFileSize = oBin.size
        If iFileSize <> 0 Then
            ' Each pass must move CurrentPosition forward; FORM and MC4D move it only by their
            ' header reads, which is enough for the loop to go on.
            While oBin.CurrentPosition < iFileSize
                Dim sChunk As String = ""
                Dim iChunkSize As Integer
                sChunk = oBin.ReadChunkHead
                ' MC4D is a marker with no size field after it, so its size is set to 0 and no
                ' bytes are skipped for it.
                If sChunk <> "MC4D" Then : iChunkSize = oBin.Read4ByteChunkSize
                    ' Odd sizes are padded to even, so 7 becomes 8 and the skip lands on the next
                    ' chunk head.
                    If iChunkSize Mod 2 <> 0 Then
                        OddChunksize = True
                        iChunkSize += 1
                    Else
                        OddChunksize = False
                    End If
                Else
                    iChunkSize = 0
                End If
                ' A negative size can't be skipped by, so parsing stops here and the objects
                ' already finished are kept.
                If iChunkSize < 0 Then Exit While
                Main.sysMessages.AddDebug("Chunk: " & sChunk & ", Size: " & iChunkSize & " (Odd:" & OddChunksize & ")")

                Select Case sChunk
                    ' No skip is done for FORM, so the chunks inside it are read by the following
                    ' passes of this loop.
                    Case "FORM"
                    Case "MC4D"
                    Case "PLTF"
                        ' The platform code is read as a four-byte value and only logged.
                        Select Case CInt(oBin.Read4ByteChunkSize)
                            Case 1
                                Main.sysMessages.AddDebug("Platform: Windows")
                            Case 2
                                Main.sysMessages.AddDebug("Platform: Mac")
                            Case 4
                                Main.sysMessages.AddDebug("Platform: Unix")
                            Case Else
                                Main.sysMessages.AddDebug("Platform: N/A")
                        End Select
                    ' Reads two two-byte values and logs them; the position moves only by those
                    ' four bytes.
                    Case "MAT4"
                        Dim iID As Integer
                        Dim iSize As Integer
                        iID = oBin.Read2ByteChunkSize
                        iSize = oBin.Read2ByteChunkSize
                        Main.sysMessages.AddDebug("Chunk ID: " & iID & ", Sub Chunk Size: " & iSize)

                    Case "OBJS"
                        Dim iSeekEnd As Integer
                        ' The previous object is stored only when it holds both vertices and
                        ' polygons, so an object without faces is dropped at this point.
                        If iVertexCount > 0 And iPolyCount > 0 Then
                            ' A nameless object is named after the file plus its future position
                            ' in the list, so "cube" with two objects stored becomes "cube3".
                            If oV.Name = "" Then oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & (m_VOBJList.Count + 1)
                            m_VOBJList.Add(oV)
                            iVertexOffset += iVertexCount
                        End If
                        oV = New Objects.VOBJ
                        oV.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
                        oV.FX = "Vector"
                        oV.Name = ""
                        ' A new VColor is built from the current RGB and alpha so the new object
                        ' doesn't change the previous object's colour instance.
                        Dim sa As Integer = WorkColor.Alpha
                        WorkColor = New Objects.VColor(1, WorkColor.R, WorkColor.G, WorkColor.B, "")
                        WorkColor.Alpha = sa
                        oV.Colors.AddByRef(WorkColor)

                        mTranslate = New Objects.VVertex(0, 0.0, 0.0, 0.0, "")
                        mScale = New Objects.VVertex(1, 1.0, 1.0, 0.0, "")

                        iVertexCount = 0
                        iPolyCount = 0
                        ' The end of the sub-chunk area is limited to the file end: with position
                        ' 100, size 500 and file size 400 it becomes 100 + Min(500, 300) = 400.
                        iSeekEnd = oBin.CurrentPosition + Math.Min(iChunkSize, Math.Max(0, iFileSize - oBin.CurrentPosition))
                        ReadSubChunks(iSeekEnd)

                    Case Else
                        ' Unknown chunks are skipped by their padded size.
                        oBin.CurrentPosition += iChunkSize
                End Select

            End While
        End If
        ' The last object is stored after the loop ends, since no further OBJS chunk will store
        ' it; the same both-counts rule applies.
        If iVertexCount > 0 And iPolyCount > 0 Then
            If oV.Name = "" Then oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & (m_VOBJList.Count + 1)
            m_VOBJList.Add(oV)
            iVertexOffset += iVertexCount
            iVertexCount = 0
            iPolyCount = 0
        End If
    End Sub

    ''' <summary>
    ''' Reads the sub-chunks of one object until SeekStop and adds their data to oV. A sub-chunk
    ''' whose contents fail the index checks ends the whole call with the position set to SeekStop,
    ''' so Convert goes on with the next top-level chunk.
    ''' </summary>
    Private Sub ReadSubChunks(ByVal SeekStop As Integer)
        ' SeekStop is compared with False, which VB converts to 0, so an end position of 0 returns
        ' at once.
        If SeekStop = False Then Exit Sub
        Dim iSubChunkSize As Integer
        Dim sSubChunk As String = ""

        While oBin.CurrentPosition < SeekStop
            sSubChunk = oBin.ReadChunkHead
            ' Every sub-chunk has a four-byte size, padded to even in the same way as the
            ' top-level chunks.
            iSubChunkSize = oBin.Read4ByteChunkSize
            If iSubChunkSize Mod 2 <> 0 Then
                OddChunksize = True
                iSubChunkSize += 1
            Else
                OddChunksize = False
            End If
            ' With a negative size the rest of this object's area is dropped by jumping to
            ' SeekStop.
            If iSubChunkSize < 0 Then
                oBin.CurrentPosition = SeekStop
                Exit While
            End If
            Main.sysMessages.AddDebug("Sub Chunk: " & sSubChunk & ", Size: " & iSubChunkSize & " (Odd:" & OddChunksize & ")")
            Select Case sSubChunk
                ' The colour is stored as one leading byte, which is skipped, and then one byte
                ' each for red, green and blue.
                Case "COLR"
                    Dim Red As Integer
                    Dim Green As Integer
                    Dim Blue As Integer
                    Dim bColor As VOBJClasses.Objects.VColor
                    Dim oTmpCol As VOBJClasses.Objects.VColor


                    ' The leading byte is read and discarded; the colour uses only the three bytes
                    ' after it.
                    oBin.ReadByte()
                    Red = oBin.ReadByte()
                    Green = oBin.ReadByte()
                    Blue = oBin.ReadByte()
                    Main.sysMessages.AddDebug("Color: R=" & Red & ", G:" & Green & ", B:" & Blue)

                    bColor = New Objects.VColor(oV.ColorCount + 1, Red, Green, Blue, "")
                    oV.Colors.AddByRef(bColor)
                    ' Find returns the entry the colour list holds for this colour, which is the
                    ' one used from here on.
                    oColor = oV.Colors.Find(bColor)

                    oTmpCol = New Objects.VColor(1, 255, 255, 255, "")
                    oTmpCol = oV.Colors.Find(bColor)

                    ' When the found colour differs by ID from WorkColor, it becomes WorkColor.
                    ' Polygons already made for this object are recoloured too, so one COLR after
                    ' the faces still colours the whole object.
                    If oTmpCol.ID(False) <> WorkColor.ID(False) Then
                        oV.Colors.AddByRef(oTmpCol)
                        WorkColor = oTmpCol
                        If iPolyCount > 0 Then
                            For i = 0 To oV.Surfaces.Count - 1
                                oV.Surfaces.Item(i).Color = WorkColor
                            Next
                        End If

                    End If

                ' Position comes as three four-byte values. Each non-zero value is divided by
                ' 65536, passed through shiftb and rounded to 12 decimals by a string round trip,
                ' while zero stays exactly 0.
                Case "POSI"
                    Dim sX As String
                    Dim sY As String
                    Dim sZ As String
                    Dim fX As Double
                    Dim fY As Double
                    Dim fZ As Double

                    sX = oBin.Read4ByteChunkSize
                    sY = oBin.Read4ByteChunkSize
                    sZ = oBin.Read4ByteChunkSize
                    If sX = 0 Then
                        fX = 0.0
                    Else
                        ' For example, a raw value of 98304 gives 98304 / 65536 = 1.5 before
                        ' shiftb is applied.
                        fX = CDbl(oBin.shiftb(sX / 65536).ToString("F12"))
                    End If
                    If sY = 0 Then
                        fY = 0.0
                    Else
                        fY = CDbl(oBin.shiftb(sY / 65536).ToString("F12"))
                    End If
                    If sZ = 0 Then
                        fZ = 0.0
                    Else
                        fZ = CDbl(oBin.shiftb(sZ / 65536).ToString("F12"))
                    End If
                    Main.sysMessages.AddDebug("Position = " & fX & "," & fY & "," & fZ)
                    mTranslate.X = fX
                    mTranslate.Y = fY
                    mTranslate.Z = fZ

                ' Size uses the same three-value decoding as POSI, and the result goes into
                ' mScale.
                Case "SIZE"
                    Dim sX As String
                    Dim sY As String
                    Dim sZ As String
                    Dim fX As Double
                    Dim fY As Double
                    Dim fZ As Double

                    sX = oBin.Read4ByteChunkSize
                    sY = oBin.Read4ByteChunkSize
                    sZ = oBin.Read4ByteChunkSize
                    If sX = 0 Then
                        fX = 0.0
                    Else
                        fX = CDbl(oBin.shiftb(sX / 65536).ToString("F12"))
                    End If
                    If sY = 0 Then
                        fY = 0.0
                    Else
                        fY = CDbl(oBin.shiftb(sY / 65536).ToString("F12"))
                    End If
                    If sZ = 0 Then
                        fZ = 0.0
                    Else
                        fZ = CDbl(oBin.shiftb(sZ / 65536).ToString("F12"))
                    End If

                    Main.sysMessages.AddDebug("Size = " & fX & "," & fY & "," & fZ)
                    mScale.X = fX
                    mScale.Y = fY
                    mScale.Z = fZ

                ' Three axis vectors of three values each are decoded like POSI; they are only
                ' logged and change nothing in the object.
                Case "AXIS"
                    Dim sName As String = ""
                    Dim sX As String
                    Dim sY As String
                    Dim sZ As String
                    Dim fX As Double
                    Dim fY As Double
                    Dim fZ As Double
                    Main.sysMessages.AddDebug("AXIS!")
                    For i = 0 To 2
                        Select Case i
                            Case 0
                                sName = "xAxis"
                            Case 1
                                sName = "yAxis"
                            Case 2
                                sName = "zAxis"
                        End Select

                        sX = oBin.Read4ByteChunkSize
                        sY = oBin.Read4ByteChunkSize
                        sZ = oBin.Read4ByteChunkSize
                        If sX = 0 Then
                            fX = 0.0
                        Else
                            fX = CDbl(oBin.shiftb(sX / 65536).ToString("F12"))
                        End If
                        If sY = 0 Then
                            fY = 0.0
                        Else
                            fY = CDbl(oBin.shiftb(sY / 65536).ToString("F12"))
                        End If
                        If sZ = 0 Then
                            fZ = 0.0
                        Else
                            fZ = CDbl(oBin.shiftb(sZ / 65536).ToString("F12"))
                        End If

                        Main.sysMessages.AddDebug(sName & " = " & fX & "," & fY & "," & fZ)
                    Next

                ' Two two-byte values are read, and the first is logged as the shape kind; 0, 2
                ' and 5 have names in the log.
                Case "SHAP"
                    Dim lSizeL As Integer
                    Dim lSizeS As Integer
                    lSizeS = oBin.Read2ByteChunkSize
                    lSizeL = oBin.Read2ByteChunkSize
                    Select Case lSizeS
                        Case 0
                            Main.sysMessages.AddDebug("Shape: Sphere : " & lSizeS)
                        Case 2
                            Main.sysMessages.AddDebug("Shape: Axis (Mesh) : " & lSizeS)
                        Case 5
                            Main.sysMessages.AddDebug("Shape: Ground : " & lSizeS)
                        Case Else
                            Main.sysMessages.AddDebug("Shape: N/A: " & lSizeS)
                    End Select

                ' TRAN is skipped whole by its padded size.
                Case "TRAN"
                    oBin.CurrentPosition += iSubChunkSize

                ' The name string is read from where the sub-chunk starts. The position is then
                ' set from that start plus the padded size, so the string reader's own byte use
                ' can't put later reads out of line.
                Case "NAME"
                    Dim s1 As String
                    Dim iStart As Integer
                    iStart = oBin.CurrentPosition
                    s1 = oBin.ReadString(True, True, -1)
                    If s1 <> "" Then oV.Name = s1 : Main.sysMessages.AddDebug("Name=" & s1)
                    ' An empty name leaves any earlier name in place, and the skip still happens.
                    oBin.CurrentPosition = iStart + iSubChunkSize

                ' A two-byte count is followed by three four-byte values per vertex, decoded like
                ' POSI; vertex IDs start at 0 within each object.
                Case "PNTS"
                    Dim i As Integer
                    iExpectedVertexCount = CInt(oBin.Read2ByteChunkSize)
                    Main.sysMessages.AddDebug("Vertex Count=" & iExpectedVertexCount)
                    Dim sX As String
                    Dim sY As String
                    Dim sZ As String
                    Dim fX As Double
                    Dim fY As Double
                    Dim fZ As Double
                    Dim v1 As Objects.VVertex
                    ' A count of 0 reads no vertices, and iVertexCount only grows here, which is
                    ' the limit EDGE checks indices against.
                    For i = 0 To iExpectedVertexCount - 1
                        sX = oBin.Read4ByteChunkSize
                        sY = oBin.Read4ByteChunkSize
                        sZ = oBin.Read4ByteChunkSize
                        If sX = 0 Then
                            fX = 0.0
                        Else
                            fX = CDbl(oBin.shiftb(sX / 65536).ToString("F12"))
                        End If
                        If sY = 0 Then
                            fY = 0.0
                        Else
                            fY = CDbl(oBin.shiftb(sY / 65536).ToString("F12"))
                        End If
                        If sZ = 0 Then
                            fZ = 0.0
                        Else
                            fZ = CDbl(oBin.shiftb(sZ / 65536).ToString("F12"))
                        End If
                        Main.sysMessages.AddDebug("Vertex #" & i & "=" & fX & "," & fY & "," & fZ)
                        ' Vertices keep the decoded values as read; mTranslate and mScale are not
                        ' applied to them here.
                        v1 = New Objects.VVertex(i, fX, fY, fZ, "")
                        oV.Points.AddByRef(v1)
                        iVertexCount += 1
                    Next

                ' A two-byte count is followed by two two-byte vertex indices per edge, which
                ' refer to vertices of the current object.
                Case "EDGE"
                    Dim p1 As Integer
                    Dim p2 As Integer
                    Dim i As Integer
                    Dim ed As Objects.Edge
                    iExpectedEdgeCount = CInt(oBin.Read2ByteChunkSize)
                    Main.sysMessages.AddDebug("Edge Count=" & iExpectedEdgeCount)
                    For i = 0 To iExpectedEdgeCount - 1
                        p1 = CInt(oBin.Read2ByteChunkSize)
                        p2 = CInt(oBin.Read2ByteChunkSize)
                        Main.sysMessages.AddDebug("Edge #" & i & " = " & p1 & ", " & p2)

                        ' One index outside 0 to iVertexCount - 1 ends the whole object's
                        ' sub-chunk reading, so the FACE data after it is never read.
                        If p1 < 0 Or p1 >= iVertexCount Or p2 < 0 Or p2 >= iVertexCount Then
                            oBin.CurrentPosition = SeekStop
                            Exit Sub
                        End If

                        ' The edge ID is the edge count before adding, so IDs run 0, 1, 2 in file
                        ' order, and FACE indexes edges in that order.
                        ed = New Objects.Edge(oV.EdgeCount, oV.Points(p1, True), oV.Points(p2, True), "")
                        oV.Edges.AddByRef(ed)
                        iEdgeCount += 1
                    Next
                ' Each face is three two-byte edge indices. Two faces in a row that share an edge,
                ' with the right vertex order, become one quad, and any other face becomes a
                ' triangle whose fourth vertex repeats the first.
                Case "FACE"
                    Dim IsQuad As Boolean = True
                    Dim FoundMore As Boolean = False
                    Dim e1 As Integer
                    Dim e2 As Integer
                    Dim e3 As Integer
                    Dim ed1 As Objects.Edge
                    Dim ed2 As Objects.Edge
                    Dim ed3 As Objects.Edge
                    Dim in1 As Integer
                    Dim in2 As Integer
                    Dim in3 As Integer
                    Dim sDEBUG As String = ""
                    Dim s1 As String = ""
                    Dim s2 As String = ""
                    Dim s3 As String = ""

                    iExpectedPolyCount = CInt(oBin.Read2ByteChunkSize)
                    Main.sysMessages.AddDebug("Poly Count=" & iExpectedPolyCount)
                    Dim vt4 As Objects.VVertex = Nothing
                    Dim vt As Objects.VVertex = Nothing
                    Dim vt2 As Objects.VVertex = Nothing
                    Dim vt4B As Objects.VVertex = Nothing
                    Dim i As Integer

                    ' i may be raised inside the loop when a quad uses up the next face, and the
                    ' For step then moves past that face.
                    For i = 0 To iExpectedPolyCount - 1
                        IsQuad = True
                        FoundMore = False
                        sDEBUG = ""

                        e1 = CInt(oBin.Read2ByteChunkSize)
                        e2 = CInt(oBin.Read2ByteChunkSize)
                        e3 = CInt(oBin.Read2ByteChunkSize)

                        ' Except on the last face, the next face's three edges are read ahead to
                        ' test for a quad; the last face is always a triangle.
                        If i < iExpectedPolyCount - 1 Then
                            in1 = CInt(oBin.Read2ByteChunkSize)
                            in2 = CInt(oBin.Read2ByteChunkSize)
                            in3 = CInt(oBin.Read2ByteChunkSize)
                            FoundMore = True
                            ' A quad is possible only when this face's third edge is the next
                            ' face's first edge.
                            If e3 <> in1 Then
                                IsQuad = False
                            End If
                        Else
                            IsQuad = False
                        End If

                        ' Every edge index read, including the look-ahead ones, must exist in
                        ' oV.Edges; one bad index ends the object's sub-chunk reading at SeekStop.
                        If Not IsEdgeIndex(e1) Or Not IsEdgeIndex(e2) Or Not IsEdgeIndex(e3) Or
                           (FoundMore And (Not IsEdgeIndex(in1) Or Not IsEdgeIndex(in2) Or Not IsEdgeIndex(in3))) Then
                            oBin.CurrentPosition = SeekStop
                            Exit Sub
                        End If

                        ed1 = oV.Edges.Item(e1)
                        ed2 = oV.Edges.Item(e2)
                        ed3 = oV.Edges.Item(e3)

                        s1 = ed1.P1 & vbTab & ed1.P2
                        s2 = ed2.P1 & vbTab & ed2.P2
                        s3 = ed3.P1 & vbTab & ed3.P2

                        ' With edges e1=(0,1), e2=(2,0), e3=(1,2) and a next face whose second
                        ' edge is (3,0), the test below holds and the quad is built from vertices
                        ' 0, 1, 2, 3.
                        If IsQuad = True And FoundMore = True Then
                            Dim ed1B As Objects.Edge
                            Dim ed2B As Objects.Edge
                            Dim ed3B As Objects.Edge
                            ed1B = oV.Edges.Item(in1)
                            ed2B = oV.Edges.Item(in2)
                            ed3B = oV.Edges.Item(in3)
                            ' The quad is accepted only when e1 starts where the next face's
                            ' second edge ends, e2 starts where e3 ends, and e1's end is not that
                            ' edge's start; otherwise a triangle is made.
                            If ed1.P1 = ed2B.P2 And ed2.P1 = ed3.P2 And Not (ed1.P2 = ed2B.P1) Then
                                vt4 = oV.Edges.Item(e1).P1V
                                vt = oV.Edges.Item(e1).P2V
                                vt2 = oV.Edges.Item(e2).P1V
                                vt4B = oV.Edges.Item(in2).P1V
                                ' The look-ahead bytes are not rewound here, because the next face
                                ' has been used up inside this quad.
                                i += 1
                                sDEBUG = "Quad Poly Made #" & i & " = " & ed1.P1 & ", " & ed1.P2 & ", " & ed2.P1 & ", " & ed2B.P1


                            Else
                                IsQuad = False

                            End If
                        End If
                        ' The first two vertices are e1's ends. The third is the first end of e2,
                        ' then of e3, that is not on e1: for e1=(0,1), e2=(1,2), e3=(2,0) that is
                        ' vertex 2, giving the triangle 0, 1, 2, 0.
                        If Not IsQuad Then
                            vt4 = oV.Edges.Item(e1).P1V
                            vt = oV.Edges.Item(e1).P2V
                            ' If every end of e2 and e3 lies on e1, the last choice, the second
                            ' end of e3, is used.
                            If ed2.P1 <> ed1.P1 And ed2.P1 <> ed1.P2 Then
                                vt2 = oV.Edges.Item(e2).P1V
                            ElseIf ed2.P2 <> ed1.P1 And ed2.P2 <> ed1.P2 Then
                                vt2 = oV.Edges.Item(e2).P2V
                            ElseIf ed3.P1 <> ed1.P1 And ed3.P1 <> ed1.P2 Then
                                vt2 = oV.Edges.Item(e3).P1V
                            Else
                                vt2 = oV.Edges.Item(e3).P2V
                            End If
                            ' The fourth corner repeats the first, so the triangle is stored in
                            ' the same four-vertex Polygon as a quad.
                            vt4B = vt4
                            If FoundMore Then
                                ' The three look-ahead indices, 6 bytes in all, are given back so
                                ' the next pass reads that face again as its own face.
                                oBin.CurrentPosition -= 6
                            End If
                            sDEBUG = "Poly# " & i & vbTab & e1 & "|" & s1 & "," & e2 & "|" & s2 & "," & e3 & "|" & s3 & ";"
                            sDEBUG &= "Point" & vbTab & vt4.ID & " " & vt.ID & " " & vt2.ID & " " & vt4.ID

                        End If


                        Main.sysMessages.AddDebug(sDEBUG)

                        ' Each polygon takes the current WorkColor, its alpha and the default
                        ' shadow setting, and its ID is the count of polygons before it.
                        Dim oP As New Objects.Polygon(oV.PolyCount, vt4, vt, vt2, vt4B, WorkColor, WorkColor.Alpha, m_Defaults.Shadow, "")
                        oV.Surfaces.AddByRef(oP)
                        iPolyCount += 1
                    Next


                ' CLST and VTRN, like any unknown sub-chunk, are skipped by their padded size.
                Case "CLST"
                    oBin.CurrentPosition += iSubChunkSize
                Case "VTRN"
                    oBin.CurrentPosition += iSubChunkSize
                Case Else
                    oBin.CurrentPosition += iSubChunkSize
            End Select
            ' The Windows Forms message queue is run once per sub-chunk so the interface keeps
            ' responding during long reads.
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>
    ''' Edge indices are valid from 0 to EdgeCount - 1 of the current object, so with 3 edges index
    ''' 3 fails.
    ''' </summary>
    Private Function IsEdgeIndex(ByVal idx As Integer) As Boolean
        Return idx >= 0 AndAlso idx < oV.EdgeCount
    End Function

    ''' <summary>
    ''' Format description built by the base class and hidden from editor lists; it marks the format
    ''' as binary.
    ''' </summary>
    <Serializable()> <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Friend Class Definition
        Inherits Structures.InputFormatDefinition

        Sub New()
            MyBase.New()
            FormatType = VOBJClasses.Enums.FormatType.Binary
        End Sub

    End Class
End Class
End Namespace
