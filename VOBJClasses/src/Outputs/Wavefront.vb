' Converts a polygon list into two Wavefront texts: an .obj mesh returned by Mesh and a matching
' material library returned by Material. Generate sorts the polygons by material and walks them
' once. Each run of equal-material polygons becomes a group: its v lines go into m_Mesh as their
' points are first met, while its face lines build up in sPolyDefs. NewMatGroup closes a group by
' writing the material, the usemtl line and the buffered faces, then clears the per-group state.
' Vertex numbers keep counting across groups, but a point used by two groups is written once in
' each.
Imports System.Windows.Forms
Imports ComponentModel = System.ComponentModel
Imports VOBJClasses.Base
Imports VOBJClasses.Objects
Imports VOBJClasses.Lists
Namespace Outputs

    ''' <summary>Wavefront exporter module</summary>
    ''' <remarks>This Wavefront exporter module will export the collection of Points, Polygons in the State/Sector to a Wavefront .obj file written in ASCII mode.  Materials are also written by this object so that objects take advantage of layering.</remarks>
    <Serializable()> _
    Public Class Wavefront
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Polygons As Lists.PolyList = Nothing   ' The polygons collection corresponding to the exported file
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Points As Lists.PointList = Nothing   ' The points associated withe the above polygons.
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Count As Integer = 0
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Material As New List(Of String)
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Mesh As New List(Of String)
        Private m_objectname As String
        ''' <summary>
        ''' Number of materials written so far; it supplies the N in mymaterialN and in the group
        ''' names.
        ''' </summary>
        Private matcnt As Integer = 0
        ''' <summary>
        ''' Last OBJ vertex number handed out. NewMatGroup never resets it, so numbers stay unique
        ''' over the whole file, as OBJ's file-wide numbering requires.
        ''' </summary>
        Private iVertexCounter As Integer = 0
        ''' <summary>
        ''' Face lines of the current group, held back until NewMatGroup writes them after that
        ''' group's usemtl line.
        ''' </summary>
        Private sPolyDefs As String = ""
        Private iFC As Integer = 0 ' Vertex Counter
        Private iPC As Integer = 0 ' Polygon Counter
        ''' <summary>
        ''' Indexed by position in the point list. A value of 0 means the point has no v line in the
        ''' current group yet; any other value is the 1-based OBJ vertex number it was given.
        ''' </summary>
        Private PointLog() As Integer
        ''' <summary>
        ''' Polygon whose material the current group uses; each new item is compared with it to
        ''' detect a material change.
        ''' </summary>
        Private bx As Polygon
        Private item As Polygon


        ''' <summary>The Default Constructor</summary>
        Sub New()

            MyBase.New()
            If sysMessages Is Nothing Then
                sysMessages = New Support.Messages
            End If

        End Sub
        ''' <summary>Creates the exporter and generates the output</summary>
        ''' <param name="poly">The polygon list to be exported</param>
        ''' <param name="points">The point list to be used when exporting</param>
        Sub New(ByVal poly As PolyList, ByVal points As PointList)
            Me.New()

            If sysMessages Is Nothing Then
                sysMessages = New Support.Messages
            End If

            Generate(poly, points)
        End Sub

        ''' <summary>The wavefront material data for the state</summary>
        ''' <returns>The material file data string</returns>
        Public ReadOnly Property Material() As String

            Get

                Dim retVal As String

                ' Until Generate has closed at least one group, this is just a newline.
                retVal = Join(m_Material.ToArray, vbNewLine) & vbNewLine

                Return retVal

            End Get
        End Property
        ''' <summary>The wavefront mesh data</summary>
        ''' <param name="matname">The name of the material file</param>
        ''' <param name="objectname">The object name used in the mesh export section</param>
        ''' <returns>The mesh definition string</returns>
        ''' <remarks>This property returns the .obj mesh data.  It is constructed when the Generate() method is executed.</remarks>
        Default Public ReadOnly Property Mesh(ByVal matname As String, ByVal objectname As String) As String
            Get
                Dim retVal As String
                ' The object name is stored in m_objectname. The joined lines are prefixed with a
                ' comment, an mtllib line holding matname in lower case, and an o line.
                m_objectname = objectname

                retVal = Replace(Join(m_Mesh.ToArray, vbNewLine), "%MyObject%", objectname, , , CompareMethod.Text)
                retVal = "#Produced by VOBJ Tool by Sample Author" & vbNewLine & "mtllib " & LCase(matname) & vbNewLine & vbNewLine & "o " & objectname & vbNewLine & vbNewLine & retVal

                Return retVal & vbNewLine
            End Get
        End Property

        ''' <summary>Generate both the Material file and the Mesh file</summary>
        ''' <param name="poly">The PolyList collection</param>
        ''' <param name="points">The PointList collection</param>
        Public Sub Generate(ByVal poly As PolyList, ByVal points As PointList)
            Dim iX As Integer
            Dim xLoop As Integer

            m_Polygons = poly
            m_Points = points
            ' Sorting makes each material's polygons contiguous, which the single pass below
            ' relies on to close a group when the material changes.
            m_Polygons.Sort(New PolyList.PolygonMaterialComparer)

            Application.DoEvents()
            ' One slot per point; an empty point list gives ReDim(-1), an empty array.
            ReDim PointLog(m_Points.Count - 1)
            For iX = 0 To m_Points.Count - 1
                PointLog(iX) = 0
                Application.DoEvents()
            Next
            m_Mesh.Clear()
            m_Material.Clear()
            matcnt = 0 ' Material library count
            iVertexCounter = 0   ' Vertex Counter
            sPolyDefs = ""

            iFC = 0 ' Vertex Counter
            iPC = 0 ' Polygon Counter

            bx = New Polygon(0, 0, 0, 0, 0, 1, 255, 10, "")
            bx.Color.ID(False) = 99
            sysMessages.AddDebug("Wavefront Output -----------------")

            ' Only the first group line is written here; NewMatGroup writes each later one after
            ' it closes a group.
            m_Mesh.Add("g %MyObject%_m" & matcnt.ToString)
            sysMessages.AddDebug("m_Polygons.Count - 1=" & m_Polygons.Count - 1)

            For xLoop = 0 To m_Polygons.Count - 1
                item = m_Polygons.Item(xLoop)
                If xLoop = 0 Then
                    bx = item
                End If
                sysMessages.AddDebug("xLoop=" & xLoop)
                ' On a material change, the group built so far is closed using the previous
                ' polygon, whose color it carries, before the current polygon starts the next
                ' group.
                If (Not (New PolyList.PolygonMaterialComparer).Equals(bx, item)) Then
                    NewMatGroup(xLoop - 1, m_Polygons(xLoop - 1))
                    bx = item
                End If

                If PointLog(item.P1) = 0 Then
                    m_Mesh.Add("v " & item.P1V.X.ToString("N", nfi8) & " " & item.P1V.Y.ToString("N", nfi8) & " " & item.P1V.Z.ToString("N", nfi8))
                    iFC = iFC + 1 ' Vertex Counter
                    iVertexCounter += 1
                    PointLog(item.P1) = iVertexCounter
                    sPolyDefs = sPolyDefs & "f " & iVertexCounter & " "
                Else
                    sPolyDefs = sPolyDefs & "f " & PointLog(item.P1) & " "
                End If

                If PointLog(item.P2) = 0 Then
                    m_Mesh.Add("v " & item.P2V.X.ToString("N", nfi8) & " " & item.P2V.Y.ToString("N", nfi8) & " " & item.P2V.Z.ToString("N", nfi8))
                    iFC = iFC + 1 ' Vertex Counter
                    iVertexCounter += 1
                    PointLog(item.P2) = iVertexCounter
                    sPolyDefs = sPolyDefs & iVertexCounter & " "
                Else
                    sPolyDefs = sPolyDefs & PointLog(item.P2) & " "
                End If

                If PointLog(item.P3) = 0 Then
                    m_Mesh.Add("v " & item.P3V.X.ToString("N", nfi8) & " " & item.P3V.Y.ToString("N", nfi8) & " " & item.P3V.Z.ToString("N", nfi8))
                    iFC = iFC + 1 ' Vertex Counter
                    iVertexCounter += 1
                    PointLog(item.P3) = iVertexCounter

                    ' When P1 equals P4 the polygon is a triangle, so the face line ends after the
                    ' third corner.
                    If (item.P1 <> item.P4) Then
                        sPolyDefs = sPolyDefs & iVertexCounter & " "
                    Else
                        sPolyDefs = sPolyDefs & iVertexCounter & vbNewLine

                    End If
                Else
                    If item.P1 <> item.P4 Then
                        sPolyDefs = sPolyDefs & PointLog(item.P3) & " "
                    Else
                        sPolyDefs = sPolyDefs & PointLog(item.P3) & vbNewLine
                    End If

                End If


                ' Only a quad writes a fourth corner and ends its face line there.
                If item.P1 <> item.P4 Then
                    If PointLog(item.P4) = 0 Then
                        m_Mesh.Add("v " & item.P4V.X.ToString("N", nfi8) & " " & item.P4V.Y.ToString("N", nfi8) & " " & item.P4V.Z.ToString("N", nfi8))
                        iFC = iFC + 1 ' Vertex Counter
                        iVertexCounter += 1

                        PointLog(item.P4) = iVertexCounter
                        sPolyDefs = sPolyDefs & iVertexCounter & vbNewLine
                    Else
                        sPolyDefs = sPolyDefs & PointLog(item.P4) & vbNewLine
                    End If
                End If

                iPC = iPC + 1    ' Polygon Counter
                ' The last polygon closes the final group; NewMatGroup then opens no further
                ' group, because xLoop is the last index.
                If xLoop = m_Polygons.Count - 1 Then
                    NewMatGroup(xLoop, m_Polygons(xLoop))
                End If

                Application.DoEvents()
            Next

        End Sub
        ''' <summary>
        ''' Closes the current group using item's color and alpha. It appends one material block to
        ''' m_Material, then writes to m_Mesh the group's vertex count, smoothing off, the usemtl
        ''' line and the buffered faces with their count. Finally it resets the per-group counters
        ''' and PointLog; clearing PointLog is what makes a shared point be written again in the
        ''' next group.
        ''' </summary>
        Private Sub NewMatGroup(ByVal xLoop As Integer, ByVal item As Polygon)
            Dim iX As Integer
            sysMessages.AddDebug("")
            sysMessages.AddDebug("New Material!")
            sysMessages.AddDebug("")

            ' The header comment goes only before the first material.
            If matcnt = 0 Then
                m_Material.Add("# Exported from VOBJ Tool by Sample Author")
            End If
            matcnt += 1 ' increment counter
            m_Material.Add("newmtl mymaterial" & matcnt.ToString)
            m_Material.Add("illum 2")
            m_Material.Add("Ka " & item.Color.dR.ToString("N", nfi6) & " " & item.Color.dG.ToString("N", nfi6) & " " & item.Color.dB.ToString("N", nfi6))
            m_Material.Add("Kd " & item.Color.dR.ToString("N", nfi6) & " " & item.Color.dG.ToString("N", nfi6) & " " & item.Color.dB.ToString("N", nfi6))
            m_Material.Add("Ks 1.000000 1.000000 1.000000")
            m_Material.Add("Ke 0.000000 0.000000 0.000000")
            ' Ns scales alpha to 0..10 and d to 0..1: Alpha 255 gives Ns 10 and d 1, and Alpha 51
            ' gives Ns 2 and d 0.2.
            m_Material.Add("Ns " & ((item.Alpha / 255) * 10).ToString("N", nfi6))
            m_Material.Add("d " & ((item.Alpha / 255)).ToString("N", nfi6))

            m_Material.Add("")

            m_Mesh.Add("# " & iFC & " vertices")
            m_Mesh.Add("")
            m_Mesh.Add("s off")

            m_Mesh.Add("")
            m_Mesh.Add("usemtl mymaterial" & matcnt.ToString)
            m_Mesh.Add("")

            sPolyDefs = sPolyDefs & "# " & iPC & " faces"
            m_Mesh.Add(sPolyDefs)
            sPolyDefs = ""
            iFC = 0
            iPC = 0
            For iX = 0 To m_Points.Count - 1
                PointLog(iX) = 0
            Next

            bx = item

            m_Mesh.Add("")
            ' A new group line is opened only when more polygons follow; its suffix is the number
            ' of materials written so far.
            If xLoop <> m_Polygons.Count - 1 Then
                m_Mesh.Add("g %MyObject%m" & matcnt.ToString)
                m_Mesh.Add("")
            End If
        End Sub
        ''' <summary>
        ''' Rounds val to prec decimal places by scaling with 10^prec, rounding to an Integer and
        ''' dividing back. Math.Round sends halves to the even neighbour, so RoundVal(1.23456, 2) is
        ''' 1.23 and RoundVal(0.125, 2) is 0.12. A scaled value outside the Integer range raises an
        ''' OverflowException when it is assigned to rv.
        ''' </summary>
        Private Function RoundVal(ByVal val As Double, ByVal prec As Integer) As Double
            Dim rv As Integer = 0
            Dim rd As Integer = 0
            Dim rVal As Double = 0

            rd = Math.Pow(10, prec)
            ' A negative prec makes 10^prec round to 0 when stored in the Integer rd, so rd falls
            ' back to 1 and no scaling is done.
            If rd = 0 Then
                rd = 1
            End If
            rv = Math.Round(val * rd, 0)

            rVal = rv.ToString / rd

            Return rVal

        End Function


        ''' <summary>
        ''' Writes every point of the point list as a v line first, then one face per polygon using
        ''' the original point indices, opening a material and a group at each material change. It
        ''' always writes four indices per face and does not clear m_Mesh or m_Material beforehand.
        ''' </summary>
        Private Sub GenerateOld(ByVal poly As PolyList, ByVal points As PointList)

            Dim xLoop As Integer
            Dim vv As VVertex

            m_Polygons = poly
            m_Points = points

            m_Polygons.Sort(New PolyList.PolygonMaterialComparer)

            Dim bx As Polygon
            Dim item As Polygon
            Dim matcount As Integer = 0

            m_Mesh.Add("#" & m_Points.Count & " vertices, " & m_Polygons.Count & " faces")

            For xLoop = 0 To m_Points.Count - 1
                vv = m_Points.Item(xLoop, False)
                m_Mesh.Add("v " & vv.X.ToString & " " & vv.Y.ToString & " " & vv.Z.ToString)
            Next

            ' bx starts as a placeholder, so the comparer alone decides whether the first polygon
            ' opens a group.
            bx = New Polygon(0, 0, 0, 0, 0, 1, 255, 10, "")

            bx.Color.ID(False) = 99
            sysMessages.AddDebug("Wavefront Output -----------------")

            For xLoop = 0 To m_Polygons.Count - 1
                item = m_Polygons.Item(xLoop)
                If (Not (New PolyList.PolygonMaterialComparer).Equals(bx, item)) Then
                    sysMessages.AddDebug("")
                    sysMessages.AddDebug("New Material!")
                    sysMessages.AddDebug("")
                    m_Material.Add("# Exported from VOBJ Tool by Sample Author")
                    m_Material.Add("newmtl mat" & matcount.ToString)
                    m_Material.Add("Ns " & Math.Round(item.Alpha / 255, 1).ToString)
                    m_Material.Add("d 1.0")
                    m_Material.Add("illum 2")
                    m_Material.Add("Kd " & Math.Round(item.Color.dR, 2).ToString & " " & Math.Round(item.Color.dG, 2).ToString & " " & Math.Round(item.Color.dB, 2).ToString)
                    m_Material.Add("Ka 1.0 1.0 1.0")
                    m_Material.Add("Ks 1.0 1.0 1.0")
                    m_Material.Add("Ke 0.0 0.0 0.0")
                    m_Material.Add("")

                    m_Mesh.Add("g %MyObject%_m" & matcount.ToString)
                    m_Mesh.Add("")
                    m_Mesh.Add("usemtl mat" & matcount.ToString)
                    m_Mesh.Add("")
                    bx = item

                    matcount += 1 ' increment counter

                End If
                sysMessages.AddDebug(item.VOBJPolyDef(True))
                ' OBJ vertex numbers are 1-based, hence the +1 on each zero-based point index.
                m_Mesh.Add("f " & (item.P1 + 1).ToString & " " & (item.P2 + 1).ToString & " " & (item.P3 + 1).ToString & " " & (item.P4 + 1).ToString)

            Next

        End Sub

    End Class

End Namespace
