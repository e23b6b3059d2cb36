' Reads Render386 PLG text into a list of VOBJ meshes, one per object block. isFormat accepts text
' that contains both a polygon-shaped line and a vertex line of three numbers, and caches a
' positive result for calls without an argument. Import tests its data with isFormat first and
' returns Nothing when the test fails. It then loads the color definition named by the nested
' Definition, cleans the text and walks the lines as a state machine that alternates between
' vertex lines and polygon lines. An object closes when its declared polygon count is reached or,
' when no counts are known, when a vertex-shaped line follows a polygon; finished objects pass
' through the base class's SetVOBJList, SetDefaults and PostProcessing.
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports ComponentModel = System.ComponentModel
Imports VOBJClasses.Support
Imports VOBJClasses.Objects
Imports VOBJClasses.Import
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Lists
Namespace Import.Imports
    <Serializable()> _
    Public Class Import_PLG
        Inherits ImportBase

        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_Defaults As ImportDefaults
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_isFormat As Boolean = False

        <Serializable()> _
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Friend Class Definition
            Inherits VOBJClasses.Structures.InputFormatDefinition

            Public Sub New()
                Me.FormatType = Enums.FormatType.DependOnCount
                Me.hasCustomMatDef = Enums.hasDef.Yes
                Me.CustomMatDefName = "VOBJClasses.Import.Support.PLGColors"
            End Sub
        End Class

      
        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Render386"
            End Get
        End Property
        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "PLG"
            End Get
        End Property
        Public Overrides ReadOnly Property Myself() As ImportBase
            Get
                Return Me
            End Get
        End Property

        Public Overrides ReadOnly Property VOBJList() As VOBJList
            Get
                ' Holds the local list until Import replaces it with the base class's list after
                ' post-processing.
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
        ''' Returns FormatName when the text qualifies and Nothing otherwise, so callers test the
        ''' result with IsNot Nothing rather than as a Boolean.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim t As Boolean = False
                Dim FMTName As String = Me.FormatName
                If str = "" Then
                    t = m_isFormat
                Else
                    ' Both patterns are multiline, so each may match on any line. The first needs
                    ' a line starting with a 0x-prefixed four-digit hex value or an integer, then
                    ' whitespace, another integer (PLCNT) and whitespace, as in "0x8000 4 0 1 2
                    ' 3". The second needs a line starting with three signed decimal or exponent
                    ' numbers, as in "-1.5 0 2e3".
                    If RegExTest(str, "^(\b0[xX][0-9a-fA-F]{4}\b|\d+)\s(?'PLCNT'\d+)\s", RegexOptions.Multiline Or RegexOptions.IgnoreCase) And _
                        RegExTest(str, "^(?'VERTX'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)\s" & _
                        "(?'VERTY'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)\s" & _
                        "(?'VERTZ'[-+]?(?:\b[0-9]+(?:\.[0-9]*)?|\.[0-9]+\b)(?:[eE][-+]?[0-9]+\b)?)", _
                        RegexOptions.Multiline Or RegexOptions.IgnoreCase) Then
                        t = True
                    End If
                End If
                If t Then
                    m_isFormat = True
                    Return FMTName
                Else
                    Return Nothing
                End If
            End Get
        End Property


        Public Sub New()
            ' Definition must exist before Import runs, because Import reads and resets its
            ' CustomMatDef.
            ObjDev = New Definition()
            m_VOBJList = New VOBJList()
        End Sub

        Public Overrides Function Import(ByVal Def As ImportDefaults) As VOBJList
            m_Defaults = Def

            m_isFormat = False
            If isFormat(CStr(m_Defaults.ImportData)) IsNot Nothing Then m_isFormat = True

            If m_isFormat Then
                m_VOBJList = New VOBJList()

                Dim cnt As Integer
                Dim line, olline As String
                Dim linearr(), dataarr() As String
                Dim vertdata As Boolean
                Dim elementCount As Integer
                Dim endOfData, isVertexCountLine As Boolean
                Dim _c, _i As Integer
                Dim _vobj As VOBJ
                Dim vobjnm As String
                Dim vc, _dColor, _NewColor As VColor
                Dim colorcount, vertcount, vertTotal As Integer
                Dim _pos1 As VVertex
                Dim _clrString As String
                Dim _anyPolygon As Anypolygon
                Dim _ParString As String


                ' Cleared first so that a failed type lookup leaves no color definition from an
                ' earlier import; polygon lines then keep the object's current color.
                Me.ObjDev.CustomMatDef() = Nothing
                If Me.ObjDev.CustomMatDefName <> "" Then
                    Dim argo As Object() = Nothing
                    Dim tmp As Type = [Assembly].GetExecutingAssembly().GetType(ObjDev.CustomMatDefName)
                    If tmp IsNot Nothing Then
                        ObjDev.CustomMatDef = Activator.CreateInstance(tmp)
                        ' The created instance acts as a factory. GenNew receives the file name,
                        ' raw data, default RGB and alpha, and its result replaces the instance.
                        ' Its RGBA method later maps each polygon color field to R, G, B and
                        ' alpha.
                        ObjDev.CustomMatDef = ObjDev.CustomMatDef.GenNew(Def.ImportFileName, Def.ImportData, Def.Color.R, Def.Color.G, Def.Color.B, Def.Alpha)
                    End If
                End If

                vertdata = True

                _ParString = CStr(m_Defaults.ImportData)
                ' Comments are stripped before the split, while the loop below still drops leading
                ' # lines and inline # remarks.
                _ParString = CommentStripper(_ParString)
                _ParString = GeneralCleanUp(_ParString)

                _vobj = New VOBJ
                vc = New VColor(1, Def.Color)
                vc.Alpha = m_Defaults.Alpha
                _dColor = New VColor(1, 255, 255, 255)
                _NewColor = New VColor(1, 255, 255, 255)
                vertcount = 0
                elementCount = 0
                vobjnm = ""
                ' Each entry is one line. cnt indexes into it and starts at 0, because an
                ' unassigned Integer is zero.
                linearr = Split(_ParString, vbCrLf)
                endOfData = False
                vertdata = True
                isVertexCountLine = False

                ' first skipping all commented rows at the begining
                While Left(linearr(cnt), 1) = "#"
                    cnt += 1
                End While

                ' and processing the PLG-parameters, if they are set
                If RegExTest(linearr(cnt), "^[0-9]{1,}$", RegexOptions.IgnoreCase) Then
                    ' A first non-comment line that holds only digits is a parameter line. It is
                    ' skipped along with any comment lines after it, and its value is not read.
                    cnt += 1
                    While Left(linearr(cnt), 1) = "#"
                        cnt += 1
                    End While
                End If
                ' Checking if the rest is a Multimesh
                Dim mm As MatchCollection = RegExMatch(_ParString, "^([0-9]{1,2})\r\n([0-9]{1,}\s){2,}[\s]{0,}$", RegexOptions.Singleline)
                ' Without Multiline, ^ and $ anchor the whole text. So this matches only when the
                ' entire cleaned text is a one- or two-digit number, a line break, and then only
                ' whitespace-separated integers. On a match no header counts are known and blocks
                ' are found by line shape; otherwise the current line is read as a header.
                If mm.Count = 0 Then
                    endOfData = True
                Else
                    endOfData = False
                End If
                
                If endOfData Then
                    ' A header holds name, vertex count and polygon count separated by single
                    ' spaces. "cube 8 6" gives name "cube", vertTotal 8 and colorcount 6. Any
                    ' inline comment after # is cut off first.
                    olline = linearr(cnt)
                    If InStr(olline, "#") > 0 Then
                        olline = Trim(Left(olline, InStr(olline, "#") - 1))
                    End If
                    dataarr = Split(olline, " ")
                    vobjnm = dataarr(0)
                    vertTotal = CInt(dataarr(1))
                    colorcount = CInt(dataarr(2))
                    cnt += 1
                Else
                    vertTotal = 0
                    colorcount = 0
                End If
                

                ' Replaces the object created earlier, now with the header name. The default color
                ' becomes its first color.
                _vobj = New VOBJ

                _vobj.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh

                _vobj.FX = "Vector"
                _vobj.Name = vobjnm
                _vobj.Colors.AddByRef(vc)
                vobjnm = ""

                Dim StopDoing As Boolean
                ' Loop state: vertdata means lines are read as vertices, isVertexCountLine means
                ' lines are read as polygons, and StopDoing skips the rest of the work for a line
                ' that was consumed as a header.
                For _c = cnt To UBound(linearr)
                    line = Trim$(linearr(_c))
                    If line <> "" Then
                        If Left$(line, 1) = "#" Then GoTo NextLine
                        If InStr(line, "#") > 0 Then
                            line = Trim(Left(line, InStr(line, "#") - 1))
                        End If
                        olline = LCase(line)

                        If vertdata Then
                            ' The switch is checked before the line is parsed. With vertTotal 8,
                            ' the first eight data lines become vertices 0 to 7, and the ninth is
                            ' already read as a polygon.
                            If (vertTotal > 0) And (CStr(vertcount) = CStr(vertTotal)) Then
                                vertdata = False
                                isVertexCountLine = True
                            End If
                            ' if the vertex-count wasn't defined earlier, we're checking, if this is a new block?
                            If vertTotal = 0 And RegExTest(line, "^[0-9]{1,}$", RegexOptions.Multiline) Then
                                ' When no counts are known, a line of digits alone ends the vertex
                                ' run; it gives the index count of the polygon line that follows.
                                vertdata = False
                                isVertexCountLine = True
                            End If
                        End If
                        If isVertexCountLine Then
                            ' Once colorcount polygons are read, the current line must be the next
                            ' header. With exactly three fields the finished object is stored and
                            ' a fresh one starts with a new default color. StopDoing keeps the
                            ' header from also being parsed as data.
                            If colorcount > 0 And elementCount = colorcount Then
                                dataarr = Split(line, " ")
                                vertdata = False
                                isVertexCountLine = False
                                If UBound(dataarr) = 2 Then
                                    vobjnm = dataarr(0)
                                    vertTotal = CInt(dataarr(1))
                                    colorcount = CInt(dataarr(2))
                                    m_VOBJList.Add(_vobj)
                                    vertcount = 0
                                    elementCount = 0
                                    _vobj = New VOBJ
                                    _vobj.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                                    _vobj.FX = "Vector"
                                    _vobj.Name = vobjnm
                                    vc = New VColor(1, Def.Color)
                                    vc.Alpha = Def.Alpha
                                    _vobj.Colors.AddByRef(vc)
                                    vobjnm = ""
                                    vertdata = True
                                    StopDoing = True
                                End If
                            End If
                            If colorcount = 0 Then
                                ' When no counts are known, a line with three or more fields whose
                                ' preceding raw line is not a lone integer cannot be a polygon
                                ' line, so it starts a new object. The old object is stored only
                                ' if it has polygons; an unnamed one gets the file name plus its
                                ' list position, e.g. "ship2". StopDoing stays False, so this same
                                ' line is then read as the new object's first vertex.
                                If _c > 2 Then
                                    ' Skipping first two lines...
                                    dataarr = Split(line, " ")
                                    If Not RegExTest(linearr(_c - 1), "^[0-9]{1,}$", RegexOptions.Multiline) And UBound(dataarr) >= 2 Then
                                        vertdata = False
                                        isVertexCountLine = False
                                        If elementCount > 0 Then
                                            If _vobj.Name = "" Then
                                                _vobj.Name = System.IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & (m_VOBJList.Count + 1)
                                            End If
                                            m_VOBJList.Add(_vobj)
                                        End If
                                        vertcount = 0
                                        elementCount = 0
                                        _vobj = New VOBJ

                                        _vobj.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                                        _vobj.FX = "Vector"
                                        _vobj.Name = vobjnm
                                        vc = New VColor(1, Def.Color)
                                        vc.Alpha = Def.Alpha
                                        _vobj.Colors.AddByRef(vc)
                                        vobjnm = ""
                                        vertdata = True
                                    End If
                                End If
                            End If

                        End If
                        If Not StopDoing Then
                            If vertdata Then

                                dataarr = Split(line, " ")
                                ' Lines with three or four fields are accepted, but only the first
                                ' three are read. The invariant culture makes "." the decimal
                                ' separator. IDs count from 0 within each object, matching the
                                ' indices used by polygon lines.
                                If UBound(dataarr) = 2 Or UBound(dataarr) = 3 Then
                                    _pos1 = New VVertex(0, 0, 0, 0)
                                    _pos1.ID = vertcount
                                    _pos1.X = Double.Parse(dataarr(0), Globalization.CultureInfo.InvariantCulture)
                                    _pos1.Y = Double.Parse(dataarr(1), Globalization.CultureInfo.InvariantCulture)
                                    _pos1.Z = Double.Parse(dataarr(2), Globalization.CultureInfo.InvariantCulture)
                                    _vobj.Points.AddByRef(_pos1)
                                    vertcount += 1
                                End If
                            End If

                            If isVertexCountLine Then
                                dataarr = Split(line, " ")
                                If colorcount = 0 Then
                                    ' Without counts, a polygon line is accepted only when its
                                    ' field count equals the text of the preceding raw line. For
                                    ' example, "3" followed by "0 1 2" builds the index string
                                    ' "0,1,2". The count line itself fails this test and adds
                                    ' nothing.
                                    If CStr(UBound(dataarr) + 1) = linearr(_c - 1) Then
                                        _clrString = ""
                                        For _i = 0 To UBound(dataarr)
                                            If (dataarr(_i) <> "") And IsNumeric(dataarr(_i)) Then
                                                _clrString &= dataarr(_i)
                                                If _i < UBound(dataarr) Then
                                                    _clrString &= ","
                                                End If
                                            End If
                                        Next
                                        ' The polygon takes the object's current color and the
                                        ' point list that its indices refer to.
                                        _anyPolygon = New Anypolygon(_clrString, vc, vc.Alpha, _vobj.Points)
                                        _anyPolygon.ID = elementCount
                                        _anyPolygon.Color = vc
                                        _anyPolygon.Alpha = vc.Alpha
                                        _vobj.AnyPolygons.Add(_anyPolygon)
                                        elementCount += 1

                                    End If
                                Else
                                    ' In counted mode field 0 is the color and field 1 the index
                                    ' count, so indices start at field 2. "0x8000 4 0 1 2 3"
                                    ' yields "0,1,2,3". Empty or non-numeric fields are left out.
                                    dataarr = Split(line, " ")
                                    _clrString = ""
                                    For _i = 2 To UBound(dataarr)
                                        If (dataarr(_i) <> "") And IsNumeric(dataarr(_i)) Then
                                            _clrString &= dataarr(_i)
                                            If _i < UBound(dataarr) Then
                                                _clrString &= ","
                                            End If
                                        End If
                                    Next
                                    ' The color field is converted through the color definition.
                                    ' The color returned by Colors.Find is added and made current
                                    ' when its ID differs from the current color's ID, so the
                                    ' following polygons keep that color until another one is set.
                                    If Not ObjDev.CustomMatDef Is Nothing Then
                                        _dColor = New VColor(1, 255, 255, 255)
                                        Dim numarr As Integer() = ObjDev.CustomMatDef.RGBA(dataarr(0))
                                        _dColor.R = numarr(0)
                                        _dColor.G = numarr(1)
                                        _dColor.B = numarr(2)
                                        _dColor.Alpha = numarr(3)
                                        _dColor.ID = (_vobj.Colors.Count + 1)
                                        _NewColor = New VColor(1, 255, 255, 255)
                                        _NewColor = _vobj.Colors.Find(_dColor)
                                        If _NewColor.ID <> vc.ID Then
                                            _vobj.Colors.AddByRef(_NewColor)
                                            vc = _NewColor
                                        End If
                                    End If
                                    _anyPolygon = New Anypolygon(_clrString, vc, vc.Alpha, _vobj.Points)
                                    _anyPolygon.ID = elementCount
                                    _anyPolygon.Color = vc
                                    _anyPolygon.Alpha = vc.Alpha
                                    _vobj.AnyPolygons.Add(_anyPolygon)
                                    elementCount += 1
                                End If
                            End If
                        Else
                            ' Clears the flag after a header line so that the next line is
                            ' processed normally.
                            StopDoing = False
                        End If
                    End If
NextLine:

                    ' Lets the UI process pending messages between lines of a long file.
                    Application.DoEvents()
                Next


                ' The last object is never closed inside the loop, so it is stored here under the
                ' same rules: it must have polygons and is named after the file if unnamed.
                If elementCount > 0 Then

                    If _vobj.Name = "" Then
                        _vobj.Name = System.IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & (m_VOBJList.Count + 1)
                    End If
                    m_VOBJList.Add(_vobj)
                End If
                If m_VOBJList.Count > 0 Then
                    ' The base class takes the list and the defaults and runs its post-processing;
                    ' its resulting VOBJList replaces the local one.
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    m_VOBJList = MyBase.VOBJList
                Else
                    Main.sysMessages.AddInfo("File processing done. But no Data found.")
                End If

            Else
                ' Nothing tells the caller that the text is not PLG, the same result isFormat
                ' gives.
                m_VOBJList = Nothing
            End If
            Return m_VOBJList
        End Function

    End Class
End Namespace
