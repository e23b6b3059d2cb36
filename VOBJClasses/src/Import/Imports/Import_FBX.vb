' Recognises ASCII FBX text carrying version 7100 or 7200 and turns each Geometry section into a
' VOBJ mesh, coloured from the Material sections that follow. Import checks the format, cleans the
' raw text with FBXCleanUp and the shared string helpers, has the Definition's section rules build
' a TreeView of the file, and walks it with TraverseTree. TraverseTree keeps the current object,
' counters and mode flags in instance fields across its recursive calls; a finished mesh is
' appended to the list when the next Geometry starts, or by Import after the walk. The filled list
' then goes through the base class post-processing.
Imports VOBJClasses.Support
Imports VOBJClasses.Objects
Imports System.Windows.Forms
Imports System.Text.RegularExpressions
Imports VOBJClasses.Import.Parsing
Imports VOBJClasses.Import.Converters
Imports VOBJClasses.Import.Definitions


Namespace Import.Imports

    ''' <summary>
    ''' The importer object keeps per-import state in its fields, so one instance should run one
    ''' Import at a time.
    ''' </summary>
    <Serializable()> _
    Public Class Import_FBX
        Inherits ImportBase

#Region "Class Declarations"

        ''' <summary>
        ''' Section rules handed to the base class as ObjDev; its Sections object builds the node
        ''' tree that TraverseTree reads.
        ''' </summary>
        <Serializable()> _
         <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Friend Class Definition
            Inherits VOBJClasses.Structures.InputFormatDefinition
            Public Sub New()
                With Me
                    Dim Matches As New Parsing.Matches
                    Dim Flags As RegexOptions

                    ' Flags is 1 + 2, which in RegexOptions is IgnoreCase combined with Multiline,
                    ' so the ^ and $ anchors below work per line.
                    Flags = Nothing
                    Dim en As Integer = 1
                    Dim ma As Integer = 2
                    Dim mu As Integer = 16

                    .FormatType = Enums.FormatType.Sectioned
                    .hasPolyCountDef = Enums.hasDef.No
                    .hasVertexCountDef = Enums.hasDef.No
                    Flags = en + ma

                    ' Judging by the replacement strings, these cleaners put closing brackets on
                    ' their own line and follow opening brackets with a line break, so each
                    ' section marker ends a line.
                    Sections.Cleaners.add(New Parsing.Cleaners.Cleaner("]", vbCrLf & "]" & vbCrLf, 1, -1, CompareMethod.Text, False))
                    Sections.Cleaners.add(New Parsing.Cleaners.Cleaner("[", "[" & vbCrLf, 1, -1, CompareMethod.Text, False))
                    Sections.Cleaners.add(New Parsing.Cleaners.Cleaner("}", vbCrLf & "}" & vbCrLf, 1, -1, CompareMethod.Text, False))
                    Sections.Cleaners.add(New Parsing.Cleaners.Cleaner("{", "{" & vbCrLf, 1, -1, CompareMethod.Text, False))
                    ' Doubled line breaks are folded into one so that no empty lines reach the
                    ' section matcher.
                    Sections.Cleaners.add(New Parsing.Cleaners.Cleaner(vbCrLf & vbCrLf, vbCrLf, 1, -1, CompareMethod.Text, True))
                    ' A regex cleaner that removes line breaks at the start of a line, using the
                    ' multiline flags.
                    Sections.Cleaners.add(New Parsing.Cleaners.Cleaner("^\n+", "", Flags, False))

                    ' A line that ends in an opening brace, an opening square bracket or a pipe
                    ' (the pipe is part of the character class) counts as the start of a section.
                    Sections.SectionBegin.Add(New Parsing.Matches.Match("^.*[{|\[]{1}$", Flags))
                    ' The section name is taken from the first capture group, the text ahead of an
                    ' opening square bracket.
                    Sections.SectionBegin.AddParser(New Parsing.Matches.Parser("^(.*)\[|{", "$1", Enums.CheckTypes.StringNoWhite, Flags, Nothing))

                    ' Because of the alternation, a section ends on a line that starts with a
                    ' closing brace or ends with a closing square bracket.
                    Sections.SectionEnd.Add(New Parsing.Matches.Match("^}|\]$", Flags))

                    CommentIndicator = ";"  'line is considered to start a comment if it starts with this
                    ' Vertex references are zero-based, matching PolygonVertexIndex, where the
                    ' first corner is index 0.
                    VertexNumberingStart = 0
                    ' Indices restart with every object, since each Geometry section has its own
                    ' vertex list.
                    VertexNumRefer = Enums.VertexNumReferers.perObject
                    AllowsRelativeVertexRef = False
                    ' No colour or transparency patterns are defined; colours come only from
                    ' Material sections read in TraverseTree.
                    ColorPrefix = Nothing
                    ColorValSep = Nothing
                    ColorTrailStrip = Nothing
                    ColorMatches = Nothing

                    TranspPrefix = Nothing
                    TranspValConv = Nothing
                    TranspTrailStrip = Nothing
                    TranspMatches = Nothing
                End With
            End Sub
        End Class

#End Region

#Region "Class Properties"
        ''' <summary>
        ''' Import settings from the caller, kept so TraverseTree can name objects after the import
        ''' file.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_Defaults As ImportDefaults
        ''' <summary>
        ''' Set by isFormat whenever detection succeeds and reset at the start of every Import.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_isFormat As Boolean = False

        ''' <summary>
        ''' The mesh being filled; it stays out of m_VOBJList until the next Geometry section or the
        ''' end of Import adds it.
        ''' </summary>
        Private oV As VOBJ = Nothing
        Private sStr As String
        Private iLine As Integer = 0
        Private sLine As String = ""
        Private iPolyCount As Integer = 0
        Private iVertexCount As Integer = 0
        ''' <summary>
        ''' Import sets this to 0 and each new Geometry section resets it to 0.
        ''' </summary>
        Private VertexOffset As Integer = 1
        ''' <summary>
        ''' True until the first Geometry section, so that the placeholder object Import creates is
        ''' not flushed as a mesh of its own.
        ''' </summary>
        Private bFirst As Boolean = True
        ''' <summary>
        ''' The colour given to new polygons; its alpha comes from the import defaults and is
        ''' carried into each copy.
        ''' </summary>
        Private WorkColor As VColor
        Private isCounterClockWise As Boolean = False
        Private MaterialPerFaceIndex As Boolean = True
        Private m_FormatName As String = "Autodesk/Kaydara FBX 2011/2012 ASCII"
        ''' <summary>
        ''' Mesh and material modes are fields, so a mode set by a section header stays in force
        ''' while its children are walked recursively.
        ''' </summary>
        Private m_MeshMode As Boolean = False
        Private m_MaterialMode As Boolean = False
        Private iExpectedVertexCount As Integer = 0
        Private iExpectedPolygonCount As Integer = 0
        ''' <summary>
        ''' Counts materials that supplied an opacity or diffuse colour; it is also the index of the
        ''' object the next such material is applied to.
        ''' </summary>
        Private iMaterialCount As Integer = 0
        ''' <summary>
        ''' An invariant en-US format, so numbers with a decimal point parse the same under any
        ''' system culture.
        ''' </summary>
        Private nfi As System.Globalization.NumberFormatInfo = New System.Globalization.CultureInfo("en-US", False).NumberFormat

        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return m_FormatName
            End Get
        End Property

        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "FBX"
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
                Return 100 ' has a lot of metainformation that may help
            End Get
        End Property

        ''' <summary>
        ''' With text, all three markers and one of the two version strings must appear
        ''' (case-insensitive), and the format name is returned. With an empty argument it reports
        ''' earlier detection: an empty string if a detection succeeded before, otherwise Nothing.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim ret As Boolean = False
                Dim txt As String = ""
                If str = "" Then
                    ret = m_isFormat
                ElseIf (InStr(str, "FBXHeaderExtension", CompareMethod.Text) > 0 And _
                      InStr(str, "Objects:", CompareMethod.Text) > 0 And _
                      InStr(str, "Geometry:", CompareMethod.Text) > 0 And _
                      (InStr(str, "FBXVersion: 7200", CompareMethod.Text) > 0 Or InStr(str, "FBXVersion: 7100", CompareMethod.Text) > 0)) Then
                    txt = m_FormatName
                    ret = True
                End If

                ' Successful detection is stored, so a later call with an empty argument still
                ' reports the format.
                If ret Then
                    m_isFormat = True
                    Return txt
                End If
                Return Nothing
            End Get
        End Property

#End Region

#Region "Class Constructor"
        Public Sub New()
            ' The Definition's sections must exist before Import calls BuildTree2 on them.
            ObjDev = New Definition
            m_VOBJList = New Lists.VOBJList
        End Sub
#End Region

#Region "Class Functions"
        ''' <summary>Imports data into the list</summary>
        Public Overrides Function Import(ByVal Def As ImportDefaults) As Lists.VOBJList
            ' Import returns Nothing when the text fails detection, and a list, possibly empty,
            ' otherwise.
            m_Defaults = Def

            m_isFormat = False
            If isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True

            If m_isFormat Then
                m_VOBJList = New Lists.VOBJList

                WorkColor = New VColor(1, Def.Color, "")
                Dim t As New TreeView

                sStr = m_Defaults.ImportData

                Try
                    ' Comments starting with ";" are removed first, so semicolons inside data
                    ' never reach the tree builder; the shared cleanup runs both before and after
                    ' the FBX-specific pass.
                    sStr = StringFn.CommentStripper(sStr, ";")
                    sStr = StringFn.GeneralCleanUp(sStr)
                    sStr = FBXCleanUp(sStr)
                    sStr = StringFn.GeneralCleanUp(sStr)
                Catch ex As Exception
                    ' A failure here is only logged, and the tree is then built from whatever text
                    ' the cleanup had produced.
                    Main.sysMessages.AddError("FBx Import. Error During Cleanup/Preproc.")
                End Try

                ' Four decimal digits make the "N" formatting in the material parser round values
                ' such as 0.123456 to 0.1235.
                nfi = New System.Globalization.CultureInfo("en-US", False).NumberFormat
                nfi.NumberDecimalDigits = 4
                Try
                    ObjDev.Sections.BuildTree2(sStr, True)
                Catch ex As Exception
                    Main.sysMessages.AddError("FBx Import. Error During Structure Tree Creation")
                End Try

                ' Material matching restarts at the first object for every import.
                iMaterialCount = 0
                t = ObjDev.Sections.Tree

                ' Placeholder object for any data that appears before the first Geometry section;
                ' it is only kept if it receives vertices and polygons.
                oV = New VOBJ
                iPolyCount = 0
                iVertexCount = 0
                iExpectedPolygonCount = 0
                iExpectedVertexCount = 0
                oV.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                oV.FX = "Vector"
                oV.Name = ""
                oV.AutoDeDupe = False
                WorkColor = New VColor(1, Def.Color, "")
                WorkColor.Alpha = Def.Alpha
                oV.Colors.AddByRef(WorkColor)

                ' The walk starts at the children of the first top-level node of the tree.
                VertexOffset = 0

                Try
                    TraverseTree(t.Nodes(0))
                    ' The last mesh is never followed by another Geometry header, so it is
                    ' appended here when it has both vertices and polygons.
                    If iPolyCount > 0 And iVertexCount > 0 Then
                        If oV.Name = "" Then
                            ' An unnamed object is named after the file plus its future position,
                            ' e.g. "cube" with two objects already listed gives "cube3".
                            oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & m_VOBJList.Count + 1
                        End If
                        m_VOBJList.Add(oV)
                    End If
                Catch ex As Exception
                    Main.sysMessages.AddError("FBx Import. Error During Structure Traversing")
                End Try

                ' The base class receives the list and defaults, post-processes them, and its
                ' VOBJList is what gets returned.
                If m_VOBJList.Count > 0 Then
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    m_VOBJList = MyBase.VOBJList  ' sorted list from baseclass is returned
                Else
                    Main.sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            Else
                m_VOBJList = Nothing
            End If
            Return m_VOBJList

        End Function

        ''' <summary>
        ''' Walks one level of the section tree and recurses into children. Node tags "0", "1" and
        ''' "2" choose between skipping a node, opening a Geometry or Material section, or enabling
        ''' data reading. Geometry sections produce vertices and polygons; Material sections
        ''' recolour the object whose index equals iMaterialCount.
        ''' </summary>
        Public Sub TraverseTree(ByVal Node As TreeNode)
            Dim lnk As TreeNode
            Dim tmp As String = ""
            Dim LCaseLine As String = ""
            Dim strLine As String = ""
            Dim strArr() As String
            Dim strSplit() As String
            Dim i As Integer = 0
            Dim ObjName As String = ""
            ' Despite its name, this flag marks the current node as skipped: while it is True the
            ' node's data is ignored and its children are not visited.
            Dim bVertexPointList As Boolean = False
            ' Local to this call: once a tag "2" node is seen in mesh or material mode, data
            ' reading stays enabled for the rest of this sibling loop.
            Dim bVertexPointListCompleted As Boolean = False
            Dim CurrentValue As Integer
            Dim Poly As Anypolygon
            Dim CurrentVertex As VVertex
            Dim CurrentNodeValue As Integer
            Dim ActiveTransp As Integer
            Dim ActiveTranspColor As Boolean = False
            Dim ActiveColor As Boolean = False
            Dim bAdjustMaterial As Boolean = False
            Dim bAdjustVertexColors As Boolean = False
            Dim MaterialColor As VColor
            Dim iObj As Integer

            For Each lnk In Node.Nodes
                If Not lnk.Name Is Nothing Then
                    tmp = Trim(lnk.Text)

                    ' Tag "0" nodes are skipped unless their name is "Objects", which is descended
                    ' into.
                    If Trim(lnk.Tag) = "0" And LCase(Trim(lnk.Name)) <> LCase("Objects") Then bVertexPointList = True
                    If Trim(lnk.Tag) = "1" Then
                        ' Only names starting with "Geometry " open a mesh; Split uses a space, so
                        ' the second word becomes the object name.
                        If Left(Trim(LCase(lnk.Name)), 9) = LCase("Geometry ") Then
                            strSplit = Split(lnk.Name)
                            ObjName = strSplit(1)
                            m_MeshMode = True
                            m_MaterialMode = False
                            bVertexPointList = False
                            ' The previous mesh is named and, only if it has vertices and
                            ' polygons, appended before a new one replaces it.
                            If Not bFirst Then
                                If oV.Name = "" Then
                                    oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & m_VOBJList.Count + 1
                                End If
                                If iVertexCount > 0 And iPolyCount > 0 Then m_VOBJList.Add(oV)
                                VertexOffset = 0
                            Else
                                bFirst = False
                            End If

                            oV = New VOBJClasses.Objects.VOBJ
                            oV.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                            oV.FX = "Vector"
                            oV.Name = ObjName
                            oV.AutoDeDupe = False
                            ObjName = ""
                            ActiveTransp = WorkColor.Alpha
                            ' The new object gets a fresh VColor with the same RGB and alpha
                            ' instead of sharing the previous WorkColor instance.
                            WorkColor = New VColor(1, WorkColor.R, WorkColor.G, WorkColor.B, "")
                            WorkColor.Alpha = ActiveTransp
                            oV.Colors.AddByRef(WorkColor)
                            iVertexCount = 0
                            iPolyCount = 0

                        ElseIf Left(Trim(LCase(lnk.Name)), 9) = LCase("Material ") Then
                            m_MeshMode = False
                            m_MaterialMode = True
                            bVertexPointList = False
                            ActiveTransp = WorkColor.Alpha
                            WorkColor = New VColor(1, WorkColor.R, WorkColor.G, WorkColor.B, "")
                            WorkColor.Alpha = ActiveTransp

                        Else
                            ' Any other tag "1" section leaves both modes and is skipped along
                            ' with all its children.
                            m_MeshMode = False
                            m_MaterialMode = False
                            bVertexPointList = True
                        End If
                    End If

                    If Trim(lnk.Tag) = "2" Then
                        If m_MeshMode Or m_MaterialMode Then
                            'End of the Section
                            bVertexPointListCompleted = True
                            bVertexPointList = False
                        End If
                    End If

                    If bVertexPointList = False Then
                        ' Data is read only from nodes with text after a tag "2" node has enabled
                        ' reading.
                        If Not tmp = "" And bVertexPointListCompleted = True Then
                            If m_MeshMode Then
                                If Left(Trim(LCase(lnk.Name)), 9) = LCase("Vertices ") Then
                                    strSplit = Split(Trim(lnk.Name), " ")

                                    ' The second word of the name gives the expected count of
                                    ' values, not vertices: 24 values mean 8 vertices.
                                    iExpectedVertexCount = CInt(strSplit(1))
                                    ' After cleanup the array prefix "a:" has become "a ", which
                                    ' is dropped before the values are split.
                                    If Left(tmp, 2) = "a " Then tmp = Right(tmp, tmp.Length - 2)
                                    tmp = Replace(tmp, vbCr, " ", , , CompareMethod.Text)
                                    tmp = Replace(tmp, vbLf, " ", , , CompareMethod.Text)
                                    Do While InStr(tmp, "  ", CompareMethod.Text) > 0
                                        tmp = Replace(tmp, "  ", " ", , , CompareMethod.Text)
                                    Loop
                                    strSplit = Split(Trim(tmp), " ")

                                    ' A count mismatch is treated as corrupt data, so no vertices
                                    ' are added for this array.
                                    If strSplit.Length = iExpectedVertexCount Then
                                        ' Values are read in threes as x, y, z; with 24 values the
                                        ' loop starts at 0, 3, …, 21, giving 8 vertices.
                                        For CurrentValue = 0 To strSplit.Length - 3 Step 3
                                            CurrentVertex = New VVertex(oV.DataCount, Double.Parse(strSplit(CurrentValue), nfi), Double.Parse(strSplit(CurrentValue + 1), nfi), Double.Parse(strSplit(CurrentValue + 2), nfi), "")
                                            oV.Points.AddByRef(CurrentVertex)
                                            iVertexCount += 1
                                            Application.DoEvents()
                                        Next
                                    Else
                                        Main.sysMessages.AddError("fbx Import. Number of Vertex Points does not match expected number.")
                                        ' Exit Sub ends only this level of recursion; the parent
                                        ' call continues with its next sibling.
                                        Exit Sub
                                    End If
                                End If

                                If Left(Trim(LCase(lnk.Name)), 19) = LCase("PolygonVertexIndex ") Then
                                    tmp = Replace(tmp, vbCr, " ", , , CompareMethod.Text)
                                    tmp = Replace(tmp, vbLf, " ", , , CompareMethod.Text)
                                    Do While InStr(tmp, "  ", CompareMethod.Text) > 0
                                        tmp = Replace(tmp, "  ", " ", , , CompareMethod.Text)
                                    Loop
                                    strSplit = Split(Trim(lnk.Name), " ")
                                    ' Here the expected count is the number of indices, compared
                                    ' directly with the split array.
                                    iExpectedPolygonCount = CInt(strSplit(1))
                                    If Left(tmp, 2) = "a " Then tmp = Right(tmp, tmp.Length - 2)
                                    strSplit = Split(Trim(tmp), " ")
                                    If iExpectedPolygonCount = strSplit.Length Then
                                        LCaseLine = ""
                                        For CurrentValue = 0 To strSplit.Length - 1
                                            'eg: Array [0,1,2,3,4,5,-7,8,9,10,11,-10] => Arrayposition is the Corner-ID of the Polygon and is always the current vertex ID incremented. A negative value closes the polygon
                                            CurrentNodeValue = CInt(strSplit(CurrentValue))
                                            ' A negative index closes the polygon: -3 becomes 2,
                                            ' so 0, 1, -3 yields the triangle "0,1,2". Indices
                                            ' after the last negative value never form a polygon.
                                            If CurrentNodeValue < 0 Then
                                                LCaseLine &= (Math.Abs(CurrentNodeValue) - 1)   'First make the Negativ to postive and next substract 1 because the first vertex is zero based
                                                ' Each polygon takes the working colour and its
                                                ' alpha, and is numbered in the order it was closed.
                                                Poly = New Anypolygon(LCaseLine, oV.Points, False)
                                                Poly.Color = WorkColor
                                                Poly.Alpha = WorkColor.Alpha
                                                Poly.ID = iPolyCount
                                                iPolyCount += 1
                                                oV.AnyPolygons.AddByRef(Poly)
                                                LCaseLine = ""
                                                Application.DoEvents()
                                            Else
                                                LCaseLine &= CStr(CurrentNodeValue) & ","
                                            End If
                                        Next

                                    Else
                                        Main.sysMessages.AddError("fbx Import. Number of Poly Points does not match expected number.")
                                        Exit Sub
                                    End If
                                End If
                            End If

                            If m_MaterialMode Then 'Is m_MaterialMode = True
                                ' The test checks only the first ten characters, so names
                                ' continuing after "Properties" also match.
                                If Left(Trim(LCase(lnk.Name)), 10) = LCase("Properties") Then
                                    ' A trailing line break is appended before the split, so the
                                    ' last property line is also read.
                                    strArr = Split(tmp & vbCrLf, vbCrLf)
                                    ActiveTranspColor = False
                                    ActiveColor = False
                                    ' Starts as white, so a material with only an opacity keeps
                                    ' white RGB values.
                                    MaterialColor = New VColor(1, 255, 255, 255, "")
                                    For i = 0 To UBound(strArr)
                                        strLine = Trim(strArr(i))
                                        LCaseLine = Trim(LCase(strArr(i)))
                                        If Not LCaseLine = "" And InStr(LCaseLine, " ") > 0 Then
                                            ' The property name is the second token of the
                                            ' lowercased line, and values are taken from the end
                                            ' of the line.
                                            strSplit = Split(Trim(LCaseLine), " ")
                                            'eg Transparent Color
                                            If Trim(strSplit(1)) = "opacity" Then
                                                ' Opacity 0.5 is rounded to four decimals and scaled
                                                ' to 127.5, which CInt rounds to even, giving alpha
                                                ' 128.
                                                MaterialColor.Alpha = CInt(Double.Parse(Double.Parse(strSplit(strSplit.Length - 1), nfi).ToString("N", nfi), nfi) * 255)
                                                ActiveTranspColor = True
                                            End If
                                            If Trim(strSplit(1)) = "diffusecolor" Then
                                                ActiveColor = True
                                                ' The last three tokens are red, green and blue,
                                                ' each rounded to four decimals through the "N"
                                                ' format.
                                                MaterialColor.dR = Double.Parse(Double.Parse(strSplit(strSplit.Length - 3), nfi).ToString("N", nfi), nfi)
                                                MaterialColor.dG = Double.Parse(Double.Parse(strSplit(strSplit.Length - 2), nfi).ToString("N", nfi), nfi)
                                                MaterialColor.dB = Double.Parse(Double.Parse(strSplit(strSplit.Length - 1), nfi).ToString("N", nfi), nfi)
                                            End If
                                        End If
                                    Next
                                    bAdjustMaterial = False
                                    bAdjustVertexColors = False
                                    If ActiveColor Or ActiveTranspColor Then
                                        ' Material k applies to object k: when the list count
                                        ' equals iMaterialCount it is the current oV, when larger
                                        ' it is the listed object, and when smaller the material
                                        ' is ignored.
                                        If m_VOBJList.Count >= iMaterialCount Then   'not amount of objects but the current index
                                            'Alter if necessary transperency value of current material

                                            If ActiveTranspColor Then
                                                ' check if color correction is necessary
                                                If m_VOBJList.Count = iMaterialCount Then
                                                    ' Only the polygons are altered later; the object's
                                                    ' Colors(0) alpha stays as it was.
                                                    If MaterialColor.Alpha <> oV.Colors(0).Alpha Then
                                                        bAdjustMaterial = True
                                                    End If
                                                Else
                                                    If MaterialColor.Alpha <> m_VOBJList(iMaterialCount).Colors(0).Alpha Then
                                                        bAdjustMaterial = True
                                                    End If
                                                End If
                                            End If

                                            If ActiveColor Then
                                                ' check if color correction is necessary
                                                If m_VOBJList.Count = iMaterialCount Then
                                                    ' When the colours differ, only R, G and B are
                                                    ' copied into the object's first colour.
                                                    If Not MaterialColor.Compare(oV.Colors(0)) Then
                                                        bAdjustVertexColors = True
                                                        oV.Colors(0).R = MaterialColor.R
                                                        oV.Colors(0).G = MaterialColor.G
                                                        oV.Colors(0).B = MaterialColor.B
                                                    End If
                                                Else
                                                    If Not MaterialColor.Compare(m_VOBJList(iMaterialCount).Colors(0)) Then
                                                        bAdjustVertexColors = True
                                                        m_VOBJList(iMaterialCount).Colors(0).R = MaterialColor.R
                                                        m_VOBJList(iMaterialCount).Colors(0).G = MaterialColor.G
                                                        m_VOBJList(iMaterialCount).Colors(0).B = MaterialColor.B
                                                    End If
                                                End If
                                            End If
                                        End If

                                    End If
                                    ' Every polygon of the target object receives the material
                                    ' alpha, overriding the alpha set when it was created.
                                    If bAdjustMaterial Then
                                        'Alter transperency values of all object in the list (has absolute this materal as base) 
                                        If m_VOBJList.Count = iMaterialCount Then
                                            'current subobject
                                            For iObj = 0 To oV.AnyPolygons.Count - 1
                                                oV.AnyPolygons(iObj, False).Alpha = MaterialColor.Alpha
                                            Next
                                        Else
                                            ' object already in the list gets the transparency of this material
                                            For iObj = 0 To m_VOBJList(iMaterialCount).AnyPolygons.Count - 1
                                                m_VOBJList(iMaterialCount).AnyPolygons(iObj, False).Alpha = MaterialColor.Alpha
                                            Next
                                        End If
                                    End If
                                    ' Materials without opacity or diffuse colour do not advance
                                    ' the index, so they never shift which object later materials
                                    ' apply to.
                                    If ActiveColor Or ActiveTranspColor Then
                                        iMaterialCount += 1
                                    End If

                                End If
                            End If
                        End If
                    End If
                End If
                ' Skipped nodes are not descended into, and the flag is cleared so the next
                ' sibling starts unskipped.
                If Not bVertexPointList Then
                    If lnk.GetNodeCount(False) > 0 Then
                        TraverseTree(lnk)
                    End If
                Else
                    bVertexPointList = False
                End If
                ' DoEvents keeps the user interface responsive during long walks of large files.
                Application.DoEvents()
            Next

        End Sub


#End Region

#Region "Support Functions"

        ''' <summary>Preformat the FBX String to make parsing easier</summary>
        Private Function FBXCleanUp(ByVal sstr As String) As String

            ' Rewrites raw FBX so each bracket sits on its own line, then attaches opening
            ' brackets to their header line. Quotes and asterisks are removed, and colons and
            ' commas become spaces, so names and values split on single spaces. Spaces around
            ' commas are removed before commas are turned into spaces, so a list such as "1, 2"
            ' ends as "1 2" rather than gaining extra gaps.
            sstr = Replace(sstr, "}", vbCrLf & "}" & vbCrLf, , , CompareMethod.Text)
            sstr = Replace(sstr, "]", vbCrLf & "]" & vbCrLf, , , CompareMethod.Text)
            sstr = Replace(sstr, "{", vbCrLf & "{" & vbCrLf, , , CompareMethod.Text)
            sstr = Replace(sstr, "[", vbCrLf & "[" & vbCrLf, , , CompareMethod.Text)
            Do While InStr(sstr, "  ") > 0
                sstr = Replace(sstr, "  ", " ", , , CompareMethod.Text)
            Loop
            sstr = Replace(sstr, "  ", " ", , , CompareMethod.Text)

            ' Trailing spaces before line breaks are removed repeatedly, so runs of several spaces
            ' disappear too.
            Do While InStr(sstr, " " & vbCrLf) > 0
                sstr = Replace(sstr, " " & vbCrLf, vbCrLf, , , CompareMethod.Text)
            Loop
            sstr = Replace(sstr, vbCrLf & " ", vbCrLf, , , CompareMethod.Text)

            ' Spaces before opening brackets are removed so the joined header ends directly in the
            ' bracket, as the section-start pattern requires.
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

            ' Opening brackets are pulled back onto their header line, e.g. "Vertices" followed by
            ' a line holding "{" becomes "Vertices{".
            sstr = Replace(sstr, vbCrLf & "{", "{", , , CompareMethod.Text)
            sstr = Replace(sstr, vbCrLf & "[", "[", , , CompareMethod.Text)
            Do While InStr(sstr, """") > 0
                sstr = Replace(sstr, """", "", , , CompareMethod.Text)
            Loop
            sstr = Replace(sstr, """", "", , , CompareMethod.Text)

            Do While InStr(sstr, ":") > 0
                sstr = Replace(sstr, ":", " ", , , CompareMethod.Text)
            Loop
            sstr = Replace(sstr, ":", " ", , , CompareMethod.Text)

            Do While InStr(sstr, "*") > 0
                sstr = Replace(sstr, "*", "", , , CompareMethod.Text)
            Loop
            sstr = Replace(sstr, "*", "", , , CompareMethod.Text)

            ' Commas are converted only after all other comma handling, so the earlier space
            ' trimming has already run.
            Do While InStr(sstr, ",") > 0
                sstr = Replace(sstr, ",", " ", , , CompareMethod.Text)
            Loop
            sstr = Replace(sstr, ",", " ", , , CompareMethod.Text)


            ' Blank lines left by the bracket handling are collapsed until no double line break
            ' remains.
            Do While InStr(sstr, vbCrLf & vbCrLf, CompareMethod.Text) > 0
                sstr = Replace(sstr, vbCrLf & vbCrLf, vbCrLf, , , CompareMethod.Text)
            Loop

            Return sstr
        End Function

        ''' <summary>
        ''' Turns a transparency value into an opacity on a 0 to 255 scale: the number is rounded to
        ''' four decimals, subtracted from 1 and scaled. For example, 0.25 gives 0.75 times 255,
        ''' which is 191.25 and rounds to 191.
        ''' </summary>
        Private Function WRLGetTansp(ByVal sStr As String, Optional ByVal orgtransp As Integer = -1) As Object
            sStr = Trim(Replace(sStr, "transparency ", "", , , CompareMethod.Text))
            If IsNumeric(sStr) Then
                Return Math.Round(255 * Math.Abs(Math.Round(Double.Parse(sStr, nfi), 4) - 1), 0)   'flip transp to opaque
            Else
                ' Non-numeric text returns the caller's value, which is -1 by default.
                Return orgtransp
            End If
        End Function
#End Region

    End Class

End Namespace
