Imports VOBJClasses

Namespace Rendering
Module MouseControl

    Friend Sub PanelMouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        'standard click operation
        If Not r_AutoRotate Then

            'debounce
            If (Environment.TickCount > m_ClickTimer) = False Then
                ' A click within 2 ms of the last one is dropped. Each dropped click also pushes
                ' the window forward, so a steady stream of clicks is ignored until a 2 ms gap.
                m_ClickTimer = Environment.TickCount + 2
                Exit Sub
            Else
                m_ClickTimer = Environment.TickCount + 2
            End If

            ' Nothing is done while auto-rotate is on; otherwise the click is routed by button and
            ' m_EditMode to FaceOver, VertexOver or EdgeOver, and -1 in the one a mode uses means
            ' nothing is under the cursor.
            Dim NewColID, PolySelected, VOBJFactID As Integer

            Try

                If e.Button = MouseButtons.Right Then
                    'right button
                    Select Case m_EditMode
                        Case SampleApp.Rendering.MeshEditModes.Colorize
                            If FaceOver = -1 Then Exit Sub

                            'Are we mapping a color from the selected vobject?
                            VOBJFactID = RenderFaces(FaceOver).vObjID
                            ' Right-click picks up the face's color: it selects the face's object
                            ' and makes its stored color id current in the grid.
                            ObjectSelection.SelectVOBJObject(VOBJFactID)

                            NewColID = RenderFaces(FaceOver).OrgColID

                            sysMessages.AddDebug("Color Selection. Object: " & VOBJFactID & _
                            ", Color ID: " & NewColID)

                            Sample.ColorGrid1.CurrentColorId = NewColID

                    End Select

                    ' The right button only acts in Colorize mode; in every other mode it is
                    ' ignored.
                    Exit Sub
                Else
                    'left button
                    Select Case m_EditMode
                        Case SampleApp.Rendering.MeshEditModes.MergeTriangles
                            If FaceOver = -1 Then Exit Sub

                            'If Poly is already selected, deselect it
                            PolySelected = CType(ObjectSelection.isPolySelected(FaceOver), Integer)

                            ' A nonzero result means the face is already selected, and that value,
                            ' not FaceOver, is what DeSelectPoly is given.
                            If PolySelected Then
                                ObjectSelection.DeSelectPoly(PolySelected)
                                bChanged = True
                                Exit Sub
                            Else

                                Dim isTriangle As Boolean = RenderFaces(FaceOver).isTriangle

                                Dim SharedPts As Integer = 0
                                'Shared Point Count
                                If isTriangle Then
                                    ' The first triangle has no neighbour to test against, so it
                                    ' is given 2 shared points to pass the check below.
                                    If iNumSelPoly = 0 Then
                                        'if none than first triangle selected OK
                                        SharedPts = 2
                                    Else
                                        'If a triangle already selected only let an adjoining triangle
                                        'be selected.
                                        SharedPts = NumberOfSharedPoints(RenderFaces(FaceOver), _
                                        RenderFaces(aSelPoly(1)))
                                    End If
                                End If

                                ' At most two faces, both triangles, and the second must share an
                                ' edge (2 points) with aSelPoly(1). Non-triangles keep SharedPts
                                ' at 0 and are ignored without setting bChanged.
                                If isTriangle And (SharedPts = 2) And iNumSelPoly < 2 Then
                                    ObjectSelection.SelectPoly(FaceOver)
                                    bChanged = True
                                    Exit Sub
                                End If

                            End If

                        Case SampleApp.Rendering.MeshEditModes.Colorize

                            'colorize

                            If FaceOver <> -1 Then

                                ' Only work on selected object
                                If m_VOBJSelected <> RenderFaces(FaceOver).vObjID Then Exit Sub

                                ' Recoloring with the same id is skipped and does not mark a
                                ' change.
                                If RenderFaces(FaceOver).OrgColID = _
                                Sample.ColorGrid1.CurrentColorId Then Exit Sub

                                'Add new color
                                RenderFaces(FaceOver).OrgColID = _
                                Sample.ColorGrid1.CurrentColorId

                                ' Only RGB comes from the grid; the face keeps its own alpha.
                                RenderFaces(FaceOver).col = Color.FromArgb( _
                            RenderFaces(FaceOver).Alpha, _
                                CType(Sample.ColorGrid1.CurrentColor.R, Integer), _
                                CType(Sample.ColorGrid1.CurrentColor.G, Integer), _
                                CType(Sample.ColorGrid1.CurrentColor.B, Integer))

                                'Update VOLIST
                                UpdateMeshColor(RenderFaces(FaceOver).vObjID, _
                                RenderFaces(FaceOver).OrgPolyID - _
                                RenderFaces(FaceOver).PolyOffset, _
                                Sample.ColorGrid1.CurrentColorId)


                                bChanged = True
                            End If

                        Case SampleApp.Rendering.MeshEditModes.DeletePoints

                            If VertexOver = -1 Then Exit Sub

                            Dim SelectedVert As Integer = CType(ObjectSelection.isPointSelected(VertexOver), Integer)
                            If SelectedVert Then
                                ObjectSelection.DeSelectPoint(SelectedVert)
                            Else
                                ObjectSelection.SelectPoint(VertexOver)
                            End If
                            bChanged = True

                        Case SampleApp.Rendering.MeshEditModes.DeleteEdges

                            If EdgeOver = -1 Then Exit Sub

                            'If Edge is already selected, deselect it
                            Dim EdgeSelected As Integer = CType(ObjectSelection.isEdgeSelected(EdgeOver), Integer)

                            If EdgeSelected Then
                                ObjectSelection.DeSelectEdge(EdgeSelected)
                            Else
                                ObjectSelection.SelectEdge(EdgeOver)
                            End If
                            bChanged = True

                        Case SampleApp.Rendering.MeshEditModes.MakePolygons

                            'Select vertices of polygon and join together
                            'max 4 vertices

                            'Add Vertex to the selection list
                            'If selected then deselect

                            If VertexOver = -1 Then Exit Sub

                            Dim SelectedVert As Integer = CType(ObjectSelection.isPointSelected(VertexOver), Integer)

                            ' A fifth vertex is not added, but bChanged is still set.
                            If SelectedVert Then
                                ObjectSelection.DeSelectPoint(SelectedVert)
                            Else
                                ' Must not be > 4
                                If iNumSelPoint < 4 Then ObjectSelection.SelectPoint(VertexOver)
                            End If

                            bChanged = True

                        Case SampleApp.Rendering.MeshEditModes.DeletePolygon

                            If FaceOver = -1 Then Exit Sub

                            'If Poly is already selected, deselect it
                            PolySelected = CType(ObjectSelection.isPolySelected(FaceOver), Integer)

                            If PolySelected Then
                                ObjectSelection.DeSelectPoly(PolySelected)
                            Else
                                ObjectSelection.SelectPoly(FaceOver)
                            End If
                            bChanged = True

                        Case SampleApp.Rendering.MeshEditModes.EditAlpha

                            If FaceOver = -1 Then Exit Sub

                            ' A non-numeric value makes CInt throw, which lands in the Catch
                            ' below. The face and its stored surface get the same alpha before
                            ' MeshLoad.Meshloader is handed m_Volist.
                            RenderFaces(FaceOver).Alpha = CInt(CType(Sample.txtEditAlpha, NumericUpDown).Text)

                            ' Update Long list

                            m_Volist.Item(RenderFaces(FaceOver).vObjID).Surfaces( _
                            RenderFaces(FaceOver).OrgPolyID - _
                            RenderFaces(FaceOver).PolyOffset).Alpha = _
                                                        CInt(CType(Sample.txtEditAlpha, NumericUpDown).Text)

                            MeshLoad.Meshloader(m_Volist, m_pict3d)
                            TextFader.StartFader("Alpha Changed")

                    End Select

                End If

            Catch ex As Exception
                ' Any failure in the handler is swallowed, and both the changed and clear-screen
                ' flags are set.
                bChanged = True
                bClearScreen = True
            End Try
        End If

    End Sub
    ''' <summary>
    ''' Keeps the mouse position for the view labels and, unless auto-rotate is on, finds the face,
    ''' edge and vertex under the cursor (FaceOver, EdgeOver, VertexOver) that PanelMouseClick and
    ''' CanvasPaint use. A change of any of them marks the view for repainting.
    ''' </summary>
    Friend Sub PanelMouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        m_MousePos = e.Location
        If r_AutoRotate Or Not m_meshloaded Then Exit Sub

        Dim OldFace As Integer = FaceOver
        Dim OldEdge As Integer = EdgeOver
        Dim OldVertex As Integer = VertexOver
        ObjectSelection.FaceEdgeVertexByPoint(e.Location)
        If FaceOver <> OldFace Or EdgeOver <> OldEdge Or VertexOver <> OldVertex Then bChanged = True
    End Sub

    ''' <summary>
    ''' PolyID indexes the object's Surfaces, not the render list. Callers pass OrgPolyID minus
    ''' PolyOffset, so OrgPolyID 57 with PolyOffset 50 updates surface 7. ColorID is a colour's ID,
    ''' which ColorList keeps at its 1-based position.
    ''' </summary>
    Public Sub UpdateMeshColor(ByVal MeshID As Integer, ByVal PolyID As Integer, ByVal ColorID As Integer)

        ' Updates the Vobj list with the color data

        m_Volist.Item(MeshID).Surfaces(PolyID).Color = _
         m_Volist.Item(MeshID).Colors(ColorID - 1)

    End Sub

End Module
End Namespace
