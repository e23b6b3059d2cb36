' Projects the loaded mesh to screen space and paints it with a painter's algorithm. Render moves
' each vertex through the rotation and offset transforms, projects it to a 2D point, refreshes
' each face's screen points, and sorts face indices by depth. CanvasPaint draws into an off-screen
' bitmap: the fader text, status labels, faces in FaceOrder order for the active fill mode, and
' the selection and hover overlays. It then copies the bitmap to the control and calls Render. The
' two methods share the global vertex, face and edge arrays and the flags bRunning, m_meshloaded,
' bChanged, Proc, bClearScreen and bInitializeView.
Imports System.Math
Imports VOBJClasses
Imports VOBJClasses.MeshEditModes
Imports VOBJClasses.FaderDirection
Imports VOBJClasses.Objects
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports System.Drawing.Imaging
Imports Microsoft.DirectX.Direct3DX
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports VOBJClasses.ColorTools
Imports System.Reflection
Imports System

Namespace Rendering

    <Serializable()> _
    Friend Module RenderMesh

        ''' <summary>
        ''' Both fonts are built once and reused on every paint; this one draws the selection count
        ''' or hover value at (300, 10).
        ''' </summary>
        Private ReadOnly m_SelCountFont As New System.Drawing.Font("Arial", 20, FontStyle.Bold, GraphicsUnit.Point, Byte.MinValue)
        ''' <summary>
        ''' Used for the edit mode caption at (85, 10).
        ''' </summary>
        Private ReadOnly m_EditModeFont As New System.Drawing.Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point, Byte.MinValue)

        ''' <summary>
        ''' Recomputes screen data only when bRunning, m_meshloaded and bChanged are all set and the
        ''' render interval has passed. A skipped call leaves bChanged set, so a later call retries
        ''' the work.
        ''' </summary>
        Friend Sub Render()

            Dim v, vv As Integer
            Dim dp As System.Drawing.PointF
            ' A new instance on each call supplies the 2D projection used for every vertex below.
            Dim oVertMath As New VOBJClasses.Support.math3d()

            dp = New Drawing.PointF(0, 0)

            ' Lets pending input and paint messages run before the recompute starts.
            Application.DoEvents()

            If bRunning And m_meshloaded Then

                ' Reset on every running call and counted back up only when a recompute happens,
                ' so after a recompute it equals NUM_POLY; otherwise it stays 0.
                iVisFCnt = 0

                If bChanged Then     'if the Vertex Array has been transformed re-calculate the 2d coordinates and store them
                    ' TickCount is a signed 32-bit value that wraps. Masking the Long difference
                    ' to 32 bits gives the elapsed time modulo 2^32. Example: last 2147483600, now
                    ' -2147483600 gives -4294967200, which masks to 96.
                    If ((CLng(System.Environment.TickCount) - CLng(m_RenderTimer)) And &HFFFFFFFFL) > m_RenderIntervall Then
                        m_RenderTimer = System.Environment.TickCount

                        ' The loops below call DoEvents, which can raise a paint that calls Render
                        ' again. Proc stops that nested call from working on half-updated arrays.
                        If Proc = True Then     'Exit this sub if already running! (stop collisions)
                            Exit Sub
                        End If
                        Proc = True

                        ' Makes the next CanvasPaint draw its black rectangle on the control
                        ' before the buffer is copied.
                        bClearScreen = True

                        Dim X, Y, Z As Double
                        Dim f As RenderFace
                        Dim vf As RenderVertex

                        ' Each vertex has its own Try, so a failing vertex is logged by index and
                        ' the remaining vertices are still transformed.
                        For v = 0 To NUM_VERT - 1
                            Try
                                vf = RenderVertices(v)

                                X = vf.v.X
                                Y = vf.v.Y
                                Z = vf.v.Z

                                ' vv holds the source position v after the angle, position and
                                ' offset transforms. Only vv feeds the projection and the face
                                ' depths.
                                vf.vv = New Vector3(CalcXTransRotRad(X, Y, Z, anglex, angley, anglez, position, xoff), CalcYTransRotRad(X, Y, Z, anglex, angley, anglez, position, yoff), CalcZTransRotRad(X, Y, Z, anglex, angley, anglez, position, zoff))
                                ' dv is a PointF structure returned by a property, so its X and Y
                                ' cannot be assigned through vf.dv. SetDVX and SetDVY write the
                                ' stored field instead.
                                vf.SetDVX(oVertMath.Calc2DX(vf.vv.X, vf.vv.Z, m_pict3d.Width))
                                vf.SetDVY(oVertMath.Calc2DY(vf.vv.Y, vf.vv.Z, m_pict3d.Height))
                                Application.DoEvents()

                                ' Stores vf back in the array so the slot holds the updated
                                ' vertex.
                                RenderVertices(v) = vf

                            Catch ex As Exception
                                sysMessages.AddError("Recals. Transform. UniObj. Vertex: " & v)
                            End Try
                        Next v

                        ' Runs after the vertex loop because every face reads the new dv and vv of
                        ' its corners.
                        For v = 0 To NUM_POLY - 1
                            f = RenderFaces(v)

                            ' A face whose fourth index repeats the first is treated as a triangle
                            ' and updated from three corners only.
                            If f.P1 = f.P4 Then
                                Try			' UPDATE TRIANGLES POINTS TRANSFORM
                                    f.update(RenderVertices(f.P1).dv, RenderVertices(f.P2).dv, RenderVertices(f.P3).dv, f.P1, f.P2, f.P3, f.p1x, f.p2x, r_FillMode)

                                Catch ex As Exception
                                    sysMessages.AddError("Recals. Transform. UniObj. Tri Poly: " & v)
                                End Try
                                ' Resets FaceOrder to the identity, because the previous sort left
                                ' it permuted.
                                FaceOrder(v) = v

                                'Calculating Cam to Triangle distance for painters algorhytm
                                Try
                                    ' P1 is counted twice so that a triangle, like a quad, sums
                                    ' four Z values and the two depths are comparable. Example: Z
                                    ' values 10, 20, 30 give -(20+20+30) = -70.
                                    FaceDepth(v) = -1 * (RenderVertices(f.P1).vv.Z * 2 + RenderVertices(f.P2).vv.Z + RenderVertices(f.P3).vv.Z)
                                Catch ex As Exception
                                    sysMessages.AddError("Recals. Transform. UniObj. Tri Poly: " & v)
                                End Try
                                ' Every face is counted in this branch and in the quad branch.
                                iVisFCnt += 1
                            Else
                                Try			' UPDATE QUAD POINTS TRANSFORM
                                    f.update(RenderVertices(f.P1).dv, RenderVertices(f.P2).dv, RenderVertices(f.P3).dv, RenderVertices(f.P4).dv, f.P1, f.P2, f.P3, f.P4, f.p1x, f.p2x, f.p4y, f.p2y, r_FillMode)

                                Catch ex As Exception
                                    sysMessages.AddError("Recals. Transform. UniObj. Quad Poly: " & v)
                                End Try
                                FaceOrder(v) = v
                                'Calculating Cam to Quad distance for painters algorhytm
                                Try
                                    ' Example: a quad with Z values 10, 20, 30, 40 gives -100.
                                    ' That sorts ahead of the triangle's -70, so the quad is drawn
                                    ' first and the triangle paints over it.
                                    FaceDepth(v) = -1 * (RenderVertices(f.P1).vv.Z + RenderVertices(f.P2).vv.Z + RenderVertices(f.P3).vv.Z + RenderVertices(f.P4).vv.Z)
                                Catch ex As Exception
                                    sysMessages.AddError("Recals. Transform. UniObj. Quad Poly: " & v)
                                End Try
                                iVisFCnt += 1
                            End If

                            ' Writes the updated face back into its array slot.
                            RenderFaces(v) = f
                            Application.DoEvents()
                        Next v

                        Try  'Sort array by distance from cam
                            ' Sorts the first NUM_POLY depths in ascending order and moves
                            ' FaceOrder in step. FaceOrder(0) ends as the face with the largest Z
                            ' sum, which CanvasPaint draws first.
                            Array.Sort(FaceDepth, FaceOrder, 0, NUM_POLY)
                        Catch ex As Exception
                            sysMessages.AddError("Recals. Transform. Array Sort")
                        End Try
                        ' Both flags are cleared only after a full pass, so a later Render does no
                        ' work until bChanged is set again.
                        bChanged = False
                        Proc = False
                    End If
                End If
            End If
        End Sub

        ''' <summary>
        ''' Paints into an off-screen bitmap the size of the control and copies it to the
        ''' screen in one draw. It then starts the next Render.
        ''' </summary>
        Public Sub CanvasPaint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

            ' The sender must be a Control. A new Bitmap starts fully transparent, so areas left
            ' undrawn let the control's own graphics show through when the buffer is copied.
            Dim offscreenGraphics As New Bitmap(CType(sender, Control).ClientSize.Width, CType(sender, Control).ClientSize.Height)
            Dim DoubleBuffer As Graphics = Graphics.FromImage(offscreenGraphics)

            Dim f As RenderFace
            Dim vf As RenderVertex
            Dim fo As Integer
            Dim v As Integer
            Dim penBlueLine As Pen
            Dim penRedLine As Pen
            Dim penVertex As Pen

            Dim fillMode As System.Drawing.Drawing2D.FillMode

            ' One-shot debug log of the state flags on the first paint after m_OneTimer is set.
            If m_OneTimer Then
                sysMessages.AddDebug("paint event, bRunning" & bRunning.ToString & ",m_meshloaded" & m_meshloaded.ToString)
                m_OneTimer = False
            End If

            If bClearScreen Then
                ' Drawn directly on the control, not into the buffer. It stays visible where the
                ' buffer is transparent.
                e.Graphics.DrawRectangle(New Drawing.Pen(Color.FromArgb(255, 0, 0, 0)), New Drawing.Rectangle(0, 0, e.ClipRectangle.Width, e.ClipRectangle.Height))
                bClearScreen = False
            End If

            ' The fader is drawn first, so the mesh drawn afterwards lies on top of it.
            TextFader.ProcessFader(DoubleBuffer)

            ' bInitializeView allows one paint before bRunning is set.
            If (bRunning Or bInitializeView) And m_meshloaded Then
                penBlueLine = Nothing : penVertex = Nothing : penRedLine = Nothing
                Sample.mousex.Text = m_MousePos.X
                Sample.mousey.Text = m_MousePos.Y

                ' -1 means nothing is under the pointer, and the labels then show "-".
                If FaceOver <> -1 Then
                    Sample.viewFaceOver.Text = FaceOver
                    Sample.viewAlpha.Text = RenderFaces(FaceOver).Alpha
                Else
                    Sample.viewFaceOver.Text = "-"
                    Sample.viewAlpha.Text = "-"
                End If

                If EdgeOver <> -1 Then
                    Sample.viewEdgeOver.Text = EdgeOver
                Else
                    Sample.viewEdgeOver.Text = "-"
                End If

                If VertexOver <> -1 Then

                    Sample.viewVertexOver.Text = VertexOver
                Else
                    Sample.viewVertexOver.Text = "-"
                End If

                fillMode = System.Drawing.Drawing2D.FillMode.Alternate

                ' Shows the count that matches the mode. DragVertices and EditAlpha instead show
                ' the hover value just written to the labels, and only while something is hovered.
                Select Case m_EditMode	' SELECTIONS COUNT DISPLAY
                    Case Is = MeshEditModes.Colorize
                        DoubleBuffer.DrawString(iNumSelPoly, m_SelCountFont, Brushes.Yellow, 300, 10)
                    Case Is = MeshEditModes.DeleteEdges
                        DoubleBuffer.DrawString(iNumSelEdge, m_SelCountFont, Brushes.Yellow, 300, 10)
                    Case Is = MeshEditModes.DeletePoints
                        DoubleBuffer.DrawString(iNumSelPoint, m_SelCountFont, Brushes.Yellow, 300, 10)
                    Case Is = MeshEditModes.DeletePolygon
                        DoubleBuffer.DrawString(iNumSelPoly, m_SelCountFont, Brushes.Yellow, 300, 10)
                    Case Is = MeshEditModes.MakePolygons
                        DoubleBuffer.DrawString(iNumSelPoint, m_SelCountFont, Brushes.Yellow, 300, 10)
                    Case Is = MeshEditModes.MergeTriangles
                        DoubleBuffer.DrawString(iNumSelPoly, m_SelCountFont, Brushes.Yellow, 300, 10)
                    Case Is = MeshEditModes.DragVertices
                        If VertexOver <> -1 Then
                            DoubleBuffer.DrawString(Sample.viewVertexOver.Text, m_SelCountFont, Brushes.Yellow, 300, 10)
                        End If
                    Case Is = MeshEditModes.EditAlpha
                        If FaceOver <> -1 Then
                            DoubleBuffer.DrawString(Sample.viewAlpha.Text, m_SelCountFont, Brushes.Yellow, 300, 10)
                        End If
                End Select    ' EDIT MODE BOX
                DoubleBuffer.DrawString(m_EditModeTxt, m_EditModeFont, Brushes.White, 85, 10)

                ' r_FillMode 1 is the dot mode in the Else branch. In the face loop only 0, 2 and
                ' 3 draw anything, but the edge and vertex overlays below still run for other
                ' values.
                If Not r_FillMode = 1 Then    ' 2D polygon Meshrendering Modes	
                    ' Despite its name this pen is white; it outlines faces in modes 0 and 2.
                    penBlueLine = New Pen(Color.FromArgb(&HFF, 255, 255, 255))	' Line Color Line Strength Polyhedron Outlines
                    penBlueLine.Width = 1
                    ' br hatches selected faces in mode 2; br2 is a half-transparent red hover
                    ' fill.
                    Dim br As New System.Drawing.Drawing2D.HatchBrush(Drawing.Drawing2D.HatchStyle.SmallGrid, Color.FromArgb(&HFF, 255, 255, 255), Color.Transparent)
                    Dim br2 As New SolidBrush(Color.FromArgb(128, 255, 0, 0))
                    ' Iterating through FaceOrder draws the faces back to front in the order
                    ' Render sorted them.
                    For v = 0 To NUM_POLY - 1
                        f = RenderFaces(FaceOrder(v))
                        ' fo is the face's own index. FaceOver and isPolySelected use it, not the
                        ' draw position v.
                        fo = FaceOrder(v)
                        If f.isVisible And Not f.isInvalid Then
                            Select Case r_FillMode
                                Case 3
                                    ' Mode 3: fill only, with no outline.
                                    DoubleBuffer.FillPolygon(f.Brush, f.points, fillMode)
                                    If fo = FaceOver Then
                                        ' Merge hover is shown only on triangles. EditAlpha hover
                                        ' is handled only in this mode.
                                        If m_EditMode = MeshEditModes.DeletePolygon Or m_EditMode = MeshEditModes.EditAlpha Or (m_EditMode = MeshEditModes.MergeTriangles And f.isTriangle = True) Then
                                            DoubleBuffer.FillPolygon(m_SelBrushes.Item(f.ColID), f.points)
                                        ElseIf m_EditMode = MeshEditModes.Colorize Then
                                            ' Colorize previews the color picked in the grid,
                                            ' fully opaque, with a black line along the face
                                            ' points.
                                            Using selBrush As New System.Drawing.SolidBrush(Color.FromArgb(&HFF, Sample.ColorGrid1.CurrentColor.R, Sample.ColorGrid1.CurrentColor.G, Sample.ColorGrid1.CurrentColor.B)), selPen As New Pen(Color.FromArgb(&HFF, 0, 0, 0))
                                                DoubleBuffer.FillPolygon(selBrush, f.points)
                                                DoubleBuffer.DrawLines(selPen, f.dp)
                                            End Using
                                        End If
                                    End If
                                    ' The selection fill is drawn after the hover fill, so a
                                    ' selected face shows its selected brush.
                                    If m_EditMode = MeshEditModes.DeletePolygon Or m_EditMode = MeshEditModes.MergeTriangles Then
                                        If f.isSelected Then
                                            DoubleBuffer.FillPolygon(m_SelectedBrushes.Item(f.ColID), f.points)
                                        End If
                                    End If
                                Case 0
                                    ' Mode 0: fill plus a closed outline. Colorize and EditAlpha
                                    ' get no hover highlight here.
                                    DoubleBuffer.FillPolygon(f.Brush, f.points, fillMode) ' Polyhedron Fill
                                    DoubleBuffer.DrawPolygon(penBlueLine, f.dp) ' Line Color Line Strength Polyhedron Outlines, closed
                                    If fo = FaceOver Then
                                        If m_EditMode = MeshEditModes.DeletePolygon Or (m_EditMode = MeshEditModes.MergeTriangles And f.isTriangle = True) Then
                                            DoubleBuffer.FillPolygon(m_SelBrushes.Item(f.ColID), f.points)
                                        End If
                                    End If
                                    If m_EditMode = MeshEditModes.DeletePolygon Or m_EditMode = MeshEditModes.MergeTriangles Then
                                        If f.isSelected Then
                                            DoubleBuffer.FillPolygon(m_SelectedBrushes.Item(f.ColID), f.points)
                                        End If
                                    End If
                                Case 2
                                    ' Mode 2: outlines only. Selection is read from isPolySelected
                                    ' rather than f.isSelected.
                                    DoubleBuffer.DrawPolygon(penBlueLine, f.dp) ' Line Color Line Strength Polyhedron Outlines, closed
                                    If fo = FaceOver Then
                                        If m_EditMode = MeshEditModes.DeletePolygon Or (m_EditMode = MeshEditModes.MergeTriangles And f.isTriangle = True) Then
                                            DoubleBuffer.FillPolygon(br2, f.points)
                                        End If
                                    End If
                                    If m_EditMode = MeshEditModes.DeletePolygon Or (m_EditMode = MeshEditModes.MergeTriangles) Then
                                        If isPolySelected(fo) <> 0 Then
                                            DoubleBuffer.FillPolygon(br, f.points)
                                        End If
                                    End If
                            End Select
                        End If
                    Next v
                    ' The brushes are disposed only after the whole face loop, because every face
                    ' may use them.
                    br.Dispose()
                    br2.Dispose()

                    If m_EditMode = MeshEditModes.DeleteEdges Then	' Render Mesh Edge Selections (Hard/Open)
                        penVertex = New Pen(Color.FromArgb(&HFF, 255, 255, 0))
                        penVertex.Width = 3
                        If iNumSelEdge > 0 Then
                            ' aSelEdge is read from 1 to iNumSelEdge, so slot 0 is not drawn.
                            For v = 1 To iNumSelEdge
                                DoubleBuffer.DrawLines(penVertex, RenderEdges(aSelEdge(v)).Edge2d)	   ' SelectionBox
                            Next v
                        End If
                        If EdgeOver <> -1 Then
                            DoubleBuffer.DrawLines(penVertex, RenderEdges(EdgeOver).Edge2d)	 ' OverBox
                        End If
                        penVertex.Dispose()
                    End If

                    ' A 4x4 box offset by -2 centres a marker on each selected or hovered vertex's
                    ' screen point.
                    If m_EditMode = MeshEditModes.DeletePoints Or m_EditMode = MeshEditModes.MakePolygons Or m_EditMode = MeshEditModes.DragVertices Then ' Render Vertex selections and Overs
                        penRedLine = New Pen(Color.FromArgb(&HFF, 255, 0, 0))
                        penRedLine.Width = 4
                        If iNumSelPoint > 0 Then
                            For v = 1 To iNumSelPoint
                                DoubleBuffer.DrawRectangle(penRedLine, New System.Drawing.Rectangle(RenderVertices(aSelPoint(v)).dv.X - 2, RenderVertices(aSelPoint(v)).dv.Y - 2, 4, 4))
                            Next v
                        End If
                        If VertexOver <> -1 Then
                            DoubleBuffer.DrawRectangle(penRedLine, New System.Drawing.Rectangle(RenderVertices(VertexOver).dv.X - 2, RenderVertices(VertexOver).dv.Y - 2, 4, 4))
                        End If
                        penRedLine.Dispose()
                    End If

                Else    ' DOT MESH RENDER MODES
                    ' Dot mode reuses penBlueLine as a yellow pen and draws a 1x1 box at every
                    ' vertex, without visibility checks.
                    penBlueLine = New Pen(Color.FromArgb(&HFF, 255, 255, 0))
                    penBlueLine.Width = 1
                    For v = 0 To NUM_VERT - 1
                        vf = RenderVertices(v)
                        DoubleBuffer.DrawRectangle(penBlueLine, New Rectangle(vf.dv.X, vf.dv.Y, 1, 1))
                    Next v
                End If

                ' penBlueLine is created in both branches, so it is set whenever this line is
                ' reached.
                penBlueLine.Dispose()
            End If

            ' SourceOver blends the buffer onto the control, so transparent buffer pixels keep
            ' what is already drawn there.
            e.Graphics.CompositingMode = Drawing2D.CompositingMode.SourceOver
            e.Graphics.CompositingQuality = Drawing2D.CompositingQuality.HighSpeed
            e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.Default
            e.Graphics.DrawImageUnscaled(offscreenGraphics, New Point(0, 0))

            'Free Output Ressources
            offscreenGraphics.Dispose()
            DoubleBuffer.Dispose()
            ' Lets queued messages run before Render starts its own work.
            Application.DoEvents()

            ' A paint during initialization only draws. Later paints call Render, which prepares
            ' the data that a following paint shows.
            If (bRunning Or bInitializeView) And m_meshloaded Then
                If Not bInitializeView Then
                    Render()
                End If
                bInitializeView = False
            End If

        End Sub

    End Module
End Namespace
