' Reads a MedIt text mesh. After lines starting with # are stripped, each line is matched against
' the Dimension, Vertices, Triangles, Tetrahedra and End keywords, which switch the parser between
' reading coordinates and reading index lists. Vertices and faces go into one VOBJ with the
' default colour, which is stored at End or when the lines run out, provided at least one face was
' read. isFormat recognises the data by the MeshVersionFormatted keyword and remembers the hit,
' and Import hands the resulting list to the base class for post-processing.
Option Strict Off
Option Explicit On
Option Infer Off

Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Enums
Imports VOBJClasses.Structures
Imports VOBJClasses.Base
Imports VOBJClasses.Objects
Imports VOBJClasses.Lists
Imports System.Windows.Forms
Imports VOBJClasses.Support

Namespace Import.Imports

    ''' <remarks>
    ''' MeshVersionFormatted header, Dimension 2 or 3,
    ''' Vertices, Triangles and Tetrahedra blocks with their count on the next line,
    ''' End at the end of the file.
    ''' </remarks>
    <Serializable()> _
    Public Class Import_MESH : Inherits ImportBase

#Region "Private Variables"

        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults
        ''' <summary>
        ''' Remembers a positive detection for later argument-less isFormat calls; Import resets it
        ''' on every run.
        ''' </summary>
        <Global.System.ComponentModel.EditorBrowsable(Global.System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_isFormat As Boolean = False

#End Region

        Overrides ReadOnly Property FormatName() As String
            Get
                Return "MedIt (Inria)"
            End Get
        End Property
        Overrides ReadOnly Property Extensions() As String
            Get
                Return "MESH"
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
                Return 100
            End Get
        End Property
        ''' <summary>
        ''' Any text that contains MeshVersionFormatted, in any letter case, is accepted; an empty
        ''' argument returns the remembered result instead. A match returns FormatName and a miss
        ''' returns Nothing.
        ''' </summary>
        Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim ret As Boolean = False
                Dim fname As String = FormatName
                If str = "" Then
                    ret = m_isFormat
                ElseIf InStr(str, "MeshVersionFormatted", vbTextCompare) > 0 Then
                    ret = True
                End If
                If ret Then
                    m_isFormat = True
                    Return fname
                End If
                Return Nothing
            End Get
        End Property

#Region "Public Methods"

        ''' <summary>
        ''' Sets only the format type, so this format names no custom material class.
        ''' </summary>
        <System.Serializable()> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Friend Class Definition : Inherits InputFormatDefinition
            Public Sub New()
                FormatType = Enums.FormatType.DependOnCount
            End Sub
        End Class

        Sub New()
            ObjDev = New Definition
            m_VOBJList = New VOBJClasses.Lists.VOBJList
        End Sub

        ''' <summary>
        ''' Returns Nothing for unrecognised data, an empty list when no face was read, and
        ''' otherwise the base class's post-processed list.
        ''' </summary>
        Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
            m_Defaults = Def
            m_isFormat = False
            If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True
            If m_isFormat Then
                m_VOBJList = New VOBJClasses.Lists.VOBJList
                Dim i As Integer
                Dim arr() As String
                Dim tmp As String
                Dim tmp2 As String
                Dim indef As String = m_Defaults.ImportData
                indef = StringFn.CommentStripper(indef, "#", "", "")

                indef = StringFn.GeneralCleanUp(indef)
                Dim tObj As New VOBJ
                Dim CurColor As New VColor(1, Def.Color, "")
                CurColor.Alpha = m_Defaults.Alpha

                Dim lastAlpha As New VColor(1, 255, 255, 255, "")
                Dim lastColor As New VColor(1, 255, 255, 255, "")
                Dim y As Integer = 0
                Dim x As Integer = 0
                Dim dataarr() As String = Nothing
                Dim pArraySeperator As Integer = 1 'Defines if the format starts counting with 0 (0) or 1 (1) 1 in standard
                Dim tmp2indef As String = ""
                Dim inUse As Boolean = False
                Dim is2d As Boolean = False
                ' Only CRLF splits the text; without it arr holds one element and the loop below
                ' does not run.
                arr = Split(indef, vbCrLf)
                Dim ID As Integer = 0
                tmp = ""
                Dim addVert As Boolean = False
                Dim addPoly As Boolean = False
                Dim is3d As Boolean = False
                Dim tetraCount As Integer = 0
                Dim vrtCount As Integer = 0
                Dim polyCount As Integer = 0
                Dim tre As String = ""
                tObj = New VOBJ
                tObj.VOBJOrigin = VOBJOrigin.From_Other_Mesh
                tObj.FX = "Vector"
                tObj.Name = ""
                CurColor = New VColor(1, Def.Color, "")
                CurColor.Alpha = Def.Alpha
                tObj.Colors.AddByRef(CurColor)

                ' Starting at 1 means the first line, normally the MeshVersionFormatted header, is
                ' never examined. The keyword branches advance i themselves to step over the value
                ' line that follows each keyword.
                For i = 1 To UBound(arr)
                    tmp2 = Trim(arr(i))
                    tmp = LCase(tmp2)
                    inUse = False
                    'Get Vertex and triangle
                    If tmp2 <> "" Then
                        ' The keyword must stand alone on its line, with its value on the next
                        ' line and compared untrimmed. Only an exact "2" switches to 2D, in which
                        ' vertex lines supply X and Y and Z is set to 0. "Dimension 3" written on
                        ' one line matches no keyword and is handled as an unknown keyword.
                        If tmp = "dimension" Then
                            If arr(i + 1) = "2" Then is2d = True
                            i = i + 1
                            inUse = True
                        End If
                        ' Each block keyword sets exactly one mode: addVert for vertices, is3d for
                        ' triangles, addPoly for tetrahedra. Data lines are read in that mode
                        ' until the next keyword, and keywords not handled here end the current
                        ' mode. Advancing i skips the count line.
                        If tmp = "vertices" Then
                            ' CInt throws if the next line is not a number, and the exception
                            ' leaves Import. The count does not limit how many data lines follow;
                            ' reading stops only at the next letter-led line.
                            vrtCount = CInt(arr(i + 1))
                            i = i + 1
                            inUse = True
                            addVert = True
                            addPoly = False
                            is3d = False
                        End If

                        If tmp = "triangles" Then
                            polyCount = CInt(arr(i + 1))
                            i = i + 1
                            inUse = True
                            addVert = False
                            addPoly = False
                            is3d = True
                        End If

                        If tmp = "tetrahedra" Then
                            tetraCount = CInt(arr(i + 1))
                            i = i + 1
                            inUse = True
                            addVert = False
                            addPoly = True
                            is3d = False
                        End If

                        ' End stores the object only when faces were read. x and y then restart at
                        ' 0 while the same tObj stays current.
                        If tmp = "end" Then
                            If x > 0 Then
                                If tObj.Name = "" Then
                                    tObj.Name = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & _
                                                CStr(m_VOBJList.Count + 1)
                                End If
                                m_VOBJList.Add(tObj)
                                x = 0
                                y = 0
                            End If
                            inUse = True
                        End If
                        ' Any other line starting with a letter, such as Edges or Corners, ends
                        ' the current block, so its data lines are skipped until a handled keyword
                        ' appears.
                        If Not inUse AndAlso Char.IsLetter(tmp2, 0) Then
                            inUse = True
                            addVert = False
                            addPoly = False
                            is3d = False
                        End If
                        If Not inUse Then
                            If addVert Then
                                ' Values must be separated by single spaces, and the reference
                                ' number after the coordinates is ignored. The vertex ID is its
                                ' 0-based order, y.
                                dataarr = Split(tmp2, " ")
                                Dim pnt As New Objects.VVertex(0, 0.0, 0.0, 0.0, "")
                                pnt.ID = y
                                pnt.X = Double.Parse(dataarr(0), Globalization.CultureInfo.InvariantCulture)
                                pnt.Y = Double.Parse(dataarr(1), Globalization.CultureInfo.InvariantCulture)
                                If is2d Then
                                    pnt.Z = 0.0
                                Else
                                    pnt.Z = Double.Parse(dataarr(2), Globalization.CultureInfo.InvariantCulture)
                                End If
                                tObj.Points.AddByRef(pnt)
                                y = y + 1

                            End If

                            If is3d Then
                                'Triangle: three vertex indices followed by the group number
                                dataarr = Split(tmp2, " ")
                                ' MESH indices count from 1; subtracting pArraySeperator gives
                                ' 0-based point positions joined by commas. For example "1 2 3 5"
                                ' becomes "0,1,2" and the group number 5 is dropped.
                                tre = CStr(CInt(dataarr(0)) - pArraySeperator) & ","
                                tre = tre & CStr(CInt(dataarr(1)) - pArraySeperator) & ","
                                tre = tre & CStr(CInt(dataarr(2)) - pArraySeperator)
                                With tObj
                                    ' Every face gets the default colour; group numbers never pick
                                    ' a colour.
                                    Dim pl As Anypolygon = New Anypolygon(tre, CurColor, CurColor.Alpha, .Points)
                                    pl.ID = x
                                    pl.Color = CurColor
                                    pl.Alpha = CurColor.Alpha
                                    tObj.AnyPolygons.Add(pl)
                                End With
                                x = x + 1
                            End If

                            If addPoly Then
                                'Tetrahedron: four vertex indices followed by the group number
                                dataarr = Split(tmp2, " ")
                                ' A tetrahedron becomes a single four-index polygon, for example
                                ' "1 2 3 4 1" gives "0,1,2,3". Its ID continues the counter shared
                                ' with the triangles.
                                tre = CStr(CInt(dataarr(0)) - pArraySeperator) & ","
                                tre = tre & CStr(CInt(dataarr(1)) - pArraySeperator) & ","
                                tre = tre & CStr(CInt(dataarr(2)) - pArraySeperator) & ","
                                tre = tre & CStr(CInt(dataarr(3)) - pArraySeperator)
                                With tObj
                                    Dim pl As Anypolygon = New Anypolygon(tre, CurColor, CurColor.Alpha, .Points)
                                    pl.ID = x
                                    pl.Color = CurColor
                                    pl.Alpha = CurColor.Alpha
                                    tObj.AnyPolygons.Add(pl)
                                End With
                                x = x + 1
                            End If
                        End If
                    End If
                    ' Pumps the window message queue once per line so the interface keeps
                    ' responding during long imports.
                    Application.DoEvents()
                Next

                ' Files without a closing End still have their object stored once faces were read.
                ' A file with only vertices stores nothing and gets the no-data message.
                If x > 0 Then
                    If tObj.Name = "" Then
                        tObj.Name = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & _
                                    CStr(m_VOBJList.Count + 1)
                    End If
                    m_VOBJList.Add(tObj)
                    x = 0
                    y = 0
                End If

                If m_VOBJList.Count > 0 Then
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()

                    ' After post-processing the base class holds the result, and its list replaces
                    ' the local one.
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

    End Class

End Namespace
