Imports VOBJClasses.Lists
Imports VOBJClasses.Objects
Imports VOBJClasses.Base

Public Class PrimitiveTests
    Shared Function K(v As VVertex) As String
        Return Math.Round(v.X, 4) & "," & Math.Round(v.Y, 4) & "," & Math.Round(v.Z, 4)
    End Function
    Shared Function Describe(p As PrimitivesCreatorBase) As String
        Dim o As VOBJ = p.Generate()
        Dim degen As Integer = 0, tri As Integer = 0
        Dim edges As New Dictionary(Of String, Integer)
        Dim usedCols As New HashSet(Of Integer)
        For i = 0 To o.Surfaces.Count - 1
            Dim pl = o.Surfaces(i)
            usedCols.Add(pl.Color.ID)
            Dim vs = New VVertex() {pl.P1V, pl.P2V, pl.P3V, pl.P4V}
            Dim ks As New List(Of String)
            For Each v In vs
                Dim kk = K(v)
                If ks.Count = 0 OrElse ks(ks.Count - 1) <> kk Then ks.Add(kk)
            Next
            If ks.Count > 1 AndAlso ks(0) = ks(ks.Count - 1) Then ks.RemoveAt(ks.Count - 1)
            If ks.Count < 3 Then degen += 1
            If ks.Count = 3 Then tri += 1
            For j = 0 To ks.Count - 1
                Dim a = ks(j), b = ks((j + 1) Mod ks.Count)
                Dim e = If(String.CompareOrdinal(a, b) < 0, a & "|" & b, b & "|" & a)
                If edges.ContainsKey(e) Then edges(e) += 1 Else edges(e) = 1
            Next
        Next
        Dim b1 = edges.Values.Where(Function(c) c = 1).Count
        Dim b3 = edges.Values.Where(Function(c) c > 2).Count
        Dim pts As New HashSet(Of String)
        For i = 0 To o.Points.Count - 1
            pts.Add(K(o.Points(i)))
        Next
        Return p.Name & " | " & o.BriefSummary & " | tri " & tri & " degen " & degen & " open-edges " & b1 & " >2-edges " & b3 & " distinctpts " & pts.Count & " usedcols " & String.Join(",", usedCols.OrderBy(Function(x) x))
    End Function
    <Fact>
    Public Sub Probe()
        Dim f = ProgramTests.MainForm()
        Dim g = f.lstPrimitives
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine("rows " & g.Rows.Count & " cols " & g.Columns.Count & " h " & g.Rows(0).Height)
        For c = 0 To g.Columns.Count - 1
            sb.AppendLine("col " & c & " " & g.Columns(c).Name & " vis " & g.Columns(c).Visible & " w " & g.Columns(c).Width & " type " & g.Columns(c).GetType.Name)
        Next
        sb.AppendLine("val " & CStr(g.Rows(0).Cells(1).Value) & " fmt " & CStr(g.Rows(0).Cells(1).FormattedValue) & " style fore " & g.Rows(0).Cells(1).InheritedStyle.ForeColor.ToString & " font " & g.Rows(0).Cells(1).InheritedStyle.Font.ToString)
        sb.AppendLine("cur before " & If(g.CurrentCell Is Nothing, "null", g.CurrentCell.RowIndex.ToString) & " handle " & g.IsHandleCreated & " sel " & m_SelObject & " imgs " & f.imgListObjGen.Images.Count)
        f.pObjGenSettings.Visible = True
        Application.DoEvents()
        sb.AppendLine("cur after " & If(g.CurrentCell Is Nothing, "null", g.CurrentCell.RowIndex.ToString) & " handle " & g.IsHandleCreated & " sel " & m_SelObject)
        File.WriteAllText("/tmp/h8/probe.txt", sb.ToString)
        f.pObjGenSettings.BringToFront()
        Application.DoEvents()
        Dim bmp As New Bitmap(g.Width, g.Height)
        g.DrawToBitmap(bmp, New Rectangle(0, 0, g.Width, g.Height))
        bmp.Save("/tmp/h8/grid1.png")
        For Each r As DataGridViewRow In g.Rows
            r.Height = 50
        Next
        Application.DoEvents()
        g.DrawToBitmap(bmp, New Rectangle(0, 0, g.Width, g.Height))
        bmp.Save("/tmp/h8/grid2.png")
        g.DefaultCellStyle.Font = New Font("DejaVu Sans", 8)
        g.RowsDefaultCellStyle.Font = New Font("DejaVu Sans", 8)
        Application.DoEvents()
        g.DrawToBitmap(bmp, New Rectangle(0, 0, g.Width, g.Height))
        bmp.Save("/tmp/h8/grid3.png")
    End Sub
    <Fact>
    Public Sub Diag()
        Dim sb As New System.Text.StringBuilder
        For Each p In New PrimitivesList(True)
            Try
                sb.AppendLine(Describe(p))
            Catch ex As Exception
                sb.AppendLine(p.ObjectName & " EXC " & ex.ToString)
            End Try
        Next
        For Each p0 In New PrimitivesList(True)
            If p0.Extra.ColorSchemaOn Then
                For sch = 0 To 5
                    Dim p = CType(Activator.CreateInstance(p0.GetType), PrimitivesCreatorBase)
                    p.ColorSchema = sch
                    sb.AppendLine("schema " & sch & " " & Describe(p))
                Next
            End If
            For Each segs In New Integer() {1, 2, 3, 5, 7}
                Dim p = CType(Activator.CreateInstance(p0.GetType), PrimitivesCreatorBase)
                Dim x = p.Extra
                If Not (x.Seg1On Or x.Seg2On Or x.Seg3On Or x.Seg4On) Then Exit For
                If x.Seg1On Then x.Seg1Def = segs
                If x.Seg2On Then x.Seg2Def = segs + 1
                If x.Seg3On Then x.Seg3Def = segs
                If x.Seg4On Then x.Seg4Def = segs
                p.Extra = x
                sb.AppendLine("segs " & segs & " " & Describe(p))
            Next
        Next
        For Each p0 In New PrimitivesList(True)
            Dim a = CType(Activator.CreateInstance(p0.GetType), PrimitivesCreatorBase)
            Dim b = CType(Activator.CreateInstance(p0.GetType), PrimitivesCreatorBase)
            b.OffX = 100 : b.OffY = 200 : b.OffZ = 300
            Dim oa = a.Generate(), ob = b.Generate()
            Dim bad As Integer = 0
            For i = 0 To oa.Points.Count - 1
                If Math.Abs(ob.Points(i).X - oa.Points(i).X - 100) > 0.01 Or Math.Abs(ob.Points(i).Y - oa.Points(i).Y - 200) > 0.01 Or Math.Abs(ob.Points(i).Z - oa.Points(i).Z - 300) > 0.01 Then bad += 1
            Next
            sb.AppendLine("offset " & p0.Name & " badpoints " & bad & " of " & oa.Points.Count & " / " & ob.Points.Count)
            Dim c = CType(Activator.CreateInstance(p0.GetType), PrimitivesCreatorBase)
            Dim x = c.Extra
            x.WidthDef *= 2 : x.HeightDef *= 2 : x.DepthDef *= 2 : x.Rad1Def *= 2 : x.Rad2Def *= 2
            c.Extra = x
            Dim oc = c.Generate()
            Dim ma As Double = 0, mc As Double = 0
            For i = 0 To oa.Points.Count - 1
                ma = Math.Max(ma, Math.Abs(oa.Points(i).X) + Math.Abs(oa.Points(i).Y) + Math.Abs(oa.Points(i).Z))
            Next
            For i = 0 To oc.Points.Count - 1
                mc = Math.Max(mc, Math.Abs(oc.Points(i).X) + Math.Abs(oc.Points(i).Y) + Math.Abs(oc.Points(i).Z))
            Next
            sb.AppendLine("size x2 " & p0.Name & " extent " & ma & " -> " & mc & " " & oc.BriefSummary)
        Next
        File.WriteAllText("/tmp/h8/diag.txt", sb.ToString)
    End Sub
End Class
