' Reads binary stereolithography meshes into one VOBJ object that holds one coloured triangle per
' facet. The constructor that takes a file name checks and converts at once, and Import does the
' same with defaults it is given. Both first run isFormat, which accepts a file whose length
' matches its facet count, and then run Convert. Convert walks the file with a BinaryParser, adds
' three new points and one polygon per facet, and hands the list to the base class for
' post-processing. The m_isFormat flag is shared state: isFormat sets it on success, and an empty
' format string returns its stored value.
Namespace Import.Imports

''' <summary>
''' Import Routine for STL Files
''' </summary>
''' <remarks></remarks>
<Serializable()> _
Public Class Import_STL
    Inherits ImportBase
    ''' <summary>
    ''' Internal Format Definition. Do not use directly.
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> _
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Friend Class Definition
        Inherits VOBJClasses.Structures.InputFormatDefinition
        Public Sub New()
            MyBase.New()
            Me.FormatType = Enums.FormatType.Binary
        End Sub
    End Class
    ''' <summary>
    ''' Object that Convert fills; each call replaces it with a new one or with the one passed in.
    ''' </summary>
    Private oV As New Objects.VOBJ
    Private oBin As BinaryParser
    ''' <summary>
    ''' Next point ID and position inside oV; Convert starts it at the object's DataCount.
    ''' </summary>
    Private iVertexCount As Integer = 0
    ''' <summary>
    ''' Counts the polygons added. Nothing here resets it, so it keeps counting over every Convert
    ''' on this instance and decides whether oV is added to the list.
    ''' </summary>
    Private iPolyCount As Integer = 0
    Private m_Defaults As Definitions.ImportDefaults
    Private m_InFileName As String = ""
    ''' <summary>
    ''' Result of the last successful isFormat; only Import sets it back to False.
    ''' </summary>
    Private m_isFormat As Boolean = False

    Public Overrides ReadOnly Property FormatName() As String
        Get
            Return "Stereolithography Binary"
        End Get
    End Property

    Public Overrides ReadOnly Property Extensions() As String
        Get
            Return "STL"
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
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property Priority() As Integer
        Get
            Return 100
        End Get
    End Property

    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
        Get
            Dim b As Boolean = False

            Dim s As String = Me.FormatName
            ' An empty string returns the stored result of an earlier check instead of testing
            ' again; in Import, which clears the flag first, that means rejection.
            If str = "" Then
                b = m_isFormat
            Else
                ' Left takes the string "3" as a length of three characters, so any text starting
                ' with VCG is accepted without looking at the file.
                If Left(str, "3") = "VCG" Then
                    b = True
                ElseIf IO.File.Exists(m_Defaults.ImportFileName) Then
                    ' Any other 80-byte header: the file must be 84 bytes plus 50 per triangle
                    ' counted. The count is read unsigned, so it cannot overflow.
                    Using br As New IO.BinaryReader(IO.File.OpenRead(m_Defaults.ImportFileName))
                        If br.BaseStream.Length >= 84 Then
                            br.BaseStream.Position = 80
                            ' Example: a file holding two facets stores 2 at offset 80 and must be
                            ' 84 + 100 = 184 bytes long; a length of 183 or 185 fails.
                            b = (br.BaseStream.Length = 84 + 50 * CLng(br.ReadUInt32()))
                        End If
                    End Using
                End If
            End If
            ' Success sets the shared flag and returns the format name; failure returns Nothing
            ' and leaves the flag as it was.
            If b = True Then
                m_isFormat = True
                Return s
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' The registry sets the defaults before it calls isFormat, which needs the file name.
    ''' </summary>
    Public Overrides Sub SetDefaults(ByRef Def As Definitions.ImportDefaults)
        MyBase.SetDefaults(Def)
        m_Defaults = Def
    End Sub

    Public Property Defaults() As Object
        Get
            Return m_Defaults
        End Get
        Set(ByVal value As Object)
            m_Defaults = value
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

    ''' <summary>
    ''' Import STL Binary
    ''' </summary>
    ''' <param name="in3">File Name</param>
    ''' <param name="Def">See Class Definition</param>
    ''' <param name="outfile"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal in3 As String, Optional ByRef Def As Definitions.ImportDefaults = Nothing, Optional ByVal outfile As String = "")
        MyBase.New()
        ' Without defaults a new set is made, so the file name below always has a place to go.
        If Not Def Is Nothing Then
            m_Defaults = Def
        Else
            m_Defaults = New Definitions.ImportDefaults
        End If
        ' isFormat checks the length of this file name, not of its argument, so it must be set
        ' first.
        m_Defaults.ImportFileName = in3
        Me.m_VOBJList = New Lists.VOBJList
        ' This invokes the default isFormat property. An empty ImportData reuses the earlier
        ' result; text starting with "VCG", or a file whose length fits its count, is accepted.
        If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True
        If m_isFormat Then
            Convert()
            If Me.m_VOBJList.Count > 0 Then
                Me.SetVOBJList(Me.m_VOBJList)
                Me.SetDefaults(m_Defaults)
                Me.PostProcessing()
                Me.m_VOBJList = MyBase.VOBJList
                Main.sysMessages.AddInfo("File processing done.")
            Else
                Main.sysMessages.AddInfo("File processing done. But no Data found.")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Import STL Binary
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        MyBase.New()
        ObjDev = New Import_GVO.Definition()
        m_VOBJList = New Lists.VOBJList
    End Sub

    Public Overrides Function Import(ByVal Def As Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
        m_Defaults = Def
        ' Clearing the flag first stops a result from an earlier file being reused: with empty
        ' ImportData, isFormat now returns Nothing and the import is refused.
        m_isFormat = False
        If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True
        If m_isFormat Then
            ' A new list per import, so objects from earlier calls are not returned again.
            m_VOBJList = New Lists.VOBJList
            Convert()
            If Me.m_VOBJList.Count > 0 Then
                Me.SetVOBJList(Me.m_VOBJList)
                Me.SetDefaults(m_Defaults)
                Me.PostProcessing()
                Me.m_VOBJList = MyBase.VOBJList
                Main.sysMessages.AddInfo("File processing done.")
            Else
                Main.sysMessages.AddInfo("File processing done. But no Data found.")
            End If
        Else
            ' Callers get Nothing, not an empty list, when the file is not recognised.
            Me.m_VOBJList = Nothing
        End If
        Return Me.m_VOBJList
    End Function
    Dim DefaultColor As New Base.Color(255, 255, 255, 255)
    Private WorkColor As New Objects.VColor(1, 255, 255, 255, "")
    Private outfile As System.IO.StreamWriter
    ''' <summary>
    ''' Convert Routine
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub Convert(Optional ByVal oVobj As Objects.VOBJ = Nothing)
        Dim pCount As Integer = 0

        If Not oVobj Is Nothing Then
            ' A passed object is extended, otherwise a new one is made; either way point IDs
            ' continue from its DataCount.
            oV = oVobj
        Else
            oV = New Objects.VOBJ
        End If


        ' An empty name or a missing file ends the call with nothing added and no message.
        If m_Defaults.ImportFileName = "" Or Not IO.File.Exists(m_Defaults.ImportFileName) Then
            Exit Sub
        End If
        oV.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
        oV.FX = "Vector"
        ' The name is the file name plus one more than the list count, e.g. part.stl into an empty
        ' list gives part1.
        oV.Name = IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & CStr(Me.m_VOBJList.Count + 1)
        oV.AutoDeDupe = False

        ' All facets share this one colour and alpha from the defaults; the attribute bytes of
        ' each facet are skipped.
        WorkColor = New Objects.VColor(1, m_Defaults.Color, "")
        WorkColor.Alpha = m_Defaults.Alpha
        oV.Colors.AddByRef(WorkColor)
        Dim sPath As String = System.IO.Path.GetTempFileName()
        Dim iCount As Integer
        Dim x As Double = 0
        Dim y As Double = 0
        Dim z As Double = 0
        Dim oVts(2) As Objects.VVertex
        oVts(0) = New Objects.VVertex(0, 0, 0, 0, "")
        oVts(1) = New Objects.VVertex(0, 0, 0, 0, "")
        oVts(2) = New Objects.VVertex(0, 0, 0, 0, "")

        Dim oIVVertex As New Objects.VVertex(0, 0, 0, 0, "")
        oBin = New BinaryParser(m_Defaults.ImportFileName)
        iVertexCount = oV.DataCount
        iCount = oBin.size
        ' An empty file ends the call before any header is read.
        If iCount = 0 Then Exit Sub
        ' Skips the 80-byte header, then reads the facet count at offset 80, the same field
        ' isFormat checks.
        oBin.CurrentPosition += 80
        pCount = oBin.ReadDWord()
        Dim oObj As Objects.Polygon
        If pCount > 0 Then
            For i As Integer = 0 To pCount - 1
                ' Each facet is 50 bytes: the 12-byte normal skipped here, three vertices of three
                ' singles (36 bytes), and the 2-byte attribute skipped at the end.
                oBin.CurrentPosition += 12
                For k As Integer = 0 To 2
                    x = oBin.ReadSingle()
                    y = oBin.ReadSingle()
                    z = oBin.ReadSingle()
                    ' IDs follow the object's point count, and the lookups below take a point by
                    ' its position, so ID and position stay equal.
                    Dim oX As Object = New Objects.VVertex(iVertexCount, x, y, z, "")
                    oX.ID = iVertexCount
                    oV.Points.AddByRef(oX)
                    Select Case k
                        Case 0
                            oVts(0) = oV.Points(iVertexCount, True)
                        Case 1
                            oVts(1) = oV.Points(iVertexCount, True)
                        Case 2
                            oVts(2) = oV.Points(iVertexCount, True)
                            ' At the third vertex, the point two positions back is the facet's
                            ' first vertex, which is passed as the polygon's extra vertex.
                            ' Example: with DataCount 0, the second facet makes points 3, 4 and 5,
                            ' and this picks point 3.
                            oIVVertex = oV.Points(iVertexCount - 2, True)
                    End Select
                    iVertexCount += 1
                Next
                ' The polygon ID is the object's PolyCount, read before the polygon is added.
                oObj = New Objects.Polygon(oV.PolyCount, oVts(0), oVts(1), oVts(2), oIVVertex, Me.WorkColor, Me.WorkColor.Alpha, m_Defaults.Shadow, "")
                oV.Surfaces.AddByRef(oObj)
                iPolyCount += 1
                oBin.CurrentPosition += 2
            Next
        End If
        ' oV is added only while the polygon counter is above zero, so on a fresh instance a file
        ' with no facets adds nothing.
        If iPolyCount > 0 Then
            m_VOBJList.Add(oV)
        End If
        ' Convert ends by handing the list to the base class for post-processing and taking back
        ' the list it returns.
        If Me.m_VOBJList.Count > 0 Then
            Me.SetVOBJList(Me.m_VOBJList)
            Me.SetDefaults(m_Defaults)
            Me.PostProcessing()
            Me.m_VOBJList = MyBase.VOBJList
            Main.sysMessages.AddInfo("File processing done.")
        Else
            Main.sysMessages.AddInfo("File processing done. But no Data found.")
        End If
    End Sub
End Class

End Namespace
