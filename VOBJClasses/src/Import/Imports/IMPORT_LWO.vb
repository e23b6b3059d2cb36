Imports System.IO
Imports System.ComponentModel
Imports VOBJClasses.Objects
Imports VOBJClasses.Tools
Imports VOBJClasses.Support
Imports VOBJClasses.Import.Definitions

Namespace Import.Imports
    ''' <summary>
    ''' Reads a LightWave LWOB binary file chunk by chunk into one VOBJ mesh. Points become
    ''' vertices, polygons reference them by index, and surface chunks recolor the polygons that
    ''' name them. The finished mesh is then handed to the base class for post-processing.
    ''' </summary>
    <Serializable()> Public Class Import_LWO
        Inherits VOBJClasses.Import.Imports.ImportBase

        ''' <summary>
        ''' Mesh being built by Convert; ReadSubChunks also adds colors to it.
        ''' </summary>
        Private oV As New VOBJ
        ''' <summary>
        ''' Reader over the import file; its CurrentPosition is the shared cursor that Convert and
        ''' ReadSubChunks both advance.
        ''' </summary>
        Private oBin As BinaryParser
        ''' <summary>
        ''' Vertices and polygons read in the current conversion; both must be above zero for the
        ''' mesh to be kept.
        ''' </summary>
        Private iVertexCount As Integer = 0
        Private iPolyCount As Integer = 0
        ''' <summary>
        ''' Counts the SURF chunks seen, starting at 1 for the first, and is compared with the
        ''' surface number stored for each polygon.
        ''' </summary>
        Private iMatCount As Integer = 0
        Private iVertexOffset As Integer = 0

        Private m_Defaults As ImportDefaults
        Private m_InFileName As String = ""
        Private m_isFormat As Boolean = False

        Private DifColors As List(Of VOBJClasses.Base.Color)
        Private DifOpaque As List(Of Integer)
        Private DefaultColor As New VOBJClasses.Base.Color(255, 255, 255, 255)

        ''' <summary>
        ''' Fallback color given to every polygon as it is read; Convert rebuilds it from the
        ''' defaults' color and alpha.
        ''' </summary>
        Private WorkColor As New VColor(1, 255, 255, 255, "")
        ''' <summary>
        ''' Surface number of each polygon read, in the same order the polygons were added to
        ''' oV.AnyPolygons, so index i here belongs to polygon i.
        ''' </summary>
        Private SurfaceList As List(Of Integer)

        ''' <summary>
        ''' Per-surface state cleared at each SURF chunk and filled by ReadSubChunks: the color from
        ''' COLR and the alpha from TRAN, where -1 means no TRAN was seen.
        ''' </summary>
        Private oColor As VColor = Nothing
        Private iColorID As Integer = -1
        Private Transp As Integer = -1

        Private outfile As System.IO.StreamWriter


        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Lightwave V4-5.6 Binary"
            End Get
        End Property

        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "LWO|LWB|LW"
            End Get
        End Property

        Public Overrides ReadOnly Property Myself() As VOBJClasses.Import.Imports.ImportBase
            Get
                Return Me
            End Get
        End Property

        Public Overrides ReadOnly Property VOBJList() As VOBJClasses.Lists.VOBJList
            Get
                Return m_VOBJList
            End Get
        End Property

        Public Overrides ReadOnly Property isBinary() As Boolean
            Get
                Return True
            End Get
        End Property


        Public Overrides ReadOnly Property Priority() As Integer
            Get
                Return 100
            End Get
        End Property

        ''' <summary>
        ''' Matches when the first 30 characters contain both FORM and LWOB, ignoring case; an empty
        ''' argument repeats the last cached result. A match sets m_isFormat and returns the format
        ''' name, otherwise Nothing is returned.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim bTest As Boolean = False
                Dim tempstring As String = Me.FormatName
                If str = "" Then
                    bTest = m_isFormat
                Else
                    Dim sTest As String = Left(str, 30)
                    If InStr(sTest, "FORM", CompareMethod.Text) > 0 And InStr(sTest, "LWOB", CompareMethod.Text) > 0 Then
                        bTest = True
                    End If
                End If
                If (bTest = True) Then
                    m_isFormat = True
                    Return tempstring
                End If
                Return Nothing
            End Get
        End Property


        Public Property Defaults()
            Get
                Return m_Defaults
            End Get
            Set(ByVal value)
                m_Defaults = CType(value, ImportDefaults)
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
        ''' Runs the whole import at once. The file name goes into the defaults, detection uses the
        ''' defaults' ImportData, and a recognized file is converted and post-processed here, so the
        ''' caller only needs to read VOBJList.
        ''' </summary>
        Sub New(ByVal in3 As String, Optional ByRef Def As ImportDefaults = Nothing, Optional ByVal outfile As String = "")
            If Not Def Is Nothing Then
                m_Defaults = Def
            Else
                m_Defaults = New ImportDefaults()
            End If
            m_Defaults.ImportFileName = in3

            m_VOBJList = New VOBJClasses.Lists.VOBJList
            If Not isFormat(m_Defaults.ImportData) Is Nothing Then
                m_isFormat = True
            End If

            If m_isFormat = True Then
                Convert()
                If m_VOBJList.Count > 0 Then
                    Me.SetVOBJList(m_VOBJList)
                    Me.SetDefaults(m_Defaults)
                    ' PostProcessing works on what SetVOBJList and SetDefaults passed to the base
                    ' class, so those two calls must come first.
                    Me.PostProcessing()
                    ' COPY OF VOBJList AFTER POSTPROCESSING DONE
                    m_VOBJList = MyBase.VOBJList
                    VOBJClasses.Main.sysMessages.AddInfo("File processing done.")
                Else
                    VOBJClasses.Main.sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            End If
        End Sub


        ''' <summary>
        ''' Builds an idle importer; nothing is read until Import is called.
        ''' </summary>
        Sub New()
            ObjDev = New Import_GVO.Definition
            m_VOBJList = New VOBJClasses.Lists.VOBJList
        End Sub


        Overrides Function Import(ByVal Def As ImportDefaults) As VOBJClasses.Lists.VOBJList
            m_Defaults = Def
            ' Cleared first because isFormat with empty ImportData returns this cached flag, which
            ' would otherwise carry over an earlier file's result.
            m_isFormat = False
            If Not isFormat(m_Defaults.ImportData) Is Nothing Then
                m_isFormat = True
            End If

            If m_isFormat = True Then
                m_VOBJList = New VOBJClasses.Lists.VOBJList
                Convert()
                If m_VOBJList.Count > 0 Then
                    Me.SetVOBJList(m_VOBJList)
                    Me.SetDefaults(m_Defaults)
                    Me.PostProcessing()
                    ' COPY OF VOBJList AFTER POSTPROCESSING DONE
                    m_VOBJList = MyBase.VOBJList
                    VOBJClasses.Main.sysMessages.AddInfo("File processing done.")
                Else
                    VOBJClasses.Main.sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            Else
                ' Nothing marks an unrecognized file, while a recognized file with no usable data
                ' gives an empty list.
                m_VOBJList = Nothing
            End If
            Return m_VOBJList
        End Function


        ''' <summary>
        ''' Walks the top-level chunks in file order; an oVobj passed in becomes the target mesh,
        ''' otherwise a new one is made. PNTS must come before POLS, since polygons resolve their
        ''' indices against oV.Points, and POLS must come before SURF, since a SURF chunk only
        ''' recolors polygons already read.
        ''' </summary>
        Sub Convert(Optional ByVal oVobj As VOBJ = Nothing)
            If Not oVobj Is Nothing Then
                Me.oV = oVobj
            Else
                oV = New VOBJ
            End If

            SurfaceList = New List(Of Integer)

            ' A blank or missing file ends the conversion with nothing added to m_VOBJList.
            If m_Defaults.ImportFileName = "" Or File.Exists(m_Defaults.ImportFileName) = False Then
                Return
            End If

            iMatCount = 0
            iPolyCount = 0
            iVertexCount = 0

            oV.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
            oV.FX = "Vector"
            oV.Name = ""
            oV.AutoDeDupe = False

            ' Color ID 1 is the default color every polygon starts with, until a SURF chunk
            ' changes it.
            WorkColor = New VColor(1, m_Defaults.Color, "")
            WorkColor.Alpha = m_Defaults.Alpha
            oV.Colors.AddByRef(WorkColor)

            Dim outfile As String = ""

            oBin = New BinaryParser(m_Defaults.ImportFileName)
            Dim Size As Integer = oBin.size

            If Size <> 0 Then
                While oBin.CurrentPosition < Size
                    Dim ChunkID As String = oBin.ReadChunkHead
                    Dim ChunkSize As Integer

                    ' LWOB is the form type right after the FORM size and has no size field of its
                    ' own, so reading one here would shift every later chunk.
                    If ChunkID <> "LWOB" Then
                        ChunkSize = oBin.Read4ByteChunkSize
                    Else
                        ChunkSize = 0
                    End If
                    ' A negative size, or one running past the end of the file, stops parsing.
                    ' FORM is exempt, and because its body is not skipped, its contents are then
                    ' read as top-level chunks.
                    If ChunkSize < 0 OrElse (ChunkID <> "FORM" AndAlso ChunkSize > Size - oBin.CurrentPosition) Then
                        Exit While
                    End If
                    Select Case ChunkID
                        Case "FORM"
                        ' form skip
                        Case "LWOB"
                        'lwob skip
                        Case "PNTS"
                            ' Each point is three 4-byte floats, 12 bytes, so a 36-byte chunk
                            ' gives 3 points. Indices restart at 0 for each PNTS chunk.
                            Dim PointCount As Integer = ChunkSize / 12
                            For i As Integer = 0 To PointCount - 1
                                ' Formatting with F8 and parsing back rounds each coordinate to 8
                                ' decimal places.
                                Dim x As Double = CDbl(oBin.ReadFloat32Rev.ToString("F8"))
                                ' The second value in the file is stored as z and the third as y,
                                ' so the file's second and third axes are swapped.
                                Dim z As Double = CDbl(oBin.ReadFloat32Rev.ToString("F8"))
                                Dim y As Double = CDbl(oBin.ReadFloat32Rev.ToString("F8"))
                                Dim str = New VVertex(i, x, y, z, "")
                                oV.Points.AddByRef(str)
                                iVertexCount += 1
                            Next
                        Case "SRFS"
                            ' Surface names are skipped here; each SURF chunk reads its own name.
                            oBin.CurrentPosition += ChunkSize
                        Case "POLS"
                            Dim IDNumber As Integer
                            Dim NoOfPoints As Integer
                            Dim PointStr As String
                            ' End offset of this chunk; polygons are read until the cursor reaches
                            ' it.
                            Dim PoesstionCheck As Integer = oBin.CurrentPosition + ChunkSize

                            While oBin.CurrentPosition < PoesstionCheck
                                ' Each polygon record is a 2-byte vertex count, that many 2-byte
                                ' point indices, then a 2-byte surface number. For example, count
                                ' 3, indices 0, 1, 2 and surface 1 take 10 bytes and give PointStr
                                ' "0,1,2".
                                NoOfPoints = oBin.Read2ByteChunkSize

                                PointStr = ""
                                For j As Integer = 0 To NoOfPoints - 1
                                    Dim PointID As Integer = oBin.Read2ByteChunkSize
                                    PointStr += CStr(PointID)
                                    If j < NoOfPoints - 1 Then
                                        PointStr += ","
                                    End If
                                Next

                                Dim myPoly As Anypolygon
                                ' The comma-separated index string is resolved against the points
                                ' already in oV.Points.
                                myPoly = New Anypolygon(PointStr, oV.Points, False, 0, ",", "", Nothing)
                                myPoly.Color = WorkColor
                                myPoly.Alpha = WorkColor.Alpha
                                myPoly.ID = iPolyCount
                                iPolyCount += 1
                                oV.AnyPolygons.AddByRef(myPoly)
                                ' Lets pending window messages run so the interface stays
                                ' responsive on large files.
                                System.Windows.Forms.Application.DoEvents()
                                IDNumber = oBin.Read2ByteChunkSize
                                'Surface ID of Surfaces number => it will normaly be read in follow "SURF" Chunk
                                SurfaceList.Add(IDNumber)

                            End While
                        Case "SURF"
                            ' Position just after the chunk size, so SeekStop + ChunkSize is the
                            ' end of this surface's sub-chunks.
                            Dim SeekStop As Integer = oBin.CurrentPosition
                            oColor = Nothing
                            Transp = -1
                            iColorID = -1
                            Dim SurfaceName As String = oBin.ReadString(True)
                            ' The Nth SURF chunk gets number N, which is what the polygons'
                            ' surface numbers are matched against.
                            iMatCount += 1
                            ReadSubChunks(SeekStop + ChunkSize)
                            ' Without a COLR sub-chunk the surface changes nothing, even if TRAN
                            ' was present.
                            If Not oColor Is Nothing Then
                                If Transp <> -1 Then
                                    oColor.Alpha = Transp
                                End If
                                For i As Integer = 0 To SurfaceList.Count - 1

                                    ' Example: in the second SURF chunk iMatCount is 2, so every
                                    ' polygon recorded with surface 2 gets this color and, if TRAN
                                    ' was read, its alpha.
                                    If SurfaceList(i) = iMatCount Then
                                        If Transp <> -1 Then
                                            oV.AnyPolygons(i).Alpha = Transp
                                        End If
                                        ' Find returns the instance held in oV.Colors, so the
                                        ' polygons share the stored color object.
                                        oV.AnyPolygons(i).Material = oV.Colors.Find((oColor))
                                        oV.AnyPolygons(i).Color = oV.Colors.Find((oColor))
                                    End If
                                Next
                            End If
                        Case Else
                            oBin.CurrentPosition += ChunkSize
                    End Select
                End While
            End If

            ' The mesh is kept only if it has both vertices and polygons; an unnamed mesh from
            ' cube.lwo with an empty list becomes cube1.
            If iVertexCount > 0 And iPolyCount > 0 Then
                If oV.Name = "" Then
                    oV.Name = Path.GetFileNameWithoutExtension(Me.m_Defaults.ImportFileName) & CStr(Me.m_VOBJList.Count + 1)
                End If
                m_VOBJList.Add(oV)
                iVertexOffset += iVertexCount
                iVertexCount = 0
                iPolyCount = 0
            End If
        End Sub


        ''' <summary>
        ''' Reads SURF sub-chunks up to the absolute offset SeekStop; unlike top-level chunks, their
        ''' sizes are 2 bytes.
        ''' </summary>
        Private Sub ReadSubChunks(ByVal SeekStop As Integer)

            If SeekStop <> 0 Then

                While oBin.CurrentPosition < SeekStop
                    Dim ChunkID As String = oBin.ReadChunkHead
                    Dim ChunkSize As Integer = oBin.Read2ByteChunkSize


                    Select Case ChunkID

                        Case "COLR"
                            ' COLR holds red, green and blue bytes followed by a fourth byte,
                            ' which is read and discarded so the cursor lands on the next
                            ' sub-chunk.
                            Dim iRed As Integer = oBin.ReadByte
                            Dim iGreen As Integer = oBin.ReadByte
                            Dim iBlue As Integer = oBin.ReadByte
                            ' The new color takes the next ID after those already in the mesh.
                            Dim c As New VColor(oV.ColorCount + 1, iRed, iGreen, iBlue, "")
                            oV.Colors.AddByRef(c)
                            oColor = oV.Colors.Find((c))
                            oBin.ReadByte()
                        Case "TRAN"
                            Dim iTran As Integer = oBin.Read2ByteChunkSize
                            ' Alpha is 255 minus the TRAN value, so TRAN 0 gives 255 and TRAN 55
                            ' gives 200.
                            Transp = 255 - iTran
                        Case "VTRN"
                            ' VTRN, DIFF, FLAG and VDIF are each read as one 2-byte value and
                            ' otherwise ignored.
                            Dim iVTran As Integer = oBin.Read2ByteChunkSize
                        Case "DIFF"
                            Dim iDiff As Integer = oBin.Read2ByteChunkSize
                        Case "FLAG"
                            Dim iFlag As Integer = oBin.Read2ByteChunkSize
                        Case "VDIF"
                            Dim iVDiff As Integer = oBin.Read2ByteChunkSize
                        Case Else
                            ' Unknown sub-chunks are skipped by their size.
                            oBin.CurrentPosition += ChunkSize
                    End Select
                    System.Windows.Forms.Application.DoEvents()
                End While

            End If

        End Sub

#Region "Definition"
        ''' <summary>
        ''' Marks this format as binary in its format definition.
        ''' </summary>
        <Serializable()> <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Friend Class Definition
            Inherits VOBJClasses.Structures.InputFormatDefinition
            Public Sub New()
                Me.FormatType = VOBJClasses.Enums.FormatType.Binary
            End Sub

        End Class
#End Region
    End Class
End Namespace
