' Imports meshes from Inventor ASCII text. Import checks the format, then rewrites the text so
' that each bracket ends a line and each face or point sits on a line of its own, and builds a
' tree of named sections from it. TraverseTree walks that tree and turns each line into vertices,
' faces, colours, transparency or object names on the VOBJ being built. State shared across the
' walk lives in fields: the current object, its vertex and face counts, and the working colour. A
' Separator, Group, named node or new point list closes the current object and starts the next.
' Finished objects go into the list, which is then post-processed.
Imports System.IO
Imports System.Windows.Forms
Imports VOBJClasses.Objects
Imports VOBJClasses.Enums
Imports VOBJClasses.Structures
Imports VOBJClasses.Lists
Imports VOBJClasses.Support
Imports VOBJClasses.Functions
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Import.Parsing


Namespace Import.Imports
    <Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class Import_IV
        Inherits ImportBase

#Region "Definitions"
        ''' <summary>
        ''' Tells the shared section parser how to split Inventor text into nested sections.
        ''' Sections open on a line ending in "{" or "[" and close on a line starting with "}" or
        ''' ending with "]".
        ''' </summary>
        <Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Friend Class Definition : Inherits InputFormatDefinition
            Public Sub New()
                Dim _matches As New VOBJClasses.Import.Parsing.Matches(Nothing, Nothing, Nothing)
                ' These values are added as RegexOptions, so 1 is IgnoreCase and 2 is Multiline.
                ' The patterns below therefore match case-insensitively, and ^ and $ anchor at
                ' each line.
                Dim FlagIC, FlagIS, FlagIM As Integer
                Dim FlagIML As System.Text.RegularExpressions.RegexOptions = Nothing

                FlagIC = 1
                FlagIS = 2
                FlagIM = 16
                FormatType = FormatType.Sectioned
                hasPolyCountDef = hasDef.No
                hasVertexCountDef = hasDef.No
                FlagIML = FlagIC + FlagIS

                ' The bracket cleaners give every closing bracket a line of its own and end the
                ' line after every opening one. That lets the line-anchored begin and end patterns
                ' below see one bracket per line. The last cleaner folds the empty lines this
                ' leaves.
                Me.Sections.Cleaners.add(New VOBJClasses.Import.Parsing.Cleaners.Cleaner("]", vbCrLf & "]" & vbCrLf, 1, -1, CompareMethod.Text, False))
                Me.Sections.Cleaners.add(New VOBJClasses.Import.Parsing.Cleaners.Cleaner("[", "[" & vbCrLf, 1, -1, CompareMethod.Text, False))
                Me.Sections.Cleaners.add(New VOBJClasses.Import.Parsing.Cleaners.Cleaner("}", vbCrLf & "}" & vbCrLf, 1, -1, CompareMethod.Text, False))
                Me.Sections.Cleaners.add(New VOBJClasses.Import.Parsing.Cleaners.Cleaner("{", "{" & vbCrLf, 1, -1, CompareMethod.Text, False))
                Me.Sections.Cleaners.add(New VOBJClasses.Import.Parsing.Cleaners.Cleaner(vbCrLf & vbCrLf, vbCrLf, 1, -1, CompareMethod.Text, True))

                ' With Multiline, this strips line feeds left at the start of a line after the
                ' CRLF rewrites.
                Me.Sections.Cleaners.add(New VOBJClasses.Import.Parsing.Cleaners.Cleaner("^\n+", "", FlagIML, False))

                ' Any line whose last character is "{" or "[" counts as a section header.
                Me.Sections.SectionBegin.Add(New VOBJClasses.Import.Parsing.Matches.Match("^.*[{|\[]{1}$", FlagIML))
                ' Takes the text before the opening bracket as the section name, checked as a
                ' string without white space. TraverseTree switches on this name, for example
                ' "point" or "coordIndex".
                Me.Sections.SectionBegin.AddParser(New VOBJClasses.Import.Parsing.Matches.Parser("^(.*)\[|{", "$1", VOBJClasses.Enums.CheckTypes.StringNoWhite, FlagIML, Nothing))

                Me.Sections.SectionEnd.Add(New VOBJClasses.Import.Parsing.Matches.Match("^}|\]$", FlagIML))
            End Sub
        End Class
#End Region

#Region "Structures"


        ''' <summary>
        ''' The action chosen for one line of a section. Several steps in TraverseTree may rewrite
        ''' it before it is applied.
        ''' </summary>
        <Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private Enum WRLProc
            None = 0
            NewObject = 1
            ObjName = 2
            Material = 3
            ShapeHints = 4
            Color = 5
            Transparency = 6
            Vertex = 7
            Polygon = 9
            MaterialBinding = 10
            MaterialIndex = 11
            ColorIndex = 12
        End Enum
#End Region

#Region "Properties/Variables"
        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Inventor ASCII"
            End Get
        End Property
        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "IV"
            End Get
        End Property
        Public Overrides ReadOnly Property Myself() As ImportBase
            Get
                Return Me
            End Get
        End Property
        Public Overrides ReadOnly Property VOBJList() As VOBJList
            Get
                Return MyBase.m_VOBJList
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
        ''' Defaults passed to Import. The source text and file name are read from them.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_Defaults As ImportDefaults
        ''' <summary>
        ''' Detection result. isFormat sets it, and an empty argument to isFormat returns it.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_isFormat As Boolean = False
        ''' <summary>
        ''' The object under construction. A new-object step replaces it after the old one has been
        ''' handed to the list.
        ''' </summary>
        Private oV As VOBJClasses.Objects.VOBJ = Nothing
        Private sStr As String
        Private iLine As Integer = 0
        Private sLine As String = ""
        ''' <summary>
        ''' Faces and vertices read into the current object. When both are above zero the object
        ''' counts as having data, which decides whether it is kept and whether a new section starts
        ''' a new object.
        ''' </summary>
        Private iPolyCount As Integer = 0
        Private iVertexCount As Integer = 0
        ''' <summary>
        ''' Passed to PolyParser together with the face line. Import and each new object set it to
        ''' 0.
        ''' </summary>
        Private VertexOffset As Integer = 1
        ''' <summary>
        ''' Set to True here, and only ever set to False. While it is True, the first new-object
        ''' step keeps the object Import created instead of closing it.
        ''' </summary>
        Private bFirst As Boolean = True
        ''' <summary>
        ''' The colour given to each face read from now on. Colour and transparency lines replace or
        ''' change it.
        ''' </summary>
        Private WorkColor As VColor
        ''' <summary>
        ''' Set by a ShapeHints COUNTERCLOCKWISE line and passed to PolyParser. Nothing in this
        ''' class sets it back, so it carries over to later objects from this instance.
        ''' </summary>
        Private isCounterClockWise As Boolean = False
        ''' <summary>
        ''' Chosen by MaterialBinding. When it is False, materialIndex lines are ignored.
        ''' </summary>
        Private MaterialPerFaceIndex As Boolean = True
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim _isF As Boolean = False
                Dim _ret As String = FormatName
                If str = "" Then
                    _isF = m_isFormat
                Else
                    ' InStr gives a position and And binds tighter than Or. The text therefore
                    ' matches if either version header appears anywhere, or if Separator,
                    ' Coordinate3, point and coordIndex all appear. A file with only "Separator"
                    ' and "point" does not match.
                    If InStr(str, "#Inventor V2.0 ascii", Microsoft.VisualBasic.CompareMethod.Text) _
                    Or InStr(str, "#Inventor V2.1 ascii", Microsoft.VisualBasic.CompareMethod.Text) _
                    Or InStr(str, "Separator", Microsoft.VisualBasic.CompareMethod.Text) > 0 And InStr(str, "Coordinate3", Microsoft.VisualBasic.CompareMethod.Text) > 0 And InStr(str, "point", Microsoft.VisualBasic.CompareMethod.Text) > 0 And InStr(str, "coordIndex", Microsoft.VisualBasic.CompareMethod.Text) > 0 Then
                        _isF = True
                    End If
                End If
                ' A match is kept in m_isFormat, so a later call with an empty string still
                ' reports True.
                If _isF Then
                    m_isFormat = True
                    Return _ret
                Else
                    Return Nothing
                End If
            End Get
        End Property
#End Region

#Region "Import"

        Public Sub New()
            MyBase.ObjDev = New Definition()
            m_VOBJList = New VOBJClasses.Lists.VOBJList()
        End Sub
        Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
            m_Defaults = Def
            m_isFormat = False
            ' Detection runs on the full import text, and Nothing means it is not this format. In
            ' that case the method returns Nothing, not an empty list.
            If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then
                m_isFormat = True
            End If
            If m_isFormat Then
                m_VOBJList = New VOBJClasses.Lists.VOBJList()
                WorkColor = New VColor(1, Def.Color, "")
                Dim sTree As TreeView = New TreeView

                sStr = Def.ImportData

                Try
                    ' Comments are removed before bracket handling, so brackets inside comments do
                    ' not open sections.
                    sStr = VOBJClasses.Support.StringFn.CommentStripper(sStr, "#", "", "")
                    sStr = VOBJClasses.Support.StringFn.GeneralCleanUp(sStr)
                    If MyBase.ObjDev.Sections.Cleaners IsNot Nothing Then
                        sStr = MyBase.ObjDev.Sections.Cleaners.clean(sStr)
                    End If
                    ' The index lists are rewritten so that each face ends up on one line of
                    ' space-separated numbers. The point and colour lists are then split so that
                    ' each triple is on its own line, because TraverseTree reads one face or
                    ' vertex per line.
                    sStr = WRLSection(sStr, "coordIndex")
                    sStr = WRLSection(sStr, "colorIndex")
                    sStr = WRLSection(sStr, "materialIndex")
                    sStr = WRLSection2(sStr, "point[")
                    sStr = WRLSection2(sStr, "color[")
                    sStr = VOBJClasses.Support.StringFn.GeneralCleanUp(sStr)
                Catch ex As Exception
                    ' A failure here is only logged, and tree building goes on with whatever text
                    ' was produced.
                    sysMessages.AddError("WRL Import. Error During Cleanup/Preproc.")
                End Try
                Try
                    MyBase.ObjDev.Sections.BuildTree2(sStr, True)
                Catch ex As Exception
                    sysMessages.AddError("WRL Import. Error During Structure Tree Creation")
                End Try
                ' The tree comes from the section parser. Traversal starts at the children of its
                ' first root node.
                sTree = MyBase.ObjDev.Sections.Tree
                oV = New VOBJClasses.Objects.VOBJ
                iPolyCount = 0
                iVertexCount = 0
                oV.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                oV.FX = "Vector"
                oV.Name = ""

                ' Colour item 1 of every object is this base colour. The materialIndex mapping
                ' depends on that slot being first.
                WorkColor = New VColor(1, Def.Color, "")
                WorkColor.Alpha = Def.Alpha
                oV.Colors.AddByRef(WorkColor)
                VertexOffset = 0
                Try
                    Call TraverseTree(sTree.Nodes(0))

                    ' The walk closes an object only when the next one starts. The last object is
                    ' therefore added here, and only if it has both faces and vertices. Without a
                    ' name it gets the file name plus its position, for example "cube2" when one
                    ' object is already listed.
                    If iPolyCount > 0 And iVertexCount > 0 Then
                        If oV.Name = "" Then oV.Name = Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & m_VOBJList.Count + 1
                        m_VOBJList.Add(oV)
                    End If
                Catch ex As Exception
                    sysMessages.AddError("WRL Import. Error During Structure Traversing")
                End Try


                ' Post-processing runs on the shared base list, and the result is read back from
                ' it.
                If m_VOBJList.Count > 0 Then
                    MyBase.SetVOBJList(m_VOBJList)
                    MyBase.SetDefaults(m_Defaults)
                    PostProcessing()
                    m_VOBJList = MyBase.VOBJList
                Else
                    sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            Else
                m_VOBJList = Nothing
            End If
            Return m_VOBJList
        End Function
#End Region

        ''' <summary>
        ''' Recursive walk over the section tree. For each child node it reads the node text line by
        ''' line. The node's lower-cased name picks an action for each line, and the actions are
        ''' applied in a fixed order, so that one step can hand its result to the next: name to new
        ''' object, new object to vertex, material to colour or transparency. Children are handled
        ''' after their parent's own lines.
        ''' </summary>
        Sub TraverseTree(ByVal Node As TreeNode)
            Dim s As String = ""
            Dim s2() As String
            Dim sParts() As String
            Dim sProcString As String = ""
            Dim sDeclString As String = ""
            Dim _ObjName As String = ""
            Dim bFlag As WRLProc = WRLProc.None
            Dim bVertFlag As Boolean = False
            Dim bFlag2 As WRLProc = WRLProc.None
            Dim bMessageFlag As Boolean = False
            Dim _ThisColor As VColor
            Dim _nextColor As VColor
            Dim _faceIndex As Integer = 0
            For Each nextNode As TreeNode In Node.Nodes
                bVertFlag = False
                bMessageFlag = False
                bFlag2 = WRLProc.None
                ' The face counter resets for each node, not each line. Index lists spread over
                ' several lines therefore keep counting faces.
                _faceIndex = 0
                If Not nextNode.Name Is Nothing Then
                    s = Trim(nextNode.Text)
                    If s <> "" Then
                        ' A CRLF is added before splitting, so the last line is always followed by
                        ' an empty element, which is skipped.
                        s2 = Split(s & vbCrLf, vbCrLf)
                        For iCounter As Integer = 0 To UBound(s2)
                            sDeclString = Trim(s2(iCounter))
                            sProcString = Trim(LCase(s2(iCounter)))
                            If sProcString = "" Then GoTo SkipLine
                            bFlag = WRLProc.None
                            Select Case LCase(Trim(nextNode.Name))
                                Case LCase("WorldInfo")
                                    If Left(sProcString, 6) = LCase("title ") Then
                                        sDeclString = Right(sDeclString, Len(sDeclString) - 6)
                                        bFlag = WRLProc.ObjName
                                    End If
                                Case LCase("Group")
                                    ' A Group opens a new object only when the current one is
                                    ' either complete or still empty. A half-read object, with
                                    ' vertices but no faces, stays open.
                                    If Left(sProcString, 6) = LCase("Group{") And ((iVertexCount > 0 And iPolyCount > 0) Or (iVertexCount = 0 And iPolyCount = 0)) Then
                                        bFlag = WRLProc.NewObject
                                    End If
                                Case LCase("material Material")
                                    bFlag = WRLProc.Material
                                Case LCase("Material")
                                    bFlag = WRLProc.Material
                                Case LCase("point")
                                    bFlag = WRLProc.Vertex
                                    ' A new point list while the current object already has data
                                    ' starts a new object. bVertFlag and bFlag2 make the
                                    ' new-object step hand the line back to vertex parsing, so the
                                    ' first point is not lost.
                                    If iPolyCount > 0 And iVertexCount > 0 Then
                                        bVertFlag = True
                                        bFlag2 = WRLProc.Vertex
                                        bFlag = WRLProc.NewObject
                                    End If
                                Case LCase("coordIndex")
                                    bFlag = WRLProc.Polygon
                                Case LCase("Separator")
                                    ' A Separator splits objects when the current one has data.
                                    ' Once bFirst is False, an empty current object is reused
                                    ' rather than replaced.
                                    If (iVertexCount > 0 And iPolyCount > 0) Or (bFirst = True And (iVertexCount = 0 And iPolyCount = 0)) Then
                                        bFlag = WRLProc.NewObject
                                    End If
                                Case LCase("Info")
                                    If Left(sProcString, 6) = LCase("string") Then
                                        sDeclString = Right(sDeclString, Len(sDeclString) - 6)
                                        bFlag = WRLProc.ObjName
                                        ' bMessageFlag is set here but nothing reads it.
                                        If iPolyCount > 0 And iVertexCount > 0 Then bMessageFlag = True
                                    End If
                                Case LCase("diffuseColor")
                                    ' A trailing comma is dropped so that the three values split
                                    ' cleanly in the colour step.
                                    If Right(sProcString, 1) = "," Then sProcString = sProcString.Substring(0, sProcString.Length - 1)
                                    bFlag = WRLProc.Color
                                Case LCase("ShapeHints")
                                    If Left(sProcString, 14) = LCase("vertexOrdering") Then
                                        sProcString = Trim(Right(sProcString, sProcString.Length - 14))
                                        bFlag = WRLProc.ShapeHints
                                    End If
                                Case LCase("MaterialBinding")
                                    If Left(sProcString, 5) = LCase("value") Then
                                        sProcString = Trim(Right(sProcString, sProcString.Length - 5))
                                        bFlag = WRLProc.MaterialBinding
                                    End If
                                Case LCase("materialIndex")
                                    ' Every number on the line is read; faces are counted across
                                    ' the lines of the list.
                                    bFlag = WRLProc.MaterialIndex
                                ' Jumping past the Select leaves the flag at None, so lines of
                                ' Transform and Scale sections are read but have no effect.
                                Case LCase("Transform") : GoTo SkipCase
                                Case LCase("Scale") : GoTo SkipCase

                                Case LCase("Transparency")
                                    bFlag = WRLProc.Transparency
                                Case LCase("colorIndex")
                                    bFlag = WRLProc.ColorIndex
                                Case LCase("color")
                                    bFlag = WRLProc.Color
                                Case Else
                                    ' sProcString is lower-cased, so "DEF Cube {" matches too. The
                                    ' name keeps its original case from sDeclString.
                                    If Left(sProcString, 4) = "def " Then
                                        sDeclString = Right(sDeclString, Len(sDeclString) - 4)
                                        bFlag = WRLProc.ObjName
                                    End If

                            End Select
SkipCase:
                            ' Quotes are removed, and anything from "{" onward is cut. For example
                            ' "\"Wheel\" {" becomes "Wheel". If the current object already has
                            ' data the name starts a new object; otherwise it names the current
                            ' object, but only if that object has no name yet.
                            If bFlag = WRLProc.ObjName Then
                                _ObjName = Trim(sDeclString)
                                While InStr(1, _ObjName, """", Microsoft.VisualBasic.CompareMethod.Text) > 0
                                    _ObjName = Replace(_ObjName, """", "", , , Microsoft.VisualBasic.CompareMethod.Text)
                                End While
                                If InStr(_ObjName, "{") > 0 Then
                                    _ObjName = Left(_ObjName, InStr(_ObjName, "{") - 1)
                                End If
                                If _ObjName <> "" Then
                                    If iVertexCount > 0 And iPolyCount > 0 Then
                                        If _ObjName <> "" Then bFlag = WRLProc.NewObject
                                    Else
                                        If _ObjName <> "" And oV.Name = "" Then
                                            oV.Name = _ObjName
                                        End If
                                    End If

                                End If
                            End If
                            ' Closing an object names it from the file if needed and adds it only
                            ' when it has faces and vertices. The new object gets a fresh colour
                            ' with the same RGB and alpha as the working colour, so that later
                            ' changes do not alter faces already read.
                            If bFlag = WRLProc.NewObject Then
                                Try
                                    If bFirst = False Then
                                        If oV.Name = "" Then oV.Name = Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & m_VOBJList.Count + 1
                                        If iVertexCount > 0 And iPolyCount > 0 Then m_VOBJList.Add(oV)
                                        VertexOffset = 0
                                    Else
                                        bFirst = False
                                    End If
                                    oV = New VOBJClasses.Objects.VOBJ
                                    oV.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                                    oV.FX = "Vector"
                                    oV.Name = _ObjName
                                    _ObjName = ""
                                    Dim _tmpAlpha As Integer = WorkColor.Alpha
                                    WorkColor = New VColor(1, WorkColor.R, WorkColor.G, WorkColor.B, "")
                                    WorkColor.Alpha = _tmpAlpha
                                    oV.Colors.AddByRef(WorkColor)
                                    iVertexCount = 0
                                    iPolyCount = 0
                                    ' The pending vertex action is restored here, so the point
                                    ' line that triggered the split is parsed into the new object.
                                    If bVertFlag Then
                                        bFlag = bFlag2
                                        bVertFlag = False
                                        bFlag2 = WRLProc.None
                                    End If
                                Catch ex As Exception
                                    sysMessages.AddError("WRL Import. New Object")
                                End Try
                            End If
                            ' Three signed decimal numbers, with optional exponents, are taken
                            ' from the line. Letters, commas, colons and spaces between them are
                            ' skipped, so "point[ 1 2.5 -3e2" reads x=1, y=2.5, z=-300. IDs start
                            ' at 0 within each object.
                            If bFlag = WRLProc.Vertex Then
                                Try
                                    Dim tmpVertex As VVertex = VOBJClasses.Import.Parsing.ImportFunctions.VertexParser(sProcString, "[\s|,|a-zA-Z:]*(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)")
                                    If Not tmpVertex Is Nothing Then
                                        tmpVertex.ID = iVertexCount
                                        oV.Points.AddByRef(tmpVertex)
                                        iVertexCount += 1
                                    End If
                                Catch ex As Exception
                                    sysMessages.AddError("WRL Import. Vertex Parser.")
                                End Try
                            End If
                            If bFlag = WRLProc.ShapeHints Then
                                If sProcString = LCase("COUNTERCLOCKWISE") Then isCounterClockWise = True
                            End If
                            ' Each line holds one face, because WRLSection turned the -1
                            ' terminators into line breaks. The pattern takes each integer and
                            ' ignores any "/n/n" suffix. The highest valid vertex index,
                            ' iVertexCount - 1, is passed along. Each face takes the working
                            ' colour and alpha.
                            If bFlag = WRLProc.Polygon Then
                                Try
                                    Dim tmpPoly As Anypolygon = VOBJClasses.Import.Parsing.ImportFunctions.PolyParser(sProcString, oV.Points, iVertexCount - 1, VertexOffset, False, 0, False, isCounterClockWise, "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*")
                                    If Not tmpPoly Is Nothing Then
                                        tmpPoly.ID = iPolyCount
                                        tmpPoly.Color = WorkColor
                                        tmpPoly.Alpha = WorkColor.Alpha
                                        oV.AnyPolygons.AddByRef(tmpPoly)
                                        iPolyCount += 1
                                    End If
                                Catch ex As Exception
                                    sysMessages.AddError("WRL Import. New Anypolygon")
                                End Try
                            End If
                            If bFlag = WRLProc.ColorIndex Then
                                ' A line with only one index has no space and is skipped.
                                If InStr(sProcString, " ") > 0 Then
                                    sParts = Split(sProcString, " ")
                                    For ic As Integer = 0 To UBound(sParts)
                                        ' The token's position in the list selects the face, and
                                        ' its value k selects colour item k + 1. For example, "2
                                        ' 0" gives face 0 colour item 3 and face 1 colour item 1.
                                        If sParts(ic) <> "" And IsNumeric(sParts(ic)) Then
                                            _ThisColor = oV.Colors.Item(CInt(sParts(ic)) + 1, True)
                                            oV.AnyPolygons.Item(_faceIndex, True).Color = _ThisColor
                                            _faceIndex += 1
                                        End If
                                    Next
                                End If
                            End If
                            If bFlag = WRLProc.MaterialIndex Then
                                Try
                                    ' Material index k selects colour item k + 2, so "0 1" colours
                                    ' face 0 with item 2 and face 1 with item 3. Item 1 is the
                                    ' base colour added when the object was created. The double
                                    ' conversion accepts values such as "1.0".
                                    If MaterialPerFaceIndex Then
                                        sParts = Split(sProcString, " ")
                                        For im As Integer = 0 To UBound(sParts)
                                            If sParts(im) <> "" And IsNumeric(sParts(im)) Then
                                                _nextColor = oV.Colors.Item(CInt(CDbl(sParts(im)) + 2), True)
                                                oV.AnyPolygons.Item(_faceIndex, True).Color = _nextColor
                                                _faceIndex += 1
                                            End If
                                        Next
                                    End If
                                Catch ex As Exception
                                    sysMessages.AddError("WRL Import. Update Poly Color from Material Index")
                                End Try
                            End If
                            If bFlag = WRLProc.MaterialBinding Then
                                ' Only PER_VERTEX_INDEXED turns per-face material indices off; any
                                ' other binding value turns them on.
                                If sProcString = LCase("PER_VERTEX_INDEXED") Then
                                    MaterialPerFaceIndex = False
                                Else
                                    MaterialPerFaceIndex = True
                                End If
                            End If
                            ' Material lines are changed into colour or transparency actions here.
                            ' These steps come before the transparency and colour steps below, so
                            ' the same line is applied in this pass.
                            If bFlag = WRLProc.Material Then
                                If Left(sProcString, 12) = "diffusecolor" Then
                                    sProcString = Trim(Right(sProcString, sProcString.Length - 12))
                                    bFlag = WRLProc.Color
                                End If
                                If Left(sProcString, 12) = "transparency" Then
                                    bFlag = WRLProc.Transparency
                                End If
                            End If
                            If bFlag = WRLProc.Transparency Then
                                Try
                                    WorkColor.Alpha = WRLGetTansp(sProcString, WorkColor.Alpha)
                                Catch ex As Exception
                                    sysMessages.AddError("WRL Import. Update Alpha")
                                End Try
                            End If
                            If bFlag = WRLProc.Color Then
                                Try
                                    ' A space is appended before splitting, so exactly three
                                    ' values give four parts. "0.8 0.2 0.2" gives
                                    ' ["0.8","0.2","0.2",""]. Lines with any other number of
                                    ' values are ignored. Values are parsed with the invariant
                                    ' culture, so "." is always the decimal separator.
                                    sParts = Split(sProcString & " ", " ")
                                    If sParts.Length = 4 Then
                                        Dim _ThisColor2 As VColor
                                        _ThisColor = New VColor(1, 255, 255, 255, "")
                                        _ThisColor.dR = Double.Parse(sParts(0), Globalization.CultureInfo.InvariantCulture)
                                        _ThisColor.dG = Double.Parse(sParts(1), Globalization.CultureInfo.InvariantCulture)
                                        _ThisColor.dB = Double.Parse(sParts(2), Globalization.CultureInfo.InvariantCulture)
                                        _ThisColor.ID(False) = oV.Colors.Count + 1
                                        _ThisColor.Alpha = WorkColor.Alpha
                                        _ThisColor2 = New VColor(1, 255, 255, 255, "")
                                        _ThisColor2 = oV.Colors.Find(_ThisColor)
                                        ' The colour returned by Find is added and becomes the
                                        ' working colour only when its ID differs from the current
                                        ' working colour. Faces read after this line use it.
                                        If _ThisColor2.ID(False) <> WorkColor.ID(False) Then
                                            oV.Colors.AddByRef(_ThisColor2)
                                            WorkColor = _ThisColor2
                                        End If
                                    End If
                                Catch ex As Exception
                                    sysMessages.AddError("WRL Import. Update Color")
                                End Try
                            End If
SkipLine:
                            ' Pumps the Windows message queue after each line, so the calling form
                            ' keeps responding during long imports.
                            Application.DoEvents()
                        Next
                    End If
                End If
                ' Children of a TextureCoordinate2 node are not visited. Its point list would
                ' otherwise fall under the "point" case and be read as mesh vertices.
                If LCase(nextNode.Name) <> LCase("TextureCoordinate2") Then
                    If nextNode.GetNodeCount(False) > 0 Then TraverseTree(nextNode)
                End If

            Next

        End Sub
        ''' <summary>
        ''' Turns an Inventor transparency, from 0 (opaque) to 1, into an alpha from 0 to 255 as
        ''' round(255 * |t - 1|). For example 0.25 gives 191, 0 gives 255 and 1 gives 0. Text that
        ''' is not numeric after the keyword is removed keeps the current alpha.
        ''' </summary>
        Private Function WRLGetTansp(ByVal sStr As String, Optional ByVal orgtransp As Integer = -1)
            sStr = Trim(Replace(sStr, "transparency ", "", , , CompareMethod.Text))
            If IsNumeric(sStr) Then
                Return Math.Round(255 * Math.Abs(Math.Round(Double.Parse(sStr, Globalization.CultureInfo.InvariantCulture), 4) - 1), 0)
            Else
                Return orgtransp
            End If
        End Function
        ''' <summary>
        ''' Standalone text normaliser. It puts brackets on their own lines, squeezes runs of
        ''' spaces, removes spaces around commas and in front of opening brackets, and joins opening
        ''' brackets back onto their header line. It then applies the same list rewrites as Import
        ''' and folds blank lines.
        ''' </summary>
        Private Function WRLCleanUp(ByVal sstr As String) As String
            sstr = Replace(sstr, "}", vbCrLf & "}" & vbCrLf, , , CompareMethod.Text)
            sstr = Replace(sstr, "]", vbCrLf & "]" & vbCrLf, , , CompareMethod.Text)
            sstr = Replace(sstr, "{", vbCrLf & "{" & vbCrLf, , , CompareMethod.Text)
            sstr = Replace(sstr, "[", vbCrLf & "[" & vbCrLf, , , CompareMethod.Text)

            ' Each pass halves runs of spaces, so the loop repeats until no double space remains.
            While InStr(sstr, "  ") > 0
                sstr = Replace(sstr, "  ", " ", , , CompareMethod.Text)
            End While
            sstr = Replace(sstr, "  ", " ", , , CompareMethod.Text)
            While InStr(sstr, " " & vbCrLf) > 0
                sstr = Replace(sstr, " " & vbCrLf, vbCrLf, , , CompareMethod.Text)
            End While
            sstr = Replace(sstr, vbCrLf & " ", vbCrLf, , , CompareMethod.Text)
            While InStr(sstr, " {") > 0
                sstr = Replace(sstr, " {", "{", , , CompareMethod.Text)
            End While
            sstr = Replace(sstr, " {", "{", , , CompareMethod.Text)
            While InStr(sstr, " [") > 0
                sstr = Replace(sstr, " [", "[", , , CompareMethod.Text)
            End While
            sstr = Replace(sstr, " [", "[", , , CompareMethod.Text)
            While InStr(sstr, " ,") > 0
                sstr = Replace(sstr, " ,", ",", , , CompareMethod.Text)
            End While
            sstr = Replace(sstr, " ,", ",", , , CompareMethod.Text)

            While InStr(sstr, ", ") > 0
                sstr = Replace(sstr, ", ", ",", , , CompareMethod.Text)
            End While
            sstr = Replace(sstr, ", ", ",", , , CompareMethod.Text)
            ' After the split above, opening brackets are joined back to the name line, giving
            ' headers such as "point[" that WRLSection2 searches for.
            sstr = Replace(sstr, vbCrLf & "{", "{", , , CompareMethod.Text)
            sstr = Replace(sstr, vbCrLf & "[", "[", , , CompareMethod.Text)


            sstr = WRLSection(sstr, "coordIndex")
            sstr = WRLSection(sstr, "colorIndex")
            sstr = WRLSection(sstr, "materialIndex")
            sstr = WRLSection2(sstr, "point[")
            sstr = WRLSection2(sstr, "color[")
            While InStr(sstr, vbCrLf & vbCrLf, CompareMethod.Text) > 0
                sstr = Replace(sstr, vbCrLf & vbCrLf, vbCrLf, , , CompareMethod.Text)
            End While
            Return sstr
        End Function
        ''' <summary>
        ''' Rewrites each index list named by Name, such as coordIndex, so that every face or index
        ''' group is one line of space-separated numbers. The list ends at the first "]" after the
        ''' name. That bracket stays in the text, so the section parser still sees the list close.
        ''' </summary>
        Private Function WRLSection(ByVal sStr As String, ByVal Name As String) As String
            Dim sSecond As String
            Dim _searchpos As Integer
            Dim _beginpos As Integer
            Dim _Work1 As String
            Dim _Work2 As String
            Dim _endpos As Integer
            Dim _first2 As String
            Dim _second2 As String
            Dim sProcString As String
            Dim s2 As String()

            ' On lines holding the list name, underscores, hyphens, parentheses, quotes,
            ' apostrophes and "=" are removed before the search.
            s2 = Split(sStr, vbCrLf)

            For ip As Integer = 0 To UBound(s2)
                If InStr(1, s2(ip), Name, CompareMethod.Text) > 0 Then
                    s2(ip) = Replace(s2(ip), "_", "", , , CompareMethod.Text)
                    s2(ip) = Replace(s2(ip), "-", "", , , CompareMethod.Text)
                    s2(ip) = Replace(s2(ip), "(", "", , , CompareMethod.Text)
                    s2(ip) = Replace(s2(ip), ")", "", , , CompareMethod.Text)
                    s2(ip) = Replace(s2(ip), """", "", , , CompareMethod.Text)
                    s2(ip) = Replace(s2(ip), "'", "", , , CompareMethod.Text)
                    s2(ip) = Replace(s2(ip), "=", "", , , CompareMethod.Text)
                End If
            Next
            sStr = Join(s2, vbCrLf)
            _searchpos = 1
            ' IndexOf is zero-based and the test is "> 0", so a name at the very first character
            ' of the text is not processed.
            While LCase(sStr).IndexOf(LCase(Name), _searchpos, Len(sStr) - _searchpos) > 0
                _beginpos = LCase(sStr).IndexOf(LCase(Name), _searchpos, Len(sStr) - _searchpos)
                If _beginpos > 0 Then
                    ' The text is cut one character before the name. _first2 and _second2 together
                    ' still hold every character.
                    _first2 = Left(sStr, _beginpos - 1)
                    _second2 = Right(sStr, (Len(sStr) - _beginpos + 1))
                    _endpos = InStr(_second2, "]", CompareMethod.Text)
                    If _endpos > 0 Then
                        _Work1 = Left(_second2, _endpos - 1)
                        _Work2 = Right(_second2, Len(_second2) - _endpos + 1)
                        ' When the list uses -1 terminators, its own line breaks are turned into
                        ' spaces, and each -1 then becomes the only break. For example
                        ' "[\n0,1,2,-1,2,3,0,-1" leads to the lines "0 1 2" and "2 3 0". Commas at
                        ' a line's ends are dropped and inner commas become spaces.
                        If InStr(_Work1, "-1", CompareMethod.Text) > 0 Then _Work1 = Replace(_Work1, vbCrLf, " ", , , CompareMethod.Text)
                        _Work1 = Replace(_Work1, "[", "[" & vbCrLf, , , CompareMethod.Text)
                        _Work1 = Replace(_Work1, "-1", vbCrLf, , , CompareMethod.Text)
                        sProcString = ""
                        If InStr(_Work1, vbCrLf, CompareMethod.Text) > 0 Then
                            s2 = Split(_Work1, vbCrLf)
                            For ip As Integer = 0 To UBound(s2)
                                sSecond = Trim(s2(ip))
                                If sSecond <> "" Then
                                    If Left(sSecond, 1) = "," Then sSecond = Right(sSecond, Len(sSecond) - 1)
                                    If Right(sSecond, 1) = "," Then sSecond = Left(sSecond, Len(sSecond) - 1)
                                    sProcString &= Trim(Replace(sSecond, ",", " ", , , CompareMethod.Text)) & vbCrLf
                                End If
                            Next
                        Else
                            sProcString = _Work1
                        End If
                        While InStr(sProcString, "  ", CompareMethod.Text) > 0
                            sProcString = Replace(sProcString, "  ", " ", , , CompareMethod.Text)
                        End While
                        sProcString = Replace(sProcString, "  ", " ", , , CompareMethod.Text)

                        ' A CRLF goes before the rebuilt block, so the list name starts a line,
                        ' and the rest of the text resumes at the closing bracket.
                        sStr = _first2 & vbCrLf & sProcString & _Work2

                    End If
                    ' The search continues past the name just handled, so the same occurrence is
                    ' not found again.
                    _searchpos = _beginpos + 10
                End If
            End While
            Return sStr

        End Function
        ''' <summary>
        ''' Splits point and colour lists so that each comma-separated triple sits on its own line,
        ''' which TraverseTree reads as one vertex or one colour. "point[ 0 0 0, 1 0 0 ]" becomes
        ''' "point[", then "0 0 0", then "1 0 0 ", followed by the "]". A list without commas is
        ''' left unchanged apart from losing the spaces that start its lines.
        ''' </summary>
        Private Function WRLSection2(ByVal sStr As String, ByVal Name As String) As String
            Dim sSecond As String
            Dim _searchpos As Integer
            Dim _beginpos As Integer
            Dim _Work1 As String
            Dim _Work2 As String
            Dim _endpos As Integer
            Dim _first2 As String
            Dim _second2 As String
            Dim s2 As String()

            ' Lines containing Name lose the same punctuation as in WRLSection before the search.
            s2 = Split(sStr, vbCrLf)

            For io As Integer = 0 To UBound(s2)
                If InStr(1, s2(io), Name, CompareMethod.Text) > 0 Then
                    s2(io) = Replace(s2(io), "_", "", , , CompareMethod.Text)
                    s2(io) = Replace(s2(io), "-", "", , , CompareMethod.Text)
                    s2(io) = Replace(s2(io), "(", "", , , CompareMethod.Text)
                    s2(io) = Replace(s2(io), ")", "", , , CompareMethod.Text)
                    s2(io) = Replace(s2(io), """", "", , , CompareMethod.Text)
                    s2(io) = Replace(s2(io), "'", "", , , CompareMethod.Text)
                    s2(io) = Replace(s2(io), "=", "", , , CompareMethod.Text)
                End If

            Next

            sStr = Join(s2, vbCrLf)

            _searchpos = 1
            While LCase(sStr).IndexOf(LCase(Name), _searchpos, Len(sStr) - _searchpos) > 0
                _beginpos = LCase(sStr).IndexOf(LCase(Name), _searchpos, Len(sStr) - _searchpos)
                If _beginpos > 0 Then
                    _first2 = Left(sStr, _beginpos - 1)
                    _second2 = Right(sStr, (Len(sStr) - _beginpos + 1))
                    _endpos = InStr(_second2, "]", CompareMethod.Text)
                    If _endpos > 0 Then
                        _Work1 = Left(_second2, _endpos - 1)
                        _Work2 = Right(_second2, Len(_second2) - _endpos + 1)
                        If InStr(_Work1, ",", CompareMethod.Text) > 0 Then
                            ' Line breaks inside the list become spaces first, so triples that
                            ' were wrapped over two lines join again before the split at commas.
                            _Work1 = Replace(_Work1, vbCrLf, " ", , , CompareMethod.Text)
                            _Work1 = Replace(_Work1, "[", "[" & vbCrLf, , , CompareMethod.Text)
                            While InStr(_Work1, ",", CompareMethod.Text) > 0
                                _Work1 = Replace(_Work1, ",", vbCrLf, , , CompareMethod.Text)
                            End While
                            _Work1 = Replace(_Work1, ",", vbCrLf, , , CompareMethod.Text)
                        End If
                        ' Spaces at the start of each new line are removed, so vertex lines begin
                        ' with a number.
                        _Work1 = Replace(_Work1, vbCrLf & " ", vbCrLf, , , CompareMethod.Text)
                        sSecond = _Work1
                        sStr = _first2 & sSecond & vbCrLf & _Work2

                    End If
                    _searchpos = _beginpos + 10
                End If
            End While
            Return sStr

        End Function

    End Class

End Namespace
