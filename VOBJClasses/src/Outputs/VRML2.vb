' Converts a polygon list into the text of a VRML 2.0 world, kept as lines in m_Mesh until Mesh
' returns them. Generate sorts the polygons so that those with an equal material sit together. At
' each material change it opens a clump through CloseClump; a clump holds its own point list,
' polygon list and material lines. It then writes one Shape per clump, with an IndexedFaceSet
' built from that clump's points. Generate must run, directly or through the two-argument
' constructor, before Mesh returns more than a newline.
Imports System.Windows.Forms
Imports ComponentModel = System.ComponentModel
Imports VOBJClasses.Base
Imports VOBJClasses.Objects
Imports VOBJClasses.Lists
Namespace Outputs

    <Serializable()> _
    Public Class VRML2

        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Polygons As PolyList = Nothing
        ' The polygons collection corresponding to the exported file
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Points As PointList = Nothing   ' The points associated withe the above polygons.
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Count As Integer = 0
        ''' <summary>
        ''' Output lines of the last Generate call; several contain the %MyObject% placeholder that
        ''' Mesh replaces.
        ''' </summary>
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Mesh As New List(Of String)

        ''' <summary>
        ''' One material group: the diffuseColor and transparency lines for its Material node, plus
        ''' its own point list (md) and polygon list (mp), whose positions are local to the group.
        ''' </summary>
        <Serializable(), ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private Structure Clump
            Dim Mat As String
            Dim Color As String
            Dim Opac As String
            Dim mp As PolyList
            Dim md As PointList
        End Structure
        ''' <summary>
        ''' Clumps are numbered from 1 to m_ClumpsCount; each ReDim also creates index 0, which the
        ''' output loop never reads.
        ''' </summary>
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_Clumps() As Clump
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private m_ClumpsCount As Integer = 0

        ''' <summary>VRML 2.0 exporter module</summary>
        ''' <remarks>VRML 2.0 exporter module</remarks>
        Sub New()
            MyBase.New()
            If sysMessages Is Nothing Then
                sysMessages = New Support.Messages
            End If
            m_ClumpsCount = 0

            ReDim m_Clumps(m_ClumpsCount) ' Redim based on counter -- at this point no clumps has been found yet.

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
        ''' <summary>The VRML mesh data</summary>
        ''' <param name="objectname">The object name</param>
        ''' <returns>The mesh definition string</returns>
        Default Public ReadOnly Property Mesh(ByVal objectname As String) As String
            Get
                Dim retVal As String

                ' Every %MyObject% is replaced without regard to case, so the name becomes the
                ' WorldInfo title and the prefix of each Shape DEF name, e.g. Box gives Box1,
                ' Box2.
                retVal = Replace(Join(m_Mesh.ToArray, vbNewLine), "%MyObject%", objectname, , , CompareMethod.Text)

                Return retVal & vbNewLine
            End Get
        End Property
        Public Sub Generate(ByVal poly As PolyList, ByVal points As PointList)

            Dim xLoop As Integer

            m_Polygons = poly
            m_Points = points

            ' Resetting the mesh and the clump array first lets Generate run again on the same
            ' instance without mixing old and new output.
            m_Mesh.Clear()
            m_ClumpsCount = 0
            ReDim m_Clumps(m_ClumpsCount)

            ' Sorting by material keeps equal-material polygons adjacent, so the loop opens a new
            ' clump only when a polygon's material differs from the one before it.
            m_Polygons.Sort(New PolyList.PolygonMaterialComparer)
            Application.DoEvents()

            Dim lastmat As New Polygon(0, 0, 0, 0, 0, 1, 255, 10, "")
            Dim curmat As New Polygon(0, 0, 0, 0, 0, 1, 255, 10, "")
            Dim v1 As New VVertex(0, 0, 0, 0, "")
            Dim v2 As New VVertex(0, 0, 0, 0, "")
            Dim v3 As New VVertex(0, 0, 0, 0, "")
            Dim v4 As New VVertex(0, 0, 0, 0, "")
            Dim xp1 As Integer
            Dim xp2 As Integer
            Dim xp3 As Integer
            Dim xp4 As Integer
            Dim tp As Polygon = Nothing
            Dim c As Clump = Nothing

            For xLoop = 0 To m_Polygons.Count - 1
                curmat = m_Polygons.Item(xLoop)

                ' The first polygon always opens a clump, because lastmat is only a placeholder at
                ' that point.
                If (Not (New PolyList.PolygonMaterialComparer).Equals(lastmat, curmat)) Or xLoop = 0 Then
                    c = CloseClump(curmat)
                    lastmat = curmat
                End If

                ' Corners are replicated, added to the clump's point list and then located with
                ' Find. The positions found in that list, not the indices in the shared point
                ' list, identify the corners in the output.
                v1 = curmat.P1V.Replicate
                v2 = curmat.P2V.Replicate
                v3 = curmat.P3V.Replicate
                v4 = curmat.P4V.Replicate

                c.md.AddByRef(v1)
                c.md.AddByRef(v2)
                c.md.AddByRef(v3)
                c.md.AddByRef(v4)

                xp1 = c.md.Find(v1)
                xp2 = c.md.Find(v2)
                xp3 = c.md.Find(v3)
                xp4 = c.md.Find(v4)

                ' The rebuilt polygon refers only to entries of c.md; its P1 to P4 are what the
                ' coordIndex section writes for this face.
                tp = New Polygon(0, c.md.Item(xp1, False), c.md.Item(xp2, False), c.md.Item(xp3, False), c.md.Item(xp4, False), Nothing, 0, 255, 10, "")
                c.mp.AddByRef(tp)

                ' DoEvents lets the Windows Forms message loop run between polygons, so the UI
                ' keeps responding on long lists.
                Application.DoEvents()
            Next

            ' With an empty polygon list no clump exists, so m_Mesh stays empty and Mesh returns
            ' only a newline.
            If m_ClumpsCount > 0 Then

                m_Mesh.Add("#VRML V2.0 utf8")
                m_Mesh.Add("")
                m_Mesh.Add("WorldInfo{")
                m_Mesh.Add("   title ""%MyObject%"" ")
                m_Mesh.Add("   info ""VRML file Created with the VOBJLib Tool by Sample Author"" ")
                m_Mesh.Add("   info ""visit http://www.sample-author.example/osdm/ for more infos"" ")
                m_Mesh.Add("}  ")
                m_Mesh.Add("Group{")
                m_Mesh.Add("children[")

                Dim iCLC As Integer

                ' Starts at 1 because slot 0 of m_Clumps is never filled.
                For iCLC = 1 To m_ClumpsCount
                    m_Mesh.Add("DEF %MyObject%" & iCLC.ToString & " Shape{")
                    m_Mesh.Add("  appearance Appearance{")
                    m_Mesh.Add("    material Material{")

                    m_Mesh.Add(m_Clumps(iCLC).Color)
                    m_Mesh.Add(m_Clumps(iCLC).Opac)

                    m_Mesh.Add(vbTab & "}")
                    m_Mesh.Add(vbTab & "texture NULL")
                    m_Mesh.Add(vbTab & "textureTransform NULL")
                    m_Mesh.Add("  }")
                    m_Mesh.Add("geometry IndexedFaceSet {")
                    m_Mesh.Add(vbTab & "color NULL")
                    m_Mesh.Add("coord Coordinate{")
                    m_Mesh.Add("point[")
                    Dim pv As VVertex
                    For iSubClump As Integer = 0 To m_Clumps(iCLC).md.Count - 1
                        pv = m_Clumps(iCLC).md.Item(iSubClump, False)
                        ' The order of these point lines gives the zero-based numbers that
                        ' coordIndex refers to; the trailing commas act as separators in VRML.
                        m_Mesh.Add("    " & pv.X.ToString("N", nfi6) & " " & pv.Y.ToString("N", nfi6) & " " & pv.Z.ToString("N", nfi6) & ",")
                        Application.DoEvents()
                    Next
                    m_Mesh.Add(vbTab & vbTab & "]")
                    m_Mesh.Add(vbTab & "}")
                    m_Mesh.Add(vbTab & vbTab & "colorIndex [ ]")
                    m_Mesh.Add(vbTab & vbTab & "coordIndex [")

                    Dim lp As Polygon
                    For xLoop = 0 To m_Clumps(iCLC).mp.Count - 1
                        lp = m_Clumps(iCLC).mp.Item(xLoop)

                        ' A polygon whose fourth corner equals its first is a triangle and is
                        ' written with three indices; any other gets four. Each face ends with -1,
                        ' which IndexedFaceSet uses as the face terminator.
                        If lp.P1 = lp.P4 Then
                            m_Mesh.Add("    " & lp.P1.ToString & ", " & lp.P2.ToString & ", " & lp.P3.ToString & ", -1")

                        Else
                            m_Mesh.Add("    " & lp.P1.ToString & ", " & lp.P2.ToString & ", " & lp.P3.ToString & ", " & lp.P4.ToString & ", -1")
                        End If

                        Application.DoEvents()
                    Next

                    m_Mesh.Add(vbTab & vbTab & "]")
                    m_Mesh.Add(vbTab & "}")
                    m_Mesh.Add("}")

                    Application.DoEvents()
                Next

                m_Mesh.Add("]")
                m_Mesh.Add("}")

                m_Mesh.Add("# End of file")


            End If


        End Sub

        ''' <summary>
        ''' Appends a new clump for the material of bx, growing the array by one and giving the
        ''' clump empty point and polygon lists, and returns that clump to Generate, which fills its
        ''' lists.
        ''' </summary>
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Private Function CloseClump(ByVal bx As Polygon)
            m_ClumpsCount += 1

            ReDim Preserve m_Clumps(m_ClumpsCount) ' Redim based on counter
            m_Clumps(m_ClumpsCount) = New Clump
            m_Clumps(m_ClumpsCount).md = New PointList
            m_Clumps(m_ClumpsCount).mp = New PolyList
            m_Clumps(m_ClumpsCount).Mat = ""

            m_Clumps(m_ClumpsCount).Color = vbTab & "    diffuseColor  " & bx.Color.dR.ToString("N", nfi6) & " " & bx.Color.dG.ToString("N", nfi6) & " " & bx.Color.dB.ToString("N", nfi6) & " "
            ' Transparency is the inverse of opacity, 1 - Alpha/255: Alpha 255 gives 0 (opaque),
            ' and Alpha 51 gives 1 - 0.2 = 0.8.
            m_Clumps(m_ClumpsCount).Opac = vbTab & "    transparency  " & (1 - (bx.Alpha / 255)).ToString("N", nfi1) & "  "

            Return m_Clumps(m_ClumpsCount)
        End Function

    End Class
End Namespace
