' Imports ASCII DirectX mesh text into a list of VOBJ objects. Import checks the header,
' normalises the text with XCleanUp so each value group sits on its own line, lets the Definition
' rules split it into a tree of named sections, and then walks that tree with TraverseTree.
' TraverseTree is a line-driven state machine: iAction says what the current line holds and
' iNextStep what the next line of the same section holds. Frame and Mesh sections start objects,
' while Mesh, MeshMaterialList and Material sections fill in vertices, polygons and colours. All
' parse state lives in instance fields shared by both methods, so an object under construction is
' only added to m_VOBJList when the next object starts, or when Import finalises the last one
' after the walk. Material indices that arrive before their colours are queued and applied in face
' order at that finalisation.
Imports System.Text.RegularExpressions
Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports ComponentModel = System.ComponentModel
Imports VOBJClasses.Enums
Imports VOBJClasses.Objects
Imports VOBJClasses.Import.Parsing
Imports VOBJClasses.Support
Namespace Import.Imports
    ''' <summary>
    ''' Import Routine for DirectX Mesh Format (.x). Currently implemented for standard 3D import.
    ''' </summary>
    ''' <remarks>Intermediate format so that animations can be loaded also.</remarks>
    <Serializable()>
    Public Class Import_X
        Inherits ImportBase


#Region "GUI Visible Properties (hidden here)"
        ''' <summary>
        ''' Settings of the current run; Import stores them here so TraverseTree can reach the file
        ''' name and default colour, and they are handed to the base class before post-processing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults
        ''' <summary>
        ''' Set True once a header check succeeds; isFormat called without text reports this flag,
        ''' and only Import clears it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_isFormat As Boolean = False
#End Region
#Region "Work Variables"
#Region "internal Vars For Import"


        ''' Working Object
        Dim oV As VOBJ = Nothing
        ''' String to Read Data to.
        Private sStr As String
        ''' <summary>
        ''' TraverseTree declares locals with these same two names, so these fields are not the ones
        ''' it updates.
        ''' </summary>
        Dim iLine As Integer = 0 ' Line Number Currently Worked On
        Dim sLine As String = "" ' Data Read From Current Line
        ''' <summary>
        ''' Polygons added to the current object; it doubles as the next polygon ID and, with
        ''' iVertexCount, decides whether an object has data worth keeping.
        ''' </summary>
        Dim iPolyCount As Integer = 0 ' Outer Polygon ID Increment Variable
        ''' <summary>
        ''' Vertices added to the current object; each new vertex takes the current value as its ID,
        ''' so IDs run from 0.
        ''' </summary>
        Dim iVertexCount As Integer = 0 ' Vertex ID Increment Variable
        ''' <summary>
        ''' Passed to PolyParser with every polygon line; Import and every new object set it to 0.
        ''' </summary>
        Private VertexOffset As Integer = 1 'This one is for when your second object is read, so that poly references Work.
        ''' <summary>
        ''' True until the first Frame or Mesh starts an object; while True the outgoing object is
        ''' not finalised, so the placeholder made by Import is discarded rather than added.
        ''' </summary>
        Private bFirst As Boolean = True
        ''' <summary>
        ''' Base colour of the current object, registered as its colour 1 and given to every
        ''' polygon; faces that get no material index keep it.
        ''' </summary>
        Dim WorkColor As VColor
        ''' <summary>
        ''' Winding flag passed unchanged to PolyParser for every polygon.
        ''' </summary>
        Private isCounterClockWise As Boolean = False
        Private MaterialPerFaceIndex As Boolean = True
#End Region

#Region ".X Format Definition"
        ''' <summary>
        ''' Section rules for BuildTree2: leading line breaks are dropped, a line ending in { or [
        ''' opens a section, a parser rule strips the bracket from that header, and a line starting
        ''' with } or ending with ] closes the section.
        ''' </summary>
        <Serializable()>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Friend Class Definition
            Inherits VOBJClasses.Structures.InputFormatDefinition
            Public Sub New()
                MyBase.New()
                FormatType = Enums.FormatType.Sectioned

                Dim REOneL As Integer
                Dim MatchesLine As New Matches(Nothing, Nothing, Nothing)
                Dim REMultiL As Integer
                Dim DefRE As RegexOptions

                REOneL = RegexOptions.IgnoreCase
                REMultiL = RegexOptions.Multiline
                Dim RESingleL As Integer = RegexOptions.Singleline

                ' Poly and vertex count definitions are marked Maybe; TraverseTree reads the
                ' counts from the Mesh section lines itself.
                hasPolyCountDef = hasDef.Maybe
                hasVertexCountDef = hasDef.Maybe

                ' IgnoreCase plus Multiline, so ^ and $ match at every line of the cleaned text
                ' rather than only at its ends.
                DefRE = CType(REOneL + REMultiL, RegexOptions)

                Sections.Cleaners.add(New Cleaners.Cleaner("^\n+", "", DefRE, False))

                ' XCleanUp joins each opening bracket onto its header line, which is what lets
                ' this end-of-line test find section starts.
                Sections.SectionBegin.Add(New Matches.Match("^.*[{|\[]{1}$", DefRE))
                Sections.SectionBegin.AddParser(New Matches.Parser("^(.*)\[|{", "$1", Enums.CheckTypes.None, DefRE, Nothing))
                Sections.SectionEnd.Add(New Matches.Match("^}|\]$", DefRE))

            End Sub
        End Class

#End Region

        Private iExpectedMaterialCount As Integer = 0 ' Number of Materials/Colors Expected
        Private iMaterialCount As Integer = 0 ' Number of Materials/Colors read so far
        Private iExpectedPolyCount As Integer = 0 ' Polys expected - hoping for a match - from header
        Private iExpectedVertexCount As Integer = 0 ' Vertexes expected - hoping for a match - from header
        Private iMaterialFaceCount As Integer = 0 ' Material Face Count for Current Object
        Private iExpectedMaterialFaceCount As Integer = 0 ' Number of Faces with a corresponding Material expected.
#End Region
        Private stackMaterialFaceIDs As New Queue(Of Integer)
        Private lstMaterialColors As New List(Of VColor)
        Private sName As String = ""
        Private sPreName As String = ""
        Private iAction As XProc = XProc.None
        Private iNextStep As XProc = XProc.None

#Region "Required Overrides of Import Base"
        ''' <summary>
        ''' Each instance carries its own section definition and an empty result list; Import
        ''' replaces the list on every run whose header is recognised.
        ''' </summary>
        Public Sub New()
            MyBase.New()

            ObjDev = New Definition()
            m_VOBJList = New VOBJClasses.Lists.VOBJList
        End Sub

        ''' <summary>
        ''' Source File Cleanup Routines
        ''' </summary>
        ''' <param name="sstr">X File String</param>
        ''' <returns>Cleaned File String</returns>
        ''' <remarks>Notice that here the Materials are all moved out of the polygon definition to make the parsing easier</remarks>
        Private Function XCleanUp(ByVal sstr As String) As String

            ' Every bracket is first put on its own line, so the later joins can glue each opening
            ' bracket to its header while each closing bracket stays alone, as the Definition
            ' section rules expect.
            sstr = Replace(sstr, "}", vbCrLf & "}" & vbCrLf, 1, -1, CompareMethod.Text)         ' Make Each Block End on a New Lines
            sstr = Replace(sstr, "]", vbCrLf & "]" & vbCrLf, 1, -1, CompareMethod.Text)
            sstr = Replace(sstr, "{", vbCrLf & "{" & vbCrLf, 1, -1, CompareMethod.Text)         ' Make Each Block Start on a New Lines
            sstr = Replace(sstr, "[", vbCrLf & "[" & vbCrLf, 1, -1, CompareMethod.Text)         ' Make Each Block Start on a New Lines

            ' Each Replace pass halves runs of spaces, so the loop repeats until no double space
            ' is left; five spaces become three, then two, then one.
            Do While InStr(sstr, "  ", CompareMethod.Binary) > 0                                ' Get Rid of Multiple Spaces
                sstr = Replace(sstr, "  ", " ", 1, -1, CompareMethod.Text)
            Loop
            sstr = Replace(sstr, "  ", " ", 1, -1, CompareMethod.Text)
            ' Trailing spaces are removed so that lines end exactly at their data and the bracket
            ' and separator joins below see adjacent characters.
            Do While InStr(sstr, " " & vbCrLf, CompareMethod.Binary) > 0                        ' Get Rid of Spaces at Line Ends
                sstr = Replace(sstr, " " & vbCrLf, vbCrLf, 1, -1, CompareMethod.Text)
            Loop
            sstr = Replace(sstr, vbCrLf & " ", vbCrLf, 1, -1, CompareMethod.Text)               ' Get Rid of Spaces at Line Starts due to replacement of } above
            Do While InStr(sstr, " {", CompareMethod.Binary) > 0                                ' Get Rid of Spaces before {
                sstr = Replace(sstr, " {", "{", 1, -1, CompareMethod.Text)
            Loop
            sstr = Replace(sstr, " {", "{", 1, -1, CompareMethod.Text)
            Do While InStr(sstr, " [", CompareMethod.Binary) > 0                                ' Get Rid of Spaces before [
                sstr = Replace(sstr, " [", "[", 1, -1, CompareMethod.Text)
            Loop
            sstr = Replace(sstr, " [", "[", 1, -1, CompareMethod.Text)

            'Join and remove whitespaces afterwards
            Do While InStr(sstr, " ,", CompareMethod.Binary) > 0                                ' Get Rid of Spaces Before Commas
                sstr = Replace(sstr, " ,", ",", 1, -1, CompareMethod.Text)
            Loop
            sstr = Replace(sstr, " ,", ",", 1, -1, CompareMethod.Text)
            Do While InStr(sstr, ", ", CompareMethod.Binary) > 0                                ' Get Rid of Spaces After Commas
                sstr = Replace(sstr, ", ", ",", 1, -1, CompareMethod.Text)
            Loop
            sstr = Replace(sstr, ", ", ",", 1, -1, CompareMethod.Text)

            ' Pulling the opening bracket back onto the previous line turns 'Mesh', line break,
            ' '{' into the single header line 'Mesh{', which the section-begin rule matches.
            sstr = Replace(sstr, vbCrLf & "{", "{", 1, -1, CompareMethod.Text)                  ' Get Rid of Line Break on or before Block Starts
            sstr = Replace(sstr, vbCrLf & "[", "[", 1, -1, CompareMethod.Text)                  ' Get Rid of Line Break on or before Block Starts
            ' ';;' ends a list in the file and is replaced before ';,' and ';' so its two
            ' semicolons are not taken apart; '1.0;2.0;3.0;;' ends up as the line '1.0 2.0 3.0'
            ' followed by a BLOCKEND line, which TraverseTree uses to leave the vertex list.
            sstr = Replace(sstr, ";;", vbCrLf & "BLOCKEND" & vbCrLf, 1, -1, CompareMethod.Text) ' Block End
            ' ';,' separates list entries, so each entry lands on its own line: '1.0;2.0;3.0;,'
            ' becomes '1.0;2.0;3.0' plus a line break.
            sstr = Replace(sstr, ";,", vbCrLf, 1, -1, CompareMethod.Text)                       ' Line End
            sstr = Replace(sstr, ";" & vbCrLf, vbCrLf, 1, -1, CompareMethod.Text)               ' Line End With extra Seperator
            ' Separators left at this point lie inside an entry and become spaces; with the comma
            ' step below, the polygon entry '3;0,1,2' becomes '3 0 1 2'.
            sstr = Replace(sstr, ";", " ", 1, -1, CompareMethod.Text)               ' Remaining Seperators to Spaces
            sstr = Replace(sstr, ",", " ", 1, -1, CompareMethod.Text)               ' Remaining Seperators to Spaces

            ' Runs as a loop because each pass only merges pairs of breaks; this drops every empty
            ' line left by the steps above.
            Do While InStr(sstr, vbCrLf & vbCrLf, CompareMethod.Text) > 0                       'Condense down all the Linebreaks to get rid of empty lines. Last Cleanup.
                sstr = Replace(sstr, vbCrLf & vbCrLf, vbCrLf, 1, -1, CompareMethod.Text)
            Loop


            Return sstr
        End Function
#End Region

        ''' <summary>
        ''' Values of iAction and iNextStep: the steps of a Mesh section (object start, vertex
        ''' count, vertices, polygon count, polygons) and of a material list (material count, face
        ''' count, face indices, material colour).
        ''' </summary>
        <Serializable()>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Private Enum XProc As Integer
            None = 0
            NewObject = 1
            VertexCount = 2
            Vertex = 3
            PolyCount = 4
            Polygon = 5

            MaterialCount = 6
            MaterialFaceCount = 7
            MaterialFace = 8
            MaterialColor = 9

        End Enum
#Region "Required Read Only Properties of Import Base Class"
        ''' <summary>
        ''' Name of X-File Format. or any file format for that matter.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "DirectX Mesh (ASCII)"
            End Get
        End Property
        ''' <summary>
        ''' X-File Extension. Here 'x'
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "X"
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
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property Priority() As Integer
            Get
                Return 100
            End Get
        End Property
        ''' <summary>
        ''' Given text, only its first 11 characters are compared, case-insensitively, with the two
        ''' accepted text headers, and a match sets m_isFormat. It returns the format name on
        ''' success and Nothing otherwise; the getter never sets the flag back to False.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim bIsFormatData As Boolean = False
                Dim sNameX As String = Me.FormatName
                ' should not set m_IsFormat here or it will cause existing m_IsFormat to be reset to False!!!
                If str = "" Then
                    ' Empty text reports the outcome of an earlier check instead of testing
                    ' anything.
                    bIsFormatData = m_isFormat
                ElseIf LCase(Left(str, 11)) = "xof 0303txt" Or LCase(Left(str, 11)) = "xof 0302txt" Then ' Direct Test here. Issue "false if no valid data"
                    bIsFormatData = True
                End If
                If bIsFormatData Then
                    m_isFormat = True
                    Return sNameX
                Else
                    Return Nothing
                End If

            End Get
        End Property

#End Region

#Region "Import Function Overrides"
        ''' Import Routine for X Format
        Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
            m_Defaults = Def
            ' isFormat only ever sets the flag, so clearing it here makes this run depend on this
            ' data's header alone.
            Me.m_isFormat = False
            If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then
                Me.m_isFormat = True
            End If

            If m_isFormat = True Then
                m_VOBJList = New VOBJClasses.Lists.VOBJList
                WorkColor = New VColor(1, Def.Color, "")
                Dim tr As New TreeView

                sStr = Def.ImportData

                Try
                    ' The general cleanup runs both before and after XCleanUp; a failure in any
                    ' step is reported and the import carries on with the text as far as it got.
                    sStr = VOBJClasses.Support.StringFn.GeneralCleanUp(sStr)
                    sStr = XCleanUp(sStr)
                    sStr = VOBJClasses.Support.StringFn.GeneralCleanUp(sStr)
                    ' With debugging on, the cleaned text is written beside the import file,
                    ' replacing any earlier dump, so the tree input can be inspected.
                    If StringFn.DebugOn Then
                        File.Delete(Def.ImportFileName & ".debug.txt")
                        Using sw As New StreamWriter(Def.ImportFileName & ".debug.txt")
                            sw.Write(sStr)
                        End Using
                    End If

                Catch ex As Exception
                    sysMessages.AddError(".X Import. Error During Cleanup/Preproc.")
                End Try

                Try
                    ' Builds the section tree that ObjDev.Sections.Tree returns below; a failure
                    ' is reported and the walk then runs on whatever tree exists.
                    ObjDev.Sections.BuildTree2(sStr, True)
                Catch ex As Exception
                    sysMessages.AddError(".X Import. Error During Structure Tree Creation")
                End Try

                tr = ObjDev.Sections.Tree


                ' Placeholder object: the first Frame or Mesh replaces it without adding it, so it
                ' only keeps the shared state valid before that point.
                oV = New VOBJ
                iPolyCount = 0
                iVertexCount = 0
                oV.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                oV.FX = "Vector"
                oV.Name = ""

                ' The import colour and alpha become colour 1 of the object; the NewObject step
                ' carries them on to later objects.
                WorkColor = New VColor(1, Def.Color, "")
                WorkColor.Alpha = Def.Alpha
                oV.Colors.AddByRef(WorkColor)

                VertexOffset = 0
                Try

                    ' Walks the children of the tree's first root node; an empty tree throws here
                    ' and is reported by the Catch below, with no object added.
                    TraverseTree(tr.Nodes(0))

                    'Confirm expected produced v counts (items read from file)
                    'Format allows some ommisions if can be deduced. But must obey that!
                    If iPolyCount > 0 And iVertexCount > 0 Then

                        ' The last object is still pending after the walk; it is finalised the
                        ' same way as the NewObject step in TraverseTree finalises earlier ones,
                        ' so a change to one belongs in the other.
                        If oV.Name = "" Then
                            ' An unnamed object takes the file name plus its 1-based position; for
                            ' 'cube.x' with one object already listed this gives 'cube2'.
                            oV.Name = Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & (m_VOBJList.Count + 1)
                        End If

                        If iVertexCount > 0 And iPolyCount > 0 Then

                            'Now Deal with Polys w/o material
                            If stackMaterialFaceIDs.Count > 0 Then
                                ' Queued indices are applied in face order starting from face 0.
                                ' Material index n is the colour of the n-th material read for
                                ' this object. Example: index 0 takes the first material.
                                iMaterialFaceCount = 0
                                Dim iMf As Integer
                                ' A queued index outside lstMaterialColors throws, which the Catch
                                ' below reports, and this object is then not added.
                                While stackMaterialFaceIDs.Count > 0
                                    iMf = stackMaterialFaceIDs.Dequeue
                                    oV.AnyPolygons.item(iMaterialFaceCount, True).Color = lstMaterialColors(iMf)
                                    oV.AnyPolygons.item(iMaterialFaceCount, True).Alpha = lstMaterialColors(iMf).Alpha
                                    iMaterialFaceCount += 1
                                End While
                            End If
                            m_VOBJList.Add(oV)
                        End If
                    End If
                Catch ex As Exception
                    sysMessages.AddError(".X Import. Error During Structure Traversing")
                End Try

                If m_VOBJList.Count > 0 Then
                    ' PostProcessing works on the list and defaults held by the base class, so
                    ' both are handed over first and the processed list is read back from MyBase.
                    MyBase.SetVOBJList(m_VOBJList)
                    MyBase.SetDefaults(m_Defaults)
                    PostProcessing()

                    m_VOBJList = MyBase.VOBJList
                Else
                    sysMessages.AddInfo("File processing done. But no Data found.")
                End If

            Else

                ' Data without a recognised header yields Nothing rather than an empty list.
                m_VOBJList = Nothing
            End If

            Return m_VOBJList
        End Function


        ''' <summary>
        ''' Each child node is handled in order: its text lines run through the XProc state machine
        ''' first, then its own children recursively. A Mesh's vertices and polygons are therefore
        ''' read before its MeshMaterialList, and that list's indices before its Material colours.
        ''' Parse state sits in fields and carries across nodes and recursion levels; only iNextStep
        ''' and the local flags reset per node.
        ''' </summary>
        Public Sub TraverseTree(ByVal Node As TreeNode)
            Dim RX() As String
            Dim RS As String = ""
            Dim sLine As String = ""
            Dim iLine As Integer = 0
            Dim sParam() As String = Nothing
            Dim bReadingFirst As Boolean = True
            Dim bNewObject As Boolean = False
            Dim bGen As Boolean = False
            For Each nd As TreeNode In Node.Nodes
                bNewObject = False
                bGen = False
                ' Each node starts with no pending step, so a step never carries over from one
                ' section into the next.
                iNextStep = XProc.None
                bReadingFirst = True
                ' Template sections are skipped here, and the check at the end of the loop skips
                ' their children too.
                If nd.Name IsNot Nothing And Not Microsoft.VisualBasic.Left(LCase(nd.Name), 9) = "template " Then
                    RS = Trim(nd.Text)
                    If RS <> "" Then
                        ' The appended line break guarantees at least one element even for
                        ' single-line text; the empty element it adds is skipped by the RS test.
                        RX = Split(RS & vbCrLf, vbCrLf)
                        For iLine = 0 To UBound(RX)
                            ' sLine keeps the original case for numeric conversion, while RS is
                            ' lowercased for keyword comparisons such as BLOCKEND.
                            sLine = Trim(RX(iLine))
                            RS = Trim(LCase(RX(iLine)))
                            If RS <> "" Then
                                iAction = XProc.None
                                ' A Material section only counts directly under a
                                ' MeshMaterialList; its first line is the colour, and the colour
                                ' step leaves the section after that line.
                                If ((Microsoft.VisualBasic.Left(LCase(Trim(nd.Name)), 8) = LCase("Material") And Trim(nd.Name).Length = 8) Or Microsoft.VisualBasic.Left(LCase(Trim(nd.Name)), 9) = LCase("Material ")) AndAlso Microsoft.VisualBasic.Left(LCase(nd.Parent.Name), 16) = LCase("MeshMaterialList") Then
                                    bReadingFirst = False
                                    If iLine = 0 Then
                                        iAction = XProc.MaterialColor
                                    Else
                                        If Not RS = LCase("BLOCKEND") Then
                                            iAction = iNextStep
                                        Else
                                            iAction = XProc.None
                                        End If
                                    End If
                                End If

                                ' First line is the material count, second the face count, then
                                ' one material index per line, each step set up by the previous
                                ' one through iNextStep.
                                If (Microsoft.VisualBasic.Left(LCase(Trim(nd.Name)), 16) = LCase("MeshMaterialList") And Trim(nd.Name).Length = 16) Or (Microsoft.VisualBasic.Left(LCase(Trim(nd.Name)), 17) = LCase("MeshMaterialList ")) Then
                                    bReadingFirst = False
                                    If iLine = 0 Then
                                        iAction = XProc.MaterialCount
                                    Else
                                        iAction = iNextStep
                                    End If
                                End If

                                ' The text after 'Frame' becomes the name prefix for meshes inside
                                ' it. A new object starts only if the current one already has
                                ' vertices and polygons, or at the very first object, so a Frame
                                ' wrapping a Mesh yields one object rather than an empty one plus
                                ' the mesh.
                                If (Microsoft.VisualBasic.Left(LCase(Trim(nd.Name)), 5) = LCase("Frame") And Trim(nd.Name).Length = 5) Or (Microsoft.VisualBasic.Left(LCase(Trim(nd.Name)), 6) = LCase("Frame ")) Then
                                    bReadingFirst = False
                                    If Trim(nd.Name).Length > 5 Then
                                        sPreName = Trim(Microsoft.VisualBasic.Right(nd.Name, Len(nd.Name) - 5)) 'Everything after frame 1 should be a name.
                                        sName = sPreName
                                    Else
                                        sPreName = ""
                                        sName = sPreName
                                    End If
                                    If (iVertexCount > 0 And iPolyCount > 0) Or (bFirst = True And (iVertexCount = 0 And iPolyCount = 0)) Then
                                        iAction = XProc.NewObject
                                    End If

                                End If


                                ' The name joins the frame prefix and the mesh name with '-':
                                ' Frame 'Body' with Mesh 'Cube' gives 'Body-Cube'. It is applied
                                ' only if this Mesh starts a new object; a Mesh inside a Frame
                                ' that has just opened an empty object keeps the Frame's name.
                                If (Microsoft.VisualBasic.Left(LCase(Trim(nd.Name)), 4) = LCase("Mesh") And Trim(nd.Name).Length = 4) Or (Microsoft.VisualBasic.Left(LCase(Trim(nd.Name)), 5) = LCase("Mesh ")) Then
                                    bReadingFirst = False
                                    If iLine = 0 Then
                                        sName = sPreName
                                        If Trim(nd.Name).Length > 4 Then
                                            If sName.Length > 0 Then
                                                sName = sName & "-"
                                            End If

                                            sName = sName & CStr(Trim(Microsoft.VisualBasic.Right(nd.Name, Len(nd.Name) - 4)))

                                        End If

                                        ' Either way the first line of a Mesh is its vertex count;
                                        ' when a new object starts, the NewObject step hands over
                                        ' to VertexCount on this same line.
                                        If (iVertexCount > 0 And iPolyCount > 0) Or (bFirst = True And (iVertexCount = 0 And iPolyCount = 0)) Then
                                            iAction = XProc.NewObject
                                            iNextStep = XProc.VertexCount
                                        Else
                                            iAction = XProc.VertexCount
                                            iNextStep = XProc.None
                                        End If
                                    Else

                                        iAction = iNextStep
                                    End If
                                End If

                                If iAction = XProc.NewObject Then
                                    Try
                                        If bFirst = False Then ''Will cause the population of the first object for the below steps to repeat.
                                            ' Finalises the outgoing object before the new one
                                            ' replaces oV; an object without both vertices and
                                            ' polygons is dropped here.
                                            If oV.Name = "" Then
                                                oV.Name = Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & (m_VOBJList.Count + 1)
                                            End If

                                            If iVertexCount > 0 And iPolyCount > 0 Then

                                                'Now Deal with Polys w/o material
                                                If stackMaterialFaceIDs.Count > 0 Then
                                                    ' The previous object gets its queued material
                                                    ' colours before it is added, using the same
                                                    ' mapping.
                                                    iMaterialFaceCount = 0
                                                    Dim iMf As Integer
                                                    While stackMaterialFaceIDs.Count > 0
                                                        iMf = stackMaterialFaceIDs.Dequeue
                                                        oV.AnyPolygons.item(iMaterialFaceCount, True).Color = lstMaterialColors(iMf)
                                                        oV.AnyPolygons.item(iMaterialFaceCount, True).Alpha = lstMaterialColors(iMf).Alpha
                                                        iMaterialFaceCount += 1
                                                    End While
                                                End If
                                                m_VOBJList.Add(oV)
                                            End If
                                            VertexOffset = 0 ' may be obsolete, but explains code
                                        Else
                                            bFirst = False
                                        End If

                                        oV = New VOBJ
                                        oV.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                                        oV.FX = "Vector"
                                        oV.Name = sName
                                        sName = ""
                                        ' The next object gets its own VColor instance with the
                                        ' same RGB and alpha, so colours added to one object's
                                        ' list are separate from the next.
                                        Dim iAlpha As Integer = WorkColor.Alpha
                                        WorkColor = New VColor(1, WorkColor.R, WorkColor.G, WorkColor.B, "")
                                        WorkColor.Alpha = iAlpha
                                        oV.Colors.AddByRef(WorkColor)
                                        ' All counters, expected counts and material state are per
                                        ' object and start over here.
                                        iVertexCount = 0
                                        iPolyCount = 0
                                        iExpectedPolyCount = 0
                                        iExpectedVertexCount = 0

                                        iExpectedMaterialCount = 0
                                        iMaterialCount = 0
                                        iMaterialFaceCount = 0
                                        iExpectedMaterialFaceCount = 0

                                        stackMaterialFaceIDs = New Queue(Of Integer)
                                        lstMaterialColors = New List(Of VColor)

                                        ' Handing the pending step to iAction lets the handlers
                                        ' below process the same line, as when a Mesh header line
                                        ' also carries the vertex count.
                                        If Not iNextStep = XProc.None Then
                                            iAction = iNextStep
                                            iNextStep = XProc.None
                                        End If

                                    Catch ex As Exception
                                        sysMessages.AddError(".X Import. New Object")
                                    End Try

                                End If

                                ' Only lines holding a single number count as face indices. Once
                                ' every expected material has been read, an index is applied at
                                ' once; otherwise it waits in the queue. The face position
                                ' advances in both cases.
                                If iAction = XProc.MaterialFace Then
                                    If Not sLine = "" And IsNumeric(sLine) Then
                                        If iMaterialCount > 0 And iMaterialCount = iExpectedMaterialCount Then
                                            oV.AnyPolygons.item(iMaterialFaceCount, True).Color = lstMaterialColors(CInt(sLine))
                                            oV.AnyPolygons.item(iMaterialFaceCount, True).Alpha = lstMaterialColors(CInt(sLine)).Alpha
                                        Else
                                            stackMaterialFaceIDs.Enqueue(CInt(sLine))
                                        End If
                                        iMaterialFaceCount += 1
                                    End If
                                    ' Reaching the expected count ends the list: a face count of
                                    ' 12 stops after the twelfth index.
                                    If iExpectedMaterialFaceCount = iMaterialFaceCount Then
                                        iNextStep = XProc.None
                                    End If
                                End If


                                If iAction = XProc.MaterialFaceCount Then
                                    ' CInt throws on a non-numeric line; that exception is not
                                    ' caught in this method and ends the walk, which Import
                                    ' reports.
                                    iExpectedMaterialFaceCount = CInt(sLine)
                                    iNextStep = XProc.MaterialFace
                                End If

                                If iAction = XProc.MaterialCount Then
                                    iExpectedMaterialCount = CInt(sLine)
                                    iNextStep = XProc.MaterialFaceCount
                                End If

                                ' After cleanup a colour line reads like '1.000000 0.500000
                                ' 0.000000 1.000000'. With the appended space the split gives five
                                ' parts, the last one empty. Any other shape leaves WorkColor as
                                ' this material's colour.
                                If iAction = XProc.MaterialColor Then ' Next Section to be a Mesh
                                    'Get Data for Color  
                                    Try
                                        sParam = Split(RS & " ", " ")
                                        Dim tmp_MaterialColor As VColor = WorkColor
                                        If sParam.Length = 5 Then
                                            Dim tmp_Color As New VColor(1, 255, 255, 255, "")
                                            tmp_Color.dR = Double.Parse(sParam(0), Globalization.CultureInfo.InvariantCulture)
                                            tmp_Color.dG = Double.Parse(sParam(1), Globalization.CultureInfo.InvariantCulture)
                                            tmp_Color.dB = Double.Parse(sParam(2), Globalization.CultureInfo.InvariantCulture)
                                            ' The file's 0 to 1 alpha is scaled to 0 to 255: 0.5
                                            ' gives 127.5, which CInt rounds to 128. An alpha of 0
                                            ' is read as fully opaque.
                                            tmp_Color.Alpha = CInt(255 * Double.Parse(sParam(3), Globalization.CultureInfo.InvariantCulture))
                                            If tmp_Color.Alpha = 0 Then
                                                tmp_Color.Alpha = 255
                                            End If
                                            ' A pure black material is replaced by a colour built
                                            ' from the import's default colour.
                                            If tmp_Color.R = 0 And tmp_Color.G = 0 And tmp_Color.B = 0 Then
                                                tmp_Color = New VColor(oV.Colors.Count + 1, m_Defaults.Color, "")
                                            End If
                                            ' Material n gets ID n + 2; ID 1 belongs to the work
                                            ' colour.
                                            tmp_Color.ID(False) = iMaterialCount + 2
                                            ' The colour count before adding tells whether
                                            ' AddByRef actually added a new entry.
                                            Dim iDiff As Integer = oV.ColorCount
                                            oV.Colors.AddByRef(tmp_Color)
                                            tmp_MaterialColor = tmp_Color
                                            ' If the colour count did not grow, the list already
                                            ' held an equal colour; that entry is looked up and
                                            ' used for this material.
                                            If iDiff = oV.ColorCount Then
                                                Dim tmp_ColorFound As New VColor(1, 255, 255, 255, "")
                                                tmp_ColorFound = oV.Colors.Find(tmp_Color)
                                                tmp_MaterialColor = tmp_ColorFound
                                            End If
                                        End If
                                        lstMaterialColors.Add(tmp_MaterialColor)
                                        iMaterialCount += 1
                                        ' Only the first line of a Material section is used; Exit
                                        ' For skips its remaining lines, while its child sections
                                        ' are still visited below.
                                        Exit For
                                    Catch ex As Exception
                                        sysMessages.AddError(".X Import. Update Color")
                                    End Try
                                End If

                                If iAction = XProc.Polygon Then
                                    Try
                                        ' The pattern takes every integer in the line, each
                                        ' optionally followed by '/'-separated digits; it is given
                                        ' the current object's points and the last vertex index,
                                        ' iVertexCount - 1.
                                        Dim newPoly As Anypolygon = VOBJClasses.Import.Parsing.ImportFunctions.PolyParser(RS, oV.Points, iVertexCount - 1, VertexOffset, False, 0, True, isCounterClockWise, "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*")
                                        If Not newPoly Is Nothing Then
                                            ' Polygon IDs run from 0 in file order, which is the
                                            ' face order that material indices refer to.
                                            newPoly.ID = iPolyCount
                                            newPoly.Color = WorkColor
                                            newPoly.Alpha = WorkColor.Alpha ' To make it easier. only 1= 1 Polygon

                                            oV.AnyPolygons.AddByRef(newPoly)
                                            iPolyCount += 1
                                        End If
                                    Catch ex As Exception
                                        sysMessages.AddError("WRL Import. New Anypolygon")
                                    End Try

                                    ' Reaching the expected polygon count ends the polygon list,
                                    ' so later lines of the section are not read as polygons.
                                    If iExpectedPolyCount = iPolyCount Then
                                        iNextStep = XProc.None
                                    End If
                                End If

                                If iAction = XProc.PolyCount Then
                                    iExpectedPolyCount = CInt(sLine)
                                    iNextStep = XProc.Polygon
                                End If

                                If iAction = XProc.Vertex Then
                                    ' BLOCKEND, made by XCleanUp from ';;', closes the vertex
                                    ' list; the next line is the polygon count.
                                    If RS = LCase("BLOCKEND") Then
                                        iNextStep = XProc.PolyCount
                                    Else
                                        Try
                                            ' X, Y and Z are the first three numbers on the line,
                                            ' each with optional sign, decimals and exponent.
                                            Dim newVertex As VVertex = VOBJClasses.Import.Parsing.ImportFunctions.VertexParser(RS, "[\s|,|a-zA-Z:]*(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)")
                                            If Not newVertex Is Nothing Then
                                                newVertex.ID = iVertexCount
                                                oV.Points.AddByRef(newVertex)
                                                iVertexCount += 1
                                            End If
                                        Catch ex As Exception
                                            sysMessages.AddError(".X Import. Vertex Parser.")
                                        End Try


                                    End If
                                End If

                                If iAction = XProc.VertexCount Then
                                    ' Sets up the vertex list that follows; vertices are read
                                    ' until BLOCKEND, not until this count is reached.
                                    iExpectedVertexCount = CInt(sLine)
                                    iNextStep = XProc.Vertex
                                End If

                            End If
                            ' A section of an unrecognised type is abandoned after its first line,
                            ' although its children are still visited.
                            If iLine = 0 And bReadingFirst = True Then
                                Exit For
                            End If

                            ' Keeps the window responsive during long imports, since the walk runs
                            ' on the calling thread.
                            Application.DoEvents()
                        Next iLine
                    End If


                End If
                If Not Microsoft.VisualBasic.Left(LCase(nd.Name), 9) = "template " Then
                    ' Children are walked only after all of this node's own lines, which sets the
                    ' section order described above.
                    If nd.GetNodeCount(False) > 0 Then
                        TraverseTree(nd)
                    End If
                End If
                Application.DoEvents()
            Next nd




        End Sub
#End Region
    End Class


End Namespace
