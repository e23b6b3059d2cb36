' Converts a polygon list and a point list into three mesh outputs: a binary little-endian PLY
' byte array, a text model script built from ModelBegin and ClumpBegin blocks, and a VRML 1.0 text
' scene. Each class keeps its inputs, and Generate rebuilds the output from scratch, whether
' called directly or from the constructor that takes the lists; the default Mesh property then
' returns the result. The two text writers first sort the polygons with PolygonMaterialComparer,
' so that polygons with equal material sit next to each other, and they write a %MyObject%
' placeholder that Mesh fills in. In all three formats, a polygon whose P4 equals its P1 is
' written as a triangle, and any other polygon as a quad.
Option Compare Text
Option Explicit On

Imports System.ComponentModel
Imports System.Drawing
Imports VOBJClasses.Support

Namespace Outputs
    ''' <summary>
    ''' A PLY file format
    ''' </summary>
    <Serializable()> Public Class PolygonFileFormat_BIN

        ''' <summary>
        ''' These hold the lists passed to the last Generate call.
        ''' </summary>
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Polygons As Lists.PolyList = Nothing, m_Points As Lists.PointList = Nothing
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Count As Integer = 0
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Mesh As New List(Of String)

        Public Sub New()
            If sysMessages Is Nothing Then sysMessages = New Support.Messages
        End Sub
        ''' <summary>
        ''' The object name is written into a header comment while Generate runs, so it is fixed
        ''' before Mesh is ever read.
        ''' </summary>
        Public Sub New(ByVal poly As Lists.PolyList, ByVal points As Lists.PointList, Optional ByVal EdgeCount As Integer = 0, Optional ByVal objectname As String = "object")
            Me.New()
            If sysMessages Is Nothing Then sysMessages = New Support.Messages
            Generate(poly, points, objectname)
        End Sub
        ''' <summary>
        ''' Returns the bytes built by the last Generate call and ignores its argument. Before any
        ''' Generate call, bte is still Nothing.
        ''' </summary>
        Default Public ReadOnly Property Mesh(ByVal objectname As String) As Byte()
            Get
                Return bte
            End Get
        End Property
        Dim bte() As Byte

        Public Sub Generate(ByVal poly As Lists.PolyList, ByVal points As Lists.PointList, Optional ByVal objectname As String = "object")
            m_Polygons = poly
            m_Points = points

            ' bteb is a one-byte buffer for a face's vertex count, and btec holds the four RGBA
            ' colour bytes. Both are refilled for every face.
            Dim buff As String = "", bteb(0) As Byte, btec(3) As Byte
            ReDim btec(3) : ReDim bteb(0)

            ' Each header line ends with LF. The bytes appended below must follow the declared
            ' layout exactly: three float32 values per vertex, then for each face a uint8 count,
            ' its int32 indices and four uchar colour bytes.
            buff = "ply" & vbLf
            buff &= "format binary_little_endian 1.0" & vbLf
            buff &= "comment " & objectname & vbLf
            buff &= "comment Generated via VOBJLib by Jane Doe" & vbLf
            buff &= "element vertex " & m_Points.Count & vbLf
            buff &= "property float32 x" & vbLf
            buff &= "property float32 y" & vbLf
            buff &= "property float32 z" & vbLf
            buff &= "element face " & m_Polygons.Count & vbLf
            buff &= "property list uint8 int32 vertex_indices" & vbLf
            buff &= "property uchar red" & vbLf
            buff &= "property uchar green" & vbLf
            buff &= "property uchar blue" & vbLf
            buff &= "property uchar alpha" & vbLf
            buff &= "end_header" & vbLf
            ' The header becomes the start of bte as ASCII bytes, and the binary body is appended
            ' after it.
            bte = StringFn.StrToByteArray(buff, "ascii")
            ' DoEvents lets the Windows Forms message loop run while a long conversion is in
            ' progress.
            Windows.Forms.Application.DoEvents()

            ' Vertices are written in point-list order, so the vertex at position c in the file is
            ' the one that face indices refer to as c.
            For c As Integer = 0 To m_Points.Count - 1
                Dim v As Objects.VVertex = m_Points(c, False)
                ' Each coordinate is narrowed to Single, converted to hex, flipped and turned back
                ' into bytes. X, Y and Z together add twelve bytes per vertex.
                bte = StringFn.MergeByteArrays(bte, StringFn.HexStringToByteArray(StringFn.FlipHex(StringFn.ConvertSingleToHex(CSng(v.X)))))
                bte = StringFn.MergeByteArrays(bte, StringFn.HexStringToByteArray(StringFn.FlipHex(StringFn.ConvertSingleToHex(CSng(v.Y)))))
                bte = StringFn.MergeByteArrays(bte, StringFn.HexStringToByteArray(StringFn.FlipHex(StringFn.ConvertSingleToHex(CSng(v.Z)))))
                Windows.Forms.Application.DoEvents()
            Next

            For c As Integer = 0 To m_Polygons.Count - 1
                Dim v As Objects.Polygon = m_Polygons(c)
                ' CByte raises an overflow for any channel outside 0–255.
                btec(0) = CByte(v.Color.R)
                btec(1) = CByte(v.Color.G)
                btec(2) = CByte(v.Color.B)
                btec(3) = CByte(v.Alpha)
                ' For example, a face with P1 = P4 = 5 writes the count byte 3 followed only by
                ' P1, P2 and P3. The repeated fourth corner is left out.
                If v.P1 = v.P4 Then
                    bteb(0) = 3
                    bte = StringFn.MergeByteArrays(bte, bteb)
                    bte = StringFn.MergeByteArrays(bte, StringFn.HexStringToByteArray(StringFn.Dec2ChunkSize(v.P1)))
                    bte = StringFn.MergeByteArrays(bte, StringFn.HexStringToByteArray(StringFn.Dec2ChunkSize(v.P2)))
                    bte = StringFn.MergeByteArrays(bte, StringFn.HexStringToByteArray(StringFn.Dec2ChunkSize(v.P3)))
                Else
                    bteb(0) = 4
                    bte = StringFn.MergeByteArrays(bte, bteb)
                    bte = StringFn.MergeByteArrays(bte, StringFn.HexStringToByteArray(StringFn.Dec2ChunkSize(v.P1)))
                    bte = StringFn.MergeByteArrays(bte, StringFn.HexStringToByteArray(StringFn.Dec2ChunkSize(v.P2)))
                    bte = StringFn.MergeByteArrays(bte, StringFn.HexStringToByteArray(StringFn.Dec2ChunkSize(v.P3)))
                    bte = StringFn.MergeByteArrays(bte, StringFn.HexStringToByteArray(StringFn.Dec2ChunkSize(v.P4)))
                End If
                ' The colour bytes come after the indices, in the header's red, green, blue, alpha
                ' order.
                bte = StringFn.MergeByteArrays(bte, btec)
                Windows.Forms.Application.DoEvents()
            Next
        End Sub
    End Class

    <Serializable()> _
    Public Class Renderware
        ''' <summary>
        ''' Get the Mesh code of the object [internal datas]
        ''' </summary>
        Default Public ReadOnly Property Mesh(ByVal objectname As String) As String
            Get
                ' The lines are joined with vbNewLine, and the placeholder is filled with the
                ' given name. One Generate result can therefore be read under several object
                ' names.
                Dim b As String = Replace(Join(m_Mesh.ToArray(), vbNewLine), "%MyObject%", objectname)
                Return b & vbNewLine
            End Get
        End Property
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Polygons As Lists.PolyList = Nothing, m_Points As Lists.PointList = Nothing
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Count As Integer = 0
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Mesh As New List(Of String)

        Public Sub New()
            If sysMessages Is Nothing Then sysMessages = New Support.Messages
        End Sub
        Public Sub New(ByVal poly As Lists.PolyList, ByVal points As Lists.PointList)
            Me.New()
            If sysMessages Is Nothing Then sysMessages = New Support.Messages
            Generate(poly, points)
        End Sub

        ''' <summary>
        ''' The vertices come first, with 1-based numbering, followed by the faces, grouped so that
        ''' each run of equal material sits between one MaterialBegin and MaterialEnd pair.
        ''' </summary>
        Public Sub Generate(ByVal poly As Lists.PolyList, ByVal points As Lists.PointList)
            m_Polygons = poly
            m_Points = points
            ' Grouping below only compares each polygon with the one that opened the current
            ' group. Without this sort, polygons of one material that are not adjacent would each
            ' start a duplicate material block.
            m_Polygons.Sort(New Lists.PolyList.PolygonMaterialComparer)
            Windows.Forms.Application.DoEvents()
            ' ppb holds the polygon that opened the current material group.
            Dim pb As New Objects.Polygon(0, 0, 0, 0, 0, 1, 255, 10, ""), ppb As New Objects.Polygon(0, 0, 0, 0, 0, 1, 255, 10, "")
            Dim cng As Integer = 0


            ' Clearing the list lets Generate be called again without adding to the previous
            ' output.
            m_Mesh.Clear()
            m_Mesh.Add("#Produced by VOBJ Tool by Jane Doe")
            m_Mesh.Add("#Object name %MyObject%")
            m_Mesh.Add("ModelBegin")
            m_Mesh.Add("  ClumpBegin")
            m_Mesh.Add("    Surface 0.50000 0.60000 0.150000")
            m_Mesh.Add("    LightSampling Facet")
            m_Mesh.Add("    GeometrySampling Solid")
            m_Mesh.Add("    Texture Null")
            m_Mesh.Add("")
            m_Mesh.Add("#  Vertex Start")

            ' The k-th vertex line, counting from zero, is the one that faces refer to as k+1.
            For i As Integer = 0 To m_Points.Count - 1
                Dim v As Objects.VVertex, p As Integer = i
                v = m_Points(p, False)
                m_Mesh.Add("   Vertex " & v.X.ToString("N", nfi8) & " " & v.Y.ToString("N", nfi8) & " " & v.Z.ToString("N", nfi8))
                Windows.Forms.Application.DoEvents()
            Next

            m_Mesh.Add("")
            m_Mesh.Add("#  Polys Start")
            For i As Integer = 0 To m_Polygons.Count - 1
                pb = m_Polygons(i)
                ' For example, sorted materials A, A, B give MaterialBegin(A), two faces,
                ' MaterialEnd, then MaterialBegin(B) and one face. The final MaterialEnd is added
                ' after the loop.
                If Not New Lists.PolyList.PolygonMaterialComparer().Equals(ppb, pb) Or i = 0 Then
                    ' The first group has no earlier block to close.
                    If Not i = 0 Then m_Mesh.Add("   MaterialEnd")
                    m_Mesh.Add("")
                    m_Mesh.Add("#  New Material")
                    m_Mesh.Add("   MaterialBegin")
                    m_Mesh.Add("   Color " & pb.Color.dR.ToString("N", nfi8) & " " & pb.Color.dG.ToString("N", nfi8) & " " & pb.Color.dB.ToString("N", nfi8))
                    ' Opacity is the alpha scaled to 0–1: alpha 255 gives 1 and alpha 51 gives
                    ' 0.2.
                    m_Mesh.Add("   Opacity " & (pb.Alpha / 255).ToString("N", nfi8))
                    ppb = pb
                End If
                If pb.P1 = pb.P4 Then
                    ' Adding 1 converts zero-based indices to the 1-based numbering of the vertex
                    ' lines: corners 0, 1, 2 become "Triangle 1 2 3".
                    m_Mesh.Add("   Triangle " & (pb.P1 + 1).ToString & " " & (pb.P2 + 1).ToString & " " & (pb.P3 + 1).ToString)
                Else
                    m_Mesh.Add("   Quad " & (pb.P1 + 1).ToString & " " & (pb.P2 + 1).ToString & " " & (pb.P3 + 1).ToString & " " & (pb.P4 + 1).ToString)
                End If
                Windows.Forms.Application.DoEvents()
            Next
            m_Mesh.Add("   MaterialEnd")
            m_Mesh.Add("   ClumpEnd")
            m_Mesh.Add("ModelEnd")
            m_Mesh.Add("#Object End")
        End Sub
    End Class

    <Serializable()> _
   Public Class VRML
        ''' <summary>
        ''' A Clump is one material group. It holds that group's Material text lines, plus its own
        ''' point and polygon lists, so that each group gets a separate Coordinate3 block.
        ''' </summary>
        <Serializable()> <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private Structure Clump
            Public Mat As String
            Public Color As String
            Public Opac As String
            Public mp As Lists.PolyList
            Public md As Lists.PointList
        End Structure

        ''' <summary>
        ''' This is the number of clumps in use. They occupy slots 1 to m_ClumpsCount of m_Clumps,
        ''' and slot 0 is never filled.
        ''' </summary>
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_ClumpsCount As Integer = 0

        ''' <summary>
        ''' Get the Mesh code of the object [internal datas]
        ''' </summary>
        Default Public ReadOnly Property Mesh(ByVal objectname As String) As String
            Get
                Dim b As String = Replace(Join(m_Mesh.ToArray, vbNewLine), "%MyObject%", objectname)
                Return b & vbNewLine
            End Get
        End Property

        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Polygons As Lists.PolyList = Nothing, m_Points As Lists.PointList = Nothing
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Count As Integer = 0
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Mesh As New List(Of String)
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Clumps() As Clump

        Public Sub New()
            If sysMessages Is Nothing Then sysMessages = New Support.Messages

            m_ClumpsCount = 0
            ' At start only slot 0 exists, which is the unused one.
            ReDim m_Clumps(m_ClumpsCount)

        End Sub
        Public Sub New(ByVal poly As Lists.PolyList, ByVal points As Lists.PointList)
            Me.New()
            If sysMessages Is Nothing Then sysMessages = New Support.Messages
            Generate(poly, points)
        End Sub

        Public Sub Generate(ByVal poly As Lists.PolyList, ByVal points As Lists.PointList)
            m_Polygons = poly
            m_Points = points
            m_Mesh.Clear()
            ' Resetting the count and the array discards clumps from any earlier Generate call.
            m_ClumpsCount = 0
            ReDim m_Clumps(m_ClumpsCount)
            m_Polygons.Sort(New Lists.PolyList.PolygonMaterialComparer)
            Windows.Forms.Application.DoEvents()
            ' pb holds the polygon that opened the current clump.
            Dim pb As New Objects.Polygon(0, 0, 0, 0, 0, 1, 255, 10, ""), c As Objects.VColor, m As Clump, pp As New Objects.Polygon(0, 0, 0, 0, 0, 1, 255, 10, ""), v As New Objects.VVertex(0, 0, 0, 0, ""), f As New Objects.VVertex(0, 0, 0, 0, ""), fv As New Objects.VVertex(0, 0, 0, 0, ""), vv As New Objects.VVertex(0, 0, 0, 0, "")
            c = Nothing : m = Nothing : Dim p As Objects.Polygon = Nothing, t As Clump = Nothing
            For i As Integer = 0 To m_Polygons.Count - 1
                pp = m_Polygons(i)
                'Check if there is a new material
                If Not New Lists.PolyList.PolygonMaterialComparer().Equals(pb, pp) Or i = 0 Then
                    ' CloseClump appends a new clump and returns it. m is a copy of the structure,
                    ' but its md and mp fields refer to the same list objects that are stored in
                    ' m_Clumps, so the additions below reach the stored clump.
                    m = CloseClump(pp)
                    pb = pp
                End If
                ' The polygon's four corner vertices are taken through Replicate and added to the
                ' current clump's point list. For a triangle, P4V is the same corner as P1V.
                v = pp.P1V.Replicate
                f = pp.P2V.Replicate
                fv = pp.P3V.Replicate
                vv = pp.P4V.Replicate

                m.md.AddByRef(v)
                m.md.AddByRef(f)
                m.md.AddByRef(fv)
                m.md.AddByRef(vv)
                ' Find gives each added vertex's position in the clump's point list. The polygon
                ' is then rebuilt from the clump's entries at those positions, so its corners
                ' belong to this clump.
                Dim c1 As Integer = m.md.Find(v)
                Dim c2 As Integer = m.md.Find(f)
                Dim c3 As Integer = m.md.Find(fv)
                Dim c4 As Integer = m.md.Find(vv)

                p = New Objects.Polygon(0, m.md(c1, False), m.md(c2, False), m.md(c3, False), m.md(c4, False), Nothing, 0, 255, 10, "")
                m.mp.AddByRef(p)
                Windows.Forms.Application.DoEvents()
            Next
            ' With zero polygons no clump is created and m_Mesh stays empty, so Mesh returns only
            ' a newline.
            If m_ClumpsCount > 0 Then
                m_Mesh.Add("#VRML V1.0 ascii")
                m_Mesh.Add("")
                m_Mesh.Add("# Created with the VOBJLib Tool by Jane Doe")
                m_Mesh.Add("# visit http://www.author.example/osdm/ for more infos")
                m_Mesh.Add("# Object Name %MyObject% ")
                m_Mesh.Add("")
                m_Mesh.Add("Separator {")
                m_Mesh.Add("    ShapeHints { vertexOrdering CLOCKWISE }")

                ' The loop starts at 1 because slot 0 of m_Clumps holds no clump.
                For i As Integer = 1 To m_ClumpsCount
                    ' Mat holds two lines in one entry: the clump's Separator and the opening of
                    ' its Material. Color and Opac complete the Material, and the following brace
                    ' closes it.
                    m_Mesh.Add(m_Clumps(i).Mat)
                    m_Mesh.Add(m_Clumps(i).Color)
                    m_Mesh.Add(m_Clumps(i).Opac)
                    m_Mesh.Add(vbTab & "}")
                    m_Mesh.Add(vbTab & "Coordinate3 { point [")
                    For j As Integer = 0 To m_Clumps(i).md.Count - 1
                        Dim ver As Objects.VVertex = m_Clumps(i).md(j, False)
                        ' Every point ends with a comma, including the last one before the closing
                        ' bracket.
                        m_Mesh.Add("    " & ver.X.ToString("N", nfi6) & " " & ver.Y.ToString("N", nfi6) & " " & ver.Z.ToString("N", nfi6) & ",")
                        Windows.Forms.Application.DoEvents()
                    Next
                    m_Mesh.Add(vbTab & vbTab & "]")
                    m_Mesh.Add(vbTab & "}")
                    m_Mesh.Add(vbTab & "IndexedFaceSet {")

                    m_Mesh.Add(vbTab & vbTab & "coordIndex [")
                    ' Each face is written as its corner indices followed by -1, which ends a face
                    ' in a VRML coordIndex list.
                    For j As Integer = 0 To m_Clumps(i).mp.Count - 1
                        pp = m_Clumps(i).mp(j)
                        If pp.P1 = pp.P4 Then
                            m_Mesh.Add("    " & pp.P1.ToString & ", " & pp.P2.ToString & ", " & pp.P3.ToString & ", -1")
                        Else
                            m_Mesh.Add("    " & pp.P1.ToString & ", " & pp.P2.ToString & ", " & pp.P3.ToString & ", " & pp.P4.ToString & ", -1")
                        End If
                        Windows.Forms.Application.DoEvents()
                    Next
                    m_Mesh.Add(vbTab & vbTab & "]")
                    m_Mesh.Add(vbTab & "}")
                    ' This closes the per-clump Separator that was opened in Mat.
                    m_Mesh.Add("}")
                    Windows.Forms.Application.DoEvents()
                Next
                ' This closes the outer Separator that the header opened.
                m_Mesh.Add("}")
                m_Mesh.Add("# End of file")
            End If
        End Sub

        ''' <summary>
        ''' Grows m_Clumps by one slot, keeping earlier clumps with Preserve, and fills the new slot
        ''' from p's colour and alpha. It has no declared return type, so it returns Object, which
        ''' Generate converts back to a Clump on assignment.
        ''' </summary>
        <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private Function CloseClump(ByVal p As Objects.Polygon)
            m_ClumpsCount += 1
            ReDim Preserve m_Clumps(m_ClumpsCount)
            m_Clumps(m_ClumpsCount) = Nothing
            m_Clumps(m_ClumpsCount).md = New Lists.PointList
            m_Clumps(m_ClumpsCount).mp = New Lists.PolyList
            m_Clumps(m_ClumpsCount).Mat = "    Separator {" & vbNewLine & vbTab & "Material {"

            m_Clumps(m_ClumpsCount).Color = vbTab & "    diffuseColor  " & p.Color.dR.ToString("N", nfi6) & " " & p.Color.dG.ToString("N", nfi6) & " " & p.Color.dB.ToString("N", nfi6) & " "
            ' Transparency is the inverse of opacity: alpha 255 gives 0 (fully opaque), and alpha
            ' 0 gives 1.
            m_Clumps(m_ClumpsCount).Opac = vbTab & "    transparency  " & (1 - p.Alpha / 255).ToString("N", nfi1) & "  "
            Return m_Clumps(m_ClumpsCount)
        End Function
    End Class
End Namespace
