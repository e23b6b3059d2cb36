' Imports a binary mesh file into the VOBJ model as one vector object. Import (or the file-name
' constructor) first checks the header text through isFormat, then calls Convert. Convert reads a
' flag word that says which sections follow, and reads vertices and triangles. It builds a single
' default colour, then turns each triangle into a Polygon whose points and colour are resolved
' from the object's own lists. The m_isFormat flag is shared between isFormat, the constructors
' and Import, and it decides whether Convert runs at all.
Imports System.IO
Imports VOBJClasses.Support
Imports VOBJClasses.Objects
Imports VOBJClasses.Enums
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Lists
Imports VOBJClasses.Structures
Namespace Import.Imports
    <Serializable()> _
    Public Class Import_GVO
        Inherits ImportBase

        ''' <summary>
        ''' Created anew on each Convert call from the import file name; all reads advance its
        ''' CurrentPosition in file order.
        ''' </summary>
        Private oBin As BinaryParser
        ''' <summary>
        ''' Holds the file name, offsets, scale, precision, colour, alpha and shadow that Convert
        ''' applies to every vertex and polygon.
        ''' </summary>
        Private m_Defaults As ImportDefaults
        Private m_InFileName As String = ""
        ''' <summary>
        ''' Remembers a positive detection so isFormat can answer later calls that pass no text.
        ''' </summary>
        Private m_isFormat As Boolean = False

        ''' <summary>
        ''' Nested definition that marks this importer's input as binary; only the parameterless
        ''' constructor assigns it to ObjDev.
        ''' </summary>
        <Serializable(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
  Friend Class Definition
            Inherits InputFormatDefinition
            Public Sub New()
                Me.FormatType = FormatType.Binary
            End Sub
        End Class

        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Inertia 3DFx"
            End Get
        End Property

        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "GVO"
            End Get
        End Property

        Public Overrides ReadOnly Property Myself() As ImportBase
            Get
                Return Me
            End Get
        End Property

        Public Overrides ReadOnly Property VOBJList() As VOBJClasses.Lists.VOBJList
            Get
                Return Me.m_VOBJList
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
        ''' Returns FormatName on a match and Nothing otherwise, so callers test the result against
        ''' Nothing rather than reading a Boolean.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim val As Boolean = False
                Dim ret As String = Me.FormatName
                ' With no text, the answer comes only from the cached flag, so it is true only
                ' after an earlier positive check.
                If str = "" Then
                    val = Me.m_isFormat
                ElseIf Left(str, 3) = "GVO" Then
                    val = True
                End If
                If val Then
                    ' This flag stays set until Import sees data in another format, so later
                    ' calls with an empty string keep reporting a match.
                    Me.m_isFormat = True
                    Return ret
                End If
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Typed as Object, but the setter stores into an ImportDefaults field, so a value of any
        ''' other type fails the runtime conversion.
        ''' </summary>
        Public Property Defaults() As Object
            Get
                Return Me.m_Defaults
            End Get
            Set(ByVal value As Object)
                Me.m_Defaults = value
            End Set
        End Property

        Public Property InFileName() As String
            Get
                Return Me.m_InFileName
            End Get
            Set(ByVal Value As String)
                Me.m_InFileName = Value
            End Set
        End Property

        ''' <summary>
        ''' Converts at once when the data matches, but skips the SetVOBJList, SetDefaults and
        ''' PostProcessing steps that Import runs.
        ''' </summary>
        Public Sub New(ByVal in3 As String, Optional ByRef Def As ImportDefaults = Nothing, Optional ByVal outfile As String = "")
            If Not (Def Is Nothing) Then
                Me.m_Defaults = Def
            Else
                Me.m_Defaults = New ImportDefaults
            End If
            ' The given path overrides any file name already in the passed defaults, and Convert
            ' reads from this field.
            Me.m_Defaults.ImportFileName = in3

            Me.m_VOBJList = New VOBJList
            If Not Me.isFormat(Me.m_Defaults.ImportData) Is Nothing Then
                Me.m_isFormat = True
            End If
            If Me.m_isFormat Then
                Me.Convert()
            End If
        End Sub

        ''' <summary>
        ''' Leaves m_Defaults unset, so Import must be given defaults before Convert can run.
        ''' </summary>
        Public Sub New()
            Me.ObjDev = New Definition
            Me.m_VOBJList = New VOBJList
        End Sub

        Public Overrides Function Import(ByVal Def As ImportDefaults) As VOBJList
            Me.m_Defaults = Def
            ' Recomputed on every call from the new defaults, so a previous match cannot carry
            ' over to data in another format.
            Me.m_isFormat = Not Me.isFormat(Me.m_Defaults.ImportData) Is Nothing
            If Me.m_isFormat Then
                Me.m_VOBJList = New VOBJList
                Me.Convert()
                ' Convert leaves the list empty when the file name is blank or the file is
                ' missing, which lands in the no-data branch below.
                If Me.m_VOBJList.Count > 0 Then
                    Me.SetVOBJList(Me.m_VOBJList)
                    Me.SetDefaults(Me.m_Defaults)
                    Me.PostProcessing()
                    ' Reads the list back from the base class after post-processing, so the caller
                    ' gets the processed list rather than the raw one.
                    Me.m_VOBJList = MyBase.VOBJList
                Else
                    sysMessages.AddInfo("File processing done. But no Data found.")
                End If
            Else
                ' A non-matching format returns Nothing, not an empty list.
                Me.m_VOBJList = Nothing
            End If
            Return Me.m_VOBJList
        End Function

        Public Sub Convert(Optional ByVal oVobj As VOBJClasses.Objects.VOBJ = Nothing)
            Dim i As Integer
            Dim colors(,) As Integer
            Dim offsets(,) As Double
            Dim polys(,) As Integer
            Dim p As Integer, i1 As Integer, p1 As Integer, p2 As Integer, p3 As Integer
            Dim NumVertex As Integer, NumPoly As Integer, cID As Integer
            Dim TestBits As Integer
            Dim Vobj As VOBJ
            If Not (oVobj Is Nothing) Then
                Vobj = oVobj
            Else
                Vobj = New VOBJ
            End If
            Vobj.VOBJOrigin = VOBJOrigin.From_Other_Mesh
            ' These one-column defaults stay in place when a section is absent, so the loops below
            ' still run once over zeroed data; with no vertex section one point at 0,0,0 is still
            ' added.
            ReDim offsets(2, 0)
            ReDim polys(6, 0)
            ReDim colors(3, 0)
            Dim debugstr As String = ""

            ' Bit masks tested against the flag word; each set bit means that section is present,
            ' in this order in the file.
            Dim FLAG_VERTEX_CORDS As Integer = 1
            Dim FLAG_VERTEX_INDEX As Integer = 2
            Dim FLAG_POLY_NORMAL As Integer = 4
            Dim FLAG_VERTEX_NORMAL As Integer = 8
            Dim FLAG_TEXTURE_VERTEX As Integer = 16
            If (Me.m_Defaults.ImportFileName = "" Or Not File.Exists(Me.m_Defaults.ImportFileName)) Then Exit Sub
            Dim OFnOWE As String = System.IO.Path.GetFileNameWithoutExtension(Me.m_Defaults.ImportFileName)
            oBin = New BinaryParser(Me.m_Defaults.ImportFileName)
            ' The flag word is read from a fixed position; the bytes before it are not used here.
            oBin.CurrentPosition = 3
            TestBits = oBin.ReadWord
            sysMessages.AddDebug("TestBits: " & TestBits)
            ' The And gives an integer that VB treats as true when it is nonzero, so any set bit
            ' enables the section.
            If (TestBits And FLAG_VERTEX_CORDS) Then
                NumVertex = oBin.ReadWord
                sysMessages.AddDebug("NumVertex: " & NumVertex)
                If NumVertex > 0 Then
                    ReDim offsets(2, NumVertex - 1)
                    For i = 1 To NumVertex
                        Dim x As Double = oBin.ConvertUnsignedInt16ToShort(oBin.ReadWord)
                        Dim y As Double = oBin.ConvertUnsignedInt16ToShort(oBin.ReadWord)
                        Dim z As Double = oBin.ConvertUnsignedInt16ToShort(oBin.ReadWord)
                        sysMessages.AddDebug("X: " & x & ", Y:" & y & ",Z: " & z)
                        ' The offset is added before scaling, so it is scaled too: raw x 10, XOff
                        ' 5 and SF 2 give (10+5)*2 = 30, which Precision 0 leaves as 30.
                        x = x + Me.m_Defaults.XOff
                        y = y + Me.m_Defaults.YOff
                        z = z + Me.m_Defaults.ZOff
                        If Me.m_Defaults.SF <> 1 Then
                            x *= Me.m_Defaults.SF
                            y *= Me.m_Defaults.SF
                            z *= Me.m_Defaults.SF
                        End If
                        ' A Precision of -1 switches rounding off; any other value is used as the
                        ' number of decimal places.
                        If Me.m_Defaults.Precision <> -1 Then
                            x = Math.Round(x, Me.m_Defaults.Precision)
                            y = Math.Round(y, Me.m_Defaults.Precision)
                            z = Math.Round(z, Me.m_Defaults.Precision)
                        End If
                        offsets(0, i - 1) = x
                        offsets(1, i - 1) = y
                        offsets(2, i - 1) = z
                        ' Keeps the user interface responsive while large files are read.
                        Application.DoEvents()
                    Next
                End If
            End If
            If (TestBits And FLAG_VERTEX_INDEX) Then
                NumPoly = oBin.ReadWord
                sysMessages.AddDebug("Num Poly: " & NumPoly)
                If NumPoly > 0 Then
                    ReDim polys(6, NumPoly - 1)
                    For i = 1 To NumPoly
                        p1 = oBin.ReadWord
                        p2 = oBin.ReadWord
                        p3 = oBin.ReadWord
                        ' Each triangle is stored as a four-point polygon whose fourth point
                        ' repeats the first.
                        p = p1
                        sysMessages.AddDebug("P1: " & p1 & ", P2: " & p2 & ", P3: " & p3)
                        ' Every polygon gets colour ID 1, which matches the single colour built
                        ' below.
                        i1 = 1
                        ' The seven rows are joined later, in this order, into the text that the
                        ' Polygon constructor parses.
                        polys(0, i - 1) = p1
                        polys(1, i - 1) = p2
                        polys(2, i - 1) = p3
                        polys(3, i - 1) = p
                        polys(4, i - 1) = i1
                        polys(5, i - 1) = Me.m_Defaults.Alpha
                        polys(6, i - 1) = Me.m_Defaults.Shadow
                        Application.DoEvents()
                    Next
                End If
            End If
            ' Normals are read only to move the parser past this section and log the values;
            ' nothing is kept. The count check skips the section when there are no polygons.
            If (TestBits And FLAG_POLY_NORMAL) AndAlso NumPoly > 0 Then
                For i = 1 To NumPoly
                    Dim x As Long = oBin.ConvertUnsignedInt16ToShort(oBin.ReadWord)
                    Dim y As Long = oBin.ConvertUnsignedInt16ToShort(oBin.ReadWord)
                    Dim z As Long = oBin.ConvertUnsignedInt16ToShort(oBin.ReadWord)
                    sysMessages.AddDebug("Poly Normal " & i & ": " & x & "," & y & "," & z)
                Next
            End If
            If (TestBits And FLAG_VERTEX_NORMAL) AndAlso NumVertex > 0 Then
                For i = 1 To NumVertex
                    Dim x As Long = oBin.ConvertUnsignedInt16ToShort(oBin.ReadWord)
                    Dim y As Long = oBin.ConvertUnsignedInt16ToShort(oBin.ReadWord)
                    Dim z As Long = oBin.ConvertUnsignedInt16ToShort(oBin.ReadWord)
                    sysMessages.AddDebug("Vertex Normal " & i & ": " & x & "," & y & "," & z)
                Next
            End If
            ' Six bytes per polygon, one U and V pair for each of the three corners, are logged
            ' and then discarded.
            If (TestBits And FLAG_TEXTURE_VERTEX) AndAlso NumPoly > 0 Then
                For i = 1 To NumPoly
                    Dim x1 As String = Asc(oBin.ReadByte)
                    Dim y1 As String = Asc(oBin.ReadByte)
                    Dim x2 As String = Asc(oBin.ReadByte)
                    Dim y2 As String = Asc(oBin.ReadByte)
                    Dim x3 As String = Asc(oBin.ReadByte)
                    Dim y3 As String = Asc(oBin.ReadByte)
                    sysMessages.AddDebug("UV Texture Coord " & i & ": P1 x:" & x1 & " y:" & y1 & ", P2 x:" & x2 & " y:" & y2 & ", P3 x:" & x3 & " y:" & y3)
                Next
            End If


            cID = 1
            ' One colour, ID 1, built from the default colour, serves every polygon.
            ReDim colors(3, 0)
            colors(0, 0) = 1
            colors(1, 0) = Me.m_Defaults.Color.R
            colors(2, 0) = Me.m_Defaults.Color.G
            colors(3, 0) = Me.m_Defaults.Color.B

            Vobj.Name = OFnOWE
            Vobj.FX = "Vector"
            Dim cod As VColor


            For i = 0 To UBound(colors, 2)
                cod = New VColor("Color " & colors(0, i) & "," & colors(1, i) & "," & colors(2, i) & "," & colors(3, i), , , 0)
                Vobj.Colors.AddByRef(cod)
            Next


            Dim vC As VVertex
            'Data
            For i = 0 To UBound(offsets, 2)

                ' Points are added in file order, so the vertex indices in the polygon rows
                ' resolve against this list.
                vC = New VVertex("Data " & offsets(0, i) & "," & offsets(1, i) & "," & offsets(2, i), 0, , )
                Vobj.Points.AddByRef(vC)
            Next
            Dim pp1, pp2, pp3, pp4 As VVertex
            Dim sp1 As Polygon
            Dim np1 As Polygon
            'Polys
            Dim myC As VColor
            For i = 0 To UBound(polys, 2)
                sp1 = Nothing
                np1 = Nothing
                pp1 = Nothing
                pp2 = Nothing
                pp3 = Nothing
                pp4 = Nothing
                myC = Nothing
                ' Each lookup has its own Try so that every failing reference is logged; any
                ' failure stops the polygon from being built. If parsing failed, sp1 is Nothing
                ' and each lookup throws, so hasError is set.
                Dim hasError As Boolean = False
                Try
                    debugstr = "Poly " & polys(0, i) & "," & polys(1, i) & "," & polys(2, i) & "," & polys(3, i) & "," & polys(4, i) & "," & polys(5, i) & "," & polys(6, i)
                    sp1 = New Polygon(debugstr, , "Poly")
                Catch ex As Exception
                    sysMessages.AddError(String.Format("Error Parsing Polygon Def '{0}' ", debugstr))
                End Try
                Try
                    pp1 = Vobj.Points(sp1.P1, True)
                Catch ex As Exception
                    sysMessages.AddError(String.Format("Error Catching Point Def P1. Polygon Def '{0}' ", debugstr))
                    hasError = True
                End Try
                Try
                    pp2 = Vobj.Points(sp1.P2, True)
                Catch ex As Exception
                    sysMessages.AddError(String.Format("Error Catching Point Def P2. Polygon Def '{0}' ", debugstr))
                    hasError = True
                End Try
                Try
                    pp3 = Vobj.Points(sp1.P3, True)
                Catch ex As Exception
                    sysMessages.AddError(String.Format("Error Catching Point Def P3. Polygon Def '{0}' ", debugstr))
                    hasError = True
                End Try
                Try
                    pp4 = Vobj.Points(sp1.P4, True)
                Catch ex As Exception
                    sysMessages.AddError(String.Format("Error Catching Point Def P4. Polygon Def '{0}' ", debugstr))
                    hasError = True
                End Try
                Try
                    myC = Vobj.Colors.Item(sp1.ColorID, True)
                Catch ex As Exception
                    sysMessages.AddError(String.Format("Error Color Point Def. Polygon Def '{0}' ", debugstr))
                    hasError = True
                End Try
                Try
                    If Not sp1 Is Nothing And Not hasError Then
                        ' The new polygon takes the resolved point and colour objects from this
                        ' VOBJ instead of the raw indices.
                        np1 = New Polygon(sp1.ID, pp1, pp2, pp3, pp4, myC, sp1.Alpha, sp1.Shadow, sp1.Comment)
                    End If
                Catch ex As Exception
                    sysMessages.AddError(String.Format("Error Creating Polygon byRef. {0}", debugstr))
                End Try

                Try
                    If Not (np1 Is Nothing) Then
                        Vobj.Surfaces.AddByRef(np1)
                    End If
                Catch ex As Exception
                    sysMessages.AddError(String.Format("Error Adding Polygon to PolygonList. {0}", debugstr))
                End Try
            Next

            Application.DoEvents()
            ' Adds the object even when no polygon could be built; at most one VOBJ is added per
            ' call.
            Me.m_VOBJList.Add(Vobj)
        End Sub

    End Class
End Namespace
