' Converts plain numeric text, where each line holds a point count followed by that many x y z
' triples, into a single vector object. Import checks the text with isFormat, splits it into lines
' and passes each one to RAWprocessdata. RAWprocessdata merges repeated points through a shared
' dictionary and appends "Data" and "Poly" lines to text fields while raising two counters. Import
' then puts a header in front, using those counters and two colors, and builds a VOBJ from the
' combined lines before the base class post-processing runs. The fields only ever grow inside
' RAWprocessdata, so Import must reset them before the lines are processed.
Imports System
Imports System.Windows.Forms

Imports VOBJClasses.Objects
Imports VOBJClasses.Lists
Imports VOBJClasses.Base
Imports VOBJClasses.Structures
Imports VOBJClasses.Enums
Imports System.ComponentModel

Namespace Import.Imports

    ''' <summary>
    ''' An importer for one format, plugged into ImportBase by overriding its descriptive properties
    ''' and Import; the nested Definition is assigned to ObjDev when an instance is constructed.
    ''' </summary>
    <Serializable()> _
Public Class Import_RAW
        Inherits VOBJClasses.Import.Imports.ImportBase

#Region "Variables"
        ''' <summary>
        ''' Holds the defaults passed to the current Import; RAWprocessdata receives them as an
        ''' argument, but the offsets, alpha and shadow it uses come from the same object.
        ''' </summary>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults
        ''' <summary>
        ''' Remembers the last positive isFormat result; isFormat called with an empty string
        ''' returns this cached answer instead of testing text.
        ''' </summary>
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_isFormat As Boolean = False
        ''' <summary>
        ''' These accumulators are cleared at the start of each Import, so every import on the
        ''' same instance starts from empty output.
        ''' </summary>
        Dim sDataO, sHd, sPolyO As String
        ''' <summary>
        ''' iDPCnt is the number of distinct points written so far and also the next point index;
        ''' iPYCnt is the number of Poly lines written so far. Both go into the header as Points=
        ''' and Surfaces=.
        ''' </summary>
        Dim iPYCnt, iDPCnt As Integer
        ''' <summary>
        ''' Maps a point's final "x|y|z" text to the index it was first given, so identical
        ''' coordinates across all lines share one Data entry.
        ''' </summary>
        Dim objDictionary As New Dictionary (Of String, String)
#End Region


        ''' <summary>
        ''' The text that isFormat returns when the data is accepted.
        ''' </summary>
        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Aldus Super 3D (Mac)"
            End Get
        End Property

        ''' <summary>
        ''' The file extension that this importer reports.
        ''' </summary>
        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "RAW"
            End Get
        End Property


        ''' <summary>
        ''' Returns this instance as its ImportBase.
        ''' </summary>
        Public Overrides ReadOnly Property Myself() As VOBJClasses.Import.Imports.ImportBase
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Exposes the list built by the most recent Import. It is Nothing after a rejected import.
        ''' </summary>
        Public Overrides ReadOnly Property VOBJList() As VOBJClasses.Lists.VOBJList
            Get
                Return m_VOBJList
            End Get
        End Property

        ''' <summary>
        ''' Reports the input as text; Import reads it from ImportData as a string.
        ''' </summary>
        Public Overrides ReadOnly Property isBinary() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' A fixed value reported to ImportBase; this class does not read it.
        ''' </summary>
        Public Overrides ReadOnly Property Priority() As Integer
            Get
                Return 150
            End Get
        End Property

        ''' <summary>
        ''' Returns FormatName when the text is accepted and Nothing otherwise. A success also sets
        ''' m_isFormat, but a failure never clears it here; Import clears it before calling.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim r As Boolean = False
                Dim b As String = Me.FormatName

                ' With no text given, the answer comes only from the cached flag.
                If str = "" Then
                    r = m_isFormat
                Else
                    ' The text must match the numeric character pattern and must not match the
                    ' pattern of letters other than e/E or the characters ; # , ( ). Text such as
                    ' "3 0 0 0 1e2 0 0" passes, while "v 1 2 3" fails because of the "v".
                    If VOBJClasses.Support.StringFn.RegExTest(str, "[0-9\.\s\-eE\r\n]+", System.Text.RegularExpressions.RegexOptions.Singleline) And Not VOBJClasses.Support.StringFn.RegExTest(str, "[a-df-zA-DF-Z;#,\(\)]+", System.Text.RegularExpressions.RegexOptions.Singleline) Then
                        r = True
                    End If
                End If

                If r Then
                    m_isFormat = True
                    Return b
                End If
                Return Nothing
            End Get
        End Property


        ''' <summary>
        ''' Assigns the format definition and an empty list, so VOBJList is not Nothing before the
        ''' first Import.
        ''' </summary>
        Public Sub New()
            ObjDev = New Import_RAW.Definition
            m_VOBJList = New VOBJList
        End Sub

        ''' <summary>
        ''' Returns a list holding at most one VOBJ, or Nothing when isFormat rejects the data. The
        ''' header, point and surface text are all assembled as strings first and parsed by the VOBJ
        ''' constructor.
        ''' </summary>
        Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
            Dim str() As String
            Dim i, i2 As Integer
            m_Defaults = Def
            ' The reset must come before the line loop, because RAWprocessdata only appends to
            ' these fields and the dictionary; without it a second import would carry over earlier
            ' points and indices.
            sDataO = "" : sHd = "" : sPolyO = ""
            iPYCnt = 0 : iDPCnt = 0
            objDictionary.Clear()
            m_isFormat = False
            ' Empty ImportData makes isFormat return the just-cleared flag, so it yields Nothing
            ' and the import returns Nothing.
            If Not Me.isFormat(m_Defaults.ImportData) Is Nothing Then m_isFormat = True

            If m_isFormat Then
                m_VOBJList = New VOBJList
                Dim objVOBJ As New VOBJClasses.Objects.VOBJ
                Dim Cnt As Integer = 0
                Dim sName As String = ""
                Dim cName As String
                Dim sData As String = ""
                Dim Col, Col2 As Base.Color
                Col = New VOBJClasses.Base.Color(255, 255, 255, 255)
                Col2 = New VOBJClasses.Base.Color(255, 255, 255, 255)

                ' Color 1 comes from the default R, G and B through the VOBJ's Colors helper.
                ' Color 2 starts from the same values and is then changed by Divide(2).
                Col = objVOBJ.Colors.ColorInput(m_Defaults.Color.R, m_Defaults.Color.G, m_Defaults.Color.B)
                Col2 = objVOBJ.Colors.ColorInput(m_Defaults.Color.R, m_Defaults.Color.G, m_Defaults.Color.B)
                Col2.Divide(2)
                ' The file name without folder or extension becomes the object's Name= value.
                cName = System.IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName)


                Dim sTemp, sEnvir As String
                ' CRLF is replaced first so that it becomes one LF and not two; lone CR is
                ' replaced after that.
                sEnvir = Replace(Replace(m_Defaults.ImportData, vbCrLf, vbLf), vbCr, vbLf)
                ' CRLF, CR and LF line endings are all processed. Without any line break sData
                ' stays empty, and no object is built from this data.
                If InStr(sEnvir, vbLf) > 0 Then
                    str = Split(sEnvir, vbLf)
                    For i = 0 To UBound(str)
                        ' Trimming removes leading and trailing spaces and tabs before the line
                        ' goes to RAWprocessdata.
                        sTemp = Trim(str(i))
                        If sTemp <> "" Then
                            RAWprocessdata(sTemp, m_Defaults)
                        End If
                    Next

                    ' The header is built only after every line is processed, because it needs the
                    ' final point and surface counts.
                    sHd = "FX=Vector" & vbCrLf
                    sHd = sHd & "Name=" & cName & vbCrLf & vbCrLf
                    ' Name, Points, Surfaces, Colors, Materials, Cameras, Lights, 
                    sHd = sHd & "Points=" & iDPCnt & vbCrLf
                    sHd = sHd & "Surfaces=" & iPYCnt & vbCrLf
                    ' Exactly two color entries are written, matching the color numbers 1 and 2
                    ' that wCol assigns to surfaces.
                    sHd = sHd & "Colors=2" & vbCrLf & vbCrLf

                    ' Surfaces refer to these colors by number through the Poly lines.
                    sHd = sHd & "Color 1, " & Col.R & "," & Col.G & "," & Col.B & vbCrLf
                    sHd = sHd & "Color 2, " & Col2.R & "," & Col2.G & "," & Col2.B & vbCrLf & vbCrLf

                    ' The final order is header, Data lines, a blank line, then Poly lines. Even
                    ' input with no valid lines produces a header with Points=0 and Surfaces=0, so
                    ' an object is still created.
                    sData = sHd & sDataO & vbCrLf & sPolyO
                End If

                If sData <> "" Then
                    ' The text is split back into lines at CRLF, which every appended line ends
                    ' with.
                    objVOBJ = New VOBJClasses.Objects.VOBJ(Split(sData, vbCrLf), VOBJOrigin.Unknown_Origin)
                    m_VOBJList.Add(objVOBJ)
                End If

                ' SetVOBJList and SetDefaults come before PostProcessing, and the result is then
                ' read back from the base class list.
                If m_VOBJList.Count > 0 Then
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    m_VOBJList = MyBase.VOBJList
                Else
                    sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            Else
                ' A rejected format gives Nothing, not an empty list, so callers can tell the two
                ' cases apart.
                m_VOBJList = Nothing
            End If
            Return m_VOBJList
        End Function

        ''' <summary>
        ''' Handles one trimmed line of the form "n x1 y1 z1 … xn yn zn". Lines that do not fit are
        ''' ignored silently: no space, a non-numeric first token, or a token count other than 3n+1.
        ''' </summary>
        Private Sub RAWprocessdata(ByVal sLine As String, ByVal m_defaults As VOBJClasses.Import.Definitions.ImportDefaults)
            Dim i As Integer
            Dim sData() As String
            Dim vData, DpId As String
            DpId = ""
            vData = ""
            ' The split is on single spaces, so two spaces in a row create an empty token; the
            ' count check below then fails and the line is skipped.
            If InStr(sLine, " ") > 0 Then
                sData = Split(sLine, " ")
                ' Int truncates the count, so a first token of "3.7" is read as 3.
                If IsNumeric(sData(0)) Then
                    Dim iCnt As Integer = Int(sData(0))

                    ' For example, "3 0 0 0 1 0 0 0 1 0" has ten tokens, so UBound is 9, which
                    ' equals 3*3, and the line is accepted.
                    If iCnt * 3 = UBound(sData) Then
                        ' Holds the index of each point on this line as text. Only slots 0 to
                        ' iCnt-1 are filled.
                        Dim DpIds(iCnt) As String
                        Dim x, y, z As Double
                        Dim Dpstr, Dpstr2 As String
                        Dim DpNr As Integer
                        For i = 0 To iCnt - 1
                            ' Each coordinate text is converted to Double under the invariant
                            ' culture's number format, then scaled by 10 before the offset. For
                            ' example, "1.25" with XOff 5 becomes 17.5.
                            x = Double.Parse(sData(i * 3 + 1), System.Globalization.CultureInfo.InvariantCulture) * 10
                            y = Double.Parse(sData(i * 3 + 2), System.Globalization.CultureInfo.InvariantCulture) * 10
                            z = Double.Parse(sData(i * 3 + 3), System.Globalization.CultureInfo.InvariantCulture) * 10

                            ' The offsets are added before the dictionary key is built, so points
                            ' are merged by their final coordinates.
                            x += m_defaults.XOff
                            y += m_defaults.YOff
                            z += m_defaults.ZOff

                            ' The key is rebuilt from the parsed Double values, so "1" and "1.0"
                            ' in the input give the same key and become one point. A token that
                            ' Double.Parse cannot read throws, and the exception leaves Import.
                            Dpstr = x.ToString(System.Globalization.CultureInfo.InvariantCulture) & "|" & y.ToString(System.Globalization.CultureInfo.InvariantCulture) & "|" & z.ToString(System.Globalization.CultureInfo.InvariantCulture)


                            ' A point seen earlier, on this line or any earlier one, reuses its
                            ' first index, so no second Data line is written for it.
                            If objDictionary.TryGetValue(Dpstr, Dpstr2) Then
                                DpIds(i) = Dpstr2
                            Else
                                ' New points are numbered from 0 in order of first appearance,
                                ' which is the order their Data lines are written.
                                DpIds(i) = iDPCnt
                                objDictionary.Add(Dpstr, iDPCnt)
                                iDPCnt = iDPCnt + 1
                                sDataO = sDataO & "Data " & Replace(Dpstr, "|", ",") & vbCrLf
                            End If

                        Next

                        ' Counts from 3 to 10 produce surfaces; any other count matches no case
                        ' and adds no Poly lines. Its points have already been stored and written
                        ' as Data lines.
                        Select Case iCnt
                            ' 3 points = 1 surfaces
                            Case 3
                                ' Every Poly line lists four indices, so a triangle repeats its
                                ' first point as the fourth. The line ends with the color number
                                ' from wCol, then the default alpha and shadow.
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(1) & "," & DpIds(2) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                ' 4 points = 1 surface
                            Case 4
                                ' Four points become one surface that uses all four indices
                                ' directly.
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(1) & "," & DpIds(2) & "," & DpIds(3) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                ' 5 points = 3 surfaces
                            Case 5
                                ' From five points on, the polygon is split into a fan of
                                ' triangles around point 0: (0,1,2), (0,2,3) and so on, giving n-2
                                ' Poly lines for n points.
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(1) & "," & DpIds(2) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(2) & "," & DpIds(3) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(3) & "," & DpIds(4) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                ' 6 points = 4 surfaces
                            Case 6
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(1) & "," & DpIds(2) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(2) & "," & DpIds(3) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(3) & "," & DpIds(4) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(4) & "," & DpIds(5) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                ' 7 points = 5 surfaces
                            Case 7
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(1) & "," & DpIds(2) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(2) & "," & DpIds(3) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(3) & "," & DpIds(4) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(4) & "," & DpIds(5) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(5) & "," & DpIds(6) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                ' 8 points = 6 surfaces
                            Case 8
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(1) & "," & DpIds(2) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(2) & "," & DpIds(3) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(3) & "," & DpIds(4) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(4) & "," & DpIds(5) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(5) & "," & DpIds(6) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(6) & "," & DpIds(7) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                ' 9 points = 7 surfaces
                            Case 9
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(1) & "," & DpIds(2) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(2) & "," & DpIds(3) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(3) & "," & DpIds(4) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(4) & "," & DpIds(5) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(5) & "," & DpIds(6) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(6) & "," & DpIds(7) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(7) & "," & DpIds(8) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                ' 10 points = 8 surfaces
                            Case 10
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(1) & "," & DpIds(2) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(2) & "," & DpIds(3) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(3) & "," & DpIds(4) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(4) & "," & DpIds(5) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(5) & "," & DpIds(6) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(6) & "," & DpIds(7) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(7) & "," & DpIds(8) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                                sPolyO = sPolyO & "Poly " & DpIds(0) & "," & DpIds(8) & "," & DpIds(9) & "," & DpIds(0) & "," & wCol(iPYCnt) & "," & m_defaults.Alpha & "," & m_defaults.Shadow & vbCrLf
                                iPYCnt = iPYCnt + 1
                            ' Counts outside 3 to 10 end up here and add nothing.
                            Case Else
                        End Select
                        ' Called once for every line that passes the count check, so the window
                        ' keeps handling events during long imports.
                        System.Windows.Forms.Application.DoEvents()
                    End If
                End If

            End If
        End Sub

        ''' <summary>
        ''' Alternates the two header colors by surface number: even numbers give 1 and odd numbers
        ''' give 2. For example, surfaces 0, 1, 2 get colors 1, 2, 1.
        ''' </summary>
        Private Function wCol(ByVal iC As Integer) As Integer
            ' The test compares floating division with its truncated value. For 3, 1.5 is not
            ' equal to 1, so the result is 2.
            If iC / 2 = Int(iC / 2) Then
                wCol = 1
            Else
                wCol = 2
            End If
        End Function

        ''' <summary>
        ''' Describes this format to the import framework and marks its type as Special.
        ''' </summary>
        <Serializable()> _
        <EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Friend Class Definition
            Inherits VOBJClasses.Structures.InputFormatDefinition

            Public Sub New()
                MyBase.FormatType = VOBJClasses.Enums.FormatType.Special
            End Sub
        End Class

    End Class

End Namespace
