' Reads a plain-text mesh made of one or more blocks. Each block starts with a line of three
' integer counts, followed by vertex lines and then two runs of face lines made of vertex indices.
' Import first runs the isFormat test on the data. It then loads the Color3D material named by the
' nested Definition class through reflection. Next it walks the lines through a ParsePosition
' state machine that goes from header to vertices to the two face runs and back to the next
' header. Each completed block becomes one VOBJ in m_VOBJList, which is handed to the base class
' for post-processing and returned in the base's form.
Option Strict Off
Option Explicit On
Option Infer Off

Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Import.Support
Imports VOBJClasses.Enums
Imports VOBJClasses.Structures
Imports VOBJClasses.Base
Imports VOBJClasses.Objects
Imports VOBJClasses.Lists
Imports VOBJClasses.Import
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports VOBJClasses.Import.Parsing.ImportFunctions
Imports VOBJClasses.Support

Namespace Import.Imports

    <Serializable()> _
    Public Class Import_3D : Inherits ImportBase

#Region "Private Variables"

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults
        <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_isFormat As Boolean = False
        <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
        Private debugClassName As String
        <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
        Private debugName As String
        <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
        Private debugType As String

#End Region

#Region "Property Handling"

        Overrides ReadOnly Property FormatName() As String
            Get
                Return "3D Mesh"
            End Get
        End Property
        Overrides ReadOnly Property Extensions() As String
            Get
                Return "3D"
            End Get
        End Property

        Overrides ReadOnly Property Myself() As ImportBase
            Get
                Return Me
            End Get
        End Property

        Overrides ReadOnly Property VOBJList() As VOBJClasses.Lists.VOBJList
            Get
                Return m_VOBJList
            End Get
        End Property

        Public Overrides ReadOnly Property isBinary() As Boolean
            Get
                Return False
            End Get
        End Property

        Overrides ReadOnly Property Priority() As Integer
            Get
                Return 125
            End Get
        End Property

        ''' <summary>
        ''' Returns FormatName when the text qualifies and Nothing otherwise, so callers test for
        ''' Nothing rather than for a Boolean. With an empty argument it reports the remembered
        ''' result of the last positive test instead.
        ''' </summary>
        Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim ret As Boolean = False
                Dim fname As String = FormatName
                If str = "" Then
                    ret = m_isFormat
                End If
                ' The text qualifies only if it begins with three integers separated by single
                ' whitespace characters, that line ends in a line break, and no letter appears
                ' anywhere in the text. For example "8 12 6" on the first line passes, but a
                ' single coordinate written as 1e-3 anywhere in the file makes it fail.
                If StringFn.RegExTest(str, "^(\d+)\s(\d+)\s(\d+)\r*\n+", RegexOptions.IgnoreCase Or RegexOptions.Singleline) And _
                    Not StringFn.RegExTest(str, "[a-zA-Z]+", RegexOptions.IgnoreCase Or RegexOptions.Singleline) Then
                    ret = True
                End If
                If ret Then
                    m_isFormat = True
                    Return fname
                End If
                Return Nothing
            End Get
        End Property

#End Region

#Region "Public Methods"

        ''' <summary>
        ''' Tells the base importer the format type and the full type name of the custom material
        ''' class, which Import resolves by reflection before parsing.
        ''' </summary>
        <System.Serializable()> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Friend Class Definition : Inherits InputFormatDefinition
            Public Sub New()
                FormatType = FormatType.DependOnCount
                hasCustomMatDef = hasDef.Yes
                CustomMatDefName = "VOBJClasses.Import.Support.Color3D"
            End Sub
        End Class

        Sub New()
            ObjDev = New Definition
            m_VOBJList = New VOBJClasses.Lists.VOBJList
        End Sub

        ''' <summary>
        ''' Returns Nothing when the data is not recognised, and an empty list when it is recognised
        ''' but no block passed the final count check. Otherwise it returns the base class's
        ''' post-processed list.
        ''' </summary>
        Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
            m_Defaults = Def
            debugName = "Import"
            debugType = "Method"
            m_isFormat = False
            ' Running the detector on the data sets m_isFormat; with no match, Import returns
            ' Nothing.
            If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True
            If m_isFormat Then
                m_VOBJList = New VOBJClasses.Lists.VOBJList
                If ObjDev.CustomMatDefName <> "" Then
                    Try
                        Dim temp() As Object = Nothing
                        ' The type is looked up only in the executing assembly, so
                        ' CustomMatDefName must be a full type name inside it; when it is not
                        ' found, CustomMatDef is not set here.
                        Dim ptype As Type = Reflection.Assembly.GetExecutingAssembly().GetType(ObjDev.CustomMatDefName)
                        If ptype IsNot Nothing Then
                            ObjDev.CustomMatDef = Activator.CreateInstance(ptype)
                            ' GenNew receives the file name, the whole import data and the default
                            ' colour and alpha, and its result replaces the instance just created.
                            ' Any exception is reported and parsing still goes on.
                            ObjDev.CustomMatDef = ObjDev.CustomMatDef.GenNew(Def.ImportFileName, Def.ImportData, Def.Color.R, Def.Color.G, Def.Color.B, Def.Alpha)
                        End If
                    Catch ex As Exception
                        StringFn.HandleException("Class: " & debugClassName & "." & debugName & " - Custom Material Init {" & debugType & ")", ex, "")
                    End Try
                End If
                Dim tObj As VOBJClasses.Objects.VOBJ = Nothing
                Dim line As Integer = 0
                Dim pos As ParsePosition
                Dim tmp As String = ""
                Dim edgeCnt As Integer = 0
                Dim vrtCnt As Integer = 0
                Dim polyCnt As Integer = 0
                Dim edgeCount As Integer = 0
                Dim vrtCount As Integer = 0
                Dim polyCount As Integer = 0
                Dim addedPoly As Boolean = False
                Dim col As New VColor(1, 255, 255, 255, "")
                ' The default colour carries Def.Alpha; every new object gets a fresh copy as its
                ' first colour, and faces use it until a parsed colour replaces it.
                Dim CurColor As New VColor(1, Def.Color, "")
                CurColor.Alpha = Def.Alpha
                Dim endChecked As Object = False
                Dim ID As Integer = 0
                Dim InNeedOfEnd As Boolean = False
                Dim EndAddedAlready As Boolean = False
                Dim matID As Integer = 0

                Dim indef As String = Def.ImportData
                Dim arr() As String
                Dim arr2() As String
                ' Comments are removed using the definition's CommentIndicator before any line is
                ' examined.
                indef = StringFn.CommentStripper(indef, ObjDev.CommentIndicator, "", "")
                indef = StringFn.GeneralCleanUp(indef)

                ' Only CRLF splits the text; without it arr gets a single empty element and fails
                ' the line-count test below, so nothing is parsed.
                If InStr(indef, vbCrLf, CompareMethod.Text) > 0 Then
                    arr = Split(indef, vbCrLf)
                Else
                    ReDim arr(0)
                End If
                ' Input of fewer than six lines is not parsed and ends with the no-data message.
                If UBound(arr) > 4 Then
                    pos = ParsePosition.BeginOfFile
                    ' Each line passes through the position checks in order. A check that consumes
                    ' the line sets addedPoly so that later checks in the same pass skip it. A
                    ' check that leaves addedPoly False lets the next state act on the same line.
                    For line = 0 To UBound(arr)
                        tmp = Trim(arr(line))
                        If tmp <> "" Then InNeedOfEnd = False
                        If Not InNeedOfEnd Then
                            addedPoly = False
                            ' Only the first pass sets the origin and clears the name; later
                            ' objects are started in the ObjectEnd branch.
                            If pos = ParsePosition.BeginOfFile Then
                                tObj = New VOBJ
                                tObj.VOBJOrigin = VOBJOrigin.From_Other_Mesh
                                tObj.FX = "Vector"
                                tObj.Name = ""
                                CurColor = New VColor(1, Def.Color, "")
                                CurColor.Alpha = Def.Alpha
                                tObj.Colors.AddByRef(CurColor)
                                pos = ParsePosition.ObjectBegin
                            End If
                            ' Runs on the first line after a block was closed, blank or not.
                            ' Counters are reset and a fresh object starts, then the same line
                            ' falls through to ObjectDef to be tested as the next header.
                            If pos = ParsePosition.ObjectEnd And addedPoly = False Then
                                vrtCount = 0
                                polyCount = 0
                                edgeCount = 0
                                vrtCnt = 0
                                edgeCnt = 0
                                polyCnt = 0
                                endChecked = False
                                tObj = New VOBJ
                                tObj.FX = "Vector"
                                CurColor = New VColor(1, Def.Color, "")
                                CurColor.Alpha = Def.Alpha
                                tObj.Colors.AddByRef(CurColor)
                                pos = ParsePosition.ObjectBegin
                            End If
                            If pos = ParsePosition.ObjectBegin And addedPoly = False Then
                                pos = ParsePosition.ObjectDef
                                addedPoly = False
                            End If
                            ' Lines are skipped until one starts with three integers, whose
                            ' numbers become the counts in header order. For example "8 6 12"
                            ' gives vrtCount 8, edgeCount 6 and polyCount 12.
                            If pos = ParsePosition.ObjectDef And addedPoly = False Then
                                If StringFn.RegExTest(tmp, "^\d+\s\d+\s\d+", RegexOptions.IgnoreCase) Then
                                    arr2 = Split(tmp, " ")
                                    vrtCount = CInt(arr2(0))
                                    edgeCount = CInt(arr2(1))
                                    polyCount = CInt(arr2(2))
                                    addedPoly = True
                                    pos = ParsePosition.VertexBlock
                                End If
                            End If
                            If pos = ParsePosition.VertexBlock And addedPoly = False Then
                                ' The pattern takes the first three numbers on the line and allows
                                ' whitespace, commas, colons and letters around them. A line it
                                ' cannot read adds no vertex and is not counted, and vertex IDs
                                ' run from 0.
                                Dim pnt As Objects.VVertex = Parsing.ImportFunctions.VertexParser(tmp, "[\s|,|a-zA-Z:]*(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)[\s|,|a-zA-Z:]*(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)")
                                If pnt IsNot Nothing Then
                                    pnt.ID = vrtCnt
                                    tObj.Points.AddByRef(pnt)
                                    vrtCnt += 1
                                End If
                                ' The line that completes the vertex count sets addedPoly, so it
                                ' is not read again as a face. The face run that follows is
                                ' counted by polyCount when that is non-zero, otherwise by
                                ' edgeCount.
                                If vrtCnt = vrtCount Then
                                    If polyCount > 0 Then
                                        pos = ParsePosition.EdgeBlock
                                    Else
                                        pos = ParsePosition.PolyBlock
                                    End If
                                    addedPoly = True
                                End If
                            End If
                            If pos = ParsePosition.EdgeBlock And addedPoly = False Then
                                ' Only lines made of whitespace-separated integers are taken as
                                ' faces here; other lines are skipped without counting.
                                If StringFn.RegExTest(tmp, "^\d+(\s\d+)+$", RegexOptions.IgnoreCase) Then
                                    ' Faces are parsed against the points read so far, with vrtCnt
                                    ' - 1 as the highest index. The 4 here, against 3 in the
                                    ' second face run, is the only argument that differs between
                                    ' the two runs.
                                    Dim pl As Anypolygon = PolyParser(tmp, tObj.Points, vrtCnt - 1, 1, False, 4, False, False, "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*")
                                    If pl IsNot Nothing Then
                                        Dim withheld As Boolean = False
                                        If Not tmp = "" And withheld = False Then
                                            ' ColorParser reads an integer from the line as a
                                            ' colour id through the custom material. When it
                                            ' yields a colour, Find on the object's colour list
                                            ' supplies the colour to use. A colour whose ID
                                            ' differs from the current one is added and stays
                                            ' current for this face and the ones after it.
                                            col = ColorParser(tmp, ColorTypes.CustomCol, "", ObjDev.CustomMatDef, "(?'COLID'\b(\d+))")
                                            If col IsNot Nothing Then
                                                col.ID = tObj.Colors.Count + 1
                                                col.Alpha = CurColor.Alpha
                                                Dim ADD As New VColor(1, 255, 255, 255, "")
                                                ADD = tObj.Colors.Find(col)
                                                If ADD.ID <> CurColor.ID Then
                                                    tObj.Colors.AddByRef(ADD)
                                                    CurColor = ADD
                                                End If
                                                withheld = True
                                            End If
                                        End If
                                        pl.ID = polyCnt
                                        pl.Color = CurColor
                                        pl.Alpha = CurColor.Alpha
                                        tObj.AnyPolygons.Add(pl)
                                        polyCnt += 1
                                    End If
                                    ' When polyCount faces are read and edgeCount is non-zero, the
                                    ' next line starts the second run. Otherwise addedPoly stays
                                    ' False, so the end check below closes the block on this same
                                    ' line. Example: header "4 0 2" closes on the second face
                                    ' line.
                                    If polyCnt = polyCount Then
                                        If edgeCount > 0 Then
                                            pos = ParsePosition.PolyBlock
                                            addedPoly = True
                                        Else
                                            pos = ParsePosition.PolyBlockEnd
                                            addedPoly = False
                                        End If
                                    End If
                                End If
                            End If
                            If pos = ParsePosition.PolyBlock And addedPoly = False Then
                                Dim pl As Anypolygon = PolyParser(tmp, tObj.Points, vrtCnt - 1, 1, False, 3, False, False, "(?:^|[\s|,|:|;|=])([-]?\d+)/*\d*/*\d*")
                                If pl IsNot Nothing Then
                                    Dim withheld As Boolean = False
                                    If Not tmp = "" And withheld = False Then
                                        col = ColorParser(tmp, ColorTypes.CustomCol, "", ObjDev.CustomMatDef, "(?'COLID'\b(\d+))")
                                        If col IsNot Nothing Then
                                            col.ID = tObj.Colors.Count + 1
                                            col.Alpha = CurColor.Alpha
                                            Dim ADD As New VColor(1, 255, 255, 255, "")
                                            ADD = tObj.Colors.Find(col)
                                            If ADD.ID <> CurColor.ID Then
                                                tObj.Colors.AddByRef(ADD)
                                                CurColor = ADD
                                            End If
                                            withheld = True
                                        End If
                                    End If
                                    ' IDs continue after the first run; with 2 faces there, the
                                    ' first face here gets ID 2.
                                    pl.ID = polyCnt + edgeCnt
                                    pl.Color = CurColor
                                    pl.Alpha = CurColor.Alpha
                                    tObj.AnyPolygons.Add(pl)
                                    edgeCnt += 1
                                End If
                                ' Leaving addedPoly False lets the end check below store the
                                ' object on the same line as its last face.
                                If edgeCnt = edgeCount Then
                                    pos = ParsePosition.PolyBlockEnd
                                    addedPoly = False
                                End If
                            End If

                            If pos = ParsePosition.PolyBlockEnd Then
                                ' The object is stored only when the vertex tally and the
                                ' edgeCount tally both match the header. Otherwise it is dropped,
                                ' but pos still moves to ObjectEnd so the next header starts a new
                                ' object.
                                If edgeCount = edgeCnt And vrtCount = vrtCnt Then
                                    endChecked = True
                                End If
                                If endChecked = True Then
                                    ' Unnamed objects get the file name plus their 1-based place
                                    ' in the list; for example the first object from cube.3d
                                    ' becomes cube1.
                                    If tObj.Name = "" Then
                                        tObj.Name = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & _
                                                    CStr(m_VOBJList.Count + 1)
                                    End If
                                    m_VOBJList.Add(tObj)
                                End If
                                pos = ParsePosition.ObjectEnd
                            End If
                        End If

                        ' Pumps the window message queue once per line so the interface keeps
                        ' responding during long imports.
                        Application.DoEvents()
                    Next

                    If m_VOBJList.Count > 0 Then
                        SetVOBJList(m_VOBJList)
                        SetDefaults(m_Defaults)
                        PostProcessing()

                        ' After post-processing the base class holds the result, and its list
                        ' replaces the local one.
                        m_VOBJList = MyBase.VOBJList
                    Else
                        sysMessages.AddInfo("File processing done. But no Data found.")
                    End If
                End If
            Else
                m_VOBJList = Nothing
            End If

            Return m_VOBJList
        End Function

#End Region

    End Class

End Namespace
