Imports VOBJClasses
Imports VOBJClasses.Objects
Imports System
Namespace Rendering
''' <summary>
''' Editing command that removes selected vertices from the master object data in m_Volist and then
''' rebuilds the rendered mesh.
''' </summary>
<Serializable()> Module DeletePoint

    ''' <summary>
    ''' Deletes each selected vertex that at most four surfaces use. If exactly four triangles or
    ''' four quads surround the point, they collapse into one quad through the neighbouring corners.
    ''' Otherwise triangles using the point are removed and quads lose that corner. Points used by
    ''' more than four surfaces are kept.
    ''' </summary>
    Friend Sub DeletePoints()
        ' With no selection, nothing is changed, reloaded or reported.
        If RenderingGlobals.iNumSelPoint > 0 Then
            m_meshloaded = False

            'sets up an empty point array
            Dim swapPoint As New ArrayList

            'loops through the selected points
            For i As Integer = 1 To RenderingGlobals.iNumSelPoint

                'deletes the selected point(should only work when a free point or part of a surface is selected!)

                'finds the ObjID and PointID of the selected point
                Dim OriginalObjID As Integer = RenderingGlobals.RenderVertices(RenderingGlobals.aSelPoint(i)).vObjID
                ' Render data is rebuilt only after the loop, so every selected point is resolved
                ' through the render vertices as they were before the first deletion; each holds
                ' its point itself, whose position moves down when an earlier point is removed.

                'finds the point to be deleted!
                Dim pointtoremove As VVertex = RenderingGlobals.RenderVertices(RenderingGlobals.aSelPoint(i)).vertex

                'gets a list of all polygons that use the current point
                swapPoint = (RenderingGlobals.m_Volist.Item(OriginalObjID).Surfaces.FindPolysByVertex(pointtoremove))

                Dim triCount As Integer = 0
                Dim recnum As Integer = 0
                Dim polyrec As Integer = -1
                Dim polyrec2 As Integer = -1
                Dim polyrec3 As Integer = -1
                Dim polyrec4 As Integer = -1
                ' Holds four neighbouring point IDs in ring order. -1 marks a slot not yet found,
                ' and the ring is rebuilt only if all four slots get filled.
                Dim newpolys(3) As Integer
                newpolys(0) = -1
                newpolys(1) = -1
                newpolys(2) = -1
                newpolys(3) = -1
                Dim pnum As Integer = 0

                Dim swapo As Integer = -1
                Dim link As Integer = -2
                Dim link2 As Integer = -2
                Dim k As Integer
                Dim l As Integer

                ' Marks each user surface already placed in the ring. Four slots suffice because
                ' this code only runs with at most four users.
                Dim surverts() As Integer = {0, 0, 0, 0}

                Dim swap As Integer = -2
                Dim swap1 As Integer = -1
                Dim swap2 As Integer = -2

                Dim pcountspnt As Integer = 0
                Dim polyCount As Integer = 0

                'This part was created to fix some issues with the crashes experienced from deleting points!
                If swapPoint.Count <= 4 Then
                    'this checks to see if there are any tri's using the point
                    If swapPoint.Count = 4 Then
                        ' Types are counted only when there are exactly four users, so with fewer
                        ' users triCount and recnum stay 0 and the fallback below runs.
                        For x As Integer = 0 To swapPoint.Count - 1

                            'if any are found this segment checks to see if they are tri's or polys and separates them!

                            If swapPoint(x).isTriangle = True Then
                                triCount = triCount + 1
                            Else
                                recnum = recnum + 1
                            End If
                        Next x
                    End If

                    'find stuff if its an attached tri and not an attached poly
                    If triCount = 4 Then
                        'this loops through all the polys
                        For y As Integer = 0 To swapPoint.Count - 1
                            pcountspnt = (y + 1) Mod (polyCount + 1)

                            'this loops through the tri's
                            For pcountspnt = 0 To swapPoint.Count - 1

                                'this checks peers in tri's to see if the next tri contains the same point and if it contains the same point....
                                If surverts(pcountspnt) <> 1 Then
                                    ' -2 matches no point ID and also differs from the -1 start
                                    ' value of polyrec.
                                    link = -2
                                    link2 = -2

                                    For l = 0 To swapPoint(pcountspnt).EdgeItems.count - 1
                                        ' A triangle's repeated corner gives an edge from a point to
                                        ' itself, which links no neighbour.
                                        If swapPoint(pcountspnt).EdgeItems(l).P1 = swapPoint(pcountspnt).EdgeItems(l).P2 Then Continue For

                                        'This breaks down the tri's it is checking against, using the last point records and the current point...one point is connected to the one below another if it is to the left in the array... example: if the point is in P1 then P2 will be connected to the next tri.

                                        If swapPoint(pcountspnt).EdgeItems(l).P1 = pointtoremove.ID Then
                                            'if the pint is in p1 then p1 has to be changed to the left point
                                            link = swapPoint(pcountspnt).EdgeItems(l).P2

                                        Else
                                            If swapPoint(pcountspnt).EdgeItems(l).P2 = pointtoremove.ID Then
                                                'if point is in p2 then p2 will be changed to the right
                                                link2 = swapPoint(pcountspnt).EdgeItems(l).P1
                                            End If
                                        End If
                                    Next l
                                    ' on the first run through #1 loop is set to negative 1 to set initl postion of left and right
                                    If polyrec = -1 Or polyrec = link Then
                                        ' The first triangle seeds the ring, and each later one
                                        ' must share the last neighbour found. Example: a triangle
                                        ' giving link A and link2 B stores A and continues from B;
                                        ' a triangle with link B then stores B and continues from
                                        ' its link2 C.
                                        newpolys(pnum) = link
                                        pnum = pnum + 1
                                        polyrec = link2
                                        surverts(pcountspnt) = 1
                                        ' One triangle is placed per outer pass, so four passes
                                        ' fill at most four corners.
                                        Exit For
                                    ElseIf polyrec = link2 Then
                                        newpolys(pnum) = link2
                                        pnum = pnum + 1
                                        polyrec = link
                                        surverts(pcountspnt) = 1
                                        Exit For
                                        'once the tri is found the loop stops!
                                    End If
                                End If
                            Next pcountspnt
                        Next y
                    ElseIf recnum = 4 Then
                        'find stuff if its an attached poly!
                        Dim swapPoly As New List(Of VVertex)

                        'loops through the the array containing the polys that use the delete pt 
                        For z = 0 To swapPoint.Count - 1
                            'dim the new array to be able to deal with possible multiple surfaces
                            polyCount = swapPoint(z).items.count - 1
                            'loop through the polys users
                            For z2 = 0 To swapPoint.Count - 1
                                'dim new array to find and store the selected point of the current poly
                                'this checks to see if the poly has already done its job(passed thru)
                                If surverts(z2) <> 1 Then
                                    swapPoly = m_Volist.Item(OriginalObjID).Surfaces((swapPoint(z2).ID)).Items
                                    swap = -2
                                    'gets the selected points polyrecord and then uses that points polyrecord to get the next point!
                                    For y = 0 To swapPoly.Count - 1
                                        If swapPoly(y).ID = pointtoremove.ID Then
                                            ' Takes the corners after the point, wrapping by the
                                            ' corner count. Example: with four corners and the
                                            ' point at index 2, swap is index 3, swapo is index 0
                                            ' (the opposite corner, stored in the ring) and swap2
                                            ' is index 1.
                                            swap = swapPoly((y + 1) Mod (polyCount + 1)).ID
                                            swapo = swapPoly((y + 2) Mod (polyCount + 1)).ID
                                            swap2 = swapPoly((y + 3) Mod (polyCount + 1)).ID
                                        End If
                                    Next

                                    ' on the first run through #1 loop is set to negative 1 to set initl postion of left and right
                                    If polyrec = -1 Or polyrec = swap Then
                                        newpolys(pnum) = swapo
                                        pnum = pnum + 1
                                        polyrec = swap2
                                        surverts(z2) = 1
                                        ' One quad is placed per outer pass, the same as for
                                        ' triangles.
                                        Exit For
                                    End If
                                    'once the poly is found the loop stops!

                                End If
                            Next z2
                        Next z
                    End If

                    ' The ring collapses only when all four corners were found; a partial chain
                    ' takes the fallback path instead.
                    If newpolys(0) <> -1 And newpolys(1) <> -1 And newpolys(2) <> -1 And newpolys(3) <> -1 Then
                        'this create note tri'a poly and points
                        m_Volist.Item(OriginalObjID).Surfaces(swapPoint(0).ID).P1V = m_Volist.Item(OriginalObjID).Points(newpolys(0), False)
                        m_Volist.Item(OriginalObjID).Surfaces(swapPoint(0).ID).P2V = m_Volist.Item(OriginalObjID).Points(newpolys(1), False)
                        m_Volist.Item(OriginalObjID).Surfaces(swapPoint(0).ID).P3V = m_Volist.Item(OriginalObjID).Points(newpolys(2), False)
                        m_Volist.Item(OriginalObjID).Surfaces(swapPoint(0).ID).P4V = m_Volist.Item(OriginalObjID).Points(newpolys(3), False)
                        ' The first user surface is reused in place with the new corners, keeping
                        ' its ID and attributes. The other three are removed only after it has
                        ' been rewritten.
                        m_Volist.Item(OriginalObjID).Surfaces.Remove(m_Volist.Item(OriginalObjID).Surfaces(swapPoint(1).ID))
                        m_Volist.Item(OriginalObjID).Surfaces.Remove(m_Volist.Item(OriginalObjID).Surfaces(swapPoint(2).ID))
                        m_Volist.Item(OriginalObjID).Surfaces.Remove(m_Volist.Item(OriginalObjID).Surfaces(swapPoint(3).ID))
                    Else
                        ' Fallback path. Triangles using the point are removed, and each quad
                        ' keeps its slot but has a neighbouring corner copied over the deleted
                        ' one. Example: with the point in P1 of (P, B, C, D), the quad becomes (D,
                        ' B, C, D).
                        For m As Integer = 0 To swapPoint.Count - 1

                            If swapPoint(m).isTriangle = True Then
                                m_Volist.Item(OriginalObjID).Surfaces.Remove(m_Volist.Item(OriginalObjID).Surfaces(swapPoint(m).ID))
                            Else

                                ' If the ID appears in more than one corner, the first matching
                                ' case wins.
                                Select Case pointtoremove.ID
                                    Case swapPoint(m).P1

                                        m_Volist.Item(OriginalObjID).Surfaces(swapPoint(m).ID).P1V = m_Volist.Item(OriginalObjID).Surfaces(swapPoint(m).ID).P4V
                                    Case swapPoint(m).P2

                                        m_Volist.Item(OriginalObjID).Surfaces(swapPoint(m).ID).P2V = m_Volist.Item(OriginalObjID).Surfaces(swapPoint(m).ID).P1V

                                    Case swapPoint(m).P3

                                        m_Volist.Item(OriginalObjID).Surfaces(swapPoint(m).ID).P3V = m_Volist.Item(OriginalObjID).Surfaces(swapPoint(m).ID).P4V

                                    Case swapPoint(m).P4

                                        m_Volist.Item(OriginalObjID).Surfaces(swapPoint(m).ID).P4V = m_Volist.Item(OriginalObjID).Surfaces(swapPoint(m).ID).P1V
                                End Select
                            End If
                        Next m
                    End If

                    'removes point; RemoveAt renumbers the points behind it, which the polygons
                    'refer to by number
                    m_Volist.Item(OriginalObjID).Points.RemoveAt(pointtoremove.ID)
                Else

                    ' The point and its surfaces stay unchanged, and this message is shown once
                    ' for each such point.
                    TextFader.StartFader("Vertex NOT Deleted")
                End If
            Next
            ' The reload runs once, after all selected points have been processed.
            Meshloader(m_Volist, m_pict3d)
            ' This message is shown even when some points were reported as not deleted.
            TextFader.StartFader("Points Deleted")
        End If
    End Sub

End Module
End Namespace
