' Reads X3D scene text into a list of VOBJ meshes. Import checks the text for X3D markers, loads
' it as an XmlDocument and passes each X3D/Scene node to TraverseSubNodes. TraverseSubNodes walks
' the tree recursively and fills the shared current object ov with vertices, palette colours and
' polygons from IndexedFaceSet and IndexedTriangleSet nodes, or replaces ov with generated Box,
' Sphere, Cone and Cylinder meshes. It adds each populated object to the list when a Shape or
' Transform with children starts or ends. Transform attributes gather in the shared TranslateV,
' ScaleV and RotateV fields and are applied, then reset, by TransformObject as an object is added.
Imports VOBJClasses.Support
Imports VOBJClasses.Enums
Imports VOBJClasses.Lists
Imports VOBJClasses.Structures
Imports VOBJClasses.Objects
Imports VOBJClasses.Base
Imports System.Xml
Imports System.Xml.XPath

Namespace Import.Imports
<Serializable()> Public Class Import_X3D
  Inherits ImportBase
  ''' <summary>
  ''' Defaults passed to Import, kept so TraverseSubNodes can read Color and Alpha each time it
  ''' starts a new object.
  ''' </summary>
  <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults
  ''' <summary>
  ''' Set by a positive isFormat check; isFormat called with no text returns the cached answer, and
  ''' Import clears it before checking new data.
  ''' </summary>
  <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_isFormat As Boolean = False
  ''' <summary>
  ''' Object currently being filled; TraverseSubNodes and the Create* functions replace it, so
  ''' anything not yet added to the list is dropped at that point.
  ''' </summary>
  Private ov As New VOBJ
  ''' <summary>
  ''' Palette colour currently in force; Material and per-face colours replace it, and faces with no
  ''' colour of their own use it.
  ''' </summary>
  Private WorkColor As VColor = Nothing
  ''' <summary>
  ''' Set for each face line before its polygon is built; a line where no branch assigns it reuses
  ''' the previous face's value.
  ''' </summary>
  Private oMat As New VColor(1, 255, 255, 255, "")        'Material of the current polygon
  Private oMat2 As New VColor(1, 255, 255, 255, "")
  ''' <summary>
  ''' Counts polygons and vertices added from index sets; reset whenever a new object starts, and
  ''' Import's final add needs both above zero.
  ''' </summary>
  Private iPolyCount As Integer = 0
  Private iNumFaces As Integer = 0
  Private iVertexCount As Integer = 0
  ''' <summary>
  ''' Base for generated object names: starts as the file name, is replaced by a WorldInfo title,
  ''' and gets the list count plus one appended.
  ''' </summary>
  Private sDefaultName As String = ""
  Private m_xmlr As New XmlDocument
  Private m_nodelist As XmlNodeList
  Private m_node As XmlNode                               'Actual Node
  Private m_node2 As XmlNode                              'sub Node
  ''' <summary>
  ''' Pending transform, held at identity values until ObjectTransformationSetting fills it; the
  ''' next TransformObject applies it and resets it.
  ''' </summary>
  Private TranslateV As New Vertex(0.0, 0.0, 0.0)
  Private ScaleV As New Vertex(1.0, 1.0, 1.0)
  Private RotateV As New Vertex(0.0, 0.0, 0.0)

  ''' <summary>
  ''' The format definition assigned here is the Definition class nested in Import_DAE.
  ''' </summary>
  Public Sub New()
    MyBase.ObjDev = New Import_DAE.Definition()
    m_VOBJList = New VOBJClasses.Lists.VOBJList()
  End Sub

#Region "Importer Base Methods"
#Region "Properties"
  Overrides ReadOnly Property FormatName() As String
    Get
      Return "Extensible 3D (X3D) XML"
    End Get
  End Property
  Overrides ReadOnly Property Extensions() As String
    Get
      Return "X3D|XML"
    End Get
  End Property
  Overrides ReadOnly Property Myself() As VOBJClasses.Import.Imports.ImportBase
    Get
      Return Me
    End Get
  End Property
  Overrides ReadOnly Property VOBJList() As VOBJClasses.Lists.VOBJList
    Get
      Return m_VOBJList
    End Get
  End Property
  Overrides ReadOnly Property isBinary() As Boolean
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
  ''' With no text, reports the cached m_isFormat; with text, tests it for three markers. Returns
  ''' FormatName on a match and Nothing otherwise, and a match also sets the cache.
  ''' </summary>
  Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
    Get
      Dim blnret As Boolean = False
      Dim sName As String = FormatName
      If str = "" Then
        blnret = m_isFormat
      Else
        ' InStr gives 0 when a substring is absent, and the test is case-insensitive. A file with
        ' "<X3D", a DOCTYPE naming "DTD X3D 3.2" and "<Scene>" passes; a file without an X3D 3.x
        ' DTD line fails even when the rest is valid.
        If InStr(str, "<X3D", CompareMethod.Text) > 0 And InStr(str, "DTD X3D 3.", CompareMethod.Text) > 0 And InStr(str, "<Scene", CompareMethod.Text) > 0 Then blnret = True
      End If
      If blnret Then
        m_isFormat = True
        Return sName
      Else
        Return Nothing
      End If
    End Get
  End Property
#End Region
  ''' <summary>
  ''' Describes the input as XML for the shared import machinery.
  ''' </summary>
  <Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
  Friend Class Definition
    Inherits VOBJClasses.Structures.InputFormatDefinition
    Public Sub New()
      FormatType = FormatType.XML
    End Sub
  End Class
  'This function is the only necessary method outside of Properties and size
  'Returns: List(of VOBJ)
  'Parameters: Defaults
  Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
    ' Import is the entry point: it checks the data, builds the list and returns it, or returns
    ' Nothing when the text is not X3D.
    m_Defaults = Def                                  'Store for later as needed
    m_isFormat = False
    ' Each call checks its own data; a match is cached in m_isFormat until the next Import.
    If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True
    If m_isFormat Then
        m_VOBJList = New VOBJClasses.Lists.VOBJList()
      ov = New VOBJ
      ov.FX = "Vector"  'default Effect
      ' Seed colour for geometry met before any Shape or Transform; its alpha comes from the
      ' defaults, not from Def.Color.
      WorkColor = New VColor(1, Def.Color)
      WorkColor.Alpha = Def.Alpha
      sDefaultName = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName)
      Dim tmpnote As XmlNode = Nothing
      Dim tmpnote2 As XmlNode = Nothing
      Dim tmpnote3 As XmlNode = Nothing
      Dim tmpnote4 As XmlNode = Nothing
      Dim PolyCount As Integer = 0
      Dim ar() As String = Nothing
      Dim ar2() As String = Nothing
      Dim ar1() As String = Nothing
      Dim a As String = ""
      Dim iNumP As Integer = 0
      Dim iNumC As Integer = 0
      Dim iPcount As Integer = 0
      Dim iPcount2 As Integer = 0
      Dim iCcount As Integer = 0
      Dim iCcount2 As Integer = 0
      Dim iIndexCount As Integer = 0
      Dim sPoints As String = ""
      Dim sFacePoints As String = ""
      Dim sColor As String = ""
      Dim sColorIndex As String = ""
      Dim iV As Integer = 0
      Dim tmpstr As String = ""
      Dim a1 As String = ""
      Dim a2 As String = ""
      Dim sCoords As String = ""
      Dim sDetails As String = ""
      Dim ai() As String = Nothing
      Dim ai2() As String = Nothing
      Dim ai1() As String = Nothing
      Dim sName As String = ""
      Dim bColorPerVertex As Boolean = True
      Dim ar4() As String = Nothing
      Dim sIdxCoord As String = ""
      Dim bVertexColor As Boolean = False         'dims wether Group Mat or Vertex Color

      Dim readerx As XPath.XPathDocument = Nothing
      Dim navigator As XPath.XPathNavigator = Nothing
      Dim selector As XPath.XPathNodeIterator = Nothing
      ' DTD processing is ignored and no resolver is set, so the DOCTYPE's external DTD is not
      ' fetched; any failure opening or reading the file is swallowed here.
      Try
        Dim xrs As New XmlReaderSettings
        xrs.DtdProcessing = DtdProcessing.Ignore
        xrs.XmlResolver = Nothing
        Using xr As XmlReader = XmlReader.Create(Def.ImportFileName, xrs)
          readerx = New XPath.XPathDocument(xr)
        End Using
        navigator = readerx.CreateNavigator()
        selector = navigator.Select("/X3D/Scene")
      Catch ex As Exception

      End Try
      ' The scene that gets traversed comes from ImportData, not from the file. LoadXml throws on
      ' malformed text, and nothing in this method catches that exception.
      tmpstr = Def.ImportData 'in memory via API
      tmpstr = StringFn.CommentStripper(tmpstr, "", "<!--", "-->")  'X3D Version 3.1 [Removes <!---------->
      tmpstr = StringFn.GeneralCleanUp(tmpstr)  'adjust Line breaks and Tabs
      m_xmlr.LoadXml(tmpstr)
      ' Relative to the document node, this path matches only Scene children of the root X3D
      ' element; in XPath, unprefixed names match only elements with no namespace.
      m_nodelist = m_xmlr.SelectNodes("X3D/Scene")
      For Each m_node In m_nodelist
        ' Lets the Windows Forms UI process its messages during long imports.
        System.Windows.Forms.Application.DoEvents()
        If m_node.ChildNodes.Count > 0 Then TraverseSubNodes(m_node)  'Main Loop Recursive routine
      Next

      ' Adds an object still open when traversal ends. This test uses the counters, which only the
      ' index-set path increments, and it does not call TransformObject.
      If iVertexCount > 0 And iPolyCount > 0 Then
        If ov.Name = "" Then ov.Name = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & CStr(m_VOBJList.Count + 1)
        m_VOBJList.Add(ov)
      End If

      ' Hands the list to the base class, applies the defaults and post-processing in that order,
      ' then takes back the base class's resulting list.
      If m_VOBJList.Count > 0 Then
        SetVOBJList(m_VOBJList)
        SetDefaults(m_Defaults)
        PostProcessing()
        m_VOBJList = MyBase.VOBJList
      Else
        ' No object was found; an empty list is returned rather than Nothing, which Import
        ' reserves for text that is not X3D.
        sysMessages.AddInfo("File processing done. But no Data found.")
      End If
    Else
      m_VOBJList = Nothing
    End If

    Return m_VOBJList
  End Function
#End Region

#Region "Members"
  ''' <summary>
  ''' Recursive walk over n's children. Each child is checked by name against every branch below, so
  ''' one node can trigger several branches. Shape and Transform decide object boundaries, geometry
  ''' nodes fill or replace ov, and other elements are searched recursively.
  ''' </summary>
  Public Sub TraverseSubNodes(ByVal n As XmlNode)
    Dim ar() As String = Nothing
    Dim sSubPart As String = ""
    Dim sPoints As String = ""
    Dim sFacePoints As String = ""
    Dim sColor As String = ""
    Dim sColorIndex As String = ""
    Dim bColorPerVertex As Boolean = True
    Dim ar2() As String = Nothing
    Dim ar1() As String = Nothing
    Dim bVertexColor As Boolean = False         'dims wether Group Mat or Vertex Color
    Dim iNumC As Integer
    Dim iNumP As Integer
    Dim iIndexCount As Integer
    Dim m_node2 As XmlNode          'per call: the recursive calls below must not move the caller's node
    For index As Integer = 0 To n.ChildNodes.Count - 1
      m_node2 = n.ChildNodes.Item(index)
      ' GetNamedItem returns Nothing for a missing attribute, so reading .Value throws; the empty
      ' Catch treats a missing title, or a node without attributes, as no title.
      If m_node2.Name = "WorldInfo" Then
        Try
          If m_node2.Attributes.GetNamedItem("title").Value <> "" And Not m_node2.Attributes.GetNamedItem("title").Value Is Nothing Then
            sDefaultName = m_node2.Attributes.GetNamedItem("title").Value
          End If
        Catch ex As Exception
        End Try
      End If
      ' An empty Transform only records its settings; they are applied to whichever object is
      ' added next.
      If m_node2.Name = "Transform" And m_node2.ChildNodes.Count = 0 Then
        ObjectTransformationSetting(m_node2)
      End If
      ' Starting a Shape or Transform closes the current object first, so geometry gathered
      ' earlier is not merged into the new one.
      If (m_node2.Name = "Transform" Or m_node2.Name = "Shape") And m_node2.ChildNodes.Count > 0 Then
        If (ov.PolyCount > 0 Or ov.AnyPolygonCount > 0) And ov.DataCount > 0 Then   'get rid of Starter/Placeholder ?
          TransformObject(ov)
          If ov.Name = "" Then ov.Name = sDefaultName & CStr(VOBJList.Count + 1)
          VOBJList.AddByRef(ov)
        End If
        ' Each new object starts with the default colour as its first palette entry and with
        ' zeroed counters.
        ov = New VOBJ
        ov.VOBJOrigin = VOBJOrigin.From_Other_Mesh
        ov.FX = "Vector"
        ov.Name = ""
        WorkColor = New VColor(1, m_Defaults.Color)                    'Object's base color
        WorkColor.Alpha = m_Defaults.Alpha
        ov.Colors.AddByRef(WorkColor)
        iPolyCount = 0
        iVertexCount = 0
        If m_node2.Name = "Shape" Then
          Try
            ' The Shape's DEF becomes the object name; an empty or missing DEF leaves the name
            ' blank for numbering when the object is added.
            If m_node2.Attributes.GetNamedItem("DEF").Value <> "" Then ov.Name = m_node2.Attributes.GetNamedItem("DEF").Value
          Catch ex As Exception
          End Try
        Else
          ' A Transform's settings are read before its children are walked. The first object added
          ' inside or after it uses them up, because TransformObject resets the fields.
          ObjectTransformationSetting(m_node2)
        End If
        TraverseSubNodes(m_node2)
        ' Closes the object filled during the recursion and starts a fresh one, so the next
        ' sibling gets its own object.
        If (ov.PolyCount > 0 Or ov.AnyPolygonCount > 0) And ov.DataCount > 0 Then   'get rid of Starter/Placeholder ?
          TransformObject(ov)
          If ov.Name = "" Then ov.Name = sDefaultName & CStr(VOBJList.Count + 1)
          VOBJList.AddByRef(ov)
          iPolyCount = 0
          iVertexCount = 0
          ov = New VOBJ
          ov.VOBJOrigin = VOBJOrigin.From_Other_Mesh
          ov.FX = "Vector"
          ov.Name = ""
          WorkColor = New VColor(1, m_Defaults.Color)                    'Object's base color
          WorkColor.Alpha = m_Defaults.Alpha
          ov.Colors.AddByRef(WorkColor)
        End If
      End If

      ' For each geometry node, a Material in the immediately following Appearance sibling sets
      ' the work colour; an Appearance placed before the geometry is not read here.
      If m_node2.Name = "IndexedFaceSet" Or m_node2.Name = "IndexedTriangleSet" _
      Or (m_node2.Name = "Sphere" Or m_node2.Name = "Box" Or m_node2.Name = "Cone" Or m_node2.Name = "Cylinder") _
      Then
        Try
          Dim nSibling As XmlNode = m_node2.NextSibling
          If Not nSibling Is Nothing Then
            If nSibling.Name = "Appearance" And nSibling.HasChildNodes Then
              For mx As Integer = 0 To nSibling.ChildNodes.Count - 1
                If nSibling.ChildNodes.Item(mx).Name = "Material" Then
                  Dim sCol As String = ""
                  Dim tAlpha As Double = WorkColor.dAlpha
                  Dim R As Double, G As Double, B As Double
                  Dim iCheck As VColor = Nothing
                  Dim c As VColor = Nothing
                  Try
                    If nSibling.ChildNodes.Item(mx).Attributes.GetNamedItem("diffuseColor").Value <> "" Then
                      ' Components run from 0 to 1 and are scaled to 0–255: "0 0.2 0" gives 0, 51,
                      ' 0.
                      ar = Split(nSibling.ChildNodes.Item(mx).Attributes.GetNamedItem("diffuseColor").Value, " ")  '"0 0.2 0"
                      ' Exactly three space-separated parts are needed; a value with doubled
                      ' spaces splits into extra empty parts and is ignored.
                      If UBound(ar) = 2 Then
                        R = Double.Parse(ar(0), Globalization.CultureInfo.InvariantCulture)
                        G = Double.Parse(ar(1), Globalization.CultureInfo.InvariantCulture)
                        B = Double.Parse(ar(2), Globalization.CultureInfo.InvariantCulture)
                        c = New VColor(ov.ColorCount + 1, CInt(255 * R), CInt(255 * G), CInt(255 * B))
                        tAlpha = WorkColor.dAlpha
                        Try
                          If nSibling.ChildNodes.Item(mx).Attributes.GetNamedItem("transparency").Value <> "" Then
                            ' X3D transparency is the inverse of alpha: 0.25 gives alpha 0.75.
                            ' Without the attribute, the work colour's alpha is kept.
                            tAlpha = 1 - Double.Parse(nSibling.ChildNodes.Item(mx).Attributes.GetNamedItem("transparency").Value, Globalization.CultureInfo.InvariantCulture)
                          End If
                        Catch ex As Exception
                        End Try
                        c.dAlpha = tAlpha
                        iCheck = New VColor(1, 255, 255, 255, "")                 'check for current Color in paletor
                        iCheck = ov.Colors.Find(c)
                        ' Only a palette result whose ID differs from the work colour is added and
                        ' becomes the new work colour.
                        If iCheck.ID <> WorkColor.ID Then
                          ov.Colors.AddByRef(iCheck)  'New color gets added to Palette
                          WorkColor = iCheck
                          WorkColor.dAlpha = tAlpha 'NodeApperanse stores Transparency
                        End If
                      End If
                    End If
                  Catch ex As Exception
                  End Try
                End If
              Next
            End If
          End If
        Catch ex As Exception
        End Try
      End If

      If m_node2.Name = "IndexedFaceSet" Or m_node2.Name = "IndexedTriangleSet" Then
        sPoints = ""
        sColorIndex = ""
        sFacePoints = ""
        sColor = ""
        Try
          ' Only the exact values "true" and "false" change the flag. It is local to this call, so
          ' it carries over to later sibling geometry nodes, as ar2 does.
          If m_node2.Attributes.GetNamedItem("colorPerVertex").Value <> "" Then
            Dim a As String = m_node2.Attributes.GetNamedItem("colorPerVertex").Value
            If a = "true" Then
              bColorPerVertex = True
            ElseIf a = "false" Then
              bColorPerVertex = False
            End If
          End If
        Catch ex As Exception
        End Try
        Select Case m_node2.Name
          Case "IndexedTriangleSet"
            Try
              If m_node2.Attributes.GetNamedItem("index").Value <> "" Then
                sFacePoints = m_node2.Attributes.GetNamedItem("index").Value
                sFacePoints = StringFn.GeneralCleanUp(sFacePoints)
                ' Triangle indices carry no terminators, so every three indices form one face line.
                Dim ti() As String = Split(PointListCleanUp(sFacePoints), " ")
                sFacePoints = ""
                ' Leftover indices that do not fill a triple are dropped: "0 1 2 2 3 0 5" gives
                ' the lines "0 1 2" and "2 3 0".
                For t As Integer = 0 To UBound(ti) - 2 Step 3
                  sFacePoints += ti(t) & " " & ti(t + 1) & " " & ti(t + 2) & vbCrLf
                Next
              End If
            Catch ex As Exception
              sFacePoints = ""
            End Try
          Case "IndexedFaceSet"
            Try
              ' coordIndex faces are split by -1 or by line later, in CoordListCleanup.
              If m_node2.Attributes.GetNamedItem("coordIndex").Value <> "" Then
                sFacePoints = m_node2.Attributes.GetNamedItem("coordIndex").Value
                sFacePoints = StringFn.GeneralCleanUp(sFacePoints)
              End If
            Catch ex As Exception
              sFacePoints = ""
            End Try
        End Select
        Try
          If m_node2.Attributes.GetNamedItem("colorIndex").Value <> "" Then
            sColorIndex = m_node2.Attributes.GetNamedItem("colorIndex").Value
            sColorIndex = StringFn.GeneralCleanUp(sColorIndex)
          End If
        Catch ex As Exception
          sColorIndex = ""
        End Try
        Dim nChild As XmlNode
        If m_node2.HasChildNodes Then
          ' Points and colours from several Coordinate or Color children are joined into one list,
          ' with a space between them.
          For a1 As Integer = 0 To m_node2.ChildNodes.Count - 1
            nChild = m_node2.ChildNodes.Item(a1)
            If nChild.Name = "Coordinate" Then               'Points list
              Try
                If nChild.Attributes.GetNamedItem("point").Value <> "" Then
                  sPoints += nChild.Attributes.GetNamedItem("point").Value + " "
                End If
              Catch ex As Exception
              End Try
            End If
            If nChild.Name = "Color" Or nChild.Name = "ColorRGBA" Then 'colors List (if UseColorPerVertex the colors are mapped to verts and ColorIndex ignored)
              ' ColorRGBA values come in groups of four, which sets the read step to 4 below.
              If nChild.Name = "ColorRGBA" Then bVertexColor = True
              Try
                If nChild.Attributes.GetNamedItem("color").Value <> "" Then
                  sColor += nChild.Attributes.GetNamedItem("color").Value + " "
                End If
              Catch ex As Exception
              End Try
            End If
          Next
          If sPoints <> "" Then sPoints = StringFn.GeneralCleanUp(sPoints)
          If sColor <> "" Then sColor = StringFn.GeneralCleanUp(sColor)
        End If
        sColor = PointListCleanUp(sColor)
        ar = Split(Trim(sColor), " ")
        If UBound(ar) >= 2 Then
          ' ReDim gives iNumC+1 slots. That is enough for RGBA too, since four-value groups are
          ' fewer than the count divided by three.
          iNumC = CInt((UBound(ar) + 1) / 3)
          ReDim ar2(iNumC)
          iIndexCount = 0
          Dim iStep As Integer = 3
          If bVertexColor Then iStep = 4
          ' The upper bound stops before an incomplete group: six RGB numbers give a1 = 0 and 3;
          ' seven still give only two colours.
          For a1 As Integer = 0 To (UBound(ar) + 1) - iStep Step iStep
            If bColorPerVertex Then
              ' Per-vertex colours are kept as "R,G,B" text for the vertex loop below; an RGBA
              ' alpha is not kept here.
              ar2(iIndexCount) = CInt(255 * Double.Parse(ar(a1), Globalization.CultureInfo.InvariantCulture)).ToString & "," & CInt(255 * Double.Parse(ar(a1 + 1), Globalization.CultureInfo.InvariantCulture)).ToString & "," & CInt(255 * Double.Parse(ar(a1 + 2), Globalization.CultureInfo.InvariantCulture)).ToString
            Else   '(sColorIndex)
              ' Per-face colours go into the palette, and ar2 records the palette ID in file order
              ' so faces can pick them by position or by colorIndex.
              Dim iCheck As New VColor(1, 255, 255, 255, "")                 'check for current Color in paletor
              Dim iCheck2 As New VColor(ov.ColorCount + 1, CInt(255 * Double.Parse(ar(a1), Globalization.CultureInfo.InvariantCulture)), CInt(255 * Double.Parse(ar(a1 + 1), Globalization.CultureInfo.InvariantCulture)), CInt(255 * Double.Parse(ar(a1 + 2), Globalization.CultureInfo.InvariantCulture)), "")
              If bVertexColor Then iCheck2.Alpha = CInt(255 * Double.Parse(ar(a1 + 3), Globalization.CultureInfo.InvariantCulture)) Else iCheck2.Alpha = WorkColor.Alpha
              iCheck = ov.Colors.Find(iCheck2)
              If iCheck.ID <> WorkColor.ID Then
                ov.Colors.AddByRef(iCheck)  'New color gets added to Palette
                WorkColor = iCheck
              End If
              ' The alpha is set even when the palette result matched the current work colour.
              WorkColor.Alpha = iCheck2.Alpha
              ar2(iIndexCount) = WorkColor.ID
            End If
            iIndexCount += 1
          Next
        End If
        sPoints = PointListCleanUp(sPoints)
        ar = Split(Trim(sPoints), " ")        'Points/Vertices
        ' Fewer than three numbers adds no vertex; a trailing incomplete triple is skipped by the
        ' loop bound.
        If UBound(ar) >= 2 Then       'file should have at least 3 vertices
          iNumP = CInt((UBound(ar) + 1) / 3)
          For a1 As Integer = 0 To (UBound(ar) + 1) - 3 Step 3
            Dim v As New VVertex(ov.DataCount, Double.Parse(ar(a1), Globalization.CultureInfo.InvariantCulture), Double.Parse(ar(a1 + 1), Globalization.CultureInfo.InvariantCulture), Double.Parse(ar(a1 + 2), Globalization.CultureInfo.InvariantCulture))
            ' Colour entry k goes to the k-th vertex of this node; a vertex beyond the colour list
            ' gets none.
            If bColorPerVertex And Not ar2 Is Nothing AndAlso a1 \ 3 <= UBound(ar2) AndAlso ar2(a1 \ 3) IsNot Nothing Then
              ' The vertex colour is rebuilt from the stored text with full opacity.
              v.VertexColor = New Base.Color(CInt(Split(ar2(a1 \ 3), ",")(0)), CInt(Split(ar2(a1 \ 3), ",")(1)), CInt(Split(ar2(a1 \ 3), ",")(2)), 255)
            End If
            ov.Points.AddByRef(v)
            iVertexCount += 1
          Next
        End If

        If Trim(sColorIndex) <> "" Then
          ar1 = Split(Trim(sColorIndex), " ")
        End If
        ' After CoordListCleanup, each line holds one face's comma-separated indices into
        ' ov.Points.
        If Trim(sFacePoints) <> "" Then
          sFacePoints = CoordListCleanup(sFacePoints)
          ar = Split(Trim(sFacePoints), vbCrLf)     'CoordIndex
          For a1 As Integer = 0 To UBound(ar)
            If Trim(ar(a1)) <> "" Then
              If Not ar2 Is Nothing Then
                If Not bColorPerVertex Then
                  ' Face n takes colour entry n, or the entry its colour index names; a face without
                  ' a colour entry takes the current work colour.
                  Dim iFaceCol As Integer = a1
                  ' Without colorIndex, face n uses colour n. With colorIndex "1 0", face 0 uses
                  ' colour 1 and face 1 uses colour 0, and a -1 entry falls back to WorkColor.
                  If Trim(sColorIndex) <> "" AndAlso a1 <= UBound(ar1) Then iFaceCol = CInt(ar1(a1))
                  ' ar2 holds palette IDs, which are used here to fetch the palette entry.
                  If iFaceCol >= 0 AndAlso iFaceCol < iIndexCount Then oMat = ov.Colors(CInt(ar2(iFaceCol)), True) Else oMat = WorkColor
                Else
                  ' In per-vertex mode, a face's colour is built from the colours of its vertices
                  ' and looked up in the palette.
                  Dim iCheck As New VColor(1, 255, 255, 255, "")                 'check for current Color in paletor
                  Dim iCheck2 As New VColor(ov.ColorCount + 1, 255, 255, 255, "")
                  Dim ar4() = Split(Trim(ar(a1)), ",")  'Points Idx + -1
                  ' A face with fewer than three indices leaves oMat as it was for the previous
                  ' face.
                  If UBound(ar4) >= 2 Then                  '3+ Verts
                    ' Starts from the first vertex's colour and calls Average with each later
                    ' vertex in turn.
                    Dim c As Base.Color = ov.Points(CInt(ar4(0)), True).VertexColor 'Index = first Point (hmm ...)
                    For a4 As Integer = 1 To UBound(ar4)
                      c.Average(ov.Points(CInt(ar4(a4)), True).VertexColor)
                    Next
                    iCheck2.R = c.R
                    iCheck2.G = c.G
                    iCheck2.B = c.B
                    ' The face takes the work colour's alpha, and WorkColor itself is not changed
                    ' in this branch.
                    iCheck2.Alpha = WorkColor.Alpha
                    iCheck = ov.Colors.Find(iCheck2)
                    If iCheck.ID <> WorkColor.ID Then
                      ov.Colors.AddByRef(iCheck)  'New color gets added to Palette
                    End If
                    oMat = iCheck
                  End If
                End If
              Else
                ' With no colour list, every face takes the current work colour.
                oMat = WorkColor
              End If
            End If
            Try
              ' A blank line or a bad index makes the constructor throw; the polygon is skipped
              ' and iPolyCount is not counted.
              ov.AnyPolygons.Add(New Anypolygon(Trim(ar(a1)), oMat, oMat.Alpha, ov.Points))    'KeepOpen
              iPolyCount += 1
            Catch ex As Exception
            End Try
            System.Windows.Forms.Application.DoEvents()
          Next
        End If
      End If
      ' Box, Cylinder, Cone and Sphere replace ov with a newly generated mesh and do not update
      ' the vertex or polygon counters.
      If m_node2.Name = "Box" Then
        Try
          ' A missing size throws and yields the default 2×2×2 box, which is the X3D default. A
          ' present but empty size creates no box.
          If m_node2.Attributes.GetNamedItem("size").Value <> "" Then
            ar = Split(Trim(m_node2.Attributes.GetNamedItem("size").Value), " ")
            ov = CreateBox(WorkColor, Double.Parse(ar(0), Globalization.CultureInfo.InvariantCulture), Double.Parse(ar(1), Globalization.CultureInfo.InvariantCulture), Double.Parse(ar(2), Globalization.CultureInfo.InvariantCulture))
          End If
        Catch ex As Exception
          ov = CreateBox(WorkColor)
        End Try
      End If
      ' Defaults of radius 1 and height 2 match X3D. The mesh has 13 segments, and a bad value
      ' keeps its default.
      If m_node2.Name = "Cylinder" Then
        Dim r As Double = 1.0
        Dim h As Double = 2.0
        Try
          If m_node2.Attributes.GetNamedItem("radius").Value <> "" Then
            r = Double.Parse(m_node2.Attributes.GetNamedItem("radius").Value, Globalization.CultureInfo.InvariantCulture)
          End If
        Catch ex As Exception
        End Try
        Try
          If m_node2.Attributes.GetNamedItem("height").Value <> "" Then
            h = Double.Parse(m_node2.Attributes.GetNamedItem("height").Value, Globalization.CultureInfo.InvariantCulture)
          End If
        Catch ex As Exception
        End Try
        ov = CreateCylinder(WorkColor, r, h, 13)
      End If
      ' The cone uses bottomRadius, with the same X3D defaults of 1 and 2 and the same 13
      ' segments.
      If m_node2.Name = "Cone" Then
        Dim r As Double = 1.0
        Dim h As Double = 2.0
        Try
          If m_node2.Attributes.GetNamedItem("bottomRadius").Value <> "" Then
            r = Double.Parse(m_node2.Attributes.GetNamedItem("bottomRadius").Value, Globalization.CultureInfo.InvariantCulture)
          End If
        Catch ex As Exception
        End Try
        Try
          If m_node2.Attributes.GetNamedItem("height").Value <> "" Then
            h = Double.Parse(m_node2.Attributes.GetNamedItem("height").Value, Globalization.CultureInfo.InvariantCulture)
          End If
        Catch ex As Exception
        End Try
        ov = CreateCone(WorkColor, r, h, 13)
      End If
      If m_node2.Name = "Sphere" Then
        Try
          If m_node2.Attributes.GetNamedItem("radius").Value <> "" Then
            ' A missing radius throws and yields a unit sphere; an empty radius creates none. The
            ' mesh uses 6 and 12 segments.
            ov = CreateSphere(WorkColor, Double.Parse(m_node2.Attributes.GetNamedItem("radius").Value, Globalization.CultureInfo.InvariantCulture), 6, 12)
          End If
        Catch ex As Exception
          ov = CreateSphere(WorkColor)
        End Try
      End If
      System.Windows.Forms.Application.DoEvents()
      ' Grouping and other nodes are searched for nested geometry. Shape and Transform have
      ' already been walked above, index sets read their own children, and Appearance is read
      ' through its geometry sibling.
      If m_node2.HasChildNodes And m_node2.Name <> "Appearance" And m_node2.Name <> "IndexedFaceSet" And m_node2.Name <> "IndexedTriangleSet" And m_node2.Name <> "Transform" And m_node2.Name <> "Shape" Then
        TraverseSubNodes(m_node2)
      End If
    Next
  End Sub
  ''' <summary>
  ''' Reads transform attributes into the shared fields. Both spellings of each attribute are
  ''' accepted, so when both are present the later one read wins. A missing attribute is skipped,
  ''' while a short list can leave the earlier axes set before the exception.
  ''' </summary>
  Public Sub ObjectTransformationSetting(ByRef N As XmlNode)
    Try
      If N.Attributes.GetNamedItem("translate").Value <> "" Then
        Dim tmpstr As String = Replace(StrInputPrep(N.Attributes.GetNamedItem("translate").Value, "", " ", ""), " ", ",", 1, -1, CompareMethod.Text)    'translate="1.4 -1.15 0"
        TranslateV.X = MakeDArray(tmpstr, ",")(0)
        TranslateV.Y = MakeDArray(tmpstr, ",")(1)
        TranslateV.Z = MakeDArray(tmpstr, ",")(2)
      End If
    Catch ex As Exception
    End Try
    Try
      If N.Attributes.GetNamedItem("translation").Value <> "" Then
        Dim tmpstr As String = Replace(StrInputPrep(N.Attributes.GetNamedItem("translation").Value, "", " ", ""), " ", ",", 1, -1, CompareMethod.Text)    'translate="1.4 -1.15 0"
        TranslateV.X = MakeDArray(tmpstr, ",")(0)
        TranslateV.Y = MakeDArray(tmpstr, ",")(1)
        TranslateV.Z = MakeDArray(tmpstr, ",")(2)
      End If
    Catch ex As Exception
    End Try
    Try
      If N.Attributes.GetNamedItem("rotate").Value <> "" Then
        Dim tmpstr As String = Replace(StrInputPrep(N.Attributes.GetNamedItem("rotate").Value, "", " ", ""), " ", ",", 1, -1, CompareMethod.Text)    '"0 1 0 0.785398" ' (Y-axis rotation)
        ' Axis-angle rotation: each axis component whose CInt equals 1 receives the angle. "0 1 0
        ' 0.785398" sets Y only, "0 0.7 0.7 a" sets Y and Z, and a negative axis sets nothing.
        If CInt(MakeDArray(tmpstr, ",")(0)) = 1 Then
          RotateV.X = MakeDArray(tmpstr, ",")(3)
        End If
        If CInt(MakeDArray(tmpstr, ",")(1)) = 1 Then
          RotateV.Y = MakeDArray(tmpstr, ",")(3)
        End If
        If CInt(MakeDArray(tmpstr, ",")(2)) = 1 Then
          RotateV.Z = MakeDArray(tmpstr, ",")(3)
        End If
      End If
    Catch ex As Exception
    End Try
    Try
      If N.Attributes.GetNamedItem("rotation").Value <> "" Then
        Dim tmpstr As String = Replace(StrInputPrep(N.Attributes.GetNamedItem("rotation").Value, "", " ", ""), " ", ",", 1, -1, CompareMethod.Text)    '"0 1 0 0.785398" ' (Y-axis rotation)
        If CInt(MakeDArray(tmpstr, ",")(0)) = 1 Then
          RotateV.X = MakeDArray(tmpstr, ",")(3)
        End If
        If CInt(MakeDArray(tmpstr, ",")(1)) = 1 Then
          RotateV.Y = MakeDArray(tmpstr, ",")(3)
        End If
        If CInt(MakeDArray(tmpstr, ",")(2)) = 1 Then
          RotateV.Z = MakeDArray(tmpstr, ",")(3)
        End If
      End If
    Catch ex As Exception
    End Try
    Try
      If N.Attributes.GetNamedItem("scale").Value <> "" Then
        Dim tmpstr As String = Replace(StrInputPrep(N.Attributes.GetNamedItem("scale").Value, "", " ", ""), " ", ",", 1, -1, CompareMethod.Text)
        ' Scale replaces the identity values 1,1,1 for each axis.
        ScaleV.X = MakeDArray(tmpstr, ",")(0)
        ScaleV.Y = MakeDArray(tmpstr, ",")(1)
        ScaleV.Z = MakeDArray(tmpstr, ",")(2)
      End If
    Catch ex As Exception
    End Try
  End Sub

  'avoid having to implement below with all Object based formats
  Public Sub TransformObject(ByRef o As VOBJ)
    ' Applies only non-identity parts, in the order translate, scale, rotate, with an info message
    ' each unless the object suppresses them; afterwards the fields return to identity so later
    ' objects are unaffected.
    If TranslateV.X <> 0.0 Or TranslateV.Y <> 0.0 Or TranslateV.Z <> 0.0 Then
      o.Translate(TranslateV.X, TranslateV.Y, TranslateV.Z)
      If o.NoInfoMessages = False Then _
      sysMessages.AddInfo("Translate X: " & TranslateV.X.ToString("F", nfi4) & ", Y: " & TranslateV.Y.ToString("F", nfi4) & ", Z: " & TranslateV.Z.ToString("F", nfi4))
    End If
    If ScaleV.X <> 1.0 Or ScaleV.Y <> 1.0 Or ScaleV.Z <> 1.0 Then
      o.Scale(ScaleV.X, ScaleV.Y, ScaleV.Z)
      If o.NoInfoMessages = False Then _
      sysMessages.AddInfo("Scale X: " & ScaleV.X.ToString("F", nfi4) & ", Y: " & ScaleV.Y.ToString("F", nfi4) & ", Z: " & ScaleV.Z.ToString("F", nfi4))
    End If
    If RotateV.X <> 0.0 Or RotateV.Y <> 0.0 Or RotateV.Z <> 0.0 Then
      o.Rotate(RotateV.X, RotateV.Y, RotateV.Z)
      If o.NoInfoMessages = False Then _
      sysMessages.AddInfo("Rotate X: " & RotateV.X.ToString("F", nfi4) & ", Y: " & RotateV.Y.ToString("F", nfi4) & ", Z: " & RotateV.Z.ToString("F", nfi4))
    End If
    TranslateV = New Vertex(0.0, 0.0, 0.0)    'clear for re-use
    ScaleV = New Vertex(1.0, 1.0, 1.0)
    RotateV = New Vertex(0.0, 0.0, 0.0)
  End Sub

  ''' <summary>
  ''' Depth-first, pre-order search returning the first descendant of Current named sName, not
  ''' Current itself; Nothing when none is found or Current is Nothing.
  ''' </summary>
  Public Function FindeSubNode(ByVal Current As XmlNode, ByVal sName As String) As XmlNode
    If TypeOf (Current) Is XmlNode Then
      For Each ng As XmlNode In Current.ChildNodes
        If ng.Name = sName Then
          Return ng
        Else
          Dim found As XmlNode = FindeSubNode(ng, sName)
          If Not found Is Nothing Then Return found
        End If
      Next
    End If
    Return Nothing
  End Function

#Region "Create Primitives"
  ''' <summary>
  ''' Each Create* function configures a solid-colour primitive creator with the given colour and
  ''' size, generates a mesh into a fresh VOBJ, stores it in ov and also returns it.
  ''' </summary>
  Public Function CreateBox(ByVal col As Base.Color, Optional ByVal w As Double = 2.0, Optional ByVal h As Double = 2.0, Optional ByVal d As Double = 2.0) As VOBJ
    Dim pc As New PrimitivesCreator.Box
    Dim ng As New NewObjGen
    ' The creator's settings object is read, edited and then assigned back, so the edits reach the
    ' creator in either case.
    ng = pc.Extra
    pc.ColorMin = col
    pc.Alpha = col.Alpha
    pc.ColorSchema = createColorSchema.Solid
    ng.WidthDef = w
    ng.HeightDef = h
    ng.DepthDef = d
    pc.Extra = ng
    ov = New VOBJ
    pc.VOBJ = ov
    ov = pc.Generate()
    ' Detaches the creator from the generated object once it has been made.
    pc.VOBJ = Nothing
    sysMessages.AddInfo("Box Created. W: " & w & ", H: " & h & ", D: " & d)
    Return ov
  End Function
  ''' <summary>
  ''' Sphere detail uses hf for Seg1Def and vf for Seg2Def.
  ''' </summary>
  Public Function CreateSphere(ByVal col As Base.Color, Optional ByVal rad As Double = 1.0, Optional ByVal hf As Integer = 6, Optional ByVal vf As Integer = 12) As VOBJ
    Dim pc As New PrimitivesCreator.Sphere
    Dim ng As New NewObjGen
    ng = pc.Extra
    pc.ColorMin = col
    pc.Alpha = col.Alpha
    pc.ColorSchema = createColorSchema.Solid
    ng.Rad1Def = rad
    ng.Seg1Def = hf
    ng.Seg2Def = vf
    pc.Extra = ng
    ov = New VOBJ
    pc.VOBJ = ov
    ov = pc.Generate()
    pc.VOBJ = Nothing
    sysMessages.AddInfo("Sphere Created. Rad: " & rad)
    Return ov
  End Function
  ''' <summary>
  ''' Cone detail uses f segments around the radius.
  ''' </summary>
  Public Function CreateCone(ByVal col As Base.Color, Optional ByVal rad As Double = 1.0, Optional ByVal h As Double = 2.0, Optional ByVal f As Integer = 13) As VOBJ
    Dim pc As New PrimitivesCreator.Cone
    Dim ng As New NewObjGen
    ng = pc.Extra
    pc.ColorMin = col
    pc.Alpha = col.Alpha
    pc.ColorSchema = createColorSchema.Solid
    ng.Rad1Def = rad
    ng.Seg1Def = f
    ng.HeightDef = h
    pc.Extra = ng
    ov = New VOBJ
    pc.VOBJ = ov
    ov = pc.Generate()
    pc.VOBJ = Nothing
    sysMessages.AddInfo("Cone Created. Rad: " & rad & ", H: " & h)
    Return ov
  End Function
  ''' <summary>
  ''' Both radii are set to rad, which gives straight sides.
  ''' </summary>
  Public Function CreateCylinder(ByVal col As Base.Color, Optional ByVal rad As Double = 1.0, Optional ByVal h As Double = 2.0, Optional ByVal f As Integer = 13) As VOBJ
    Dim pc As New PrimitivesCreator.Cylinder
    Dim ng As New NewObjGen
    ng = pc.Extra
    pc.ColorMin = col
    pc.Alpha = col.Alpha
    pc.ColorSchema = createColorSchema.Solid
    ng.Rad1Def = rad
    ng.Rad2Def = rad
    ng.Seg1Def = f
    ng.HeightDef = h
    pc.Extra = ng
    ov = New VOBJ
    pc.VOBJ = ov
    ov = pc.Generate()
    pc.VOBJ = Nothing
    sysMessages.AddInfo("Cylinder Created. Rad: " & rad & ", H: " & h)
    Return ov
  End Function
#End Region

  ''' <summary>
  ''' Converts an index list to one face per line with comma-separated indices. "0 1 2 -1 2 3 0 -1"
  ''' becomes "0,1,2" and "2,3,0" on separate lines. Without -1, each input line is one face, so a
  ''' single line of indices becomes one face.
  ''' </summary>
  Public Function CoordListCleanup(ByVal str As String) As String
    str = Replace(str, vbCrLf, Chr(10), 1, -1, CompareMethod.Text)
    str = Replace(str, vbCr, Chr(10), 1, -1, CompareMethod.Text)
    Do While InStr(str, Chr(10) & Chr(10), CompareMethod.Text) > 0  'Remove empty Lines
      str = Replace(str, Chr(10) & Chr(10), Chr(10), 1, -1, CompareMethod.Text)
    Loop
    str = Replace(str, Chr(10), vbCrLf, 1, -1, CompareMethod.Text)
    ' With -1 separators, commas and line breaks become spaces so only -1 ends a face; otherwise
    ' each line break marks a face boundary and becomes a comma.
    If InStr(str, "-1", CompareMethod.Text) > 0 Then
      If InStr(str, ",", CompareMethod.Text) > 0 Then 'Face have there own Line
        str = Replace(str, ",", " ", 1, -1, CompareMethod.Text)
      End If
      str = Replace(str, vbCrLf, " ", 1, -1, CompareMethod.Text)
    Else
      str = Replace(str, vbCrLf, ",", 1, -1, CompareMethod.Text)
    End If
    Do While InStr(str, ", ", CompareMethod.Text) > 0
      str = Replace(str, ", ", ",", 1, -1, CompareMethod.Text)
    Loop
    Do While InStr(str, " ,", CompareMethod.Text) > 0
      str = Replace(str, " ,", ",", 1, -1, CompareMethod.Text)
    Loop
    Do While InStr(str, ",,", CompareMethod.Text) > 0
      str = Replace(str, ",,", ",", 1, -1, CompareMethod.Text)
    Loop
    If Left(str, 1) = "," Then str = Right(str, str.Length - 1)
    If Right(str, 1) = "," Then str = Left(str, str.Length - 1)
    Do While InStr(str, "  ", CompareMethod.Text) > 0
      str = Replace(str, "  ", " ", 1, -1, CompareMethod.Text)
    Loop
    ' "-1 2" first becomes "-12", then " -1" becomes a line break. That leaves the following index
    ' ("2") at the start of the next line and removes each separator.
    If InStr(str, "-1", CompareMethod.Text) > 0 Then
      str = Replace(str, "-1 ", "-1", 1, -1, CompareMethod.Text)
      str = Replace(str, " -1", vbCrLf, 1, -1, CompareMethod.Text)
    Else
      str = Replace(str, ",", vbCrLf, 1, -1, CompareMethod.Text)
    End If
    ' The remaining spaces are inside faces, so each one becomes an index comma.
    str = Replace(str, " ", ",", 1, -1, CompareMethod.Text)
    Return Trim(str)
  End Function
  ''' <summary>
  ''' Flattens a number list to single-space-separated values: line breaks and commas become spaces
  ''' and runs of spaces shrink to one, so "1 0 0,\n0 1 0" becomes "1 0 0 0 1 0".
  ''' </summary>
  Public Function PointListCleanUp(ByVal str As String) As String
    str = Replace(str, vbCrLf, Chr(10), 1, -1, CompareMethod.Text)
    str = Replace(str, vbCr, Chr(10), 1, -1, CompareMethod.Text)
    Do While InStr(str, Chr(10) & Chr(10), CompareMethod.Text) > 0  'Remove empty Lines
      str = Replace(str, Chr(10) & Chr(10), Chr(10), 1, -1, CompareMethod.Text)
    Loop
    str = Replace(str, Chr(10), vbCrLf, 1, -1, CompareMethod.Text)
    str = Replace(Trim(str), ",", " ", 1, -1, CompareMethod.Text)
    str = Replace(str, vbCrLf, " ", 1, -1, CompareMethod.Text)
    Do While InStr(str, "  ", CompareMethod.Text) > 0
      str = Replace(str, "  ", " ", 1, -1, CompareMethod.Text)
    Loop
    Return Trim(str)
  End Function
#End Region
End Class
End Namespace
