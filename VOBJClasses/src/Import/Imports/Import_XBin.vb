Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports System.Windows.Forms
Imports VOBJClasses.Objects
Imports VOBJClasses.Structures
Imports VOBJClasses.Lists
Imports VOBJClasses.Base
Imports VOBJClasses.Support

Namespace Import.Imports
    ''' <summary>
    ''' Importer for binary DirectX .x files. isFormat recognises the file header. Convert walks the
    ''' token stream word by word and builds one VOBJ per Frame or Mesh that has vertices and
    ''' polygons. Convert2 is a Direct3D-based loader that falls back to Convert when it throws.
    ''' </summary>
    <Serializable()> _
    Public Class Import_XBin
        Inherits VOBJClasses.Import.Imports.ImportBase

#Region " Definitions "
        ''' <summary>
        ''' Format descriptor registered through ObjDev by the parameterless constructor; it marks
        ''' the format as binary.
        ''' </summary>
        <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Friend Class Definition
            Inherits InputFormatDefinition
            Public Sub New()
                MyBase.New()
                FormatType = Enums.FormatType.Binary
            End Sub
        End Class

        <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private Enum Tokens As Integer
            NONE = &H0
            TOKEN_NAME = &H1                     ' frame or mesh name
            TOKEN_STRING = &H2                   ' string object name (also international)
            TOKEN_INTEGER = &H3                  ' integer
            TOKEN_GUID = &H5
            TOKEN_INTEGER_LIST = &H6
            TOKEN_FLOAT_LIST = &H7
            TOKEN_OBRACE = &HA
            TOKEN_CBRACE = &HB
            TOKEN_OPAREN = &HC
            TOKEN_CPAREN = &HD
            TOKEN_OBRACKET = &HE
            TOKEN_CBRACKET = &HF
            TOKEN_OANGLE = &H10
            TOKEN_CANGLE = &H11
            TOKEN_DOT = &H12
            TOKEN_COMMA = &H13
            TOKEN_SEMICOLON = &H14
            TOKEN_TEMPLATE = &H1F
            TOKEN_WORD = &H28
            TOKEN_DWORD = &H29
            TOKEN_FLOAT = &H2A
            TOKEN_DOUBLE = &H2B
            TOKEN_CHAR = &H2C
            TOKEN_UCHAR = &H2D
            TOKEN_SWORD = &H2E
            TOKEN_SDWORD = &H2F
            TOKEN_VOID = &H30
            TOKEN_LPSTR = &H31
            TOKEN_UNICODE = &H32
            TOKEN_CSTRING = &H33
            TOKEN_ARRAY = &H34
        End Enum

        <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
         Private Enum XProc As Integer
            None = &H0
            NewObject = &H1
            VertexCount = &H2
            VertexDefs = &H3
            PolyDefsWithCount = &H4
            MaterialCount = &H6
            MaterialFacesWithCounts = &H8
            MaterialColor = &H9
            MaterialName = &HA
            MeshName = &HB
            FrameName = &HC
        End Enum

        <Serializable()> _
        Private Enum XprocBlock As Integer
            None = &H0
            Ignore = &H1
            Frame = 2
            Material = 21
            Mesh = 22
            MeshMaterialList = 221
            MaterialListMaterial = 2211
        End Enum
#End Region

#Region " Variables "
        ''' <summary>
        ''' Created by Convert for the import file; all reads advance its CurrentPosition.
        ''' </summary>
        Private oBin As BinaryParser           ' Stream for Import
        Private m_Defaults As Definitions.ImportDefaults
        Private m_InFileName As String = ""
        Private m_isFormat As Boolean = False
        ''' <summary>
        ''' Color as a 0–255 component tuple.
        ''' </summary>
        Private DefaultColor As New VOBJClasses.Base.Color(255, 255, 255, 255) ' Setting Default Color
        ''' <summary>
        ''' Set when the header's float-size field reads "0064"; float lists are then read as 64-bit
        ''' values instead of 32-bit.
        ''' </summary>
        Private is64Bit As Boolean = False
        ''' <summary>
        ''' Lets the name handler tell a template keyword from the instance name that follows it,
        ''' and tells the integer-list handler whether the list came right after an opening brace.
        ''' </summary>
        Private iPreviousToken As Tokens = Tokens.NONE
        Private iToken As Tokens = Tokens.NONE
        ''' <summary>
        ''' Brace depth: raised on every open brace and lowered on every close brace.
        ''' </summary>
        Private iOLevel As Integer = 0
        Private oV As Objects.VOBJ = Nothing
        Private sStr As String
        Private iLine As Integer = 0
        Private sLine As String = ""
        ''' <summary>
        ''' Polygons and vertices added to the current oV. An object is stored only when both are
        ''' above zero, and both are reset when a new object starts.
        ''' </summary>
        Private iPolyCount As Integer = 0
        Private iVertexCount As Integer = 0
        ''' <summary>
        ''' Reset to 0 when an object is flushed at a new Frame or Mesh; raised by the vertex count
        ''' when the last object is stored.
        ''' </summary>
        Private VertexOffset As Integer = 1
        ''' <summary>
        ''' True until the first Frame or Mesh. That first block starts an object without flushing
        ''' the empty one created at the start of Convert.
        ''' </summary>
        Private bFirst As Boolean = True
        ''' <summary>
        ''' Color given to each new polygon. It is copied per object with ID 1 and replaced when a
        ''' material color matches an existing entry.
        ''' </summary>
        Private WorkColor As New VOBJClasses.Objects.VColor(1, 255, 255, 255, "")
        Private isCounterClockWise As Boolean = False
        Private MaterialPerFaceIndex As Boolean = True
        ''' <summary>
        ''' Expected counts come from the file's own count fields. The matching counters track what
        ''' has actually been read and assigned for the current object.
        ''' </summary>
        Private iExpectedMaterialCount As Integer = 0
        Private iMaterialCount As Integer = 0
        Private iExpectedPolyCount As Integer = 0
        Private iExpectedVertexCount As Integer = 0
        Private iMaterialFaceCount As Integer = 0
        Private iExpectedMaterialFaceCount As Integer = 0
        ''' <summary>
        ''' Material slot indices for faces that arrive before all materials of the object are read.
        ''' They are popped later, last face first, and applied to the polygons.
        ''' </summary>
        Private stackMaterialFaceIDs As New Stack(Of Integer)
        ''' <summary>
        ''' Enclosing block kinds; a closing brace pops one, and an empty stack leaves the current
        ''' block unchanged.
        ''' </summary>
        Private stackXBlockTree As New Stack(Of XprocBlock)

#End Region

#Region " Properties "
        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "DirectX Mesh (Binary)"
            End Get
        End Property

        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "X"
            End Get
        End Property

        Public Overrides ReadOnly Property Myself() As VOBJClasses.Import.Imports.ImportBase
            Get
                Return Me
            End Get
        End Property

        ' Returns  VOBJList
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
        ''' With an empty argument this returns the cached result. Otherwise it compares the first
        ''' 11 characters, case-insensitively, with the two binary .x headers: "xof 0303bin 0032"
        ''' matches, "xof 0303txt 0032" does not. A match sets m_isFormat and returns FormatName;
        ''' anything else returns Nothing. The flag is never cleared here.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim bFormat As Boolean = False
                Dim sFormatName As String = FormatName
                If str = "" Then
                    bFormat = m_isFormat
                ElseIf LCase(Left(str, 11)) = "xof 0303bin" Or LCase(Left(str, 11)) = "xof 0302bin" Then
                    bFormat = True
                End If
                If bFormat Then
                    m_isFormat = True
                    Return sFormatName
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Typed as Object; the setter casts with CType, so a value that is not ImportDefaults
        ''' throws InvalidCastException.
        ''' </summary>
        Public Property Defaults() As Object
            Get
                Return m_Defaults
            End Get
            Set(ByVal value As Object)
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
#End Region

#Region " New "
        ''' <summary>
        ''' Stores the given or new defaults and the file name, then checks ImportData against the
        ''' header. It converts at once only if the header matches.
        ''' </summary>
        Public Sub New(ByVal in3 As String, Optional ByRef Def As Definitions.ImportDefaults = Nothing, Optional ByVal outfile As String = "")
            If Not Def Is Nothing Then
                m_Defaults = Def
            Else
                m_Defaults = New Definitions.ImportDefaults
            End If

            m_Defaults.ImportFileName = in3

            m_VOBJList = New Lists.VOBJList

            If Me.isFormat(CStr(m_Defaults.ImportData)) Is Nothing = False Then m_isFormat = True
            If m_isFormat Then Convert()

        End Sub

        ''' <summary>
        ''' Registers the format descriptor and an empty result list; no file is read.
        ''' </summary>
        Public Sub New()
            ' Set sections and subsections
            ObjDev = New Definition
            m_VOBJList = New Lists.VOBJList
        End Sub
#End Region

#Region "Import New"
        ''' <summary>
        ''' Returns the base class's post-processed list when objects were built. It returns an
        ''' empty list, with an info message, when the header matched but nothing was built, and
        ''' Nothing when the header does not match.
        ''' </summary>
        Public Overrides Function Import(ByVal Def As Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
            ' Set our values
            m_Defaults = Def ' pass settings data

            ' isFormat can only set the flag, never clear it, so it must be reset here or a
            ' previous successful import would make any data pass.
            m_isFormat = False
            If Me.isFormat(CStr(m_Defaults.ImportData)) Is Nothing = False Then m_isFormat = True
            If m_isFormat Then
                m_VOBJList = New Lists.VOBJList
                ' Do the conversion process
                Convert()

                ' Check for records
                If m_VOBJList.Count > 0 Then
                    ' The base class takes the list and settings, runs its post-processing, and
                    ' its VOBJList becomes the result.
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    ' Return VOBJList
                    m_VOBJList = MyBase.VOBJList
                Else
                    Main.sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            Else
                m_VOBJList = Nothing
            End If

            Return m_VOBJList
        End Function

#End Region

#Region " Function "

        ''' <summary>
        ''' Loads the file with Direct3D's Mesh.FromFile into a single object: one vertex per
        ''' vertex-buffer entry and one triangle per three indices. Any exception falls back to the
        ''' token parser in Convert, and the mesh and device are disposed either way.
        ''' </summary>
        Public Sub Convert2(Optional ByVal oVobj As Objects.VOBJ = Nothing)

            If Not oVobj Is Nothing Then
                oV = oVobj
            Else
                oV = New Objects.VOBJ
            End If

            ' verify that the import file is not an empty string
            If m_Defaults.ImportFileName <> "" Then
                ' Verify that the file exists
                If IO.File.Exists(m_Defaults.ImportFileName) Then
                    Dim MeshDev As Device = Nothing
                    Dim topMesh As Mesh = Nothing
                    Try

                        ' Create the device
                        Dim GraphicsStream As GraphicsStream
                        Dim useMeshMaterials() As ExtendedMaterial = Nothing
                        Dim CurrentPanel As New Panel
                        Dim presentParams As New PresentParameters
                        presentParams.Windowed = True
                        presentParams.SwapEffect = SwapEffect.Discard
                        presentParams.EnableAutoDepthStencil = True
                        presentParams.AutoDepthStencilFormat = DepthFormat.D16
                        ' Reference device with software vertex processing on a hidden Panel, so
                        ' the mesh can be loaded without display hardware.
                        MeshDev = New Device(0, DeviceType.Reference, CurrentPanel, CreateFlags.SoftwareVertexProcessing, New PresentParameters() {presentParams})

                        MeshDev.RenderState.ZBufferEnable = True

                        GraphicsStream = Nothing
                        topMesh = Mesh.FromFile(m_Defaults.ImportFileName, MeshFlags.Managed, MeshDev, GraphicsStream, useMeshMaterials)
                        Dim obVB As VertexBuffer = topMesh.VertexBuffer
                        ' Lock returns an array of NumberVertices position-colored entries; that
                        ' array is read after Unlock.
                        Dim VBPos() As CustomVertex.PositionColored = obVB.Lock(0, GetType(CustomVertex.PositionColored), LockFlags.None, topMesh.NumberVertices)
                        obVB.Unlock()

                        Dim obIBIndex As IndexBuffer = topMesh.IndexBuffer
                        ' Indices are read as 16-bit values, three per face.
                        Dim IndexBuffer As Array = obIBIndex.Lock(0, GetType(Short), LockFlags.None, topMesh.NumberFaces * 3)
                        obIBIndex.Unlock()

                        Main.sysMessages.AddInfo("Num Vert: " & topMesh.NumberVertices & ", Num Face: " & topMesh.NumberFaces)

                        oV = New Objects.VOBJ
                        oV.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
                        oV.FX = "Vector"

                        ' Name is the file name plus the next list position, e.g. "ship" with an
                        ' empty list gives "ship1".
                        oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & CStr(m_VOBJList.Count + 1)

                        ' Fresh color with ID 1 that keeps the current alpha, so each object
                        ' starts with its own first color entry.
                        Dim iAlpha As Integer = WorkColor.Alpha
                        WorkColor = New Objects.VColor(1, WorkColor.R, WorkColor.G, WorkColor.B, "")
                        WorkColor.Alpha = iAlpha
                        oV.Colors.AddByRef(WorkColor)

                        Dim currentVertex As Objects.VVertex
                        For i As Integer = 0 To VBPos.Length - 1
                            currentVertex = New Objects.VVertex(oV.DataCount, VBPos(i).X, VBPos(i).Y, VBPos(i).Z, "")
                            oV.Points.AddByRef(currentVertex)
                            iVertexCount += 1
                            Application.DoEvents()
                        Next

                        Dim currentmat As Microsoft.DirectX.Direct3D.Material = useMeshMaterials(0).Material3D
                        Dim a As Objects.VColor
                        Dim b As Objects.VColor
                        Dim c As Objects.VColor

                        Dim v1 As Objects.VVertex
                        Dim v2 As Objects.VVertex
                        Dim v3 As Objects.VVertex
                        Dim P1 As Objects.Polygon


                        ' Index triples are taken in reverse order (i+2, i+1, i), and the polygon
                        ' repeats the first vertex to close the loop.
                        For i As Integer = 0 To IndexBuffer.Length - 3 Step 3

                            v1 = oV.Points(CInt(IndexBuffer(i + 2)), True)
                            v2 = oV.Points(CInt(IndexBuffer(i + 1)), True)
                            v3 = oV.Points(CInt(IndexBuffer(i)), True)

                            ' The face color combines the three vertex colors through two Average
                            ' calls on the first.
                            a = New Objects.VColor(oV.Colors.Count + 1, 0, 0, 0, "")
                            a.RGB = VBPos(IndexBuffer(i)).Color
                            b = New Objects.VColor(oV.Colors.Count + 1, 0, 0, 0, "")
                            b.RGB = VBPos(IndexBuffer(i + 1)).Color
                            a.Average(b)

                            b.RGB = VBPos(IndexBuffer(i + 2)).Color
                            a.Average(b)

                            c = New Objects.VColor(1, 255, 255, 255, "")
                            ' Find returns the list's matching entry. When its ID differs from
                            ' WorkColor it becomes the new WorkColor for this and later faces.
                            c = oV.Colors.Find(a)

                            If c.ID(False) <> WorkColor.ID(False) Then
                                oV.Colors.AddByRef(c)
                                WorkColor = c
                            End If

                            P1 = New Objects.Polygon(oV.Surfaces.Count, v1, v2, v3, v1, WorkColor, WorkColor.Alpha, m_Defaults.Shadow, "")
                            oV.Surfaces.AddByRef(P1)

                            iPolyCount += 1

                            Application.DoEvents()

                        Next

                        ' The object is kept only if it has both faces and vertices; the counters
                        ' are then cleared for the next object.
                        If iPolyCount > 0 And iVertexCount > 0 Then
                            m_VOBJList.AddByRef(oV)
                            iPolyCount = 0
                            iVertexCount = 0
                        End If

                    Catch ex As Exception
                        oV = New Objects.VOBJ
                        oV.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
                        oV.FX = "Vector"

                        oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & CStr(m_VOBJList.Count + 1)

                        Dim iAlpha As Integer = WorkColor.Alpha
                        WorkColor = New Objects.VColor(1, WorkColor.R, WorkColor.G, WorkColor.B, "")
                        WorkColor.Alpha = iAlpha
                        oV.Colors.AddByRef(WorkColor)

                        Convert()
                    Finally
                        ' Runs on both the success and fallback paths, so the mesh and device are
                        ' released even if Convert throws.
                        If Not topMesh Is Nothing Then topMesh.Dispose()
                        If Not MeshDev Is Nothing Then MeshDev.Dispose()
                    End Try


                End If
            End If
        End Sub

#Region "Convert"
        ' Convert ( via Filters )
        Public Sub Convert(Optional ByVal oVobj As Objects.VOBJ = Nothing)
            ' An object passed in becomes the current target; otherwise a blank one is used until
            ' the first Frame or Mesh.
            If Not oVobj Is Nothing Then
                oV = oVobj
            Else
                oV = New Objects.VOBJ
            End If
            ' A missing or empty file name returns without any message.
            If (m_Defaults.ImportFileName <> "") And (IO.File.Exists(m_Defaults.ImportFileName)) Then
                oBin = New BinaryParser(m_Defaults.ImportFileName)
            Else
                Exit Sub
            End If

            Dim Flen As Integer = oBin.size
            Dim sl As String
            Dim sName As String
            Dim sHeader As String
            Dim iHeaderEnd As Integer
            Dim iInt As Integer
            Dim sGUID As String

            Dim alInteger As List(Of String)
            Dim alFloat As List(Of String)
            Dim sStr() As String

            Dim sFrame As String
            Dim sMeshName As String
            Dim sMaterialName As String
            Dim MaterialslotID As Integer

            ' Skips the 12 header bytes holding the magic, version and format fields, then reads
            ' the 4-character float size: "0032" or "0064".
            oBin.CurrentPosition += 12
            Dim sIs64Bit As String = oBin.ReadString(False, False, 4)
            If (sIs64Bit = "0064") Then is64Bit = True

            Dim iXProc As XProc = XProc.None
            Dim iXBlock As XprocBlock = XprocBlock.None

            sl = ""
            iHeaderEnd = 0
            sHeader = ""
            sName = ""
            iInt = 0
            sGUID = ""
            alInteger = New List(Of String)
            alFloat = New List(Of String)
            sMaterialName = ""
            sStr = Nothing
            sMeshName = ""
            sFrame = ""

            ' An empty file skips the loop and ends with the no-data error messages below.
            If Not Flen = 0 Then
                Do While oBin.CurrentPosition < Flen
                    ' Saved before the read so the handlers can look one token back.
                    iPreviousToken = iToken
                    iXProc = XProc.None
                    iToken = oBin.ReadWord
                    Main.sysMessages.AddDebug(System.Enum.GetName(GetType(Tokens), iToken))

                    Select Case iToken
                        Case Tokens.TOKEN_NAME              ' frame or mesh name
                            ' A name token is a DWORD length followed by that many characters.
                            sName = oBin.ReadString(False, False, oBin.ReadDWord)
                            Main.sysMessages.AddDebug("   " & sName)

                            ' Two name tokens in a row are a template keyword followed by its
                            ' instance name. For example, Frame "Body" then Mesh "Hull" gives
                            ' sFrame "Body" and an object named "Body-Hull".
                            If (iPreviousToken = Tokens.TOKEN_NAME) Then
                                Select Case iXBlock
                                    Case XprocBlock.Frame
                                        sFrame = sName
                                    Case XprocBlock.Mesh
                                        sMeshName = sFrame & "-" & sName
                                        oV.Name = sMeshName
                                    Case XprocBlock.Material
                                        sMaterialName = sName
                                End Select
                            Else
                                Select Case sName
                                    Case "Frame"
                                        ' A Frame is tracked only at top level. Starting one
                                        ' starts a new object when the current object has data, or
                                        ' when it is the very first block.
                                        If iXBlock = XprocBlock.None Then
                                            stackXBlockTree.Push(iXBlock)
                                            iXBlock = XprocBlock.Frame
                                            If ((iVertexCount > 0) And (iPolyCount > 0)) Or _
                                               (bFirst And ((iVertexCount = 0) And (iPolyCount = 0))) Then iXProc = XProc.NewObject
                                        End If
                                    Case "Material"
                                        ' Material directly under a Frame gets color parsing.
                                        ' Under a MeshMaterialList it becomes
                                        ' MaterialListMaterial, where float lists trigger no
                                        ' action.
                                        Select Case iXBlock
                                            Case XprocBlock.Frame
                                                stackXBlockTree.Push(iXBlock)
                                                iXBlock = XprocBlock.Material
                                            Case XprocBlock.MeshMaterialList
                                                stackXBlockTree.Push(iXBlock)
                                                iXBlock = XprocBlock.MaterialListMaterial
                                        End Select
                                    Case "Mesh"
                                        ' A Mesh at top level or in a Frame starts a new object
                                        ' under the same condition as Frame.
                                        If iXBlock = XprocBlock.Frame Or iXBlock = XprocBlock.None Then
                                            stackXBlockTree.Push(iXBlock)
                                            iXBlock = XprocBlock.Mesh
                                            If ((iVertexCount > 0) And (iPolyCount > 0)) Or _
                                               (bFirst And ((iVertexCount = 0) And (iPolyCount = 0))) Then iXProc = XProc.NewObject
                                        End If
                                    Case "MeshMaterialList"
                                        If iXBlock = XprocBlock.Frame Or iXBlock = XprocBlock.None Then
                                            stackXBlockTree.Push(iXBlock)
                                            iXBlock = XprocBlock.MeshMaterialList
                                        End If
                                    Case Else
                                        ' Inside a MeshMaterialList, an unrecognised name is taken
                                        ' as a material reference.
                                        If iXBlock = XprocBlock.MeshMaterialList Then
                                            sMaterialName = sName
                                        Else
                                            ' Peeks at the next token by reading a word and
                                            ' stepping back 2 bytes. If an open brace follows, the
                                            ' unknown template is entered as Ignore, so its lists
                                            ' select no action until its closing brace pops the
                                            ' block.
                                            Dim iNextToken As Tokens = oBin.ReadWord
                                            oBin.CurrentPosition -= 2
                                            If iNextToken = Tokens.TOKEN_OBRACE Then
                                                stackXBlockTree.Push(iXBlock)
                                                iXBlock = XprocBlock.Ignore
                                            End If
                                        End If

                                End Select
                            End If
                        Case Tokens.TOKEN_STRING
                            iHeaderEnd = 0
                            ' A string token is a DWORD length, the characters, and then a DWORD
                            ' terminator; it is only logged.
                            sHeader = oBin.ReadString(False, False, oBin.ReadDWord)
                            iHeaderEnd = oBin.ReadDWord
                            sl = "   " & sHeader
                            sl &= " " & iHeaderEnd.ToString
                            Main.sysMessages.AddDebug(sl)
                        Case Tokens.TOKEN_INTEGER
                            iInt = oBin.ReadDWord
                            Main.sysMessages.AddDebug("   " & iInt.ToString)
                        Case Tokens.TOKEN_GUID
                            sGUID = oBin.ReadGuid
                            Main.sysMessages.AddDebug("   " & sGUID)
                        Case Tokens.TOKEN_INTEGER_LIST

                            alInteger = New List(Of String)
                            ' DWORD count followed by that many DWORD values, returned as strings
                            ' and converted later with CInt.
                            alInteger = oBin.ReadIntegerList(oBin.ReadDWord)


                            If (StringFn.DebugOn) Then
                                sl = "    Length: " & alInteger.Count & vbCrLf
                                ' The debug line joins every element except the last; Math.Max
                                ' keeps GetRange valid for an empty list.
                                sStr = alInteger.GetRange(0, Math.Max(0, alInteger.Count - 1)).ToArray
                                sl &= Join(sStr, ", ")
                                Main.sysMessages.AddDebug(sl)
                            End If

                            Select Case iXBlock
                                Case XprocBlock.Mesh
                                    ' In a Mesh, the integer list right after the opening brace is
                                    ' the vertex count; any later one is the face list.
                                    If iPreviousToken = Tokens.TOKEN_OBRACE Then
                                        iXProc = XProc.VertexCount
                                    Else
                                        iXProc = XProc.PolyDefsWithCount
                                    End If
                                Case XprocBlock.MeshMaterialList
                                    iXProc = XProc.MaterialFacesWithCounts
                            End Select
                        Case Tokens.TOKEN_FLOAT_LIST

                            alFloat = New List(Of String)

                            If is64Bit Then
                                ' DWORD count followed by that many floats, sized by the header's
                                ' float-size field.
                                alFloat = oBin.ReadFloat64List(oBin.ReadDWord)
                            Else
                                alFloat = oBin.ReadFloat32List(oBin.ReadDWord)
                            End If

                            If (StringFn.DebugOn) Then
                                sl = "    Length: " & alFloat.Count & vbCrLf
                                sStr = alFloat.GetRange(0, Math.Max(0, alFloat.Count - 1)).ToArray
                                sl &= Join(sStr, ", ")
                                Main.sysMessages.AddDebug(sl)
                            End If

                            ' Inside a Material the float list is its color; inside a Mesh it is
                            ' the vertex positions.
                            Select Case iXBlock
                                Case XprocBlock.Material
                                    iXProc = XProc.MaterialColor
                                Case XprocBlock.Mesh
                                    iXProc = XProc.VertexDefs
                            End Select

                        Case Tokens.TOKEN_CBRACE
                            ' Closing a block restores the enclosing block kind.
                            iOLevel -= 1
                            If stackXBlockTree.Count > 0 Then
                                iXBlock = stackXBlockTree.Pop
                            End If
                        Case Tokens.TOKEN_OBRACE
                            iOLevel += 1
                    End Select

                    Select Case iXProc
                        Case XProc.NewObject
                            Try


                                ' Flushes the previous object: it is named, deferred face
                                ' materials are applied, and it is stored only if it has vertices
                                ' and polygons.
                                If Not bFirst Then
                                    oV.Name = sMeshName
                                    If oV.Name = "" Then
                                        oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & CStr(m_VOBJList.Count + 1)
                                    End If
                                    If iVertexCount > 0 And iPolyCount > 0 Then
                                        If stackMaterialFaceIDs.Count > 0 Then
                                            ' The stack pops the last-pushed slot first, so the
                                            ' face index starts at the highest face and counts
                                            ' down. Pushing slots 5, 6, 7 for faces 0, 1, 2 pops 7
                                            ' onto face 2, then 6 onto face 1, then 5 onto face 0.
                                            iMaterialFaceCount = stackMaterialFaceIDs.Count - 1
                                            Do While stackMaterialFaceIDs.Count > 0
                                                MaterialslotID = stackMaterialFaceIDs.Pop
                                                ' Slot n is looked up as n+2, the same offset
                                                ' MaterialColor adds to iMaterialCount when it sets
                                                ' a color's ID.
                                                oV.AnyPolygons(iMaterialFaceCount, True).Color = oV.Colors(MaterialslotID + 2, True)
                                                oV.AnyPolygons(iMaterialFaceCount, True).Alpha = oV.Colors(MaterialslotID + 2, True).Alpha
                                                iMaterialFaceCount -= 1
                                                Application.DoEvents()
                                            Loop
                                        End If
                                        m_VOBJList.Add(oV)
                                    End If
                                    VertexOffset = 0
                                Else
                                    bFirst = False
                                End If

                                ' The new object starts with a copy of WorkColor with ID 1 as its
                                ' first color, and all per-object counts and the deferred-slot
                                ' stack are reset.
                                oV = New Objects.VOBJ
                                oV.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
                                oV.FX = "Vector"
                                oV.Name = sMeshName

                                Dim iAlpha As Integer = WorkColor.Alpha
                                WorkColor = New VOBJClasses.Objects.VColor(1, WorkColor.R, WorkColor.G, WorkColor.B, "")
                                WorkColor.Alpha = iAlpha
                                oV.Colors.AddByRef(WorkColor)


                                iVertexCount = 0
                                iPolyCount = 0
                                iExpectedPolyCount = 0
                                iExpectedVertexCount = 0
                                iExpectedMaterialCount = 0
                                iMaterialCount = 0
                                iMaterialFaceCount = 0
                                iExpectedMaterialFaceCount = 0
                                stackMaterialFaceIDs = New Stack(Of Integer)
                            Catch ex As Exception
                                Main.sysMessages.AddError(".X Bin Import. New Object")
                            End Try
                    End Select

                    Select Case iXProc
                        Case XProc.VertexCount
                            ' Accepted only when the list holds exactly one value.
                            If alInteger.Count = 1 Then iExpectedVertexCount = CInt(alInteger.Item(0))
                    End Select

                    Select Case iXProc
                        Case XProc.MaterialColor
                            Try
                                ' The four floats are red, green, blue and alpha. Alpha is scaled
                                ' by 255, and 0 is treated as fully opaque.
                                Dim WorkColor2 As New VOBJClasses.Objects.VColor(1, 255, 255, 255, "")


                                WorkColor2.dR = alFloat.Item(0)
                                WorkColor2.dG = alFloat.Item(1)
                                WorkColor2.dB = alFloat.Item(2)
                                WorkColor2.Alpha = 255 * alFloat.Item(3)

                                If WorkColor2.Alpha = 0 Then
                                    WorkColor2.Alpha = 255
                                End If

                                ' Pure black is replaced by the import defaults' color.
                                If WorkColor2.R = 0 And WorkColor2.G = 0 And WorkColor2.B = 0 Then
                                    WorkColor2 = New Objects.VColor(oV.Colors.Count + 1, m_Defaults.Color, "")
                                End If

                                ' The first material gets ID 2 and the second ID 3, matching the
                                ' slot+2 lookup used for face materials.
                                WorkColor2.ID(False) = iMaterialCount + 2 ' Adding 2 for the starting value

                                Dim iTest As Integer = oV.ColorCount
                                oV.Colors.AddByRef(WorkColor2)

                                ' If adding did not grow the color count, the matching existing
                                ' entry is looked up and becomes WorkColor.
                                If iTest = oV.ColorCount Then
                                    Dim WorkColor3 As New VOBJClasses.Objects.VColor(1, 255, 255, 255, "")
                                    WorkColor3 = oV.Colors.Find(WorkColor2)
                                    If WorkColor3.ID(False) <> WorkColor.ID(False) Then
                                        WorkColor = WorkColor3
                                    End If
                                End If

                                sMaterialName = ""

                                iMaterialCount += 1
                            Catch ex As Exception
                                Main.sysMessages.AddError(".X Import. Update Color")
                            End Try

                            iXProc = XProc.None
                        Case XProc.VertexDefs
                            ' Vertices are added only when the float count is exactly three times
                            ' the announced vertex count. For 8 vertices, 24 floats are needed;
                            ' otherwise the list is skipped.
                            If alFloat.Count = (iExpectedVertexCount * 3) Then
                                For i As Integer = 0 To alFloat.Count - 3 Step 3
                                    Dim currentVertex As New Objects.VVertex(oV.DataCount, alFloat.Item(i), alFloat.Item(i + 1), alFloat.Item(i + 2), "")
                                    oV.Points.AddByRef(currentVertex)
                                    iVertexCount += 1
                                    Application.DoEvents()
                                Next
                            End If
                        Case XProc.MaterialFacesWithCounts
                            Dim iCounter As Integer = 0
                            Dim iFaceSlotID As Integer = 0

                            ' The list holds the material count, the face count, then one slot per
                            ' face. For example, [2,3,0,1,1] means 2 materials and 3 faces using
                            ' slots 0, 1 and 1.
                            If alInteger.Count < 2 Then Exit Select

                            iExpectedMaterialCount = CInt(alInteger.Item(0))
                            iExpectedMaterialFaceCount = CInt(alInteger.Item(1))

                            iCounter += 2

                            For i As Integer = 0 To iExpectedMaterialFaceCount - 1
                                If iCounter >= alInteger.Count Then Exit For
                                iFaceSlotID = alInteger.Item(iCounter)
                                iCounter += 1

                                ' Once every expected material color is read, the slot is applied
                                ' directly. Otherwise it is deferred on the stack until the next
                                ' object starts or the file ends.
                                If iMaterialCount > 0 And iMaterialCount = iExpectedMaterialCount Then
                                    oV.AnyPolygons(iMaterialFaceCount, True).Color = oV.Colors(iFaceSlotID + 2, True)
                                    oV.AnyPolygons(iMaterialFaceCount, True).Alpha = oV.Colors(iFaceSlotID + 2, True).Alpha
                                Else
                                    stackMaterialFaceIDs.Push(iFaceSlotID)
                                End If
                                iMaterialFaceCount += 1
                                Application.DoEvents()
                            Next

                        Case XProc.PolyDefsWithCount
                            Dim iNum As Integer = 0
                            Dim iList As String

                            ' The list is the face count followed, for each face, by its index
                            ' count and indices. For example, [2,3,0,1,2,3,2,3,0] gives the faces
                            ' "0,1,2" and "2,3,0".
                            If alInteger.Count < 1 Then Exit Select

                            iExpectedPolyCount = CInt(alInteger.Item(0))
                            iNum += 1

                            ' now pick up the polygon data
                            Dim oPolygon As Objects.Anypolygon

                            For c As Integer = 0 To iExpectedPolyCount - 1
                                If iNum >= alInteger.Count Then Exit For
                                Dim iPolyPoints As Integer = alInteger.Item(iNum)
                                iNum += 1
                                ' Stops if a face claims more indices than remain in the list.
                                If iPolyPoints < 0 Or iPolyPoints > alInteger.Count - iNum Then Exit For
                                iList = ""

                                For d As Integer = 0 To (iPolyPoints - 1)
                                    iList = iList & alInteger.Item(iNum).ToString
                                    iNum += 1
                                    If d < iPolyPoints - 1 Then iList = iList & ","
                                    Application.DoEvents()
                                Next

                                ' The polygon resolves its comma-separated indices against the
                                ' current object's points.
                                oPolygon = New Objects.Anypolygon(iList, oV.Points, False, 0, ",", "", Nothing)
                                oPolygon.Color = WorkColor
                                oPolygon.Alpha = WorkColor.Alpha
                                ' The ID is the running face number, the same index material
                                ' assignment uses to reach this polygon.
                                oPolygon.ID = iPolyCount
                                iPolyCount += 1
                                oV.AnyPolygons.AddByRef(oPolygon)

                            Next

                    End Select

                    Main.sysMessages.AddDebug("iAction: " & System.Enum.GetName(GetType(XProc), iXProc) & ", iBlock: " & System.Enum.GetName(GetType(XprocBlock), iXBlock))

                    Application.DoEvents()
                Loop

                Main.sysMessages.AddDebug("Done")
            End If

            ' The last object has no following Frame or Mesh to flush it, so it is finished here
            ' the same way.
            If iVertexCount > 0 And iPolyCount > 0 Then
                If oV.Name = "" Then oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & CStr(m_VOBJList.Count + 1)
                If stackMaterialFaceIDs.Count > 0 Then
                    iMaterialFaceCount = stackMaterialFaceIDs.Count - 1
                    Do While stackMaterialFaceIDs.Count > 0
                        MaterialslotID = stackMaterialFaceIDs.Pop
                        oV.AnyPolygons(iMaterialFaceCount, True).Color = oV.Colors(MaterialslotID + 2, True)
                        oV.AnyPolygons(iMaterialFaceCount, True).Alpha = oV.Colors(MaterialslotID + 2, True).Alpha
                        iMaterialFaceCount -= 1
                    Loop
                End If
                m_VOBJList.Add(oV)
                VertexOffset += iVertexCount
                iVertexCount = 0
                iPolyCount = 0
            End If

            ' Logs the counters next to the failure, to show where parsing stopped producing data.
            If m_VOBJList.Count = 0 Then
                Main.sysMessages.AddError("Unable to properly load file: " & m_Defaults.ImportFileName & " (" & FormatName & ")")
                Main.sysMessages.AddError("p:" & iPolyCount & ", v:" & iVertexCount & ", m:" & iMaterialCount & ", ep:" & iExpectedPolyCount & ", ev:" & iExpectedVertexCount & ", em:" & iExpectedMaterialCount)
            End If
        End Sub
#End Region

#End Region


    End Class

End Namespace
