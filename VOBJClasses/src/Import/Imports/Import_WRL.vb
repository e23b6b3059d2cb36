' Imports VRML 1.0 and 2.0 text into a list of VOBJ meshes. Import checks the header with isFormat
' and normalizes the text: it strips comments, applies the Definition cleaners, and runs
' WRLSection and WRLSection2 so each face index list and each vertex or colour triple sits on its
' own line. The base sections parser then builds a TreeView whose node names are the keywords.
' TraverseTree walks that tree recursively and fills the shared current object oV with vertices,
' polygons and colours. Guided by the shared counters iVertexCount and iPolyCount and the flag
' bFirst, it closes oV and starts a new one at Separator, Group, name or repeated point nodes.
' Finished objects have their polygons triangulated before being added to m_VOBJList, and Import
' does the same for the last object before handing the list to base post-processing.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports ComponentModel = System.ComponentModel

Namespace Import.Imports
<Serializable>
Public Class Import_WRL
    Inherits ImportBase

    ''' <summary>
    ''' Settings of the current Import call; the pipeline reads ImportData, ImportFileName, Color,
    ''' Alpha and Shadow from it.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Dim m_Defaults As Import.Definitions.ImportDefaults
    ''' <summary>
    ''' Set when the last header check recognized VRML; isFormat called without a string reports it.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Dim m_isFormat As Boolean = False
    ''' <summary>
    ''' Import creates the first object and TraverseTree replaces it at each object boundary, so
    ''' both methods work on this shared field.
    ''' </summary>
    Dim oV As Objects.VOBJ = Nothing 'Object che verrà ritornata

    ''' <summary>
    ''' Working copy of the file text, rewritten by each cleanup pass in turn before the tree is
    ''' built.
    ''' </summary>
    Dim sImportStr As String
    Dim iLine As Integer = 0
    Dim sLine As String = ""
    ''' <summary>
    ''' Counts of polygons and vertices added to oV so far. When both are above zero oV counts as
    ''' complete, which decides whether a boundary node closes oV and whether oV is kept at all.
    ''' </summary>
    Dim iPolyCount As Integer = 0
    Dim iVertexCount As Integer = 0
    Dim VertexOffset As Integer = 1
    ''' <summary>
    ''' True until the first object boundary that finds oV still empty; that boundary only replaces
    ''' oV instead of closing it.
    ''' </summary>
    Dim bFirst As Boolean = True
    ''' <summary>
    ''' Colour given to new polygons. Its Alpha carries the current transparency as 0 to 255, and
    ''' Color, ColorIndex and MaterialIndex lines swap it for another entry of oV.Colors.
    ''' </summary>
    Dim WorkColor As Objects.VColor
    ''' <summary>
    ''' Set by a ShapeHints vertexOrdering COUNTERCLOCKWISE line and passed to the polygon parser;
    ''' nothing in this class sets it back to False.
    ''' </summary>
    Dim isCounterClockWise As Boolean = False
    ''' <summary>
    ''' Cleared by a MaterialBinding PER_VERTEX_INDEXED line and set again by a materialIndex line
    ''' containing a space; materialIndex values recolour polygons only while it is True.
    ''' </summary>
    Dim MaterialPerFaceIndex As Boolean = True
    ''' <summary>
    ''' Becomes the version string found by isFormat; the constructor resets it to the generic name.
    ''' </summary>
    Dim m_FormatName As String = "VRML"
    ''' <summary>
    ''' Text of every vertex parsed so far, one "X Y Z" line each. It is kept across objects so a
    ''' face list met in an object without points can reload them.
    ''' </summary>
    Dim sVertexDataCol As String = ""
    Dim RequiresVertexCleanup As Boolean = False
    Public Overrides ReadOnly Property FormatName() As String
        Get
            Return m_FormatName
        End Get
    End Property
    Public Overrides ReadOnly Property Extensions() As String
        Get
            Extensions = "WRL"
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
            Priority = 100
        End Get
    End Property
    ''' <summary>
    ''' With a string, the header is searched case-insensitively: "#VRML V1" gives "VRML 1.0 WRL"
    ''' and "#VRML V2" gives "VRML 2.0 WRL". V2 is tested second, so it wins if both appear, and the
    ''' result also becomes FormatName. Without a string, an empty string is returned when an
    ''' earlier check succeeded. Every failure returns Nothing, which is what Import tests for.
    ''' </summary>
    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
        Get
            Dim bOK As Boolean = False
            Dim sRet As String = ""
            If str = "" Then
                bOK = m_isFormat
            Else
                If InStr(str, "#VRML V1", CompareMethod.Text) > 0 Then
                    sRet = "VRML 1.0 WRL"
                    m_FormatName = sRet
                    bOK = True
                End If
                If InStr(str, "#VRML V2", CompareMethod.Text) > 0 Then
                    sRet = "VRML 2.0 WRL"
                    m_FormatName = sRet
                    bOK = True
                End If
            End If
            If bOK Then
                m_isFormat = True
                isFormat = sRet
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' Installs the VRML Definition, whose cleaners and section markers drive tree building in
    ''' Import, and an empty result list.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        ObjDev = New Definition()
        m_FormatName = "VRML"
        m_VOBJList = New Lists.VOBJList()
    End Sub

    ''' <summary>
    ''' Returns Nothing when the text has no VRML header. Otherwise it returns the objects found
    ''' after base post-processing, or an empty list with an info message when nothing usable was
    ''' found. Errors in each stage are logged, and the next stage still runs on whatever text or
    ''' tree exists.
    ''' </summary>
    Public Overrides Function Import(ByVal Def As Definitions.ImportDefaults) As Lists.VOBJList
        m_Defaults = Def
        m_isFormat = False
        ' The header test runs on the raw ImportData, before the text is passed to CommentStripper
        ' with "#".
        If isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True
        If m_isFormat Then
            m_VOBJList = New Lists.VOBJList()

            WorkColor = New Objects.VColor(1, Def.Color, "")
            Dim TW As New TreeView
            sImportStr = m_Defaults.ImportData

            Try
                'GENERAL
                sImportStr = VOBJClasses.Support.StringFn.CommentStripper(sImportStr, "#", "", "")

                sImportStr = VOBJClasses.Support.StringFn.GeneralCleanUp(sImportStr)

                ' These are the cleaner pairs added in Definition, for example the one pairing "
                ' [" with "[". They shape headers like "point[" that the searches below look for.
                If ObjDev.Sections.Cleaners IsNot Nothing Then
                    sImportStr = ObjDev.Sections.Cleaners.clean(sImportStr)
                End If

                ' Index lists become one face per line and point or colour lists one triple per
                ' line, so TraverseTree can treat each text line of a node as one record. A second
                ' general cleanup follows because these passes insert extra line breaks.
                sImportStr = WRLSection(sImportStr, "coordIndex")
                sImportStr = WRLSection(sImportStr, "colorIndex")
                sImportStr = WRLSection(sImportStr, "materialIndex")
                sImportStr = WRLSection2(sImportStr, "point[")
                sImportStr = WRLSection2(sImportStr, "color[")
                sImportStr = VOBJClasses.Support.StringFn.GeneralCleanUp(sImportStr)
            Catch ex As Exception
                Main.sysMessages.AddError("WRL Import. Error During Cleanup/Preproc.")
            End Try

            Try
                ' TraverseTree later reads each node's Name as the keyword and its Text as the
                ' lines to process.
                ObjDev.Sections.BuildTree2(sImportStr, True)
            Catch ex As Exception
                Main.sysMessages.AddError("WRL Import. Error During Structure Tree Creation")
            End Try

            TW = ObjDev.Sections.Tree

            ' Starting object. Its first colour is the default colour with the default alpha,
            ' which polygons receive until a colour or material line changes WorkColor.
            oV = New Objects.VOBJ
            iPolyCount = 0
            iVertexCount = 0

            oV.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
            oV.FX = "Vector"
            oV.Name = ""
            WorkColor = New Objects.VColor(1, Def.Color, "")
            WorkColor.Alpha = Def.Alpha

            oV.Colors.AddByRef(WorkColor)

            oV.NoInfoMessages = True
            VertexOffset = 0

            Try
                ' Only the children of the first root node are walked here; TraverseTree recurses
                ' from there.
                TraverseTree(TW.Nodes(0))
                ' No boundary node closes the last object, so it is finished here under the same
                ' rule: both vertices and polygons must exist. A missing name becomes the file
                ' name plus the object's 1-based position, e.g. "cube" with two objects already
                ' listed gives "cube3".
                If iPolyCount > 0 And iVertexCount > 0 Then
                    If oV.Name = "" Then oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & (m_VOBJList.Count + 1)
                    Dim oAP As Objects.Anypolygon
                    Dim il As Integer

                    ' Each polygon is triangulated into Surfaces and then removed. Walking from
                    ' the end keeps RemoveAt from shifting polygons not yet visited, and DoEvents
                    ' keeps the UI responsive on large meshes.
                    For il = oV.AnyPolygons.Count - 1 To 0 Step -1

                        oAP = oV.AnyPolygons(il)
                        oAP.Triangulate(oV.Surfaces, oV.Points, oAP.Color, oAP.Alpha,
                                           m_Defaults.Shadow)

                        oV.AnyPolygons.RemoveAt(il)
                        Application.DoEvents()
                    Next
                    oV.AnyPolygons.Clear()
                    oV.MeshInputCompleted()
                    oV.NoInfoMessages = False
                    m_VOBJList.Add(oV)
                End If
            Catch ex As Exception
                Main.sysMessages.AddError("WRL Import. Error During Structure Traversing")
            End Try


            ' The base post-processing works on the list and defaults handed over here, so the
            ' processed list is read back from MyBase.VOBJList.
            If m_VOBJList.Count > 0 Then
                SetVOBJList(m_VOBJList)
                SetDefaults(m_Defaults)
                PostProcessing()
                m_VOBJList = MyBase.VOBJList
            Else
                Main.sysMessages.AddInfo("File processing done. But no Data found.")
            End If
        Else
            m_VOBJList = Nothing
        End If
        Import = m_VOBJList

    End Function


    ''' <summary>
    ''' Walks the children of Node in order and processes each text line of each named child
    ''' according to the child's keyword. It then recurses into the child unless it is a
    ''' TextureCoordinate2 node. Each line passes through a chain of If blocks in fixed order, and
    ''' earlier blocks may change CurProc so later ones handle the same line: ObjName can become
    ''' NewObject, NewObject can resume as Vertex, and Material becomes Color or Transparency.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Public Sub TraverseTree(ByVal Node As TreeNode)
        Dim ENode As TreeNode
        Dim sNodeEnc As String = ""
        Dim sLine As String = ""
        Dim sLcase As String = ""
        Dim iLine As Integer = 0
        Dim sObjName As String = ""
        Dim CurProc As WRLProc = WRLProc.None
        Dim sData() As String
        Dim bAddVertex As Boolean = False
        Dim bAddColor As Boolean = False
        Dim bAddName As Boolean = False
        Dim Proc As WRLProc = WRLProc.None
        For Each ENode In Node.Nodes
            ' These flags let one line both close the current object and be parsed into the new
            ' one; they are reset for every child node.
            bAddVertex = False
            bAddColor = False
            bAddName = False
            Proc = WRLProc.None
            If Not ENode.Name Is Nothing Then
                sNodeEnc = Trim(ENode.Text)
                If sNodeEnc <> "" Then
                    ' The appended CRLF makes the split always end in an empty element, which the
                    ' empty-line test skips.
                    sData = Split(sNodeEnc & vbCrLf, vbCrLf)
                    For iLine = 0 To UBound(sData) Step 1
                        sLine = Trim(sData(iLine))
                        sLcase = Trim(LCase(sData(iLine)))
                        If sLcase <> "" Then
                            CurProc = WRLProc.None
                            ' Keywords are matched case-insensitively against the node name. A
                            ' case only sets CurProc, sometimes after cutting a prefix off the
                            ' line, and the real work happens in the If blocks below.
                            Select Case LCase(Trim(ENode.Name))
                                Case LCase("WorldInfo")
                                    ' A WorldInfo title supplies an object name; the six
                                    ' characters "title " are cut from the original-case line.
                                    If LCase(Left(sLcase, 6)) = LCase("title ") Then
                                        sLine = Right(sLine, Len(sLine) - 6)
                                        CurProc = WRLProc.ObjName
                                    End If
                                Case LCase("Group")
                                    ' A Group starts a new object only when the current one is
                                    ' complete or still wholly empty, so points and faces read so
                                    ' far are not split apart.
                                    If LCase(Left(sLcase, 6)) = LCase("Group{") Then
                                        If ((iVertexCount > 0 And iPolyCount > 0) Or (iVertexCount = 0 And iPolyCount = 0)) Then

                                            CurProc = WRLProc.NewObject
                                        End If
                                    End If
                                Case LCase("material Material")
                                    CurProc = WRLProc.Material
                                Case LCase("Material")
                                    CurProc = WRLProc.Material
                                ' A new point list while the current object already has faces
                                ' means a new object. The line first triggers NewObject and is
                                ' then, through bAddVertex and Proc, parsed as a vertex of the
                                ' fresh object. Later lines of the same node see zero counts and
                                ' go straight to Vertex.
                                Case LCase("point")
                                    CurProc = WRLProc.Vertex
                                    If iPolyCount > 0 And iVertexCount > 0 Then
                                        bAddVertex = True
                                        Proc = WRLProc.Vertex
                                        CurProc = WRLProc.NewObject
                                    End If
                                Case LCase("coordIndex")
                                    CurProc = WRLProc.Polygon
                                Case LCase("Separator")
                                    ' Separator creates a new object when the current one is
                                    ' complete, or at the first boundary while nothing has been
                                    ' read yet. And binds tighter than Or, so the first pair forms
                                    ' one condition.
                                    If iVertexCount > 0 And iPolyCount > 0 Or (bFirst And (iVertexCount = 0 And iPolyCount = 0)) Then
                                        CurProc = WRLProc.NewObject
                                    End If
                                Case LCase("Info")
                                    ' Info lines starting with "string" name the object once those
                                    ' six characters are cut off.
                                    If LCase(Left(sLcase, 6)) = LCase("string") Then
                                        sLine = Right(sLine, Len(sLine) - 6)
                                        CurProc = WRLProc.ObjName

                                        If iPolyCount > 0 And iVertexCount > 0 Then
                                            bAddName = True
                                        End If
                                    End If
                                Case LCase("diffuseColor")
                                    ' A trailing comma from a list of colours is dropped so the
                                    ' Color block sees exactly three values.
                                    If Right(sLcase, 1) = "," Then sLcase = sLcase.Substring(0, sLcase.Length - 1)
                                    CurProc = WRLProc.Color
                                Case LCase("ShapeHints")
                                    ' "vertexordering" is 14 characters long; the rest, e.g.
                                    ' "counterclockwise", is checked in the ShapeHints block.
                                    If LCase(Left(sLcase, 14)) = LCase("vertexOrdering") Then
                                        'quindi a questo punto si vede se è CCW, COLCKWise
                                        sLcase = Trim(Right(sLcase, sLcase.Length - 14))
                                        CurProc = WRLProc.ShapeHints
                                    End If
                                Case LCase("MaterialBinding")
                                    ' For "value PER_VERTEX_INDEXED" the five-character keyword is
                                    ' cut, leaving the binding name for the MaterialBinding block.
                                    If LCase(Left(sLcase, 5)) = LCase("value") Then
                                        sLcase = Trim(Right(sLcase, sLcase.Length - 5))
                                        CurProc = WRLProc.MaterialBinding
                                    End If
                                Case LCase("materialIndex")
                                    ' Only lines containing a space are used, and only their first
                                    ' token is kept, e.g. "2 0 1" becomes "2".
                                    If InStr(sLcase, " ") > 0 Then
                                        MaterialPerFaceIndex = True
                                        sLcase = Trim(Left(sLcase, InStr(sLcase, " ")))
                                        CurProc = WRLProc.MaterialIndex
                                    End If
                                ' Transform and Scale lines set no procedure, so their values
                                ' never reach the vertices.
                                Case LCase("Transform")
                                Case LCase("Scale")
                                Case LCase("Transparency")
                                    CurProc = WRLProc.Transparency
                                Case LCase("colorIndex")
                                    CurProc = WRLProc.ColorIndex
                                Case LCase("color")
                                    CurProc = WRLProc.Color

                                Case Else

                                    ' Any other node may carry a "def Name" line; the name after
                                    ' "def " is taken from the original-case line.
                                    If Left(sLcase, 4) = "def " Then
                                        sLine = Right(sLine, Len(sLine) - 4)
                                        CurProc = WRLProc.ObjName
                                    End If

                            End Select

                            ' Quotes are removed and everything from the first "{" is cut, so a
                            ' quoted Wheel followed by "{" becomes Wheel. A non-empty name met
                            ' while the current object is complete starts a new object; otherwise
                            ' it only names the current object if that has no name yet.
                            If CurProc = WRLProc.ObjName Then
                                sObjName = Trim(sLine)
                                Do While InStr(1, sObjName, """", CompareMethod.Text) > 0
                                    sObjName = Replace(sObjName, """", "")
                                Loop
                                If InStr(sObjName, "{") > 0 Then sObjName = Left(sObjName, InStr(sObjName, "{") - 1)

                                If iVertexCount > 0 And iPolyCount > 0 Then
                                    If sObjName <> "" Then
                                        CurProc = WRLProc.NewObject
                                    End If
                                Else
                                    If sObjName <> "" And oV.Name = "" Then
                                        oV.Name = sObjName
                                    End If
                                End If
                            End If
                            ' Closes the current object when it is complete, then always creates a
                            ' fresh object with the pending name and resets both counters.
                            If CurProc = WRLProc.NewObject Then
                                Try
                                    ' The first trigger only replaces the starting object and does
                                    ' not add it to the list, unless that object already holds
                                    ' vertices and polygons (e.g. top-level DEF shapes). Other
                                    ' triggers triangulate the finished object and add it when it
                                    ' has both vertices and polygons.
                                    If Not bFirst Or (iVertexCount > 0 And iPolyCount > 0) Then
                                        oV.Name = sObjName
                                        ' An empty name falls back to the file name plus the
                                        ' object's 1-based position in the list.
                                        If oV.Name = "" Then oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & (m_VOBJList.Count + 1)
                                        If iVertexCount > 0 And iPolyCount > 0 Then
                                            Dim oAP As Objects.Anypolygon

                                            Dim il As Integer
                                            ' Same triangulate-and-remove pass as the one Import
                                            ' runs on the last object.
                                            For il = oV.AnyPolygons.Count - 1 To 0 Step -1
                                                oAP = oV.AnyPolygons(il)
                                                oAP.Triangulate(oV.Surfaces, oV.Points, oAP.Color, oAP.Alpha, m_Defaults.Shadow)
                                                oV.AnyPolygons.RemoveAt(il)
                                                Application.DoEvents()
                                            Next
                                            oV.AnyPolygons.Clear()
                                            oV.MeshInputCompleted()
                                            oV.NoInfoMessages = False
                                            m_VOBJList.Add(oV)
                                            Main.sysMessages.AddDebug("VOBJ added to list")
                                        End If


                                        VertexOffset = 0
                                    Else
                                        bFirst = False
                                    End If
                                    oV = New Objects.VOBJ
                                    oV.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
                                    oV.FX = "Vector"
                                    oV.Name = sObjName
                                    oV.NoInfoMessages = True
                                    sObjName = ""

                                    ' The new object's colour list starts with a fresh VColor
                                    ' holding the current RGB and alpha, so the colour in effect
                                    ' carries over from the previous object.
                                    Dim itrans As Integer = WorkColor.Alpha
                                    WorkColor = New Objects.VColor(1, WorkColor.R, WorkColor.G, WorkColor.B, "")
                                    WorkColor.Alpha = itrans


                                    oV.Colors.AddByRef(WorkColor)
                                    iVertexCount = 0
                                    iPolyCount = 0
                                    Main.sysMessages.AddDebug("New VOBJ Created")
                                    ' When a point line triggered the new object, CurProc is
                                    ' restored so that same line becomes the first vertex of the
                                    ' new object.
                                    If bAddVertex Then
                                        CurProc = Proc
                                        bAddVertex = False
                                        Proc = WRLProc.None
                                    End If
                                    If bAddColor Then
                                        CurProc = Proc
                                        bAddColor = False
                                        Proc = WRLProc.None
                                    End If
                                    If bAddName Then
                                        CurProc = Proc
                                        bAddColor = False
                                        Proc = WRLProc.None
                                    End If

                                Catch ex As Exception
                                    Main.sysMessages.AddError("WRL Import. New Object")
                                End Try

                            End If
                            If CurProc = WRLProc.Vertex Then
                                Try
                                    ' The pattern takes three signed decimals with an optional
                                    ' exponent, named VERTX, VERTY and VERTZ, and skips any run of
                                    ' whitespace, commas, colons, "|" or letters before each. For
                                    ' example, "1.5 -2 3e-1" gives 1.5, -2 and 0.3. Vertex IDs are
                                    ' 0-based and restart with each object.
                                    Dim oVer As Objects.VVertex = Parsing.ImportFunctions.VertexParser(sLine, "[\s|,|a-zA-Z:]*(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)")
                                    If Not oVer Is Nothing Then
                                        oVer.ID = iVertexCount
                                        oV.Points.AddByRef(oVer)

                                        iVertexCount = iVertexCount + 1
                                        ' Every vertex is also kept as text for the reload in the
                                        ' Polygon block.
                                        sVertexDataCol &= oVer.X & " " & oVer.Y & " " & oVer.Z & vbCrLf
                                        Main.sysMessages.AddDebug("Vertex Added: " & oVer.toStringList(","))
                                    End If
                                Catch ex As Exception
                                    Main.sysMessages.AddError("WRL Import. Vertex Parser.")
                                End Try


                            End If
                            If CurProc = WRLProc.ShapeHints Then
                                If sLcase = LCase("COUNTERCLOCKWISE") Then
                                    isCounterClockWise = True
                                End If

                            End If
                            If CurProc = WRLProc.Polygon Then
                                Try
                                    ' When oV.DataCount is zero and vertex text has been
                                    ' collected, every collected vertex is parsed into oV again.
                                    ' They are added in the order first read, with IDs continuing
                                    ' from iVertexCount.
                                    If oV.DataCount = 0 And sVertexDataCol <> "" Then
                                        'devo Reimportare i vertici perchè è un po' anomalo
                                        'qui meno male che siamo con le sections e le si possono appiccicare...
                                        Dim sVert() As String
                                        sVert = Split(sVertexDataCol, vbCrLf)
                                        Dim i As Integer
                                        For i = 0 To UBound(sVert)
                                            If Trim(sVert(i)) <> "" Then
                                                Dim oVer As Objects.VVertex = Parsing.ImportFunctions.VertexParser(Trim(sVert(i)), "[\s|,|a-zA-Z:]*(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)")
                                                If Not oVer Is Nothing Then
                                                    oVer.ID = iVertexCount
                                                    oV.Points.AddByRef(oVer)
                                                    iVertexCount = iVertexCount + 1
                                                    Main.sysMessages.AddDebug("Vertex Re-Added: " & oVer.toStringList(","))
                                                End If
                                            End If
                                        Next
                                        RequiresVertexCleanup = True
                                    End If
                                    ' The face pattern takes each integer preceded by the line
                                    ' start or by whitespace, "|", ",", ":", ";" or "=", ignoring
                                    ' any "/n/n" suffix. WRLSection has already split faces at -1,
                                    ' so each line is one face, e.g. "0 1 2 3". iVertexCount - 1
                                    ' is the highest vertex ID in oV.
                                    Dim oAP As Objects.Anypolygon = Parsing.ImportFunctions.PolyParser(sLcase, oV.Points, iVertexCount - 1, 0, False, 0, False, isCounterClockWise, "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*")
                                    If Not oAP Is Nothing Then
                                        ' The polygon takes the current WorkColor and its alpha;
                                        ' index blocks that follow may recolour it by position.
                                        oAP.ID = iPolyCount
                                        oAP.Color = WorkColor
                                        oAP.Alpha = WorkColor.Alpha
                                        oV.AnyPolygons.AddByRef(oAP)
                                        iPolyCount = iPolyCount + 1
                                        Main.sysMessages.AddDebug("Add AnyPoly. " & oAP.toStringList & ", " & WorkColor.VOBJColorDef & ", Alpha: " & WorkColor.Alpha)
                                    End If
                                Catch ex As Exception
                                    Main.sysMessages.AddError("WRL Import. New Anypolygon")
                                End Try
                            End If
                            If CurProc = WRLProc.ColorIndex Then
                                ' Each numeric token picks colour token + 1 of oV.Colors for the
                                ' polygon at the same position in the line. For example, "0 2"
                                ' gives polygon 0 colour 1 and polygon 1 colour 3. WorkColor stays
                                ' on the last colour chosen, so later polygons get it too, and a
                                ' line with a single index has no space and is skipped.
                                If InStr(sLcase, " ") > 0 Then


                                    Dim sColIndex() As String = Split(sLcase, " ")
                                    Main.sysMessages.AddDebug("Color Index. Update Polys. # " & UBound(sColIndex))
                                    Dim iLoop As Integer
                                    For iLoop = 0 To UBound(sColIndex)

                                        If sColIndex(iLoop) <> "" And IsNumeric(sColIndex(iLoop)) Then

                                            WorkColor = oV.Colors(CInt(sColIndex(iLoop)) + 1, True)
                                            oV.AnyPolygons(iLoop, True).Color = WorkColor
                                        End If
                                    Next
                                End If
                            End If
                            If CurProc = WRLProc.MaterialIndex Then
                                Try
                                    If MaterialPerFaceIndex Then
                                        If IsNumeric(sLcase) Then
                                            WorkColor = oV.Colors(CDbl(sLcase) + 2, True)

                                            oV.AnyPolygons(iLine, True).Color = WorkColor
                                            Main.sysMessages.AddDebug("Mat Per Face. Upd Poly: " & iLine & " with " & WorkColor.VOBJColorDef)
                                        End If
                                    End If

                                Catch ex As Exception
                                    Main.sysMessages.AddError("WRL Import. Update Poly Color from Material Index")
                                End Try

                            End If

                            If CurProc = WRLProc.MaterialBinding Then

                                ' Only PER_VERTEX_INDEXED turns per-face material indices off; any
                                ' other binding value leaves the flag as it is.
                                If sLcase = LCase("PER_VERTEX_INDEXED") Then MaterialPerFaceIndex = False

                            End If
                            If CurProc = WRLProc.Material Then
                                ' Material lines are redirected: "diffusecolor r g b" is cut to
                                ' its three values for the Color block, and "transparency v" goes
                                ' to the Transparency block. Both blocks come later, so they
                                ' handle this same line.
                                If Left(sLcase, 12) = "diffusecolor" Then
                                    sLcase = Trim(Right(sLcase, sLcase.Length - 12))
                                    CurProc = WRLProc.Color
                                End If
                                If Left(sLcase, 12) = "transparency" Then
                                    CurProc = WRLProc.Transparency
                                End If

                            End If
                            If CurProc = WRLProc.Transparency Then
                                Try
                                    ' WRLGetTansp turns the value into an alpha and keeps the
                                    ' current alpha when the value is not numeric.
                                    WorkColor.Alpha = CInt(WRLGetTansp(sLcase, WorkColor.Alpha))
                                Catch ex As Exception
                                    Main.sysMessages.AddError("WRL Import. Update Alpha")
                                End Try
                            End If

                            If CurProc = WRLProc.Color Then

                                Try
                                    ' Exactly three values separated by single spaces are needed.
                                    ' The appended space makes four split parts, e.g. "0.8 0.2 0.2
                                    ' " splits into 0.8, 0.2, 0.2 and an empty part, and any other
                                    ' line shape is ignored.
                                    Dim sColData() As String = Split(sLcase & " ", " ")
                                    If sColData.Length = 4 Then
                                        Dim NewCol As New Objects.VColor(1, 255, 255, 255, "")
                                        NewCol.dR = Val(sColData(0))
                                        NewCol.dG = Val(sColData(1))
                                        NewCol.dB = Val(sColData(2))
                                        ' The candidate gets the next ID and the current alpha.
                                        ' Find then yields the entry of oV.Colors to use, and
                                        ' WorkColor switches only when that entry's ID differs
                                        ' from the current one.
                                        NewCol.ID = oV.Colors.Count + 1
                                        NewCol.Alpha = WorkColor.Alpha
                                        Dim oC As New VOBJClasses.Objects.VColor(1, 255, 255, 255, "")

                                        oC = oV.Colors.Find(NewCol)
                                        If oC.ID <> WorkColor.ID Then
                                            oV.Colors.AddByRef(oC)
                                            WorkColor = oC
                                        End If
                                        Main.sysMessages.AddDebug("Color Found: " & oC.VOBJColorDef)
                                    End If


                                Catch ex As Exception
                                    Main.sysMessages.AddError("WRL Import. Update Color")
                                End Try
                            End If
                        End If
                        Application.DoEvents()
                    Next iLine
                End If
            End If
            ' TextureCoordinate2 subtrees are not descended into, so their 2D point lists never
            ' reach the Vertex block.
            If LCase(ENode.Name) <> LCase("TextureCoordinate2") Then
                If ENode.GetNodeCount(False) > 0 Then
                    TraverseTree(ENode)
                End If
            End If


        Next

    End Sub

    ''' <summary>
    ''' Normalizes raw VRML text. Braces and brackets go on lines of their own, runs of spaces
    ''' collapse, and spaces around commas and before "{" or "[" are removed. Then "{" and "[" are
    ''' pulled back onto their keyword's line, giving headers like "Separator{" or "point[". Finally
    ''' it applies the same section passes Import uses and collapses blank lines.
    ''' </summary>
    Public Function WRLCleanUp(ByVal sstr As String) As String

        sstr = Replace(sstr, "}", vbCrLf & "}" & vbCrLf, , , CompareMethod.Text)
        sstr = Replace(sstr, "]", vbCrLf & "]" & vbCrLf, , , CompareMethod.Text)
        sstr = Replace(sstr, "{", vbCrLf & "{" & vbCrLf, , , CompareMethod.Text)
        sstr = Replace(sstr, "[", vbCrLf & "[" & vbCrLf, , , CompareMethod.Text)
        ' Each loop repeats until no match is left, because one Replace pass over three spaces
        ' still leaves a double space.
        Do While InStr(sstr, "  ") > 0
            sstr = Replace(sstr, "  ", " ", , , CompareMethod.Text)
        Loop
        sstr = Replace(sstr, "  ", " ", , , CompareMethod.Text)

        Do While InStr(sstr, " " & vbCrLf) > 0
            sstr = Replace(sstr, " " & vbCrLf, vbCrLf, , , CompareMethod.Text)
        Loop
        sstr = Replace(sstr, vbCrLf & " ", vbCrLf, , , CompareMethod.Text)
        Do While InStr(sstr, " {") > 0
            sstr = Replace(sstr, " {", "{", , , CompareMethod.Text)
        Loop
        sstr = Replace(sstr, " {", "{", , , CompareMethod.Text)

        Do While InStr(sstr, " [") > 0
            sstr = Replace(sstr, " [", "[", , , CompareMethod.Text)
        Loop
        sstr = Replace(sstr, " [", "[", , , CompareMethod.Text)

        Do While InStr(sstr, " ,") > 0
            sstr = Replace(sstr, " ,", ",", , , CompareMethod.Text)
        Loop
        sstr = Replace(sstr, " ,", ",", , , CompareMethod.Text)

        Do While InStr(sstr, ", ") > 0
            sstr = Replace(sstr, ", ", ",", , , CompareMethod.Text)
        Loop
        sstr = Replace(sstr, ", ", ",", , , CompareMethod.Text)
        ' Joining "{" and "[" to the previous line is what makes "point[" and "color[" findable by
        ' WRLSection2.
        sstr = Replace(sstr, vbCrLf & "{", "{", , , CompareMethod.Text) 'niente a capo prima di {
        sstr = Replace(sstr, vbCrLf & "[", "[", , , CompareMethod.Text) 'niente a capo prima di [
        sstr = WRLSection(sstr, "coordIndex")
        sstr = WRLSection(sstr, "colorIndex")
        sstr = WRLSection(sstr, "materialIndex")

        sstr = WRLSection2(sstr, "point[")
        sstr = WRLSection2(sstr, "color[")
        Do While InStr(sstr, vbCrLf & vbCrLf, CompareMethod.Text) > 0
            sstr = Replace(sstr, vbCrLf & vbCrLf, vbCrLf, , , CompareMethod.Text)

        Loop
        WRLCleanUp = sstr
    End Function
    ''' <summary>
    ''' Rewrites every index list starting at Name into one face per line with space-separated
    ''' numbers; Import uses it for coordIndex, colorIndex and materialIndex. Lines containing Name
    ''' first lose the characters _ - ( ) " ' and =. Each occurrence from index 1 on is located, the
    ''' text up to the next "]" is reworked, and the string is rebuilt around it. A Name at the very
    ''' start of the string is not processed.
    ''' </summary>
    Public Function WRLSection(ByVal sStr As String, ByVal Name As String) As String
        'il problema è che mettono cr-lf a caso....
        Dim sArray() As String = Split(sStr, vbCrLf)
        Dim i As Integer
        For i = 0 To UBound(sArray)
            If InStr(1, sArray(i), Name, CompareMethod.Text) > 0 Then
                sArray(i) = Replace(sArray(i), "_", "", , , CompareMethod.Text)
                sArray(i) = Replace(sArray(i), "-", "", , , CompareMethod.Text)
                sArray(i) = Replace(sArray(i), "(", "", , , CompareMethod.Text)
                sArray(i) = Replace(sArray(i), ")", "", , , CompareMethod.Text)
                sArray(i) = Replace(sArray(i), Chr(34), "", , , CompareMethod.Text)
                sArray(i) = Replace(sArray(i), "'", "", , , CompareMethod.Text)
                sArray(i) = Replace(sArray(i), "=", "", , , CompareMethod.Text)
            End If
        Next
        sStr = Join(sArray, vbCrLf)

        Dim a As Integer
        Dim i1 As Integer  'inizio sessione
        Dim i2 As Integer  'fine sessione
        Dim tS1, tS2, tsdata, TSSdata As String
        Dim TestSeg As String, sResult As String
        i2 = 0
        a = 1
        ' IndexOf is zero-based while Left, Right and InStr are 1-based. tS1 keeps the text before
        ' the character preceding the keyword, and tS2 starts with that character, so together
        ' they are the whole string.
        Do While LCase(sStr).IndexOf(LCase(Name), a, Len(sStr) - a) > 0
            'ricerca sessione
            i1 = LCase(sStr).IndexOf(LCase(Name), a, Len(sStr) - a)
            If i1 > 0 Then
                tS1 = Left(sStr, i1 - 1)
                tS2 = Right(sStr, Len(sStr) - i1 + 1)
                ' Only the text up to the first "]" after the keyword is reworked; from "]" on, it
                ' is kept as is.
                i2 = InStr(tS2, "]", CompareMethod.Text)
                If i2 > 0 Then
                    tsdata = Left(tS2, i2 - 1)
                    TSSdata = Right(tS2, Len(tS2) - i2 + 1)
                    ' Example: "coordIndex[" with "0,1,2,-1,2,3,0,-1" on the next line. Because it
                    ' contains -1, the list is joined onto one line, "[" gets a break after it and
                    ' each -1 becomes a break. That gives lines "coordIndex[", "0,1,2," and
                    ' ",2,3,0,", and trimming edge commas and turning the rest into spaces yields
                    ' "0 1 2" and "2 3 0".
                    If InStr(tsdata, "-1", CompareMethod.Text) > 0 Then
                        tsdata = Replace(tsdata, vbCrLf, " ", , , CompareMethod.Text)
                    End If
                    tsdata = Replace(tsdata, "[", "[" & vbCrLf, , , CompareMethod.Text)
                    tsdata = Replace(tsdata, "-1", vbCrLf, , , CompareMethod.Text)
                    sResult = ""
                    ' Without any line break, the block is kept as it is apart from the
                    ' double-space collapse.
                    If InStr(tsdata, vbCrLf, CompareMethod.Text) > 0 Then
                        sArray = Split(tsdata, vbCrLf)
                        Dim i3 As Integer = 0
                        For i3 = 0 To UBound(sArray)
                            TestSeg = Trim(sArray(i3))
                            If TestSeg <> "" Then

                                If Left(TestSeg, 1) = "," Then
                                    TestSeg = Right(TestSeg, Len(TestSeg) - 1)
                                End If
                                If Right(TestSeg, 1) = "," Then
                                    TestSeg = Left(TestSeg, Len(TestSeg) - 1)
                                End If
                                sResult &= Trim(Replace(TestSeg, ",", " ", , , CompareMethod.Text)) & vbCrLf
                            End If
                        Next


                        GoTo ccont
                    Else
                        sResult = tsdata
                        GoTo ccont
                    End If
Cread:
                    ' Cread and ccont form a loop that collapses double spaces until none is left.
                    sResult = Replace(sResult, "  ", " ", , , CompareMethod.Text)
ccont:
                    If InStr(sResult, "  ", CompareMethod.Text) > 0 Then GoTo Cread

                    sResult = Replace(sResult, "  ", " ", , , CompareMethod.Text)
                    ' A break is inserted before the result, so the keyword always begins a new
                    ' line.
                    sStr = tS1 & vbCrLf & sResult & TSSdata
                End If
                ' The next search starts 10 characters past where this keyword was found, so the
                ' rewritten keyword itself is passed over.
                a = i1 + 10
            End If
        Loop

        WRLSection = sStr


    End Function


    ''' <summary>
    ''' Rewrites each comma-separated triple list starting at Name, used for "point[" and "color[",
    ''' into one triple per line after the same character stripping as WRLSection. A list without
    ''' commas keeps its own line breaks and only loses spaces right after them. Name includes "[",
    ''' so only keywords directly followed by a bracket are found.
    ''' </summary>
    Public Function WRLSection2(ByVal sStr As String, ByVal Name As String) As String
        'il problema è che mettono cr-lf a caso....

        Dim sArray() As String = Split(sStr, vbCrLf)
        Dim i As Integer
        For i = 0 To UBound(sArray)
            If InStr(1, sArray(i), Name, CompareMethod.Text) > 0 Then
                sArray(i) = Replace(sArray(i), "_", "", , , CompareMethod.Text)
                sArray(i) = Replace(sArray(i), "-", "", , , CompareMethod.Text)
                sArray(i) = Replace(sArray(i), "(", "", , , CompareMethod.Text)
                sArray(i) = Replace(sArray(i), ")", "", , , CompareMethod.Text)
                sArray(i) = Replace(sArray(i), Chr(34), "", , , CompareMethod.Text)
                sArray(i) = Replace(sArray(i), "'", "", , , CompareMethod.Text)
                sArray(i) = Replace(sArray(i), "=", "", , , CompareMethod.Text)
            End If
        Next
        sStr = Join(sArray, vbCrLf)

        Dim a As Integer
        Dim i1 As Integer  'inizio sessione
        Dim i2 As Integer  'fine sessione
        Dim tS1, tS2, tsdata, TSSdata As String

        Dim sResult As String
        i2 = 0
        a = 1
        Do While LCase(sStr).IndexOf(LCase(Name), a, Len(sStr) - a) > 0
            'ricerca sessione
            i1 = LCase(sStr).IndexOf(LCase(Name), a, Len(sStr) - a)
            If i1 > 0 Then
                tS1 = Left(sStr, i1 - 1)
                tS2 = Right(sStr, Len(sStr) - i1 + 1)
                i2 = InStr(tS2, "]", CompareMethod.Text)
                If i2 > 0 Then
                    tsdata = Left(tS2, i2 - 1)
                    TSSdata = Right(tS2, Len(tS2) - i2 + 1)
                    ' Example: "point[" followed by "1 2 3," and "4 5 6" on later lines. Breaks
                    ' turn into spaces, then "[" and every comma turn into breaks, and a space
                    ' after each break is dropped, giving "point[", "1 2 3" and "4 5 6 " on
                    ' separate lines.
                    If InStr(tsdata, ",", CompareMethod.Text) > 0 Then
                        tsdata = Replace(tsdata, vbCrLf, " ", , , CompareMethod.Text)
                        tsdata = Replace(tsdata, "[", "[" & vbCrLf, , , CompareMethod.Text)
                        Do While InStr(tsdata, ",", CompareMethod.Text) > 0
                            tsdata = Replace(tsdata, ",", vbCrLf, , , CompareMethod.Text)
                        Loop
                        tsdata = Replace(tsdata, ",", vbCrLf, , , CompareMethod.Text)
                    End If

                    tsdata = Replace(tsdata, vbCrLf & " ", vbCrLf, , , CompareMethod.Text)
                    sResult = tsdata
                    ' Here the break goes after the result, just before "]", and none is added
                    ' before the keyword.
                    sStr = tS1 & sResult & vbCrLf & TSSdata
                End If
                a = i1 + 10
            End If
        Loop

        WRLSection2 = sStr


    End Function
    ''' <summary>
    ''' Converts a transparency value into a 0 to 255 alpha as |round(t, 4) − 1| × 255, rounded to a
    ''' whole number. So 0 gives 255, 1 gives 0, and 0.25 gives 191 because 0.75 × 255 = 191.25. A
    ''' leading "transparency " is removed first, and a non-numeric remainder returns orgtransp,
    ''' which is -1 when not given.
    ''' </summary>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Public Function WRLGetTansp(ByVal sStr As String, Optional ByVal orgtransp As Integer = -1) As Object
        'qui gestiamo anche la trasparenza
        sStr = Trim(Replace(sStr, "transparency ", "", , , CompareMethod.Text))
        If IsNumeric(sStr) Then
            WRLGetTansp = Math.Abs(Math.Round(Val(sStr), 4) - 1) * 255
            WRLGetTansp = Math.Round(CDbl(WRLGetTansp), 0)

        Else
            Return orgtransp
        End If
    End Function
    ''' <summary>
    ''' Each value selects one If block in TraverseTree; a line's mode can change as it moves
    ''' through those blocks.
    ''' </summary>
    <Serializable>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Private Enum WRLProc
        None = 0
        NewObject = 1 'alloco un new obect e derivati...
        ObjName = 2    'definisco il nome dell'Object
        Material = 3    'la procedura per definire il colore
        ShapeHints = 4    'per determinare se è Clockwise Counterclockwise
        Color = 5    'colore
        Transparency = 6    'trasparenza di default
        Vertex = 7    'Vertice
        Polygon = 9    'Poligono
        MaterialBinding = 10 'Occorre per indicizzare i colori
        MaterialIndex = 11 'indice del Material (Colore)
        ColorIndex = 12 'indice del colore
    End Enum

    ''' <summary>
    ''' Format description for the base sections parser. It defines sectioned text with no vertex or
    ''' face count headers, 0-based vertex indices numbered per object, and empty literal
    ''' separators, while TraverseTree parses vertex and face lines with its own patterns.
    ''' </summary>
    <Serializable>
    <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
    Friend Class Definition
        Inherits Structures.InputFormatDefinition

        Public Sub New()
            MyBase.New()
            FormatType = VOBJClasses.Enums.FormatType.Sectioned
            hasPolyCountDef = Enums.hasDef.No
            hasVertexCountDef = Enums.hasDef.No
            Dim Mat As New Import.Parsing.Matches(Nothing, Nothing, Nothing)
            Dim Options As System.Text.RegularExpressions.RegexOptions = Nothing

            Dim iRegexVals As Integer = System.Text.RegularExpressions.RegexOptions.Multiline
            Dim i As Integer
            i = 1

            Dim n As Integer = 16
            ' RegexOptions value 1 is IgnoreCase, so Options is IgnoreCase plus Multiline, letting
            ' ^ and $ match at every line.
            Options = CType(i + iRegexVals, System.Text.RegularExpressions.RegexOptions)
            ' These cleaner pairs put "]" and "}" on lines of their own, end a line after "[" and
            ' "{", pull " [" into "[" and drop blank and leading empty lines. As a result, each
            ' section header ends in "{" or "[".
            Sections.Cleaners.add(New Import.Parsing.Cleaners.Cleaner("]", vbCrLf & "]" & vbCrLf, 1, -1, CompareMethod.Text, False))
            Sections.Cleaners.add(New Import.Parsing.Cleaners.Cleaner(" [", "[", 1, -1, CompareMethod.Text, True))
            Sections.Cleaners.add(New Import.Parsing.Cleaners.Cleaner("[", "[" & vbCrLf, 1, -1, CompareMethod.Text, False))
            Sections.Cleaners.add(New Import.Parsing.Cleaners.Cleaner("}", vbCrLf & "}" & vbCrLf, 1, -1, CompareMethod.Text, False))
            Sections.Cleaners.add(New Import.Parsing.Cleaners.Cleaner("{", "{" & vbCrLf, 1, -1, CompareMethod.Text, False))
            Sections.Cleaners.add(New Import.Parsing.Cleaners.Cleaner(vbCrLf & vbCrLf, vbCrLf, 1, -1, CompareMethod.Text, True))
            Sections.Cleaners.add(New Import.Parsing.Cleaners.Cleaner("^\n+", "", Options, False))

            ' A section begins on any line ending in "{" or "[" (the class also admits "|"). The
            ' parser keeps the text before "[" or removes "{", so "Separator{" and "point[" yield
            ' node names "Separator" and "point".
            Sections.SectionBegin.Add(New Parsing.Matches.Match("^.*[{|\[]{1}$", Options))
            Sections.SectionBegin.AddParser(New Parsing.Matches.Parser("^(.*)\[|{", "$1", VOBJClasses.Enums.CheckTypes.StringNoWhite, Options, Nothing))

            ' A section ends on a line starting with "}" or ending with "]"; the alternatives are
            ' ungrouped, so ^ and $ each bind to one side only.
            Sections.SectionEnd.Add(New Parsing.Matches.Match("^}|\]$", Options))

            VertexRecSep = New Parsing.BlockMarker("", VOBJClasses.Enums.BlockMarkerTypes.LiteralText, System.Text.RegularExpressions.RegexOptions.None, CompareMethod.Text, VOBJClasses.Enums.MarkerLocations.AnyWhereInLine, False)
            VertexSep = New Parsing.BlockMarker("", VOBJClasses.Enums.BlockMarkerTypes.LiteralText, System.Text.RegularExpressions.RegexOptions.None, CompareMethod.Text, VOBJClasses.Enums.MarkerLocations.AnyWhereInLine, False)
            VertexPrefix = New Parsing.BlockMarker("", VOBJClasses.Enums.BlockMarkerTypes.LiteralText, System.Text.RegularExpressions.RegexOptions.None, CompareMethod.Text, VOBJClasses.Enums.MarkerLocations.AnyWhereInLine, False)
            VertexTrailStrip = Nothing
            VertexMatches = Nothing

            'In VRML Polys indexati inizi da 0
            '-1 è un end of text
            PolyRecSep = New Parsing.BlockMarker("", VOBJClasses.Enums.BlockMarkerTypes.LiteralText, System.Text.RegularExpressions.RegexOptions.None, CompareMethod.Text, VOBJClasses.Enums.MarkerLocations.AnyWhereInLine, False)
            PolyPointSep = New Parsing.BlockMarker("", VOBJClasses.Enums.BlockMarkerTypes.LiteralText, System.Text.RegularExpressions.RegexOptions.None, CompareMethod.Text, VOBJClasses.Enums.MarkerLocations.AnyWhereInLine, False)
            PolyPrefix = New Parsing.BlockMarker("", VOBJClasses.Enums.BlockMarkerTypes.LiteralText, System.Text.RegularExpressions.RegexOptions.None, CompareMethod.Text, VOBJClasses.Enums.MarkerLocations.AnyWhereInLine, False)
            PolyTrailStrip = Nothing
            PolyMatches = Nothing
            ' Indices are 0-based to match the vertex IDs TraverseTree assigns, with numbering
            ' restarting for each object.
            VertexNumberingStart = 0
            VertexNumRefer = VOBJClasses.Enums.VertexNumReferers.perObject
            AllowsRelativeVertexRef = False

            ColorPrefix = Nothing
            ColorValSep = Nothing
            ColorTrailStrip = Nothing
            ColorMatches = Nothing
            TranspPrefix = Nothing
            TranspValConv = Nothing
            TranspTrailStrip = Nothing
            TranspMatches = Nothing
        End Sub

    End Class


End Class
End Namespace
