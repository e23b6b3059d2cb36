' Merges two selected triangles into one four-cornered polygon. The corners of both render faces
' are reordered in place, and the second triangle's P2 is taken as the first triangle's fourth
' corner. The first triangle's master surface is then rewritten from the render faces' original
' point numbers, the second triangle's surface is removed, and the mesh is reloaded from the
' master object list. Each master index is a render index minus an offset, so the render faces and
' the master data must agree on those offsets.
Imports VOBJClasses
Imports VOBJClasses.Objects
Imports System

Namespace Rendering
<Serializable()> Module MergeTriangle
    ''' <summary>
    ''' Acts only when exactly two polygons are selected, with selection entries 1 and 2 naming the
    ''' faces; any other count changes nothing.
    ''' </summary>
    Friend Sub MergeTriangles()
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' This function merge two selected triangle to one polygon                                                    '
        '                                                                                                            '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

        ' 2 triangles are selected
        If RenderingGlobals.iNumSelPoly = 2 Then
            m_meshloaded = False

            ' unselect second triangle
            RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).isSelected = False

            ' Check if the first point of second poly exist as first point in a first poly
            ' and make point swap if necessary
            If RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P1 <> RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P1 And _
               RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P1 <> RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P2 And _
               RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P1 <> RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P3 Then
                ' P1 of the first triangle is not among the second triangle's corners, so two
                ' swaps reorder the first triangle; when P1 and P3 are both shared, its order is
                ' left as it is.
                RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).PointSwap(3, 2)
                RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).PointSwap(1, 2)
            ElseIf RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P3 <> RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P1 And _
               RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P3 <> RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P2 And _
               RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P3 <> RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P3 Then
                ' Here P1 is shared but P3 is not, which takes the other pair of swaps.
                RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).PointSwap(1, 2)
                RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).PointSwap(2, 3)
            End If

            ' if the last point of the second poly is not connected with the second point in a first poly
            ' make change in the second poly so that second point of the first tri is connected with the
            ' last point of the second triangle.
            If RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P1 <> RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P1 And _
               RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P1 <> RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P2 And _
               RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P1 <> RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P3 Then
                ' Below, only the second triangle's P2 is used, as the fourth corner, so when its
                ' P1 or P3 is the corner the first triangle lacks, a swap involving P2 is made.
                RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).PointSwap(2, 1)
            ElseIf RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P3 <> RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P1 And _
               RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P3 <> RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P2 And _
               RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P3 <> RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P3 Then
                RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).PointSwap(2, 3)
            End If

            ' Create new polygon information in render object
            RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).P4 = RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).P2
            ' OrgP4 is copied too, since the master update below reads the Org numbers and not P1
            ' to P4.
            RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).OrgP4 = RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).OrgP2
            RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).isSelected = False

            ' update master data
            Dim atObjectID, atSurfaceID As Integer
            ' Offsets map render numbering to this object's own numbering; for example, OrgPolyID
            ' 12 with PolyOffset 10 gives surface 2, and OrgP1 17 with VertexOffset 15 gives point
            ' 2.
            atSurfaceID = RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).OrgPolyID - RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).PolyOffset
            atObjectID = RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).vObjID
            Dim atVertexOffset As Integer = RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).VertexOffset
            ' The first surface is rewritten before the second is removed, so atSurfaceID is used
            ' while the surface list is still unchanged.
            RenderingGlobals.m_Volist.Item(atObjectID).Surfaces(atSurfaceID).P1V = RenderingGlobals.m_Volist.Item(atObjectID).Points(RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).OrgP1 - atVertexOffset, False)
            RenderingGlobals.m_Volist.Item(atObjectID).Surfaces(atSurfaceID).P2V = RenderingGlobals.m_Volist.Item(atObjectID).Points(RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).OrgP2 - atVertexOffset, False)
            RenderingGlobals.m_Volist.Item(atObjectID).Surfaces(atSurfaceID).P3V = RenderingGlobals.m_Volist.Item(atObjectID).Points(RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).OrgP3 - atVertexOffset, False)
            RenderingGlobals.m_Volist.Item(atObjectID).Surfaces(atSurfaceID).P4V = RenderingGlobals.m_Volist.Item(atObjectID).Points(RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(1)).OrgP4 - atVertexOffset, False)

            ' remove second triangle
            RenderingGlobals.m_Volist.Item(RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).vObjID).Surfaces.Remove(RenderingGlobals.m_Volist.Item(RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).vObjID).Surfaces(RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).OrgPolyID - RenderingGlobals.RenderFaces(RenderingGlobals.aSelPoly(2)).PolyOffset))

            ' clear vertices selection
            RenderingGlobals.aSelPoly(1) = 0
            ' Both selection entries and the count are cleared so that no face stays selected
            ' through the reload that follows.
            RenderingGlobals.aSelPoly(2) = 0
            RenderingGlobals.iNumSelPoly = 0

            ' reload mesh
            Meshloader(m_Volist, m_pict3d)

            ' show status
            TextFader.StartFader("Triangles Merged")
        End If
    End Sub
End Module
End Namespace
