' Deletes each selected render edge from its model object and merges or removes the faces that
' used it. DeleteEdges maps each selected render edge back to its object and edge, and asks the
' object's surface list which polygons use that edge. It keeps at most two of those polygons. The
' corners of the pair are collected into p1p to p4p and written into the first polygon, then the
' second polygon and the edge are removed. The mesh is reloaded once after every selected edge is
' handled, and a fading message reports the deletion.
Imports System.Drawing
Imports System.Windows.Forms

Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX.DirectInput
Imports VOBJClasses.Objects
Imports VOBJClasses
Imports MyControls


Imports VOBJClasses.Lists
Namespace Rendering
    <Serializable()> Module DeleteEdge


        ''' <summary>
        ''' Works only on shared state: the selection in RenderingGlobals (aSelEdge is read from
        ''' index 1 through iNumSelEdge) and the object list m_Volist.
        ''' </summary>
        Friend Sub DeleteEdges()


            ' With no selected edge nothing changes: the flag stays set, the mesh is not reloaded
            ' and no message is shown.
            If RenderingGlobals.iNumSelEdge > 0 Then
                Dim i As Integer
                ' The loaded flag is cleared before any surface is edited. The single
                ' MeshLoad.Meshloader call after the loop rebuilds the mesh from the edited
                ' objects.
                RenderingGlobals.m_meshloaded = False
                For i = 1 To RenderingGlobals.iNumSelEdge
                    Dim found As Boolean = False
                    Dim FoundMesh As Boolean = False
                    ' A value of -1 means no polygon was chosen. If surfaceCountTwo is still -1 at
                    ' the end, no second surface is removed.
                    Dim surfaceCountOne As Integer = -1
                    Dim surfaceCountTwo As Integer = -1
                    ' These collect the point IDs of the merged face's four corners. The face is
                    ' rewritten only if none of them is still -1.
                    Dim p1p, p2p, p3p, p4p As Integer
                    p1p = -1
                    p2p = -1
                    p3p = -1
                    p4p = -1

                    Dim polylist As New ArrayList

                    ' Each render edge records its owning object and the index of its edge in that
                    ' object's Edges, so the model edge can be found from the selection.
                    Dim vobjid As Integer = RenderingGlobals.RenderEdges(RenderingGlobals.aSelEdge(i)).vObjID
                    Dim orgedgeid As Integer = RenderingGlobals.RenderEdges(RenderingGlobals.aSelEdge(i)).OrgEdgeID
                    '*******************************************************
                    ' this function passes in the current edge, then
                    ' checks to see if this edge has more than one polygon
                    ' associated with it.


                    Dim edgeMain As Edge = m_Volist(vobjid).Edges(orgedgeid)

                    ' polylist holds every surface of the object that uses edgeMain, and its size
                    ' picks the branch below.
                    polylist = m_Volist(vobjid).Surfaces.FindPolysByEdge(edgeMain)
                    ' An empty list matches no branch, so only the edge itself is removed at the
                    ' end. With one face, that face is dropped and only the edge removal follows,
                    ' since no corner is set.
                    If polylist.Count = 1 Then
                        m_Volist(vobjid).Surfaces.Remove(polylist(0))
                    ElseIf polylist.Count = 2 Then

                        '-- Check to see if each polygon has the selected edge on it
                        '-- and if they are a triangle.
                        If polylist(0).isTriangle = True And polylist(1).isTriangle = True Then
                            ' For two triangles, corners are reordered later in the found block.
                            found = True
                            surfaceCountOne = 0
                            surfaceCountTwo = 1

                        ElseIf polylist(0).isTriangle = False And polylist(1).isTriangle = False Then

                            ' For two non-triangles, corners are found later by index search in
                            ' the FoundMesh block.
                            FoundMesh = True
                            surfaceCountOne = 0
                            surfaceCountTwo = 1
                        Else


                            ' For a mixed pair, surfaceCountOne becomes the triangle and
                            ' surfaceCountTwo the other face. Neither flag is set, so the corners
                            ' come only from the searches in this branch.
                            If polylist(0).isTriangle = True Then
                                ' this is the triangle
                                surfaceCountOne = 0
                                surfaceCountTwo = 1
                            Else
                                surfaceCountOne = 1
                                surfaceCountTwo = 0
                            End If

                            '** find the unique point inside the triangle 
                            ' that is not shared 
                            ' first find the point for triangle 1 that is not shared 
                            ' this point will be replaced by the unique point for triangle 2


                            Dim linecount As Integer = (polylist(surfaceCountOne).Edgeitems.count - 1)
                            Dim p1 As Integer = 0
                            Dim p2 As Integer = 0
                            Dim q1 As Integer = 0
                            Dim q2 As Integer = 0
                            Dim sp2p As Integer = 0
                            Dim ep1 As Integer = 0


                            ' Finds the triangle edge that EdgeCompare reports equal to edgeMain,
                            ' then the triangle corner whose ID is that edge's P1.
                            For p1 = 0 To polylist(surfaceCountOne).Edgeitems.count - 1
                                Dim eq1 As New Lists.EdgeList.EdgeCompare
                                Dim currentedge As Edge = CType(polylist(surfaceCountOne).Edgeitems(p1), Edge)

                                If eq1.Equals(currentedge, edgeMain) Then
                                    For p2 = 0 To polylist(surfaceCountOne).items.count - 1

                                        If polylist(surfaceCountOne).items(p2).ID = polylist(surfaceCountOne).edgeitems(p1).P1 Then
                                            ' The triangle has linecount + 1 = 3 corners, so two
                                            ' steps forward is one step back. For corners (a, b,
                                            ' c) with the edge starting at a (index 0), (0 + 2)
                                            ' Mod 3 = 2 gives c.
                                            p1p = polylist(surfaceCountOne).items((p2 + 2) Mod (linecount + 1)).ID
                                            sp2p = polylist(surfaceCountOne).edgeitems(p1).P1
                                        End If
                                    Next p2
                                End If
                            Next p1


                            ' p2p takes edgeMain's first point. ep1 keeps that point so the other
                            ' face's copy of the edge can be oriented against it.
                            p2p = edgeMain.P1
                            ep1 = edgeMain.P1
                            For q1 = 0 To polylist(surfaceCountTwo).Edgeitems.count - 1
                                Dim eq1 As New Lists.EdgeList.EdgeCompare
                                Dim currentedge As Edge = CType(polylist(surfaceCountTwo).Edgeitems(q1), Edge)

                                If eq1.Equals(currentedge, edgeMain) Then
                                    For q2 = 0 To polylist(surfaceCountTwo).items.count - 1

                                        ' The other face's edge may run either way. From the
                                        ' corner at its P1, the point two steps on goes to p3p if
                                        ' that P1 equals edgeMain.P1, otherwise to p4p.
                                        If polylist(surfaceCountTwo).items(q2).ID = polylist(surfaceCountTwo).edgeitems(q1).P1 Then
                                            If polylist(surfaceCountTwo).edgeitems(q1).P1 = ep1 Then
                                                ' The wrap uses linecount from the triangle, so
                                                ' positions in the second face are taken modulo 3.
                                                p3p = polylist(surfaceCountTwo).items((q2 + 2) Mod (linecount + 1)).ID
                                            Else
                                                p4p = polylist(surfaceCountTwo).items((q2 + 2) Mod (linecount + 1)).ID
                                            End If
                                        End If
                                        ' From the corner at the edge's P2, the point two steps on
                                        ' goes to p4p if that P2 equals sp2p (the triangle edge's
                                        ' start), otherwise to p3p.
                                        If polylist(surfaceCountTwo).items(q2).ID = polylist(surfaceCountTwo).edgeitems(q1).P2 Then
                                            If polylist(surfaceCountTwo).edgeitems(q1).P2 = sp2p Then
                                                p4p = polylist(surfaceCountTwo).items((q2 + 2) Mod (linecount + 1)).ID
                                            Else
                                                p3p = polylist(surfaceCountTwo).items((q2 + 2) Mod (linecount + 1)).ID
                                            End If
                                        End If
                                    Next q2
                                End If
                            Next q1

                        End If
                    ElseIf polylist.Count > 2 Then
                        ' this edge has more than 2 polys associated with it

                        ' find the two triangles and delete the rest of the surfaces
                        Dim c1 As Integer = -1
                        ' c1 keeps the first non-triangle index seen and c2t1 the first triangle
                        ' index seen.
                        Dim c2t1 As Integer = -1

                        ' The scan stops at the second face of either kind, so the kept pair is
                        ' the earliest two faces of the same kind. With three or more faces, two
                        ' must share a kind, so a pair is always found. Example: [non-triangle,
                        ' triangle, non-triangle] sets c1 = 0 and c2t1 = 1, then at x = 2 keeps
                        ' faces 0 and 2.
                        For x As Integer = 0 To polylist.Count - 1
                            If polylist(x).isTriangle = True Then
                                If c2t1 <> -1 Then
                                    surfaceCountOne = c2t1
                                    surfaceCountTwo = x
                                    Exit For
                                End If
                                c2t1 = x
                            Else
                                If c1 <> -1 Then
                                    surfaceCountOne = c1
                                    surfaceCountTwo = x
                                    Exit For
                                End If
                                c1 = x
                            End If

                        Next
                        '** now loop thru and remove all surfaces but the ones stored as surfaceCountOne and surfaceCountTwo
                        For x As Integer = 0 To polylist.Count - 1
                            ' Every other face is removed from the object's surfaces. polylist
                            ' still holds all of them, so the kept indices stay valid.
                            If (Not (x = surfaceCountOne) And Not (x = surfaceCountTwo)) Then
                                m_Volist(vobjid).Surfaces.Remove(polylist(x))
                            End If
                        Next
                        ' The pair always matches in kind, so this only picks which merge block
                        ' runs.
                        If polylist(surfaceCountOne).isTriangle = True And polylist(surfaceCountTwo).isTriangle = True Then
                            found = True
                        Else
                            FoundMesh = True
                        End If
                    End If



                    If found = True Then

                        ' Tests whether the first triangle's P1 matches none of the second
                        ' triangle's corners; the ElseIf tests P3 the same way.
                        If (polylist(surfaceCountOne).P1 <> polylist(surfaceCountTwo).P1) _
                          And (polylist(surfaceCountOne).P1 <> polylist(surfaceCountTwo).P2) _
                          And (polylist(surfaceCountOne).P1 <> polylist(surfaceCountTwo).P3) Then
                            'swap points for point 4 of surfaceonce to ALIGN with point 4 of surface two
                            polylist(surfaceCountOne).PointSwap(3, 2)
                            ' If PointSwap exchanges the two numbered corners, (u, x, y) becomes
                            ' (u, y, x) and then (y, u, x), putting the unmatched corner u in P2.
                            polylist(surfaceCountOne).PointSwap(1, 2)

                        ElseIf (polylist(surfaceCountOne).P3 <> polylist(surfaceCountTwo).P1) _
                        And (polylist(surfaceCountOne).P3 <> polylist(surfaceCountTwo).P2) _
                        And (polylist(surfaceCountOne).P3 <> polylist(surfaceCountTwo).P3) Then
                            ' In the same way (x, y, u) becomes (y, x, u) and then (y, u, x). When
                            ' P2 is already unmatched, neither branch runs.
                            polylist(surfaceCountOne).PointSwap(1, 2)
                            polylist(surfaceCountOne).PointSwap(2, 3)

                        End If

                        ' Aligns the second triangle the same way, tested against the first
                        ' triangle's corners after its swaps.
                        If (polylist(surfaceCountTwo).P1 <> polylist(surfaceCountOne).P1) _
                          And (polylist(surfaceCountTwo).P1 <> polylist(surfaceCountOne).P2) _
                          And (polylist(surfaceCountTwo).P1 <> polylist(surfaceCountOne).P3) Then
                            ' (u, x, y) becomes (x, u, y).
                            polylist(surfaceCountTwo).PointSwap(2, 1)

                        ElseIf (polylist(surfaceCountTwo).P3 <> polylist(surfaceCountOne).P1) _
                          And (polylist(surfaceCountTwo).P3 <> polylist(surfaceCountOne).P2) _
                          And (polylist(surfaceCountTwo).P3 <> polylist(surfaceCountOne).P3) Then
                            ' (x, y, u) becomes (x, u, y).
                            polylist(surfaceCountTwo).PointSwap(2, 3)

                        End If

                        ' The result is (b, u1, a, u2), with the shared edge a-b as the diagonal.
                        ' Removing that edge leaves one four-sided face. The corner is set as a
                        ' point: setting P4 by number would renumber the point it shares with P1.
                        polylist(surfaceCountOne).P4V = polylist(surfaceCountTwo).P2V


                        ' The corner IDs are read back so the shared rewrite below sets the same
                        ' four points and rebuilds the face's edges.
                        p1p = polylist(surfaceCountOne).P1
                        p2p = polylist(surfaceCountOne).P2
                        p3p = polylist(surfaceCountOne).P3
                        p4p = polylist(surfaceCountOne).P4


                    End If

                    If FoundMesh = True Then
                        Dim p1 As Integer = 0
                        Dim p2 As Integer = 0
                        Dim q1 As Integer = 0
                        Dim q2 As Integer = 0
                        ' ep1 and ep2 keep the ends of the first face's matching edge, so the
                        ' second face's copy can be oriented by comparing against them.
                        Dim ep1 As Integer = 0
                        Dim ep2 As Integer = 0
                        ' this value stays the same during the loops so calculate outside
                        Dim linecount As Integer = polylist(surfaceCountOne).Edgeitems.count - 1
                        'now go through the edgeitems list and find the 2 common points
                        For p1 = 0 To polylist(surfaceCountOne).Edgeitems.count - 1
                            Dim eq1 As New Lists.EdgeList.EdgeCompare
                            Dim currentedge As Edge = CType(polylist(surfaceCountOne).Edgeitems(p1), Edge)

                            If eq1.Equals(currentedge, edgeMain) Then
                                For p2 = 0 To polylist(surfaceCountOne).items.count - 1

                                    If polylist(surfaceCountOne).items(p2).ID = polylist(surfaceCountOne).edgeitems(p1).P1 Then
                                        ' For corners (A, B, C, D) with the edge starting at A
                                        ' (index 0), p1p = items(2) = C and ep1 = A.
                                        p1p = polylist(surfaceCountOne).items((p2 + 2) Mod (linecount + 1)).ID
                                        ep1 = polylist(surfaceCountOne).edgeitems(p1).P1
                                    End If
                                    If polylist(surfaceCountOne).items(p2).ID = polylist(surfaceCountOne).edgeitems(p1).P2 Then
                                        ' Likewise B at index 1 gives p2p = items(3) = D, so p1p
                                        ' and p2p are the first face's corners off the deleted
                                        ' edge.
                                        p2p = polylist(surfaceCountOne).items((p2 + 2) Mod (linecount + 1)).ID
                                        ep2 = polylist(surfaceCountOne).edgeitems(p1).P2
                                    End If

                                Next p2
                            End If
                        Next p1

                        For q1 = 0 To polylist(surfaceCountTwo).Edgeitems.count - 1
                            Dim eq1 As New Lists.EdgeList.EdgeCompare
                            Dim currentedge As Edge = CType(polylist(surfaceCountTwo).Edgeitems(q1), Edge)

                            If eq1.Equals(currentedge, edgeMain) Then
                                For q2 = 0 To polylist(surfaceCountTwo).items.count - 1

                                    If polylist(surfaceCountTwo).items(q2).ID = polylist(surfaceCountTwo).edgeitems(q1).P1 Then
                                        ' The second face's copy may start at either end. For (B,
                                        ' A, E, F) with its edge starting at B, B equals ep2, so
                                        ' p3p = items(2) = E.
                                        If polylist(surfaceCountTwo).edgeitems(q1).P1 = ep2 Then
                                            p3p = polylist(surfaceCountTwo).items((q2 + 2) Mod (linecount + 1)).ID
                                        Else
                                            p4p = polylist(surfaceCountTwo).items((q2 + 2) Mod (linecount + 1)).ID
                                        End If
                                    End If
                                    If polylist(surfaceCountTwo).items(q2).ID = polylist(surfaceCountTwo).edgeitems(q1).P2 Then
                                        ' Then A equals ep1, so p4p = items(3) = F. The merged
                                        ' corners are (C, D, E, F), with both ends of the deleted
                                        ' edge dropped.
                                        If polylist(surfaceCountTwo).edgeitems(q1).P2 = ep1 Then
                                            p4p = polylist(surfaceCountTwo).items((q2 + 2) Mod (linecount + 1)).ID
                                        Else
                                            p3p = polylist(surfaceCountTwo).items((q2 + 2) Mod (linecount + 1)).ID
                                        End If
                                    End If
                                Next q2
                            End If
                        Next q1

                    End If

                    ' The face is rewritten only when all four corners were found. An empty or
                    ' single-face polylist leaves them at -1 and skips this.
                    If Not (p1p = -1) And Not (p2p = -1) And Not (p3p = -1) And Not (p4p = -1) Then
                        ' Surfaces is indexed by surface ID and Points by point ID, so the kept
                        ' face is changed in the object's own list and takes point objects as
                        ' corners.
                        m_Volist(vobjid).Surfaces(polylist(surfaceCountOne).ID).P1V = m_Volist(vobjid).Points(p1p)
                        m_Volist(vobjid).Surfaces(polylist(surfaceCountOne).ID).P2V = m_Volist(vobjid).Points(p2p)
                        m_Volist(vobjid).Surfaces(polylist(surfaceCountOne).ID).P3V = m_Volist(vobjid).Points(p3p)
                        m_Volist(vobjid).Surfaces(polylist(surfaceCountOne).ID).P4V = m_Volist(vobjid).Points(p4p)


                        'this will rebuild the edges on the polygon
                        ' then the model edges will be rebuilt
                        m_Volist(vobjid).Surfaces(polylist(surfaceCountOne).ID).RebuildEdges(m_Volist(vobjid).Edges, m_Volist(vobjid).Points)

                    End If
                    ' This runs whenever a second face was chosen, whether or not the first face
                    ' was rewritten above. That face is looked up again by its ID.
                    If (surfaceCountTwo <> -1) Then
                        m_Volist(vobjid).Surfaces.Remove(m_Volist(vobjid).Surfaces(polylist(surfaceCountTwo).ID))

                    End If

                    ' The edge is removed last, so edgeMain stays valid for every EdgeCompare
                    ' search above.
                    m_Volist(vobjid).Edges.Remove(edgeMain)

                Next

                ' The mesh is rebuilt once, from all objects, after every selected edge is handled
                ' rather than after each one.
                MeshLoad.Meshloader(m_Volist, m_pict3d)

                TextFader.StartFader("Edges Deleted")

            End If

        End Sub


    End Module
End Namespace
