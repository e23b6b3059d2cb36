' Reads a binary chunked mesh file and turns each node's vertices and triangles into VOBJ objects
' with per-face colours. Import or the file-name constructor checks the data's leading text, runs
' Convert, then passes the resulting list to the base class for post-processing and returns the
' base class's list. Convert walks the top-level chunks with one BinaryParser: BRUS sets a working
' colour, NODE closes the object being built and starts a new one with its transform, and MESH
' hands vertex and triangle data to ReadSubChunks. The current object, its counters, the transform
' and the working colour are instance fields shared by both methods. Within a mesh, VRTS must come
' before TRIS, or every triangle fails the index check and is dropped.
Imports VOBJClasses.Objects
Imports VOBJClasses.Base
Imports VOBJClasses.Enums
Imports VOBJClasses.Structures

Imports System.ComponentModel
Imports System.Runtime.InteropServices

Namespace Import.Imports
    ''' <summary>
    ''' IMPORTANT:
    ''' Many concepts of 3D meshes differencing between Snap! and other 3D mesh formats.
    ''' 
    ''' Colors:
    ''' Snap! has 16777216 color values, while other common meshes are using Materials with textures.
    ''' This is comperable to a multy-layer canvas in a paint program. Each matrial can hold any
    ''' color without affecting the others - like transparency effects.
    ''' Materials can often be define to specific color or combination of colors. This "color" info
    ''' will then be assigned to faces.
    ''' In big mesh files (with many thousand faces) a lot of faces don't have materials assigned, but
    ''' have a )unique) color value assigned. This mostly expresses the material underneath.
    ''' After a high-poly to low-poly export there might be faces without any material at all, but they
    ''' might have a unique color still assiged to the original material from the high-poly mesh.
    ''' The same paradigm gets applied during the import from other formats.
    ''' Since there can be some necessary converstions, the decision of the Snap! Import was to
    ''' ignore materials and assign the color vlaue of the materials to the faces. The material itself
    ''' gets expressed by the face color.
    ''' </summary>

    <Serializable()> Public Class Import_B3DBin
        Inherits ImportBase
        ''' <summary>
        ''' Object currently being filled. Convert replaces it at each NODE, and it reaches
        ''' m_VOBJList only once it holds both vertices and polygons.
        ''' </summary>
        Dim oV As VOBJ = New VOBJ
        Dim oBin As BinaryParser
        ''' <summary>
        ''' Vertices read into the current object. It is reset at each NODE, and TRIS uses it as the
        ''' exclusive upper bound for vertex indices.
        ''' </summary>
        Dim iVertexCount As Integer = 0
        Dim iPolyCount As Integer = 0
        Dim iMatCount As Integer = 0
        Dim iEdgeCount As Integer = 0
        Dim iExpectedEdgeCount As Integer = 0
        Dim iVertexOffset As Integer = 0
        Dim m_Defaults As Definitions.ImportDefaults
        Dim m_InFileName As String = ""
        Dim m_isFormat As Boolean = False

        Dim DifColors As List(Of Color)
        Dim DifOpaque As List(Of Integer)
        Dim DefaultColor As Color = New Color(255, 255, 255, 255)
        ''' <summary>
        ''' Working colour. BRUS chunks and new vertex colours replace it; faces whose first vertex
        ''' has no colour use it, and every face takes its alpha.
        ''' </summary>
        Dim WorkColor As VColor = New VColor(1, 255, 255, 255)
        Dim SurfaceList As List(Of Integer)
        Dim oColor As VColor = Nothing
        Dim iColorID As Integer = -1
        Dim Transp As Integer = -1

        Dim iExpectedPolyCount As Integer = 0
        Dim iExpectedVertexCount As Integer = 0
        Dim iExpectedMaterialCount As Integer = 0
        Dim iMaterialCount As Integer = 0
        Dim iMaterialFaceCount As Integer = 0
        Dim iExpectedMaterialFaceCount As Integer = 0
        ''' <summary>
        ''' Set from the parity of each chunk size and used only in debug messages.
        ''' </summary>
        Dim OddChunksize As Boolean = False
        Dim outfile As IO.StreamWriter
        ''' <summary>
        ''' Node transform. Translation and scale are applied when the object is closed; the
        ''' rotation values appear only in a debug message.
        ''' </summary>
        Dim mTranslate As VVertex
        Dim mScale As VVertex
        Dim mRotate As VVertex
        Dim dRotate As Double = 0

        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Blitz Basic Binary"
            End Get
        End Property

        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "B3D|BB3D"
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

        Public Overrides ReadOnly Property Priority() As Integer
            Get
                Return 100
            End Get
        End Property

        ''' <summary>
        ''' An empty argument reports the cached result. Otherwise the first four characters are
        ''' compared with "BB3D"; the count "4" is converted to the number 4. A match caches True
        ''' and returns FormatName. No match returns Nothing and leaves the cached flag as it was,
        ''' so an earlier True persists until Import clears it.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim Flag As Boolean = False
                Dim Result As String = FormatName

                If str = "" Then
                    Flag = m_isFormat
                Else
                    If Left(str, "4") = "BB3D" Then Flag = True
                End If

                If Flag = True Then
                    m_isFormat = True
                    Return Result
                End If
                Return Nothing
            End Get

        End Property

        ''' <summary>
        ''' Untyped property. The setter casts to ImportDefaults, so assigning any other type throws
        ''' InvalidCastException.
        ''' </summary>
        Public Property Defaults()
            Get
                Return m_Defaults
            End Get
            Set(ByVal value)
                m_Defaults = CType(value, Definitions.ImportDefaults)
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
        ''' Imports immediately. Missing defaults are replaced by a fresh ImportDefaults, whose
        ''' ImportFileName is then set to in3.
        ''' </summary>
        Public Sub New(ByVal in3 As String, Optional ByRef Def As Definitions.ImportDefaults = Nothing, Optional ByVal outfile As String = "")

            If Def IsNot Nothing Then
                m_Defaults = Def
            Else
                m_Defaults = New Definitions.ImportDefaults
            End If

            m_Defaults.ImportFileName = in3
            m_VOBJList = New VOBJClasses.Lists.VOBJList
            If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True
            If m_isFormat Then
                Me.Convert()
                If m_VOBJList.Count > 0 Then
                    Me.SetVOBJList(m_VOBJList)
                    Me.SetDefaults(m_Defaults)

                    ' PostProcessing works on the list handed to the base class, so the result is
                    ' read back from there afterwards.
                    Me.PostProcessing()
                    m_VOBJList = MyBase.VOBJList()

                    sysMessages.AddInfo("File processing done.")
                Else
                    sysMessages.AddInfo("File processing done. But no Data found.")

                End If
            End If
        End Sub

        ''' <summary>
        ''' Sets up the base class with the Import_GVO definition and an empty list. Defaults stay
        ''' unset until Import supplies them.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            MyBase.ObjDev = New Import_GVO.Definition
            m_VOBJList = New VOBJClasses.Lists.VOBJList
        End Sub

        Public Overrides Function Import(ByVal Def As Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
            m_Defaults = Def
            ' Cleared first so that a match from an earlier call cannot carry over into this one.
            m_isFormat = False
            If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True
            If m_isFormat Then
                m_VOBJList = New VOBJClasses.Lists.VOBJList
                Me.Convert()
                If m_VOBJList.Count > 0 Then
                    Me.SetVOBJList(m_VOBJList)
                    Me.SetDefaults(m_Defaults)

                    Me.PostProcessing()
                    m_VOBJList = MyBase.VOBJList()

                    sysMessages.AddInfo("File processing done.")
                Else
                    sysMessages.AddInfo("File processing done. But no Data found.")

                End If

            Else
                ' A non-matching file yields Nothing rather than an empty list.
                m_VOBJList = Nothing
            End If
            Return m_VOBJList
        End Function

        ''' <summary>
        ''' An object passed in becomes the first object to fill; otherwise a new one is created.
        ''' Objects are added to m_VOBJList as each node closes and after the last chunk.
        ''' </summary>
        Public Sub Convert(Optional ByVal oVobj As VOBJ = Nothing)

            If oVobj IsNot Nothing Then
                oV = oVobj
            Else
                oV = New VOBJ
            End If

            SurfaceList = New List(Of Integer)

            ' An empty or missing file name returns before anything is read. m_VOBJList keeps
            ' whatever it already held.
            If m_Defaults.ImportFileName = "" Or Not IO.File.Exists(m_Defaults.ImportFileName) Then
                Exit Sub
            End If
            iMatCount = 0
            iPolyCount = 0
            iVertexCount = 0
            iEdgeCount = 0
            iExpectedMaterialCount = 0
            iExpectedPolyCount = 0
            iExpectedVertexCount = 0
            iExpectedEdgeCount = 0

            oV.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
            oV.FX = "Vector"
            oV.Name = ""
            oV.AutoDeDupe = False

            ' Colour 1 of the first object is the default colour and alpha.
            WorkColor = New VColor(1, m_Defaults.Color)
            WorkColor.Alpha = m_Defaults.Alpha
            oV.Colors.AddByRef(WorkColor)

            mTranslate = New VVertex(0, 0, 0, 0)
            mScale = New VVertex(1, 1, 1, 0)
            Dim EndPos As Integer
            Dim TempFile As String = IO.Path.GetTempFileName

            oBin = New BinaryParser(m_Defaults.ImportFileName)

            EndPos = oBin.Size

            Dim ChunkID As String
            Dim ChunkSize As Integer

            ' A zero-length file skips the loop, so nothing is added.
            If EndPos <> 0 Then
                While oBin.CurrentPosition < EndPos

                    ' Each header is a four-character id followed by a 32-bit size that counts the
                    ' bytes after the size field.
                    ChunkID = oBin.ReadChunkHead()
                    ChunkSize = oBin.ReadDWord
                    ' A negative size ends parsing. The object built so far is still closed after
                    ' the loop.
                    If ChunkSize < 0 Then Exit While
                    If (ChunkSize Mod 2) <> 0 Then OddChunksize = True Else OddChunksize = False
                    sysMessages.AddDebug("Chunk: " & ChunkID & ", Size: " & ChunkSize & " (Odd:" & OddChunksize & ")")

                    Select Case ChunkID

                        ' Only the version dword is consumed and the chunk size is not skipped.
                        ' Child chunks are therefore read as top-level chunks by this same loop,
                        ' as with NODE below.
                        Case "BB3D"

                            oBin.ReadDWord()

                        Case "TEXS"

                            oBin.CurrentPosition += ChunkSize
                        Case "BRUS"

                            ' Saving the position lets the whole chunk be skipped in one step,
                            ' however much of it was read.
                            oBin.SavePosition()

                            Dim TexCount As Long
                            Dim Blue As Double, Green As Double, Red As Double, Alpha As Double
                            Dim Name As String
                            Dim Flags As Long, Blend As Long
                            Dim Alpha2 As Double

                            ' Brush layout: texture count, name, red, green, blue, alpha, one more
                            ' single, flags and blend, then one 4-byte texture index per texture.
                            ' A count of 2 skips 8 bytes.
                            TexCount = oBin.ReadDWord

                            Name = oBin.ReadString(False, True)
                            Red = oBin.ReadSingle
                            Green = oBin.ReadSingle
                            Blue = oBin.ReadSingle
                            Alpha = oBin.ReadSingle
                            Alpha2 = oBin.ReadSingle
                            Flags = oBin.ReadDWord
                            Blend = oBin.ReadDWord

                            oBin.CurrentPosition += TexCount * 4

                            sysMessages.AddDebug("Mat Name: " & Name)
                            sysMessages.AddDebug("Color: R=" & Red & ", G:" & Green & ", B:" & Blue & ", A:" & Alpha)


                            ' The candidate gets the next colour ID, and Find returns the colour
                            ' list's entry for it.
                            Dim Mat As New VColor(oV.ColorCount + 1, Red, Green, Blue)
                            Mat.dAlpha = Alpha
                            Dim NewMat As New VColor(1, 255, 255, 255)
                            NewMat = oV.Colors.Find(Mat)
                            ' IDs are compared so that a brush matching the working colour does
                            ' not add it again.
                            If NewMat.ID(False) <> WorkColor.ID(False) Then
                                oV.Colors.AddByRef(NewMat)

                                WorkColor = NewMat
                                WorkColor.dAlpha = Alpha
                            End If
                            ' Only the first brush record's fields are used. Restoring the
                            ' position and advancing by ChunkSize passes over the rest of the
                            ' chunk.
                            oBin.RestorePosition()

                            oBin.CurrentPosition += ChunkSize


                        Case "NODE"

                            ' A node closes the previous object only if that object has both
                            ' vertices and polygons. Empty nodes are discarded when oV is
                            ' replaced.
                            If iVertexCount > 0 And iPolyCount > 0 Then
                                If oV.Name = "" Then
                                    oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & (m_VOBJList.Count + 1)
                                End If
                                sysMessages.AddDebug("Translate: X: " & mTranslate.X & ", Y: " & mTranslate.Y & ", Z: " & mTranslate.Z)
                                oV.Translate(mTranslate.X, mTranslate.Y, mTranslate.Z)
                                sysMessages.AddDebug("Scale: X: " & mScale.X & ", Y: " & mScale.Y & ", Z: " & mScale.Z)
                                oV.Scale(mScale.X, mScale.Y, mScale.Z)
                                sysMessages.AddDebug("Rotate: D: " & dRotate & ", X: " & mRotate.X & ", Y: " & mRotate.Y & ", Z: " & mRotate.Z)
                                m_VOBJList.Add(oV)
                            End If
                            oV = New VOBJ
                            oV.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                            oV.FX = "Vector"
                            oV.Name = ""


                            ' The working colour's RGB and alpha carry into the new object as its
                            ' colour 1, with a fresh ID 1.
                            Dim iAlpha2 As Integer = WorkColor.Alpha

                            WorkColor = New VColor(1, WorkColor.R, WorkColor.G, WorkColor.B)
                            WorkColor.Alpha = iAlpha2
                            oV.Colors.AddByRef(WorkColor)

                            mTranslate = New VVertex(0, 0, 0, 0)
                            mScale = New VVertex(1, 1, 1, 0)
                            mRotate = New VVertex(0, 0, 0, 0)
                            dRotate = 0
                            ' Counters restart so that TRIS indices are checked against this
                            ' node's vertices only.
                            iVertexCount = 0
                            iPolyCount = 0

                            ' NODE layout: name, three translation singles, three scale singles,
                            ' then four rotation singles whose first is kept in dRotate. The chunk
                            ' size is not skipped, so child chunks follow in the main loop.
                            Dim sNodeName As String = oBin.ReadString(False, True)
                            sysMessages.AddDebug("Name=" & sNodeName)
                            oV.Name = sNodeName

                            mTranslate = New VVertex(0, oBin.ReadSingle, oBin.ReadSingle, oBin.ReadSingle)
                            mScale = New VVertex(0, oBin.ReadSingle, oBin.ReadSingle, oBin.ReadSingle)

                            dRotate = oBin.ReadSingle
                            mRotate = New VVertex(0, oBin.ReadSingle, oBin.ReadSingle, oBin.ReadSingle)

                        Case "MESH"

                            ' The position is taken after the size field, so iStartPosition +
                            ' ChunkSize marks the end of the MESH chunk.
                            Dim iStartPosition As Integer = oBin.CurrentPosition
                            ' The 4-byte master brush value is only logged. Sub-chunks are then
                            ' read up to the chunk's end.
                            sysMessages.AddDebug("Masterbrush: " & oBin.Read4ByteChunkSize)

                            ReadSubChunks(iStartPosition + ChunkSize)

                        Case Else

                            oBin.CurrentPosition += ChunkSize
                    End Select

                End While
            End If
            ' Objects close only when the next NODE appears, so the last node's mesh would be lost
            ' without this final step.
            If iVertexCount > 0 And iPolyCount > 0 Then
                If oV.Name = "" Then
                    oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & (m_VOBJList.Count + 1)
                End If
                oV.Translate(mTranslate.X, mTranslate.Y, mTranslate.Z)
                oV.Scale(mScale.X, mScale.Y, mScale.Z)

                m_VOBJList.Add(oV)
                iVertexOffset += iVertexCount
                iVertexCount = 0
                iPolyCount = 0
            End If

        End Sub

        ''' <summary>
        ''' Reads sub-chunks from the current position up to SeekStop. A zero stop returns
        ''' immediately, and a negative size ends the loop early.
        ''' </summary>
        Private Sub ReadSubChunks(ByVal SeekStop As Integer)

            If SeekStop = 0 Then Exit Sub

            While oBin.CurrentPosition < SeekStop
                Dim ChunkID As String
                Dim ChunkSize As Integer
                ChunkID = oBin.ReadChunkHead()
                ChunkSize = oBin.ReadDWord
                If ChunkSize < 0 Then Exit While
                If (ChunkSize Mod 2) <> 0 Then OddChunksize = True Else OddChunksize = False
                sysMessages.AddDebug("Sub Chunk: " & ChunkID & ", Size: " & ChunkSize & " (Odd:" & OddChunksize & ")")

                Select Case ChunkID

                    Case "TRIS"

                        Dim iPoly As Integer = 0
                        Dim V1 As VVertex = New VVertex(0, 0, 0, 0)
                        Dim V2 As VVertex = New VVertex(0, 0, 0, 0)
                        Dim V3 As VVertex = New VVertex(0, 0, 0, 0)
                        Dim V4 As VVertex = New VVertex(0, 0, 0, 0)
                        Dim Vert0 As Integer
                        Dim Vert1 As Integer
                        Dim Vert2 As Integer
                        Dim Temp As String = ""
                        ' Stop1 counts from the size field, so it includes the 4-byte brush id
                        ' read next. Each triangle takes 12 bytes; for example, ChunkSize 28 holds
                        ' the brush id plus two triangles.
                        Dim Stop1 As Integer = oBin.CurrentPosition + ChunkSize
                        Dim oCol As VColor = Nothing
                        Dim NewColor As VColor = Nothing

                        ' The triangle brush id is skipped. Faces get their colour from vertex
                        ' colours or WorkColor instead.
                        oBin.ReadByte()
                        oBin.ReadByte()
                        oBin.ReadByte()
                        oBin.ReadByte()

                        While oBin.CurrentPosition < Stop1

                            Temp = ""

                            Vert0 = oBin.ReadDWord()
                            Vert1 = oBin.ReadDWord()
                            Vert2 = oBin.ReadDWord()

                            ' A triangle with an out-of-range index is dropped, but iPoly still
                            ' advances so debug numbers follow file order. With iVertexCount 4,
                            ' index 4 is rejected.
                            If Vert0 < 0 OrElse Vert0 >= iVertexCount OrElse
                               Vert1 < 0 OrElse Vert1 >= iVertexCount OrElse
                               Vert2 < 0 OrElse Vert2 >= iVertexCount Then
                                iPoly += 1
                                Continue While
                            End If

                            ' V4 repeats V1, so each triangle is stored as a four-point polygon
                            ' that closes on its first point.
                            V1 = oV.Points(Vert0)
                            V2 = oV.Points(Vert1)
                            V3 = oV.Points(Vert2)
                            V4 = oV.Points(Vert0)

                            ' Vertices created by VRTS always get a VertexColor, so this branch is
                            ' the usual one.
                            If V1.VertexColor IsNot Nothing Then
                                ' The face colour starts from V1 and is blended through
                                ' VColor.Average with V2 and then V3.
                                NewColor = New VColor(oV.Colors.Count + 1, V1.VertexColor.R, V1.VertexColor.G, V1.VertexColor.B, "")
                                NewColor.Average(New VColor(0, V2.VertexColor.R, V2.VertexColor.G, V2.VertexColor.B, ""))
                                NewColor.Average(New VColor(0, V3.VertexColor.R, V3.VertexColor.G, V3.VertexColor.B, ""))
                                Dim iColCount As Integer
                                iColCount = oV.ColorCount()
                                oV.Colors.AddByRef(NewColor)

                                oCol = New VColor(1, 255, 255, 255)
                                ' An unchanged colour count means the averaged colour matched an
                                ' existing one, so Find supplies the existing instance instead of
                                ' the discarded new one.
                                If iColCount = oV.ColorCount Then
                                    oCol = oV.Colors.Find(NewColor)
                                Else
                                    oCol = NewColor
                                End If

                            Else
                                oCol = WorkColor
                            End If

                            Temp = "Poly # " & iPoly & " = " & Vert0 & "," & Vert1 & "," & Vert2 & "," & Vert0
                            sysMessages.AddDebug(Temp)
                            ' The polygon ID is the object's current polygon count. Alpha comes
                            ' from WorkColor, not from the vertex colours.
                            Dim oPoly As New Polygon(oV.PolyCount, V1, V2, V3, V4, oCol, WorkColor.Alpha, m_Defaults.Shadow)

                            oV.Surfaces.AddByRef(oPoly)

                            iPolyCount += 1

                            iPoly += 1
                        End While

                    Case "VRTS"

                        Dim oPosition As Object
                        Dim iVert As Integer = 0
                        ' Stop1 includes the 12-byte flags and texture header read next.
                        Dim Stop1 As Integer = oBin.CurrentPosition + ChunkSize
                        Dim Flags As Long = oBin.ReadDWord
                        Dim TexCording As Long = oBin.ReadDWord
                        Dim TexSet As Long = oBin.ReadDWord
                        Dim w As Double, r As Double, g As Double, b As Double, a As Double
                        Dim nx As Double, ny As Double

                        sysMessages.AddDebug("Vertices: Flags: " & Flags & ", TexSets: " & TexCording & ", Set Size: " & TexSet)

                        ' Negative texture counts stop vertex reading immediately.
                        While oBin.CurrentPosition < Stop1 AndAlso TexCording >= 0 AndAlso TexSet >= 0
                            Dim OurColor As VColor = WorkColor
                            Dim iColCount As Integer
                            ' w, nx and ny are the x, y and z position passed to VVertex below.
                            w = oBin.ReadSingle
                            nx = oBin.ReadSingle
                            ny = oBin.ReadSingle
                            ' Only the exact values 1 and 3 add twelve bytes (the normal, three singles)
                            ' that are skipped, and only 2 and 3 add four colour singles after them.
                            ' Any other flag value reads position and texture data only.
                            If Flags = 1 Or Flags = 3 Then
                                oBin.CurrentPosition += 12
                            End If
                            If Flags = 2 Or Flags = 3 Then

                                r = oBin.ReadSingle
                                g = oBin.ReadSingle
                                b = oBin.ReadSingle
                                a = oBin.ReadSingle
                                sysMessages.AddDebug("Vertex Color: R: " & r & ", G: " & g & ", B: " & b & ", A: " & a)
                                ' The count is taken before adding, to tell a duplicate colour
                                ' from a new one.
                                iColCount = oV.ColorCount
                                Dim NewColor As New VColor(oV.ColorCount + 1, r, g, b)
                                NewColor.dAlpha = a
                                oV.Colors.AddByRef(NewColor)
                                OurColor = NewColor
                                ' A duplicate colour is replaced by its existing entry. A new
                                ' colour that differs from WorkColor becomes WorkColor, so later
                                ' uncoloured vertices and all faces use it.
                                If iColCount = oV.ColorCount Then
                                    OurColor = oV.Colors.Find(NewColor)
                                ElseIf (OurColor.ID(False) <> WorkColor.ID(False)) Then
                                    WorkColor = OurColor

                                End If
                            End If
                            ' Texture coordinates are skipped: TexCording sets, each of TexSet
                            ' singles, at 4 bytes each. One set of two singles skips 8 bytes, so
                            ' with Flags 3 each vertex record is 12 + 12 + 16 + 8 = 48 bytes.
                            oBin.CurrentPosition += TexCording * (TexSet * 4)
                            sysMessages.AddDebug("Vertex #" & iVert & "=" & w & "," & nx & "," & ny)
                            ' The vertex ID is its index within this VRTS chunk, starting at 0.
                            oPosition = New VVertex(iVert, w, nx, ny)
                            If Flags = 2 Or Flags = 3 Then
                                ' The vertex colour's alpha is fixed at 255. The colour's own
                                ' alpha stays only in the object's colour list.
                                oPosition.VertexColor = New Color(OurColor.R, OurColor.G, OurColor.B, 255)
                            Else
                                oPosition.VertexColor = New Color(WorkColor.R, WorkColor.G, WorkColor.B, 255)
                            End If
                            oV.Points.AddByRef(oPosition)


                            iVert += 1

                            ' iVertexCount grows across every VRTS chunk in the node, and TRIS
                            ' bounds checks rely on it.
                            iVertexCount += 1
                        End While

                    Case Else
                        oBin.CurrentPosition += ChunkSize
                End Select

                ' Runs the Windows Forms message loop after each sub-chunk so the UI keeps
                ' responding during long imports.
                System.Windows.Forms.Application.DoEvents()
            End While


        End Sub

        ''' <summary>
        ''' Registration data for this format. It marks the format as binary and is hidden from
        ''' editor listings.
        ''' </summary>
        <Serializable(),
            EditorBrowsable(EditorBrowsableState.Never)> _
        Friend Class Definition
            Inherits InputFormatDefinition
            Public Sub New()
                FormatType = Enums.FormatType.Binary
            End Sub
        End Class

    End Class
End Namespace
