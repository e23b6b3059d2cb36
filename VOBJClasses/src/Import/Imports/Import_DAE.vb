' Reads a COLLADA document and turns every mesh under library_geometries into a VOBJ made of
' vertices and colored polygons. isFormat sniffs the text for COLLADA markers and records a match
' in m_isFormat. Import clears that flag, sets it again from its own sniff of ImportData, and
' requires it before it loads the XML from ImportFileName. For each geometry, Import reads the
' position floats and the index list of a triangles or polylist element, then follows the material
' symbol through library_visual_scenes, library_materials and library_effects to a diffuse or
' transparent color. Kept objects are handed to the base class for defaults and post-processing,
' and the base class's list is returned.
Option Explicit On
Option Strict On

Imports System.Drawing
Imports System.IO
Imports System.Windows.Forms
Imports System.Xml

Imports VOBJClasses.Objects
Imports VOBJClasses.Structures
Imports VOBJClasses.Enums
Imports VOBJClasses.Lists
Imports VOBJClasses.Import.[Imports]
Imports VOBJClasses.Import.Definitions


Namespace Import.Imports
#Region "   Format Beschreibung"
' Quelle: Collada (Interchang Format DAE)
#End Region

''' <summary>
''' Importer for the DAE format; it fills m_VOBJList during Import and afterwards returns whatever
''' the base class holds after post-processing.
''' </summary>
<Serializable()> _
    Public Class Import_DAE
    Inherits ImportBase
    ''' <summary>
    ''' The defaults passed to the latest Import call, kept so SetDefaults can receive them once the
    ''' objects are built.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private m_Defaults As ImportDefaults
    ''' <summary>
    ''' Sticky sniff result: any matching isFormat call sets it, it is cleared at the start of
    ''' Import, and Import checks it to decide whether to parse at all.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private m_isFormat As Boolean = False
    ''' <summary>
    ''' Format description that the constructor installs in ObjDev; it marks the input as XML text.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    <Serializable()> _
    Friend Class Definition
        Inherits InputFormatDefinition
        Public Sub New()
            FormatType = VOBJClasses.Enums.FormatType.XML
        End Sub
    End Class


    ''' <summary>
    ''' Display name; isFormat also returns this string as its match result.
    ''' </summary>
    Public Overrides ReadOnly Property FormatName() As String
        Get
            Return "Autodesk Collada (XML)"
        End Get
    End Property
    ''' <summary>
    ''' Accepted file extensions, separated by a pipe.
    ''' </summary>
    Public Overrides ReadOnly Property Extensions() As String
        Get
            Return "DAE|XML"
        End Get
    End Property
    ''' <summary>
    ''' Returns this instance typed as its ImportBase.
    ''' </summary>
    Public Overrides ReadOnly Property Myself() As ImportBase
        Get
            Return Me
        End Get
    End Property
    ''' <summary>
    ''' An empty list after construction; after Import, either the post-processed result or Nothing
    ''' when the data was not recognised.
    ''' </summary>
    Public Overrides ReadOnly Property VOBJList() As VOBJClasses.Lists.VOBJList
        Get
            Return m_VOBJList
        End Get
    End Property
    ''' <summary>
    ''' COLLADA is XML text, so this importer reports itself as not binary.
    ''' </summary>
    Public Overrides ReadOnly Property isBinary() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property Priority() As Integer
        Get
            ' Startposition, 1 bis 100 , 100 = optimum
            Return 100
        End Get
    End Property
    ''' <summary>
    ''' Sniffs content. A non-empty string matches only if it contains "COLLADA", "xml" and
    ''' "library_geometries", compared case-insensitively. An empty string returns the result of an
    ''' earlier check. Once a match is seen, m_isFormat stays True until the next Import.
    ''' </summary>
    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
        Get
            ' b collects the decision from either branch, so any match also sets m_isFormat below.
            Dim b As Boolean = False
            ' On a match the property returns the format name as its Object result, and otherwise
            ' Nothing, so callers test for Nothing rather than for a Boolean.
            Dim sRetrunValue As String = FormatName
            If str = "" Then
                b = m_isFormat
            Else
                ' All three markers must appear; for example, an XML file containing "COLLADA" but
                ' no "library_geometries" is rejected because it holds nothing to import.
                If InStr(str, "COLLADA", CompareMethod.Text) > 0 And InStr(str, "xml", CompareMethod.Text) > 0 And InStr(str, "library_geometries", CompareMethod.Text) > 0 Then b = True
            End If
            If b = True Then
                m_isFormat = True
                Return sRetrunValue
            End If
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Installs the XML format definition and starts with an empty list, so VOBJList is not Nothing
    ''' before the first Import.
    ''' </summary>
    Public Sub New()
        ObjDev = New Definition
        m_VOBJList = New VOBJClasses.Lists.VOBJList
    End Sub
    ''' <summary>
    ''' The sniff runs on Def.ImportData, but the XML that is parsed is loaded from
    ''' Def.ImportFileName.
    ''' </summary>
    Public Overrides Function Import(ByVal Def As ImportDefaults) As VOBJClasses.Lists.VOBJList
        m_Defaults = Def
        ' Clears the flag left by earlier sniffs, so a match from a previous file cannot let this
        ' data through.
        m_isFormat = False
        ' The import runs only if this sniff recognised the data. Otherwise
        ' the function returns Nothing rather than an empty list.
        If Me.isFormat(CStr(m_Defaults.ImportData)) IsNot Nothing Then m_isFormat = True
        'Für die normalen Zahlen
        Dim sa() As String = Nothing
        ' Holds the whitespace-split tokens of the <p> index list during polygon building.
        Dim sColors() As String = Nothing
        ' Holds the whitespace-split tokens of the position float_array.
        Dim sCoords() As String = Nothing
        ' sp keeps the raw text of <p>, and sn keeps the raw text of <vcount>, which only
        ' polylists carry.
        Dim sp As String = ""
        Dim sn As String = ""
        ' Anzahl der Flächen
        Dim iPointCount, iNormalCount As Integer
        ' Eingänge, Punktzähler, Anzahl Koordinaten
        Dim iPointdataCount, iNormaldataCount, iFloatCount As Integer
        ' Flächen-ID, Punkte je Fläche, Farb-ID
        Dim iPointID, iNormalID, iColorID As Integer
        ' Offset der Vertex-Indizes
        Dim iVertexOffset As Integer
        Dim xMain As XmlDocument
        Dim xNodes As XmlNodeList
        ' xGeomertry, xLibMaterials, xLibEffects and xLibVisualScenes hold the four library
        ' elements found directly under the root, and the others are scratch cursors.
        Dim xMesh, xGeomertry, xLibMaterials, xLibEffects, xLibVisualScenes, xSearchNode, xPos As XmlNode
        Dim sGeomertryID As String = ""
        Dim sGeomertryName As String = ""
        Dim sFloatArray As String = ""
        Dim sLibMaterialID As String = ""
        Dim sLibMaterialInstanceEffectID As String = ""
        Dim sLibEffectID As String = ""
        ' Counts the vertices added to the current object; together with iPointID, the count of
        ' finished polygons, it decides whether the object is kept.
        Dim nPosCount As Integer = 0
        'für Farben
        Dim col1 As VColor
        Dim col2 As VColor
        Dim cCurrentColor As Integer = 0
        ' Stays True until the first geometry starts, so the loop skips saving the placeholder
        ' object created before it.
        Dim bFirstTurn As Boolean = True

        ' Everything below runs only for recognised data; otherwise the function returns Nothing.
        If m_isFormat = True Then
            m_VOBJList = New VOBJClasses.Lists.VOBJList
            Dim vobj As VOBJClasses.Objects.VOBJ
            ' Placeholder object that is replaced when the first geometry starts; it has no
            ' points, so it is never saved.
            vobj = New VOBJClasses.Objects.VOBJ
            vobj.FX = "Vector"
            ' c3 is the color given to new polygons; it starts as Def.Color with Def.Alpha and is
            ' replaced per geometry when a material color is found.
            Dim c3 As New VOBJClasses.Objects.VColor(1, Def.Color, "")
            'Transparenz
            c3.Alpha = Def.Alpha
            ' col1 and col2 start as opaque white working colors.
            col1 = New VColor(1, 255, 255, 255, "")
            col2 = New VColor(1, 255, 255, 255, "")
            ' Main Knots
            xLibMaterials = Nothing
            xGeomertry = Nothing
            xLibEffects = Nothing
            xLibVisualScenes = Nothing
            'Counters
            iNormalCount = 0
            sColors = Nothing
            sCoords = Nothing
            sa = Nothing
            sGeomertryName = ""
            iPointID = 0
            iNormalID = 0
            nPosCount = 0
            iPointdataCount = 0
            iVertexOffset = 0
            iPointCount = 0
            iFloatCount = 0
            iNormaldataCount = 0
            iColorID = 0
            cCurrentColor = 0
            sLibMaterialID = ""
            sLibEffectID = ""
            sLibMaterialInstanceEffectID = ""
            sGeomertryID = ""
            sp = ""
            sn = ""
            sFloatArray = ""
            Dim sFloatDiffuse As String = ""
            Dim sFloatTransparentExt As String = ""
            Dim sFloatTransparent As String = ""

            xMain = New XmlDocument
            Dim sFarben() As String = Nothing
            ' With no resolver, external DTDs and entities named in the file are not fetched while
            ' loading.
            xMain.XmlResolver = Nothing
            ' A malformed file throws from Load; nothing in this method catches it.
            xMain.Load(Def.ImportFileName)
            ' "*" selects the document element, so the outer loop normally runs once, for the
            ' COLLADA root.
            xNodes = xMain.SelectNodes("*")
            For Each xSearchNode In xNodes
                ' DoEvents keeps the window responsive during long imports.
                Application.DoEvents()
                ' Only direct children of the root are checked; if a library element appears
                ' twice, the later one replaces the earlier one.
                If xSearchNode.ChildNodes.Count > 0 Then
                    For x1 As Integer = 0 To xSearchNode.ChildNodes.Count - 1
                        xMesh = xSearchNode.ChildNodes.Item(x1)
                        If xMesh.Name = "library_geometries" Then
                            xGeomertry = xSearchNode.ChildNodes.Item(x1)
                        End If
                        If xMesh.Name = "library_materials" Then
                            xLibMaterials = xSearchNode.ChildNodes.Item(x1)
                        End If
                        If xMesh.Name = "library_effects" Then
                            xLibEffects = xSearchNode.ChildNodes.Item(x1)
                        End If
                        If xMesh.Name = "library_visual_scenes" Then
                            xLibVisualScenes = xSearchNode.ChildNodes.Item(x1)
                        End If
                    Next
                End If
                Application.DoEvents()
                ' Without a library_geometries element no object is built, and the final check
                ' reports that no data was found.
                If xGeomertry IsNot Nothing Then
                    If xGeomertry.ChildNodes.Count > 0 Then
                        ' iNormalCount only serves as the loop bound here; VB evaluates a For
                        ' bound once, so reusing the variable as a face size further down does not
                        ' change how many geometries are visited.
                        iNormalCount = xGeomertry.ChildNodes.Count
                        For x As Integer = 0 To iNormalCount - 1
                            ' nur bei diesem Schritt jeweils einmal True
                            If bFirstTurn = True Then
                                bFirstTurn = False

                            Else
                                ' Sichern der bisherigen Objekt-Daten
                                If nPosCount > 0 And iPointID > 0 Then
                                    ' The name is the file name plus the next list position; for
                                    ' "house.dae" with two objects already listed, this gives
                                    ' "house3".
                                    If vobj.Name = "" Then vobj.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & m_VOBJList.Count + 1
                                    m_VOBJList.Add(vobj)
                                End If
                            End If
                            sp = ""
                            sn = ""
                            ' Per-geometry reset; -1 marks that no VERTEX input has been seen yet.
                            iVertexOffset = -1
                            iPointdataCount = 0
                            iNormalID = 0
                            iPointID = 0
                            nPosCount = 0
                            iPointCount = 0
                            iFloatCount = 0
                            iColorID = 0
                            sGeomertryID = ""
                            sFloatArray = ""
                            sGeomertryName = ""
                            sLibMaterialID = ""
                            sFloatTransparentExt = ""
                            sFloatDiffuse = ""
                            sFloatTransparent = ""
                            sLibMaterialInstanceEffectID = ""
                            sLibEffectID = ""
                            Application.DoEvents()

                            ' Fresh object for this geometry, with the import default color as its
                            ' first color entry.
                            vobj = New VOBJClasses.Objects.VOBJ
                            vobj.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
                            vobj.FX = "Vector"
                            ' The number comes from the count of objects saved so far, so dropped
                            ' geometries leave no gap in names such as "house1" and "house2".
                            vobj.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & m_VOBJList.Count + 1
                            ' c3 goes back to the import default, so a material color from the
                            ' previous geometry does not carry over.
                            c3 = New VOBJClasses.Objects.VColor(1, Def.Color, "")
                            c3.Alpha = Def.Alpha
                            vobj.Colors.AddByRef(c3)

                            xMesh = xGeomertry.ChildNodes.Item(x)
                            If xMesh.Name = "geometry" Then
                                Try
                                    ' A missing name attribute gives Nothing from GetNamedItem,
                                    ' and reading .Value then throws; the catch leaves the name
                                    ' empty.
                                    sGeomertryName = xMesh.Attributes.GetNamedItem("name").Value
                                Catch ex As Exception
                                    sGeomertryName = ""
                                End Try
                            End If
                            If xMesh.HasChildNodes = True Then
                                ' The <mesh> child is taken, whatever comes before it (e.g. an
                                ' <asset>); a geometry without one is skipped.
                                If xMesh.Item("mesh") IsNot Nothing Then xMesh = xMesh.Item("mesh")
                                ' A geometry whose child is not a mesh (for example convex_mesh)
                                ' fails this test and gets no points.
                                If xMesh.Name = "mesh" Then
                                    ' Zugriff auf die notwendigen Informationen
                                    For z As Integer = 0 To xMesh.ChildNodes.Count - 1
                                        Application.DoEvents()
                                        xSearchNode = xMesh.ChildNodes.Item(z)
                                        ' For triangles the face size is fixed at 3; a polylist
                                        ' leaves iNormalID at 0 and takes its face sizes from
                                        ' vcount instead.
                                        If xSearchNode.Name = "triangles" Or xSearchNode.Name = "polylist" Then
                                            If xSearchNode.Name = "triangles" Then iNormalID = 3
                                            iPointCount = CInt(xSearchNode.Attributes.GetNamedItem("count").Value)
                                            Try
                                                ' The material symbol links this primitive to an
                                                ' instance_material in the visual scene; without it,
                                                ' no material color is looked up.
                                                sLibMaterialID = xSearchNode.Attributes.GetNamedItem("material").Value
                                            Catch ex As Exception
                                                sLibMaterialID = ""
                                            End Try
                                            For p As Integer = 0 To xSearchNode.ChildNodes.Count - 1
                                                xPos = xSearchNode.ChildNodes.Item(p)
                                                If xPos.Name = "input" Then
                                                    ' Each input child adds one slot to the group of
                                                    ' indices per corner, and the total is used below as
                                                    ' the stride through <p>; VERTEX at offset 0 plus
                                                    ' NORMAL at offset 1 gives stride 2.
                                                    iPointdataCount += 1
                                                    If xPos.Attributes.GetNamedItem("semantic").Value = "VERTEX" Then
                                                        ' Slot of the vertex index inside each stride group.
                                                        iVertexOffset = CInt(xPos.Attributes.GetNamedItem("offset").Value)
                                                    End If
                                                End If
                                                If xPos.Name = "p" Then
                                                    sp = xPos.InnerText
                                                End If

                                                If xPos.Name = "vcount" Then
                                                    sn = xPos.InnerText
                                                End If
                                            Next
                                        End If
                                        ' The vertices element points to the source that holds the
                                        ' positions.
                                        If xSearchNode.Name = "vertices" Then
                                            For p As Integer = 0 To xSearchNode.ChildNodes.Count - 1
                                                xPos = xSearchNode.ChildNodes.Item(p)
                                                If xPos.Name = "input" Then
                                                    If xPos.Attributes.GetNamedItem("semantic").Value = "POSITION" Then
                                                        sGeomertryID = xPos.Attributes.GetNamedItem("source").Value
                                                        'kommt immer mit '#' zu beginn
                                                        sGeomertryID = Right(sGeomertryID, sGeomertryID.Length - 1)
                                                    End If
                                                End If
                                            Next
                                        End If
                                        ' Once both the position source and an index list are
                                        ' known, the remaining children of the mesh are not read.
                                        If sGeomertryID <> "" And sp <> "" Then Exit For
                                    Next
                                    Application.DoEvents()
                                    ' A second pass over the mesh finds the source whose id
                                    ' matches the POSITION reference without its '#'.
                                    If sGeomertryID <> "" And sp <> "" Then
                                        For p As Integer = 0 To xMesh.ChildNodes.Count - 1
                                            xSearchNode = xMesh.ChildNodes.Item(p)
                                            If xSearchNode.Name = "source" Then
                                                If xSearchNode.Attributes.GetNamedItem("id").Value = sGeomertryID Then
                                                    For k As Integer = 0 To xSearchNode.ChildNodes.Count - 1
                                                        xPos = xSearchNode.ChildNodes.Item(k)
                                                        If xPos.Name = "float_array" Then
                                                            ' The count attribute, not the number of tokens,
                                                            ' bounds the vertex loop further down.
                                                            iFloatCount = CInt(xPos.Attributes.GetNamedItem("count").Value)
                                                            sFloatArray = xPos.InnerText
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                            End If
                                            ' Stops at the first matching source that yields a
                                            ' non-empty float_array.
                                            If sFloatArray <> "" Then Exit For
                                        Next
                                    End If
                                    Application.DoEvents()
                                    ' The material chain runs only for meshes that produced both
                                    ' positions and indices; each of its three walks supplies the
                                    ' ID that the next one searches for.
                                    If sFloatArray <> "" And sp <> "" Then
                                        If sLibMaterialID <> "" And xLibVisualScenes IsNot Nothing Then
                                            'sLibMaterialInstanceEffectID
                                            Dim st As New Stack(Of XmlNode)
                                            Dim xn As XmlNode
                                            Dim xnl As XmlNodeList
                                            st.Push(xLibVisualScenes)
                                            While st.Count > 0
                                                xSearchNode = st.Pop
                                                If xSearchNode.HasChildNodes = True Then
                                                    xnl = xSearchNode.ChildNodes
                                                    For Each xn In xnl
                                                        If xn.HasChildNodes = True Then
                                                            st.Push(xn)
                                                        End If
                                                        If xn.Name = "instance_material" Then
                                                            If xn.Attributes.GetNamedItem("symbol").Value = sLibMaterialID Then
                                                                Try
                                                                    ' The target is a reference such as "#mat1";
                                                                    ' dropping the first character gives the material
                                                                    ' id, and the catch covers a missing attribute.
                                                                    sLibMaterialInstanceEffectID = xn.Attributes.GetNamedItem("target").Value
                                                                    sLibMaterialInstanceEffectID = Right(sLibMaterialInstanceEffectID, sLibMaterialInstanceEffectID.Length - 1)
                                                                Catch ex As Exception
                                                                    sLibMaterialInstanceEffectID = ""
                                                                End Try
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            End While
                                        End If
                                        Application.DoEvents()
                                        ' Second hop: from the material id to the url of its
                                        ' instance_effect.
                                        If sLibMaterialInstanceEffectID <> "" And xLibMaterials IsNot Nothing Then
                                            Dim st As New Stack(Of XmlNode)
                                            Dim xn As XmlNode
                                            Dim xnl As XmlNodeList
                                            st.Push(xLibMaterials)
                                            While st.Count > 0
                                                xSearchNode = st.Pop
                                                If xSearchNode.HasChildNodes = True Then
                                                    xnl = xSearchNode.ChildNodes
                                                    For Each xn In xnl
                                                        If xn.HasChildNodes = True Then
                                                            st.Push(xn)
                                                        End If
                                                        If xn.Name = "material" Then
                                                            If xn.Attributes.GetNamedItem("id").Value = sLibMaterialInstanceEffectID Then
                                                                ' xn is reused for the material's children; the For
                                                                ' Each keeps its own enumerator, so the outer walk
                                                                ' still moves on to the next sibling.
                                                                Dim xMaterial As XmlNode = xn
                                                                For p As Integer = 0 To xMaterial.ChildNodes.Count - 1
                                                                    xn = xMaterial.ChildNodes.Item(p)
                                                                    If xn.Name = "instance_effect" Then
                                                                        Try
                                                                            sLibEffectID = xn.Attributes.GetNamedItem("url").Value
                                                                            ' Drops the leading '#' of the url to get the effect
                                                                            ' id.
                                                                            sLibEffectID = Right(sLibEffectID, sLibEffectID.Length - 1)
                                                                        Catch ex As Exception
                                                                            sLibEffectID = ""
                                                                        End Try
                                                                    End If
                                                                Next
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            End While
                                        End If
                                        Application.DoEvents()
                                        ' Third hop: from the effect id to the color values in its
                                        ' profile_COMMON technique.
                                        If sLibEffectID <> "" And xLibEffects IsNot Nothing Then
                                            Dim st As New Stack(Of XmlNode)
                                            Dim xn As XmlNode
                                            Dim xnl As XmlNodeList
                                            st.Push(xLibEffects)
                                            While st.Count > 0
                                                xSearchNode = st.Pop
                                                If xSearchNode.HasChildNodes = True Then
                                                    xnl = xSearchNode.ChildNodes
                                                    For Each xn In xnl
                                                        If xn.HasChildNodes = True Then
                                                            st.Push(xn)
                                                        End If
                                                        If xn.Name = "effect" Then
                                                            If xn.Attributes.GetNamedItem("id").Value = sLibEffectID Then
                                                                Dim xEffect As XmlNode = xn
                                                                For p As Integer = 0 To xEffect.ChildNodes.Count - 1
                                                                    xn = xEffect.ChildNodes.Item(p)
                                                                    If xn.Name = "profile_COMMON" Then
                                                                        For i As Integer = 0 To xn.ChildNodes.Count - 1
                                                                            xPos = xn.ChildNodes.Item(i)
                                                                            If xPos.Name = "technique" Then
                                                                                For ii As Integer = 0 To xPos.ChildNodes.Count - 1
                                                                                    ' Only blinn and lambert shading are read; other
                                                                                    ' shading elements leave the material strings empty
                                                                                    ' and the default color in place.
                                                                                    If xPos.ChildNodes.Item(ii).Name = "blinn" Or xPos.ChildNodes.Item(ii).Name = "lambert" Then
                                                                                        For l As Integer = 0 To xPos.ChildNodes.Item(ii).ChildNodes.Count - 1
                                                                                            If xPos.ChildNodes.Item(ii).ChildNodes.Item(l).Name = "diffuse" Or xPos.ChildNodes.Item(ii).ChildNodes.Item(l).Name = "transparency" Or xPos.ChildNodes.Item(ii).ChildNodes.Item(l).Name = "transparent" Then
                                                                                                If xPos.ChildNodes.Item(ii).ChildNodes.Item(l).Name = "diffuse" Then
                                                                                                    ' The first child of diffuse must be a color
                                                                                                    ' element; a texture in that position leaves
                                                                                                    ' sFloatDiffuse empty.
                                                                                                    If xPos.ChildNodes.Item(ii).ChildNodes.Item(l).ChildNodes.Item(0).Name = "color" Then
                                                                                                        sFloatDiffuse = xPos.ChildNodes.Item(ii).ChildNodes.Item(l).ChildNodes.Item(0).InnerText
                                                                                                    End If
                                                                                                End If
                                                                                                If xPos.ChildNodes.Item(ii).ChildNodes.Item(l).Name = "transparency" Then
                                                                                                    If xPos.ChildNodes.Item(ii).ChildNodes.Item(l).ChildNodes.Item(0).Name = "float" Then
                                                                                                        ' The single float is later multiplied by 255 to
                                                                                                        ' give the alpha.
                                                                                                        sFloatTransparentExt = xPos.ChildNodes.Item(ii).ChildNodes.Item(l).ChildNodes.Item(0).InnerText
                                                                                                    End If
                                                                                                End If
                                                                                                If xPos.ChildNodes.Item(ii).ChildNodes.Item(l).Name = "transparent" Then
                                                                                                    If xPos.ChildNodes.Item(ii).ChildNodes.Item(l).ChildNodes.Item(0).Name = "color" Then
                                                                                                        sFloatTransparent = xPos.ChildNodes.Item(ii).ChildNodes.Item(l).ChildNodes.Item(0).InnerText
                                                                                                    End If
                                                                                                End If
                                                                                            End If
                                                                                        Next
                                                                                    End If
                                                                                Next
                                                                            End If
                                                                        Next
                                                                    End If
                                                                Next
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            End While
                                        End If
                                    End If
                                End If
                            End If
                            Application.DoEvents()
                            ' When both colors are present, the transparent tokens overwrite the
                            ' diffuse ones in sFarben, so the transparent values are the ones
                            ' used.
                            If sFloatDiffuse <> "" Or sFloatTransparent <> "" Then
                                If sFloatDiffuse <> "" Then sFarben = sFloatDiffuse.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
                                If sFloatTransparent <> "" Then sFarben = sFloatTransparent.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
                                ' Three tokens are read as R G B; for example, diffuse "0.8 0.2
                                ' 0.2" with transparency "0.5" gives alpha CInt(127.5) = 128. Any
                                ' count other than 3 or 4 adds no color, and polygons keep c3.
                                If UBound(sFarben) = 2 Then
                                    col1 = New VColor(1, 255, 255, 255, "")
                                    col1.dR = Double.Parse(sFarben(0), Globalization.CultureInfo.InvariantCulture)
                                    col1.dG = Double.Parse(sFarben(1), Globalization.CultureInfo.InvariantCulture)
                                    col1.dB = Double.Parse(sFarben(2), Globalization.CultureInfo.InvariantCulture)
                                    If sFloatTransparentExt <> "" Then
                                        col1.Alpha = CInt(Double.Parse(sFloatTransparentExt, Globalization.CultureInfo.InvariantCulture) * 255)
                                        c3.Alpha = col1.Alpha
                                    Else
                                        ' Without a transparency value, the alpha of the import
                                        ' default color is kept.
                                        col1.Alpha = c3.Alpha
                                    End If
                                    ' iColorID is still 0 after the reset, so the new entry gets
                                    ' ID 2, next to the default color added when the object was
                                    ' created.
                                    col1.ID(False) = iColorID + 2
                                    ' If the color count does not grow, AddByRef took no new
                                    ' entry; the entry returned by Colors.Find for col1 is used
                                    ' instead when its ID differs.
                                    cCurrentColor = vobj.ColorCount
                                    vobj.Colors.AddByRef(col1)
                                    c3 = col1
                                    If cCurrentColor = vobj.ColorCount Then
                                        col2 = New VColor(1, 255, 255, 255, "")
                                        col2 = vobj.Colors.Find(col1)
                                        If col2.ID(False) <> c3.ID(False) Then
                                            c3 = col2
                                        End If
                                    End If
                                End If
                                ' Four tokens: a diffuse color is read as R G B A with the alpha
                                ' scaled by 255, so "0.8 0.2 0.2 1" gives 255; a transparent color
                                ' takes its first token as an unscaled alpha and the next three as
                                ' R G B.
                                If UBound(sFarben) = 3 Then
                                    If sFloatDiffuse <> "" Then
                                        col1 = New VColor(1, 255, 255, 255, "")
                                        col1.dR = Double.Parse(sFarben(0), Globalization.CultureInfo.InvariantCulture)
                                        col1.dG = Double.Parse(sFarben(1), Globalization.CultureInfo.InvariantCulture)
                                        col1.dB = Double.Parse(sFarben(2), Globalization.CultureInfo.InvariantCulture)
                                        col1.Alpha = CInt(Double.Parse(sFarben(3), Globalization.CultureInfo.InvariantCulture) * 255)
                                    End If
                                    If sFloatTransparent <> "" Then
                                        ' Runs after the diffuse branch, so when both colors
                                        ' exist, its values replace col1.
                                        col1 = New VColor(1, 255, 255, 255, "")
                                        col1.dR = Double.Parse(sFarben(1), Globalization.CultureInfo.InvariantCulture)
                                        col1.dG = Double.Parse(sFarben(2), Globalization.CultureInfo.InvariantCulture)
                                        col1.dB = Double.Parse(sFarben(3), Globalization.CultureInfo.InvariantCulture)
                                        col1.Alpha = CInt(Double.Parse(sFarben(0), Globalization.CultureInfo.InvariantCulture))
                                    End If
                                    col1.ID(False) = iColorID + 2
                                    cCurrentColor = vobj.ColorCount
                                    vobj.Colors.AddByRef(col1)
                                    c3 = col1
                                    If cCurrentColor = vobj.ColorCount Then
                                        col2 = New VColor(1, 255, 255, 255, "")
                                        col2 = vobj.Colors.Find(col1)
                                        If col2.ID(False) <> c3.ID(False) Then
                                            c3 = col2
                                        End If
                                    End If
                                End If
                            End If
                            ' Vertices are appended in source order, and the indices in <p> are
                            ' later resolved against vobj.Points.
                            If sFloatArray <> "" Then
                                ' Tokens may be separated by any run of blanks and line breaks.
                                sCoords = sFloatArray.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
                                Dim v As VVertex
                                ' Steps over the floats three at a time; count 9 gives p = 0, 3, 6
                                ' and three vertices, and count 10 gives the same three, dropping
                                ' the leftover float.
                                For p As Integer = 0 To iFloatCount - 3 Step 3
                                    v = New VVertex(vobj.DataCount, Double.Parse(sCoords(p), Globalization.CultureInfo.InvariantCulture), Double.Parse(sCoords(p + 1), Globalization.CultureInfo.InvariantCulture), Double.Parse(sCoords(p + 2), Globalization.CultureInfo.InvariantCulture), "")
                                    vobj.Points.AddByRef(v)
                                    nPosCount += 1
                                Next
                            End If
                            If sn <> "" Then
                                ' vcount tokens give the corner count of each polygon, indexed by
                                ' polygon number.
                                sa = sn.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
                            End If
                            ' From here on, iNormalCount is the size of the current face and
                            ' iNormaldataCount is the number of corners collected so far.
                            iNormalCount = 0
                            iNormaldataCount = 0
                            If sp <> "" Then
                                sColors = sp.Split(New Char() {}, StringSplitOptions.RemoveEmptyEntries)
                                Dim sSpline As String = ""
                                Dim iVertexIndex As Integer
                                ' One pass per group of iPointdataCount tokens; with stride 2,
                                ' offset 0 and "0 0 1 1 2 2", p runs 0, 2, 4 and reads vertex
                                ' indices 0, 1, 2.
                                For p As Integer = 0 To sColors.Length - iPointdataCount Step iPointdataCount
                                    iNormaldataCount += 1
                                    iVertexIndex = CInt(sColors(p + iVertexOffset))
                                    If sn <> "" Then
                                        ' iPointID counts finished polygons, so it selects the
                                        ' vcount entry of the face being built; vcount "3 4" makes
                                        ' the first face 3 corners and the second 4.
                                        iNormalCount = CInt(sa(iPointID))
                                    Else
                                        iNormalCount = iNormalID
                                    End If
                                    ' Builds a comma list such as "0,1,2", with no comma after the
                                    ' last corner.
                                    If iNormaldataCount < iNormalCount Then sSpline &= CStr(iVertexIndex) & "," Else sSpline &= CStr(iVertexIndex)
                                    ' The face is complete and becomes a polygon; with a face size
                                    ' of 0, as for a polylist without vcount, this never matches
                                    ' and no polygon is made.
                                    If iNormaldataCount = iNormalCount Then
                                        Dim AP As New Anypolygon(sSpline, vobj.Points, False, 0, ",", "", Nothing)
                                        AP.Color = c3
                                        AP.Alpha = c3.Alpha
                                        ' iPointID serves both as the polygon ID and as the vcount
                                        ' index for the next face.
                                        AP.ID = iPointID
                                        iPointID += 1
                                        vobj.AnyPolygons.AddByRef(AP)
                                        sSpline = ""
                                        iNormaldataCount = 0
                                    End If

                                Next
                            End If
                            Application.DoEvents()
                        Next
                    End If
                End If
                ' Saves the object of the last geometry, which the save at the top of the loop
                ' never reaches.
                If nPosCount > 0 And iPointID > 0 Then
                    If vobj.Name = "" Then vobj.Name = Path.GetFileNameWithoutExtension(Def.ImportFileName) & m_VOBJList.Count + 1
                    m_VOBJList.Add(vobj)
                End If
            Next
            ' A parse that yields nothing still returns the empty list, with an info message,
            ' whereas unrecognised data returns Nothing.
            If m_VOBJList.Count > 0 Then
                ' The base class receives the list and the defaults, post-processes them, and its
                ' VOBJList becomes the result.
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
        Return m_VOBJList
    End Function
    
    ''' <summary>
    ''' Recursive pre-order search that returns the first descendant of Current (not Current itself)
    ''' whose Name matches sName exactly, testing each child before its subtree. It returns Nothing
    ''' when there is no match or when Current is Nothing, since TypeOf is False for Nothing.
    ''' </summary>
    Public Function FindeSubNode(ByVal Current As XmlNode, ByVal sName As String) As XmlNode
        If TypeOf Current Is XmlNode Then
            For Each xn2 As XmlNode In Current.ChildNodes
                If xn2.Name = sName Then Return xn2
                Dim xFound As XmlNode = FindeSubNode(xn2, sName)
                If xFound IsNot Nothing Then Return xFound
            Next
        End If
        Return Nothing
    End Function

End Class
End Namespace
