' Reads a binary 3D-object file made of tagged chunks: a "FORM" container typed "TDDD". Each
' "DESC" object in it becomes a VOBJ with vertices, edges, polygons and a color. Import, or the
' constructor that takes a file, checks the header through isFormat. Convert then walks the
' top-level chunks, ReadSubChunks sends each object's sub-chunks to the IOB* readers, and finished
' objects go into m_VOBJList before the base class's SetVOBJList, SetDefaults and PostProcessing
' run. All readers share one BinaryParser position and the current object oV, and points must come
' before edges and edges before faces, because each later chunk indexes into the earlier one.
Imports VOBJClasses.Objects
Imports VOBJClasses.Base
Imports VOBJClasses.Enums
Imports VOBJClasses.Import.Definitions

Namespace Import.Imports
    ''' <summary>
    ''' The parsing state below is held per instance and reset only partly by Convert, so one
    ''' instance parses one file at a time.
    ''' </summary>
    <Serializable()> _
    Public Class Import_IOB
        Inherits ImportBase

#Region "    IOB Import basics"

        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Imagine 3.0"
            End Get
        End Property

        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "IOB"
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

        ''' <summary>
        ''' Agrees with the FormatType.Binary set in the nested Definition class.
        ''' </summary>
        Public Overrides ReadOnly Property isBinary() As Boolean
            Get
                Return True
            End Get
        End Property

        ''' <summary>
        ''' Returns FormatName when recognized and Nothing otherwise, so callers test the result
        ''' against Nothing rather than reading a Boolean. With an empty argument it reports the
        ''' cached m_isFormat instead of inspecting any data.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim result As Boolean = False
                Dim retval As String = Me.FormatName
                If str = "" Then
                    result = m_isFormat
                Else
                    ' Only the first 30 characters are searched, which covers the 4-byte "FORM"
                    ' tag, its 4-byte size and the "TDDD" type word. Both tags must appear, in any
                    ' case and at any place within that span.
                    Dim TeString As String = Microsoft.VisualBasic.Left(str, 30)
                    If InStr(TeString, "FORM", CompareMethod.Text) > 0 And InStr(TeString, "TDDD", CompareMethod.Text) > 0 Then
                        result = True
                    End If
                End If
                ' A match sets m_isFormat, and nothing here clears it, so a later call with an
                ' empty string keeps reporting the format as recognized.
                If result Then
                    m_isFormat = True
                    Return retval
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Overrides ReadOnly Property Priority() As Integer
            Get
                Return 100
            End Get
        End Property

        ''' <summary>
        ''' The setter casts with CType, so assigning anything that is not an ImportDefaults throws
        ''' InvalidCastException.
        ''' </summary>
        Public Property Defaults() As Object
            Get
                Return m_Defaults
            End Get
            Set(ByVal value As Object)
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

#End Region

        ''' <summary>
        ''' The object currently being filled. Convert replaces it at each DESC chunk, and the IOB*
        ''' readers write into whichever instance it holds at that moment.
        ''' </summary>
        Private oV As New VOBJ
        ''' <summary>
        ''' The single reader whose CurrentPosition every method moves. Each handler leaves it where
        ''' the next header starts.
        ''' </summary>
        Private oBin As BinaryParser
        ''' <summary>
        ''' Vertices and polygons read for the current object, reset at each DESC. An object is kept
        ''' only when both are above zero.
        ''' </summary>
        Private iVertexCount As Integer = 0
        Private iPolyCount As Integer = 0
        Private iMatCount As Integer = 0
        Private iEdgeCount As Integer = 0
        ''' <summary>
        ''' Edge count from the most recent edge chunk. Face edge indices are clamped against it by
        ''' CheckIndex.
        ''' </summary>
        Private iExpectedEdgeCount As Integer = 0
        ''' <summary>
        ''' Running total of vertices in objects already added to the list. It is not reset in
        ''' Convert.
        ''' </summary>
        Private iVertexOffset As Integer = 0
        Private m_Defaults As ImportDefaults
        Private m_InFileName As String = ""
        '   (may not be necessary - subject to deletion)
        Private m_isFormat As Boolean = False

        Private DifColors As List(Of Base.Color)
        Private DifOpaque As List(Of Integer)
        ''' <summary>
        ''' WorkColor is the color given to each new polygon. IOBColor replaces it with the file's
        ''' colors, and Convert carries it over from one object to the next.
        ''' </summary>
        Private DefaultColor As New Base.Color(255, 255, 255, 255)
        Private WorkColor As New VColor(1, 255, 255, 255, "")
        Private SurfaceList As List(Of Integer)

        Private oColor As VColor = Nothing
        Private iColorID As Integer = -1
        Private Transp As Integer = -1

        Private iExpectedPolyCount As Integer = 0
        ''' <summary>
        ''' Vertex count from the most recent points chunk, used as the upper bound when edge vertex
        ''' indices are checked.
        ''' </summary>
        Private iExpectedVertexCount As Integer = 0
        Private iExpectedMaterialCount As Integer = 0
        Private iMaterialCount As Integer = 0
        Private iMaterialFaceCount As Integer = 0
        Private iExpectedMaterialFaceCount As Integer = 0

        ''' <summary>
        ''' Records whether the last size read was padded to an even number. It appears only in the
        ''' debug messages.
        ''' </summary>
        Private OddChunksize As Boolean = False

        Private outfile As System.IO.StreamWriter

        ''' <summary>
        ''' Position and size taken from the POSI and SIZE chunks. Both are reset to offset 0 and
        ''' scale 1 at each DESC.
        ''' </summary>
        Private mTranslate As VVertex
        Private mScale As VVertex

        ''' <summary>
        ''' Chosen per sub-chunk tag: True for PNT2, EDG2 and FAC2, whose counts and indices are 4
        ''' bytes wide, and False for PNTS, EDGE and FACE, which use 2 bytes. IOBPoints, IOBEdge and
        ''' IOBFace read it to pick the width, and IOBFace also uses it to size its rewind.
        ''' </summary>
        Private b4BteSubChunkSize As Boolean = False

#Region "    System Specific Code - Change for each version"

        ''' <summary>
        ''' Parses a file during construction when its header is recognized. in3 becomes the import
        ''' file name, but the header test runs on the defaults' ImportData, so that data must
        ''' already hold the file's opening text. Without Def a fresh ImportDefaults is used; with
        ''' one, the caller's object has its ImportFileName overwritten.
        ''' </summary>
        Public Sub New(ByVal in3 As String, Optional ByRef Def As ImportDefaults = Nothing, Optional ByVal outfile As String = "")
            If Not Def Is Nothing Then
                m_Defaults = Def
            Else
                m_Defaults = New ImportDefaults
            End If
            m_Defaults.ImportFileName = in3
            m_VOBJList = New Lists.VOBJList
            ' isFormat hands back the format name on a match and Nothing otherwise, so only the
            ' Nothing test matters here.
            If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then
                m_isFormat = True
            End If
            If m_isFormat Then
                Convert()
                '  End section --
                '                   ====================
                If m_VOBJList.Count > 0 Then
                    ' Order matters: the list and defaults go to the base before PostProcessing
                    ' runs, and the result is then taken back from MyBase.VOBJList rather than
                    ' kept in the local list.
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    m_VOBJList = MyBase.VOBJList
                    sysMessages.AddInfo("File processing done.")
                Else
                    sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            End If
        End Sub

        ''' <summary>
        ''' Gives the base its Definition, which marks the format as binary, and an empty list
        ''' without reading any file.
        ''' </summary>
        Public Sub New()
            ' rem out all parameters for code generation
            MyBase.ObjDev = New Import_IOB.Definition
            m_VOBJList = New Lists.VOBJList
        End Sub

        '=======================================================================================
        '   Name:                   Import
        Public Overrides Function Import(ByVal Def As ImportDefaults) As Lists.VOBJList
            '   Parameters:  Def   = The default data
            '   Result:      the resulting VOBJList
            '=======================================================================================
            m_Defaults = Def
            m_VOBJList = New Lists.VOBJList
            ' Unlike the constructor, this recomputes m_isFormat from the header on every call. An
            ' unrecognized file yields Nothing, while a recognized file with no usable object
            ' yields an empty list.
            m_isFormat = Me.isFormat(m_Defaults.ImportData) IsNot Nothing
            If m_isFormat Then
                Convert()
                '  End section --
                '                   ====================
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
        ''' Walks the top-level chunks from start to end. Each DESC closes the previous object, if
        ''' that object has data, and then reads its own sub-chunks; the last object is added after
        ''' the loop.
        ''' </summary>
        Public Sub Convert(Optional ByVal oVobj As VOBJ = Nothing)
            Dim fileLength As Integer
            Dim myChunk As String

            '       initializes the output. Watch out for the counting here.
            '       IOB and VOBJ start with 0, LW1 and [base] formats start with ONE
            '========================================================
            If Not (oVobj Is Nothing) Then
                oV = oVobj
            Else
                oV = New VOBJ
            End If
            SurfaceList = New List(Of Integer)
            '----  end section
            '   Beginning of file processing
            '   Ensure that there is a proper file name
            If m_Defaults.ImportFileName = "" Or Not System.IO.File.Exists(m_Defaults.ImportFileName) Then
                Exit Sub
            End If
            '   initializes the counters
            iMatCount = 0
            iPolyCount = 0
            iVertexCount = 0
            iEdgeCount = 0
            iExpectedMaterialCount = 0
            iExpectedPolyCount = 0
            iExpectedVertexCount = 0
            iExpectedEdgeCount = 0

            '    initializes the Object's base information that we know already
            oV.VOBJOrigin = VOBJOrigin.From_Other_Mesh
            oV.FX = "Vector"
            oV.Name = ""
            oV.AutoDeDupe = False

            ' The first object's color comes from the defaults' color and alpha. Later objects
            ' inherit whatever WorkColor holds when their DESC begins.
            WorkColor = New VColor(1, m_Defaults.Color)
            WorkColor.Alpha = m_Defaults.Alpha
            oV.Colors.AddByRef(WorkColor)

            mTranslate = New VVertex(0, 0, 0, 0)
            mScale = New VVertex(1, 1, 1, 0)

            Dim BinTempFile As String = System.IO.Path.GetTempFileName
            System.IO.File.Delete(BinTempFile)
            oBin = New BinaryParser(m_Defaults.ImportFileName)
            fileLength = oBin.size
            ' An empty file leaves the list empty, and the callers then report that no data was
            ' found.
            If fileLength = 0 Then
                Exit Sub
            End If

            '------------------------------------------------------------------------------
            '   PreProcessing
            '          Get Object information from entire file
            '          Determine Object Bounds
            '------------------------------------------------------------------------------
            Do Until oBin.CurrentPosition >= fileLength
                ' Each top-level record is a 4-character tag followed by a 4-byte size, except
                ' "TDDD". That is the container's type word with no size of its own, so its
                ' iChunkSize is 0 and nothing is skipped.
                myChunk = oBin.ReadChunkHead()
                Dim iChunkSize As Integer
                If myChunk <> "TDDD" Then
                    b4BteSubChunkSize = False
                    iChunkSize = oBin.Read4ByteChunkSize
                    '   Make sure that all chunk sizes are EVEN numbers
                    If iChunkSize Mod 2 <> 0 Then
                        OddChunksize = True
                        iChunkSize += 1
                    Else
                        OddChunksize = False
                    End If
                Else
                    iChunkSize = 0
                End If
                sysMessages.AddDebug("Chunk: " & myChunk & ", Size: " & iChunkSize & " (Odd:" & OddChunksize & ")")
                Select Case myChunk
                    '------------------------------------------------------------------------------
                    '   This first entry in the file is the "FORM" container
                    Case "FORM"
                    ' FORM, TDDD and "OBJ " do nothing here. The position is not advanced by their
                    ' size, so the parser steps into their contents and reads the enclosed chunks
                    ' as the next top-level records.
                    Case "TDDD"
                        '------------------------------------------------------------------------------
                        '   "TDDD" is the file type entry. It will be the second chunk in the file
                    Case "OBJ "
                        '------------------------------------------------------------------------------
                        '   This should be ignored (Compound object info)
                    Case "DESC"
                        '------------------------------------------------------------------------------
                        '   This is the "Description" chunk. IOB files contain one of these per Object
                        '       Before handling this one, complete the current object being built
                        b4BteSubChunkSize = False
                        ' The previous object is finished only if it got both vertices and
                        ' polygons, and an object lacking either is dropped. An unnamed object
                        ' takes the file name plus its 1-based place in the list: "cube" with two
                        ' objects already listed gives "cube3".
                        If iVertexCount > 0 And iPolyCount > 0 Then
                            If oV.Name = "" Then
                                oV.Name = System.IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & m_VOBJList.Count + 1
                            End If
                            m_VOBJList.Add(oV)
                            iVertexOffset += iVertexCount
                        End If
                        oV = New VOBJ
                        Dim curColorID As Integer
                        oV.VOBJOrigin = VOBJOrigin.From_Other_Mesh
                        oV.FX = "Vector"
                        oV.Name = ""
                        ' curColorID holds the alpha here. The color is rebuilt with ID 1 and the
                        ' same RGB and alpha, so the new object gets its own instance instead of
                        ' sharing the previous one.
                        curColorID = WorkColor.Alpha
                        WorkColor = New VColor(1, WorkColor.R, WorkColor.G, WorkColor.B, "")
                        WorkColor.Alpha = curColorID
                        oV.Colors.AddByRef(WorkColor)
                        mTranslate = New VVertex(0, 0, 0, 0)
                        mScale = New VVertex(1, 1, 1, 0)

                        iVertexCount = 0
                        iPolyCount = 0
                        '   Now rip through all of the sub-chunks to get the object info
                        oBin.SavePosition()
                        ' The stop point is the position just after this chunk's size field plus
                        ' its padded size, so ReadSubChunks ends exactly at the end of this DESC.
                        ReadSubChunks(oBin.CurrentPosition + iChunkSize)
                    Case Else
                        '------------------------------------------------------------------------------
                        '   All other chunks will be handled as needed
                        oBin.CurrentPosition += iChunkSize
                End Select
            Loop
            '------------------------------------------------------------------------------
            '  Make sure that we add the last VOBJ to the list
            If iVertexCount > 0 And iPolyCount > 0 Then
                If oV.Name = "" Then
                    oV.Name = System.IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & m_VOBJList.Count + 1
                End If
                m_VOBJList.Add(oV)
                iVertexOffset += iVertexCount
                iVertexCount = 0
                iPolyCount = 0
            End If
        End Sub

        ''' <summary>
        ''' Dispatches each sub-chunk from the current position up to SeekStop. Most handlers read
        ''' the chunk's contents themselves instead of skipping by size, so each must consume
        ''' exactly its chunk for the next tag to line up.
        ''' </summary>
        Private Sub ReadSubChunks(ByVal SeekStop As Integer)
            Dim myChunk As String
            Dim iChunkSize As Integer

            Dim fileLength As Integer = SeekStop

            ' A SeekStop of 0 reads nothing.
            If fileLength = 0 Then
                Exit Sub
            End If

            Do Until oBin.CurrentPosition >= fileLength

                myChunk = oBin.ReadChunkHead
                ' Unlike the top level, every sub-chunk has a 4-byte size after its tag.
                iChunkSize = oBin.Read4ByteChunkSize

                '   Make sure that all chunk sizes are EVEN numbers
                If iChunkSize Mod 2 <> 0 Then
                    OddChunksize = True
                    iChunkSize += 1
                Else
                    OddChunksize = False
                End If
                sysMessages.AddDebug("Sub Chunk: " & myChunk & ", Size: " & iChunkSize & " (Odd:" & OddChunksize & ")")

                Select Case myChunk
                    Case "COLR"
                        '------------------------------------------------------------------------------
                        '   Color
                        '       Color for this Object
                        b4BteSubChunkSize = False
                        IOBColor()
                    Case "POSI"
                        '------------------------------------------------------------------------------
                        '   Position
                        '       Sets the translation for this Object
                        b4BteSubChunkSize = False
                        ' Each value is read as a 4-byte integer and held as a string, then
                        ' converted back with CDbl. A nonzero value is divided by 65536, passed
                        ' through oBin.shiftb, formatted to 12 decimals and parsed again, which
                        ' rounds it. A raw 98304 gives 1.5 before shiftb, and a raw 0 skips the
                        ' conversion entirely.
                        Dim x1 As String = oBin.Read4ByteChunkSize
                        Dim y1 As String = oBin.Read4ByteChunkSize
                        Dim z1 As String = oBin.Read4ByteChunkSize
                        Dim x As Double
                        Dim y As Double
                        Dim z As Double
                        If CDbl(x1) = 0 Then
                            x = 0
                        Else
                            x = CDbl(oBin.shiftb(CDbl(x1) / 65536).ToString("F12"))
                        End If
                        If CDbl(y1) = 0 Then
                            y = 0
                        Else
                            y = CDbl(oBin.shiftb(CDbl(y1) / 65536).ToString("F12"))
                        End If
                        If CDbl(z1) = 0 Then
                            z = 0
                        Else
                            z = CDbl(oBin.shiftb(CDbl(z1) / 65536).ToString("F12"))
                        End If
                        sysMessages.AddDebug("Position = " & x & "," & y & "," & z)
                        mTranslate.X = x
                        mTranslate.Y = y
                        mTranslate.Z = z
                    ' Uses the same conversion as POSI and stores the three values as the object's
                    ' scale.
                    Case "SIZE"
                        '------------------------------------------------------------------------------
                        '   Size
                        '       Sets the scale for this Object
                        b4BteSubChunkSize = False
                        Dim x1 As String = oBin.Read4ByteChunkSize
                        Dim y1 As String = oBin.Read4ByteChunkSize
                        Dim z1 As String = oBin.Read4ByteChunkSize
                        Dim x As Double
                        Dim y As Double
                        Dim z As Double
                        If CDbl(x1) = 0 Then
                            x = 0
                        Else
                            x = CDbl(oBin.shiftb(CDbl(x1) / 65536).ToString("F12"))
                        End If
                        If CDbl(y1) = 0 Then
                            y = 0
                        Else
                            y = CDbl(oBin.shiftb(CDbl(y1) / 65536).ToString("F12"))
                        End If
                        If CDbl(z1) = 0 Then
                            z = 0
                        Else
                            z = CDbl(oBin.shiftb(CDbl(z1) / 65536).ToString("F12"))
                        End If
                        sysMessages.AddDebug("Size = " & x & "," & y & "," & z)
                        mScale.X = x
                        mScale.Y = y
                        mScale.Z = z
                    ' Reads three x/y/z triples, for the x, y and z axes in turn, with the POSI
                    ' conversion. The values are only logged, and reading all nine moves the
                    ' position past 36 bytes.
                    Case "AXIS"
                        '------------------------------------------------------------------------------
                        '   Axis
                        '       Sets the center of rotation for this Object
                        b4BteSubChunkSize = False
                        Dim AxisName As String = ""
                        sysMessages.AddDebug("AXIS!")

                        For i As Integer = 0 To 2
                            Select Case i
                                Case 0
                                    AxisName = "xAxis"
                                Case 1
                                    AxisName = "yAxis"
                                Case 2
                                    AxisName = "zAxis"
                            End Select
                            Dim x1 As String = oBin.Read4ByteChunkSize
                            Dim y1 As String = oBin.Read4ByteChunkSize
                            Dim z1 As String = oBin.Read4ByteChunkSize
                            Dim x As Double
                            Dim y As Double
                            Dim z As Double
                            If CDbl(x1) = 0 Then
                                x = 0
                            Else
                                x = CDbl(oBin.shiftb(CDbl(x1) / 65536).ToString("F12"))
                            End If
                            If CDbl(y1) = 0 Then
                                y = 0
                            Else
                                y = CDbl(oBin.shiftb(CDbl(y1) / 65536).ToString("F12"))
                            End If
                            If CDbl(z1) = 0 Then
                                z = 0
                            Else
                                z = CDbl(oBin.shiftb(CDbl(z1) / 65536).ToString("F12"))
                            End If
                            sysMessages.AddDebug(AxisName & " = " & x & "," & y & "," & z)
                        Next
                    ' SHP2 and SHAP share one reader, which consumes two 2-byte values.
                    Case "SHP2"
                        '------------------------------------------------------------------------------
                        '   Shape
                        b4BteSubChunkSize = False
                        IOBShape()
                    Case "SHAP"
                        '------------------------------------------------------------------------------
                        '   Shape
                        b4BteSubChunkSize = False
                        IOBShape()
                    ' Transform data is skipped whole by its size.
                    Case "TRAN"
                        '------------------------------------------------------------------------------
                        '   Transform
                        oBin.CurrentPosition += iChunkSize
                    Case "NAME"
                        '------------------------------------------------------------------------------
                        '   Name
                        b4BteSubChunkSize = False
                        ' The position is saved and restored around ReadString, so the skip by
                        ' iChunkSize lands correctly however many bytes the string took. An empty
                        ' name leaves the current name in place.
                        oBin.SavePosition()
                        Dim temp As String = oBin.ReadString(True)
                        If temp <> "" Then
                            oV.Name = temp
                            sysMessages.AddDebug("Name=" & temp)
                        End If
                        oBin.RestorePosition()
                        oBin.CurrentPosition += iChunkSize

                    ' Points must precede the edge chunk, because edges look up vertices by the
                    ' IDs assigned here.
                    Case "PNTS"
                        '------------------------------------------------------------------------------
                        '   Points - two byte chunck size
                        b4BteSubChunkSize = False
                        IOBPoints()
                    Case "PNT2"
                        '------------------------------------------------------------------------------
                        '   Points - four byte chunck size
                        b4BteSubChunkSize = True
                        IOBPoints()
                    Case "EDGE"
                        '------------------------------------------------------------------------------
                        '   Edges - two byte chunck size
                        b4BteSubChunkSize = False
                        IOBEdge()
                    Case "EDG2"
                        '------------------------------------------------------------------------------
                        '   Edges - four byte chunck size
                        b4BteSubChunkSize = True
                        IOBEdge()
                    Case "FACE"
                        '------------------------------------------------------------------------------
                        '   Faces - two byte chunck size
                        b4BteSubChunkSize = False
                        IOBFace()
                    Case "FAC2"
                        '------------------------------------------------------------------------------
                        '   Faces - four byte chunck size
                        b4BteSubChunkSize = True
                        IOBFace()
                    ' The color list is skipped as a whole by its size before IOBColors is called.
                    Case "CLST"
                        '------------------------------------------------------------------------------
                        '   Color List
                        b4BteSubChunkSize = False
                        oBin.CurrentPosition += iChunkSize
                        IOBColors()
                    Case "VTRN"
                        '------------------------------------------------------------------------------
                        '   Transform - presently unknown
                        oBin.CurrentPosition += iChunkSize
                    Case Else
                        '------------------------------------------------------------------------------
                        '   Unknown. Need to find out what it is
                        oBin.CurrentPosition += iChunkSize
                End Select

                ' Lets the Windows Forms message loop run once per sub-chunk, so a hosting window
                ' keeps responding while a long file is read.
                System.Windows.Forms.Application.DoEvents()

            Loop

        End Sub

#End Region

#Region "    Process Information"
        ''' <summary>
        ''' Reads two 2-byte values and logs only the first as a shape kind; 0, 2 and 5 get labels.
        ''' The second value is read only to move past it.
        ''' </summary>
        Private Sub IOBShape()
            Dim subShape As Integer = oBin.Read2ByteChunkSize
            Dim x1 As Integer = oBin.Read2ByteChunkSize
            Select Case subShape
                Case 0
                    sysMessages.AddDebug("Shape: Sphere : " & subShape)
                Case 2
                    sysMessages.AddDebug("Shape: Axis (Mesh) : " & subShape)
                Case 5
                    sysMessages.AddDebug("Shape: Ground : " & subShape)
                Case Else
                    sysMessages.AddDebug("Shape: N/A: " & subShape)
            End Select
        End Sub

        ''' <summary>
        ''' A COLR body is four bytes: one leading byte that is discarded, then red, green and blue,
        ''' each 0 to 255.
        ''' </summary>
        Private Sub IOBColor()
            ' just rems out the second shaping value - unknown
            oBin.ReadByte()
            Dim r As Integer = oBin.ReadByte
            Dim g As Integer = oBin.ReadByte
            Dim b As Integer = oBin.ReadByte
            sysMessages.AddDebug("Color: R=" & r & ", G:" & g & ", B:" & b)

            ' The new color's ID is one past the object's current color count. Find returns the
            ' list entry matching it, which may be an earlier entry rather than NewColor itself.
            Dim NewColor As New VColor(oV.ColorCount + 1, r, g, b, "")
            oV.Colors.AddByRef(NewColor)
            oColor = oV.Colors.Find(NewColor)

            Dim TestColor As New VColor(1, 255, 255, 255, "")
            TestColor = oV.Colors.Find(NewColor)
            ' When the found entry is not the current WorkColor, it becomes the color for later
            ' polygons. If polygons already exist, every surface of this object is recolored, so a
            ' COLR chunk placed after the faces still applies to all of them.
            If TestColor.ID <> WorkColor.ID Then
                ' There was NOT a matching color
                oV.Colors.AddByRef(TestColor)
                WorkColor = TestColor
                If iPolyCount > 0 Then
                    For i As Integer = 0 To oV.Surfaces.Count - 1
                        oV.Surfaces.Item(i).Color = WorkColor
                    Next
                End If
            End If

        End Sub

        ''' <summary>
        ''' The count is 2 or 4 bytes wide depending on the tag, and each vertex is three 4-byte
        ''' coordinates converted as in POSI.
        ''' </summary>
        Private Sub IOBPoints()

            If b4BteSubChunkSize Then
                iExpectedVertexCount = CInt(oBin.Read4ByteChunkSize)
            Else
                iExpectedVertexCount = oBin.Read2ByteChunkSize
            End If
            sysMessages.AddDebug("Vertex Count=" & iExpectedVertexCount)
            For i As Integer = 0 To iExpectedVertexCount - 1
                Dim x1 As String = oBin.Read4ByteChunkSize
                Dim y1 As String = oBin.Read4ByteChunkSize
                Dim z1 As String = oBin.Read4ByteChunkSize
                Dim x As Double
                Dim y As Double
                Dim z As Double
                If CDbl(x1) = 0 Then
                    x = 0
                Else
                    x = CDbl(oBin.shiftb(CDbl(x1) / 65536).ToString("F12"))
                End If
                If CDbl(y1) = 0 Then
                    y = 0
                Else
                    y = CDbl(oBin.shiftb(CDbl(y1) / 65536).ToString("F12"))
                End If
                If CDbl(z1) = 0 Then
                    z = 0
                Else
                    z = CDbl(oBin.shiftb(CDbl(z1) / 65536).ToString("F12"))
                End If
                sysMessages.AddDebug("Vertex #" & i & "=" & x & "," & y & "," & z)

                ' Vertex IDs restart at 0 in each points chunk and match the indices that edge
                ' records use.
                Dim oV1 As New VVertex(i, CDbl(x), CDbl(y), CDbl(z))
                oV.Points.AddByRef(oV1)
                iVertexCount += 1
            Next
        End Sub

        ''' <summary>
        ''' Each edge record is two vertex indices, 2 or 4 bytes each as the tag decides.
        ''' </summary>
        Private Sub IOBEdge()
            If b4BteSubChunkSize Then
                iExpectedEdgeCount = CInt(oBin.Read4ByteChunkSize)
            Else
                iExpectedEdgeCount = oBin.Read2ByteChunkSize
            End If

            sysMessages.AddDebug("Edge Count=" & iExpectedEdgeCount)
            For i As Integer = 0 To iExpectedEdgeCount - 1
                Dim P1 As Integer
                Dim P2 As Integer
                If b4BteSubChunkSize Then
                    ' Indices outside the last points chunk's count are clamped to 0 rather than
                    ' rejected, so a bad index attaches the edge to the first vertex.
                    P1 = CheckIndex(CInt(oBin.Read4ByteChunkSize), iExpectedVertexCount)
                    P2 = CheckIndex(CInt(oBin.Read4ByteChunkSize), iExpectedVertexCount)
                Else
                    P1 = CheckIndex(CInt(oBin.Read2ByteChunkSize), iExpectedVertexCount)
                    P2 = CheckIndex(CInt(oBin.Read2ByteChunkSize), iExpectedVertexCount)
                End If
                sysMessages.AddDebug("Edge #" & i & " = " & P1 & ", " & P2)

                ' The edge's ID is its position in the Edges list, and face records refer to edges
                ' by that position.
                Dim e1 As New Edge(oV.EdgeCount, oV.Points(P1, True), oV.Points(P2, True))
                oV.Edges.AddByRef(e1)
                iEdgeCount += 1
            Next

        End Sub
        '
        '   IOBFaces      = Array of Integers, being indexes into the Edge() matrix
        '                   per face
        Private Sub IOBFace()
            Dim i As Integer

            ' Each face record is three edge indices. After reading a face, the next face's three
            ' indices are read ahead. If the two faces share an edge and their vertices fit, both
            ' records become one quad; otherwise the current face becomes a triangle and the
            ' read-ahead is undone.
            If b4BteSubChunkSize Then
                iExpectedPolyCount = CInt(oBin.Read4ByteChunkSize)
            Else
                iExpectedPolyCount = oBin.Read2ByteChunkSize
            End If

            sysMessages.AddDebug("Poly Count=" & iExpectedPolyCount)

            Dim GoToNext As Boolean = True
            Dim nextParticipating As Boolean = False

            Dim e1 As Edge
            Dim e2 As Edge
            Dim e3 As Edge

            Dim e1p1 As Integer
            Dim e1p2 As Integer
            Dim e2p1 As Integer
            Dim e2p2 As Integer
            Dim e3p1 As Integer
            Dim e3p2 As Integer

            Dim e4 As Edge
            Dim e5 As Edge
            Dim e6 As Edge

            Dim e4p1 As Integer
            Dim e4p2 As Integer
            Dim e5p1 As Integer
            Dim e5p2 As Integer
            Dim e6p1 As Integer
            Dim e6p2 As Integer


            Dim p1 As VVertex = Nothing
            Dim p2 As VVertex = Nothing
            Dim p3 As VVertex = Nothing
            Dim p4 As VVertex = Nothing

            GoToNext = True
            nextParticipating = False
            Dim QuadString As String = ""

            For i = 0 To iExpectedPolyCount - 1
                GoToNext = True
                nextParticipating = False
                QuadString = ""

                If b4BteSubChunkSize Then
                    e1p1 = CheckIndex(CInt(oBin.Read4ByteChunkSize), iExpectedEdgeCount)
                    e1p2 = CheckIndex(CInt(oBin.Read4ByteChunkSize), iExpectedEdgeCount)
                    e2p1 = CheckIndex(CInt(oBin.Read4ByteChunkSize), iExpectedEdgeCount)
                Else
                    e1p1 = CheckIndex(CInt(oBin.Read2ByteChunkSize), iExpectedEdgeCount)
                    e1p2 = CheckIndex(CInt(oBin.Read2ByteChunkSize), iExpectedEdgeCount)
                    e2p1 = CheckIndex(CInt(oBin.Read2ByteChunkSize), iExpectedEdgeCount)
                End If

                ' The last face has nothing to read ahead, so it always becomes a triangle.
                If i < iExpectedPolyCount - 1 Then
                    If b4BteSubChunkSize Then
                        e3p1 = CheckIndex(CInt(oBin.Read4ByteChunkSize), iExpectedEdgeCount)
                        e3p2 = CheckIndex(CInt(oBin.Read4ByteChunkSize), iExpectedEdgeCount)
                        e4p1 = CheckIndex(CInt(oBin.Read4ByteChunkSize), iExpectedEdgeCount)
                    Else
                        e3p1 = CheckIndex(CInt(oBin.Read2ByteChunkSize), iExpectedEdgeCount)
                        e3p2 = CheckIndex(CInt(oBin.Read2ByteChunkSize), iExpectedEdgeCount)
                        e4p1 = CheckIndex(CInt(oBin.Read2ByteChunkSize), iExpectedEdgeCount)
                    End If
                    nextParticipating = True

                    ' A merge first needs the next face's first edge index to equal this face's
                    ' third edge index, meaning the two faces share that edge.
                    If e2p1 <> e3p1 Then
                        GoToNext = False
                    End If
                Else
                    GoToNext = False
                End If
                e1 = oV.Edges(e1p1)
                e2 = oV.Edges(e1p2)
                e3 = oV.Edges(e2p1)

                Dim t1 As String = e1.P1 & vbTab & e1.P2
                Dim t2 As String = e2.P1 & vbTab & e2.P2
                Dim t3 As String = e3.P1 & vbTab & e3.P2

                If GoToNext And nextParticipating Then
                    e4 = oV.Edges(e3p1)
                    e5 = oV.Edges(e3p2)
                    e6 = oV.Edges(e4p1)
                    'turn to quad
                    If e1.P1 = e5.P2 And e2.P1 = e3.P2 And e1.P2 <> e5.P1 Then
                        p1 = oV.Edges(e1p1).P1V
                        p2 = oV.Edges(e1p1).P2V
                        p3 = oV.Edges(e1p2).P1V
                        ' The quad's corners are both ends of the first edge, the start of the
                        ' second edge, and then the start of the next face's second edge.
                        p4 = oV.Edges(e3p2).P1V
                        ' Advancing i consumes the read-ahead face, so no rewind happens and the
                        ' merged pair counts as one polygon.
                        i += 1
                        QuadString = "Quad Poly Made #" & i & " = " & e1.P1 & ", " & e1.P2 & ", " & e2.P1 & ", " & e5.P1
                    Else
                        GoToNext = False
                    End If

                End If

                If Not GoToNext Then
                    p1 = oV.Edges(e1p1).P1V
                    p2 = oV.Edges(e1p1).P2V
                    ' The third corner is the first endpoint of the second, then the third, edge
                    ' that is not on the first edge. For a first edge (3,7) and a second edge
                    ' (7,9), 7 is shared, so p3 becomes vertex 9.
                    If e2.P1 <> e1.P1 And e2.P1 <> e1.P2 Then
                        p3 = oV.Edges(e1p2).P1V
                    ElseIf e2.P2 <> e1.P1 And e2.P2 <> e1.P2 Then
                        p3 = oV.Edges(e1p2).P2V
                    ElseIf e3.P1 <> e1.P1 And e3.P1 <> e1.P2 Then
                        p3 = oV.Edges(e2p1).P1V
                    Else
                        p3 = oV.Edges(e2p1).P2V
                    End If
                    ' Repeating p1 as p4 stores the triangle in the four-corner Polygon.
                    p4 = p1
                    If nextParticipating Then
                        ' Rewinds by three indices, 12 bytes at 4-byte width or 6 at 2-byte width,
                        ' so the next pass rereads the face that was looked at ahead.
                        If b4BteSubChunkSize Then
                            oBin.CurrentPosition = oBin.CurrentPosition - 12
                        Else
                            oBin.CurrentPosition = oBin.CurrentPosition - 6
                        End If
                    End If

                    QuadString = "Poly# " & i & vbTab & e1p1 & "|" & t1 & "," & e1p2 & "|" & t2 & "," & e2p1 & "|" & t3 & ";"
                    QuadString &= "Point" & vbTab & p1.ID & " " & p2.ID & " " & p3.ID & " " & p1.ID
                End If
                sysMessages.AddDebug(QuadString)

                ' The polygon's ID is the current surface count, and it takes WorkColor, that
                ' color's alpha and the defaults' shadow setting.
                Dim Poly As New Polygon(oV.PolyCount, p1, p2, p3, p4, WorkColor, WorkColor.Alpha, m_Defaults.Shadow)
                oV.Surfaces.AddByRef(Poly)
                iPolyCount += 1

            Next

        End Sub

        Private Sub IOBColors()

        End Sub

        ''' <summary>
        ''' Maps 65535, negative values and any value at or above iCount to 0. With iCount 8, an
        ''' input of 5 stays 5 while 9 or 65535 becomes 0.
        ''' </summary>
        Private Function CheckIndex(ByVal iVal As Integer, ByVal iCount As Integer) As Integer
            If iVal = 65535 Or iVal < 0 Or iVal >= iCount Then
                Return 0
            End If
            Return iVal
        End Function

#End Region

        '=======================================================================================
        '
        <Serializable()> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Friend Class Definition
            Inherits Structures.InputFormatDefinition
            ''' <summary>
            ''' Marks this format as binary for code that reads the definition through the base's
            ''' ObjDev.
            ''' </summary>
            Public Sub New()
                Me.FormatType = FormatType.Binary
            End Sub
        End Class

        ''' <summary>
        ''' Maps only 65535 to 0 and returns every other value unchanged; no range check against a
        ''' count is made.
        ''' </summary>
        Public Function Intcheck(ByVal iVal As Long) As Integer
            If iVal = 65535 Then
                Return 0
            Else
                Return iVal
            End If
        End Function

    End Class
End Namespace
