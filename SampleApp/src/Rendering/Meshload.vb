' Turns the visible objects of a VOBJ list into flat render arrays of vertices, edges and faces,
' then asks the drawing panel to repaint. Meshloader makes two passes over the list. The first
' sums per-object counts and records each object's index range in the flat arrays. The second
' transforms and projects every vertex, builds edges and faces that point at global vertex
' indices, and makes two hatch brushes per color. Faces are finally depth-sorted through
' FaceOrder. InitializeGraphics creates the Direct3D device once, before the first load, and the
' other members handle device events, input devices and highlight colors.
Imports SampleApp.Rendering
Imports VOBJClasses
Imports Microsoft.DirectX.Direct3D
Imports System.Drawing.Drawing2D


Namespace Rendering
<Serializable()> _
Module MeshLoad
    ''' <summary>
    ''' Rebuilds every render array from scratch on each call, so it runs after any edit to the
    ''' list. Hidden objects get no vertices, edges, faces or offset ranges, so every flat index
    ''' counts only visible objects.
    ''' </summary>
    Public Sub Meshloader(ByRef Volist As VOBJClasses.Lists.VOBJList, ByRef pict3d As PictureBox)

        ' m_Ready stays True after the first success, so the device is created only once.
        If (Not m_Ready) Then
            m_Ready = InitializeGraphics(pict3d)
        End If

        If m_Ready = True Then

            m_Volist = Volist

            ' The mesh counts as unloaded while the arrays are rebuilt and is marked loaded again
            ' only at the end.
            m_meshloaded = False
            NUM_POLY = 0
            NUM_VERT = 0
            NUM_EDGE = 0
            NUM_COLS = 0
            ' Each offset Point holds an inclusive range, X the first flat index and Y the last,
            ' one entry per visible object in list order. For example, objects with 8 and 4
            ' vertices give vertex ranges (0,7) and (8,11). An object with no polygons gets a
            ' range such as (n, n-1).
            m_PolyOffsets = New List(Of Point)
            m_VertexOffsets = New List(Of Point)
            m_ColorOffsets = New List(Of Point)
            m_EdgeOffsets = New List(Of Point)

            Dim i As Integer

            Dim udv As Double = 0
            bChanged = True

            Dim tempTri As VOBJClasses.Objects.Polygon
            ' This value is replaced below by the factor derived from the largest object size.
            Dim unscale As Double = Volist.UniScaleFactor
            Dim xOffset As Double = Volist.UniCenterOffV.X
            Dim yOffset As Double = Volist.UniCenterOffV.Y
            Dim zOffset As Double = Volist.UniCenterOffV.Z

            ' The brushes from the previous load are disposed before new lists are made, so GDI+
            ' handles do not pile up across reloads.
            DisposeBrushes(m_SelBrushes)
            DisposeBrushes(m_SelectedBrushes)
            m_SelBrushes = New List(Of Brush)
            m_SelectedBrushes = New List(Of Brush)
            ' colbase and polybase count the colors and polygons of the visible objects already
            ' handled. They turn object-local indices into flat ones.
            Dim colbase As Integer = 0
            Dim polybase As Integer = 0

            Dim pointx As Double = 0
            Dim pointy As Double = 0
            Dim pointz As Double = 0

            For i = 0 To Volist.Count - 1
                If (Volist.Item(i).visible = True) Then
                    ' Edges are picked and deleted by their index in the object's edge list, so an
                    ' object with polygons but no edge list yet gets it built here.
                    If Volist.Item(i).EdgeCount = 0 And Volist.Item(i).PolyCount > 0 Then Volist.Item(i).BuildEdgeList()

                    m_PolyOffsets.Add(New Point(NUM_POLY, NUM_POLY + Volist.Item(i).PolyCount - 1))
                    m_VertexOffsets.Add(New Point(NUM_VERT, NUM_VERT + Volist.Item(i).DataCount - 1))
                    m_ColorOffsets.Add(New Point(NUM_COLS, NUM_COLS + Volist.Item(i).ColorCount - 1))
                    m_EdgeOffsets.Add(New Point(NUM_EDGE, NUM_EDGE + Volist.Item(i).EdgeCount - 1))
                    NUM_POLY = NUM_POLY + Volist.Item(i).PolyCount
                    NUM_VERT = NUM_VERT + Volist.Item(i).DataCount
                    NUM_COLS = NUM_COLS + Volist.Item(i).ColorCount
                    NUM_EDGE = NUM_EDGE + Volist.Item(i).EdgeCount

                    ' udv ends as the largest Points.MaxSize over visible objects.
                    If (Volist.Item(i).Points.MaxSize > udv) Then
                        udv = Volist.Item(i).Points.MaxSize
                    End If

                End If
            Next

            ' The whole scene is scaled so the largest object measures 500 units. For example, udv
            ' = 250 gives unscale = 2. With no visible points, udv stays 0, and the factor 1
            ' avoids a division by zero.
            If (udv > 0) Then
                unscale = 500 / udv
            Else
                unscale = 1
            End If

            ' Selection, hover and render arrays are cleared first, so no index left from the old
            ' mesh can reach the new arrays.
            Main.FaceDepth = Nothing
            Main.FaceOrder = Nothing
            RenderingGlobals.RenderVertices = Nothing
            RenderingGlobals.RenderFaces = Nothing
            aSelPoly = Nothing
            aSelPoint = Nothing
            aSelEdge = Nothing
            iNumSelPoly = 0
            iNumSelEdge = 0
            iNumSelPoint = 0
            ' Nothing is hovered or selected in the rebuilt mesh until the mouse moves again.
            FaceOver = -1 : EdgeOver = -1 : VertexOver = -1 : ObjectSelected = -1

            Dim icv As Integer = 0
            Dim ifa As Integer = 0
            Dim ied As Integer = 0
            Dim iobj As Integer = 0

            ' With a count of zero, the upper bound is -1 and the array is empty rather than an
            ' error.
            Main.FaceDepth = New System.Single(NUM_POLY - 1) {}
            Main.FaceOrder = New System.Int32(NUM_POLY - 1) {}
            RenderingGlobals.RenderEdges = New RenderEdge(NUM_EDGE - 1) {}

            RenderingGlobals.RenderVertices = New RenderVertex(NUM_VERT - 1) {}
            RenderingGlobals.RenderFaces = New RenderFace(NUM_POLY - 1) {}
            ' The selection arrays have one slot more than their element count.
            aSelPoly = New System.Int32(NUM_POLY) {}
            aSelEdge = New System.Int32(NUM_EDGE) {}
            aSelPoint = New System.Int32(NUM_VERT) {}
            ' iprin is the flat index of the first vertex of the current object. It advances by
            ' each visible object's DataCount.
            Dim iprin As Integer = 0
            iVisFCnt = 0
            ' A zero point fills the fourth projected corner of triangle faces.
            Dim OffSet As New PointF(0, 0)
            For CurrVOBJIndex As Integer = 0 To Volist.Count - 1
                If Volist(CurrVOBJIndex).visible Then
                    ' vobj is typed Object, so the member calls below are late-bound and are
                    ' resolved at run time.
                    Dim vobj As Object = New VOBJClasses.Objects.VOBJ
                    vobj = Volist(CurrVOBJIndex)

                    For i = 0 To vobj.DataCount - 1
                        Try

                            ' Each point is first moved by the list's center offset and then
                            ' scaled. The result is kept in the RenderVertex as model coordinates.
                            pointx = (vobj.Points.item(i).X + xOffset) * unscale
                            pointy = (vobj.Points.item(i).Y + yOffset) * unscale
                            pointz = (vobj.Points.item(i).Z + zOffset) * unscale
                            ' The scaled point is rotated by the current view angles and
                            ' translated by position and the per-axis offsets. The results are
                            ' stored back on the source point as Vx, Vy and Vz.
                            vobj.Points.item(i).Vx = VectorMath.CalcXTransRotRad(pointx, pointy, pointz, anglex, angley, anglez, position, xoff)
                            vobj.Points.item(i).Vy = VectorMath.CalcYTransRotRad(pointx, pointy, pointz, anglex, angley, anglez, position, yoff)
                            vobj.Points.item(i).Vz = VectorMath.CalcZTransRotRad(pointx, pointy, pointz, anglex, angley, anglez, position, zoff)

                            ' Screen coordinates come from the view-space X or Y together with Z
                            ' and the panel size, so they change whenever the panel is resized.
                            vobj.Points.item(i).dx = VectorMath.Calc2DX( _
                                                  vobj.Points.item(i).Vx, _
                                                  vobj.Points.item(i).VZ, _
                                                  m_ppanel.Width)

                            vobj.Points.item(i).dy = VectorMath.Calc2DY( _
                                                    vobj.Points.item(i).Vy, _
                                                    vobj.Points.item(i).VZ, _
                                                    m_ppanel.Height)
                            RenderVertices(icv) = _
                            New RenderVertex( _
                            icv, _
                            CurrVOBJIndex, _
                            i, _
                            vobj.Points.item(i), _
                            pointx, pointy, pointz _
                            )

                            ' icv advances only when the vertex was built. A vertex that throws is
                            ' logged and leaves no slot of its own.
                            icv = icv + 1
                        Catch ex As Exception
                            sysMessages.AddError("LoadMesh. Transform. VOBJ: " & CurrVOBJIndex & ",Vertex: " & i)
                        End Try
                    Next


                    'Edges Transform
                    For i = 0 To vobj.EdgeCount - 1
                        Try
                            ' The edge's endpoints are object-local vertex numbers, made global by
                            ' adding iprin. For example, if the first object has 8 vertices, local
                            ' vertex 3 of the second object is flat vertex 11.
                            RenderEdges(ied) = New RenderEdge( _
                                                                ied, _
                                                                CurrVOBJIndex, _
                                                                i, _
                                                                RenderVertices(iprin + vobj.edges.item(i).P1).vertex, _
                                                                RenderVertices(iprin + vobj.edges.item(i).P1).v.X, _
                                                                RenderVertices(iprin + vobj.edges.item(i).P1).v.Y, _
                                                                RenderVertices(iprin + vobj.edges.item(i).P1).v.Z, _
                                                                RenderVertices(iprin + vobj.edges.item(i).P2).vertex, _
                                                                RenderVertices(iprin + vobj.edges.item(i).P2).v.X, _
                                                                RenderVertices(iprin + vobj.edges.item(i).P2).v.Y, _
                                                                RenderVertices(iprin + vobj.edges.item(i).P2).v.Z, _
                                                                iprin + vobj.edges.item(i).P1, _
                                                                iprin + vobj.edges.item(i).P2 _
                                                     )
                            ied = ied + 1
                        Catch ex As Exception
                            sysMessages.AddError("LoadMesh. Transform. VOBJ: " & CurrVOBJIndex & ",Edge: " & i)
                        End Try
                    Next


                    'Colors Creation
                    For i = 0 To vobj.colorcount - 1
                        ' The brushes are appended in the same order as the colors, so the brush
                        ' index of a color is colbase plus its id minus 1.
                        Dim tempcol As VOBJClasses.Objects.VColor = vobj.Colors.item(i)
                        Dim car As Color = Highlightcolor(tempcol)
                        ' The highlight color contrasts with the base color channel by channel;
                        ' see Highlightcolor.
                        Dim tempbhigh As New HatchBrush(HatchStyle.OutlinedDiamond, car, Color.Transparent)
                        m_SelectedBrushes.Add(tempbhigh)
                        ' Each channel is inverted, because R, G and B lie in 0..255. For example,
                        ' R = 200 becomes 55, on a black hatch background.
                        Dim tempbb As New HatchBrush(HatchStyle.Percent20, Color.FromArgb(255, Math.Abs(255 - tempcol.R), Math.Abs(255 - tempcol.G), Math.Abs(255 - tempcol.B)), Color.Black)
                        m_SelBrushes.Add(tempbb)
                    Next

                    'Faces Creation
                    For i = 0 To vobj.PolyCount - 1
                        tempTri = vobj.surfaces.item(i)
                        ' FaceOrder starts as the identity permutation and is reordered by the
                        ' sort at the end.
                        FaceOrder(ifa) = ifa
                        ' The face's own alpha is copied onto its color before the RenderFace
                        ' reads it.
                        vobj.surfaces.item(i).color.alpha = vobj.surfaces.item(i).alpha

                        ' A polygon whose first and fourth vertex indices are equal is treated as
                        ' a triangle. Any other polygon is treated as a quad.
                        Select Case vobj.Surfaces.Item(i).P1
                            Case vobj.Surfaces.Item(i).P4
                                Try

                                    ' The color id is taken as 1-based, so colbase plus id minus 1
                                    ' picks this object's brush. For example, colbase 5 and id 1
                                    ' give brush 5.
                                    RenderingGlobals.RenderFaces(ifa) = _
                                    New RenderFace( _
                                    ifa, _
                                    vobj.surfaces.item(i), _
                                    CurrVOBJIndex, _
                                    colbase + vobj.surfaces.item(i).color.id - 1, _
                                    m_ppanel, _
                                    RenderingGlobals.r_FillMode, _
                                    RenderVertices(iprin + vobj.surfaces.item(i).P1).dv, _
                                    RenderVertices(iprin + vobj.surfaces.item(i).P2).dv, _
                                    RenderVertices(iprin + vobj.surfaces.item(i).P3).dv, _
                                    OffSet, _
                                    iprin + vobj.surfaces.item(i).P1, _
                                    iprin + vobj.surfaces.item(i).P2, _
                                    iprin + vobj.surfaces.item(i).P3, _
                                    iprin + vobj.surfaces.item(i).P4, _
                                    RenderVertices(iprin + vobj.surfaces.item(i).P1).vv.X, _
                                    RenderVertices(iprin + vobj.surfaces.item(i).P2).vv.X, _
                                    RenderVertices(iprin + vobj.surfaces.item(i).P3).vv.Y, _
                                    RenderVertices(iprin + vobj.surfaces.item(i).P2).vv.Y, _
                                    colbase, iprin, polybase, iobj _
                                    )

                                    ' P1 is counted twice so a triangle's depth sums four Z terms,
                                    ' like a quad's. For example, Z values 1, 2 and 3 give -(2 + 2
                                    ' + 3) = -7. The sum is negated so that the ascending sort
                                    ' puts the largest Z sums first.
                                    FaceDepth(ifa) = -1.0F * ( _
                                    RenderVertices(iprin + vobj.surfaces.item(i).P1).vv.Z * 2 _
                               + RenderVertices(iprin + vobj.surfaces.item(i).P2).vv.Z _
                               + RenderVertices(iprin + vobj.surfaces.item(i).P3).vv.Z)

                                Catch ex As Exception
                                    sysMessages.AddError("LoadMesh. Transform. VOBJ: " & CurrVOBJIndex & ",Triangle Poly: " & i)
                                End Try


                            Case Else

                                Try

                                    ' The quad passes all four projected corners and uses P4's Y
                                    ' where the triangle uses P3's.
                                    RenderingGlobals.RenderFaces(ifa) = _
                                                                     New RenderFace( _
                                                                     ifa, _
                                                                     vobj.surfaces.item(i), _
                                                                     CurrVOBJIndex, _
                                                                     colbase + vobj.surfaces.item(i).color.id - 1, _
                                                                     m_ppanel, _
                                                                     RenderingGlobals.r_FillMode, _
                                                                     RenderVertices(iprin + vobj.surfaces.item(i).P1).dv, _
                                                                     RenderVertices(iprin + vobj.surfaces.item(i).P2).dv, _
                                                                     RenderVertices(iprin + vobj.surfaces.item(i).P3).dv, _
                                                                     RenderVertices(iprin + vobj.surfaces.item(i).P4).dv, _
                                                                     iprin + vobj.surfaces.item(i).P1, _
                                                                     iprin + vobj.surfaces.item(i).P2, _
                                                                     iprin + vobj.surfaces.item(i).P3, _
                                                                     iprin + vobj.surfaces.item(i).P4, _
                                                                     RenderVertices(iprin + vobj.surfaces.item(i).P1).vv.X, _
                                                                     RenderVertices(iprin + vobj.surfaces.item(i).P2).vv.X, _
                                                                     RenderVertices(iprin + vobj.surfaces.item(i).P4).vv.Y, _
                                                                     RenderVertices(iprin + vobj.surfaces.item(i).P2).vv.Y, _
                                                                     colbase, iprin, polybase, iobj _
                                                                     )

                                    ' A quad with Z values 1, 2, 3 and 4 gets depth -10, so it
                                    ' sorts before the triangle example above.
                                    FaceDepth(ifa) = -1.0F * ( _
                                     RenderVertices(iprin + vobj.surfaces.item(i).P1).vv.Z _
                                + RenderVertices(iprin + vobj.surfaces.item(i).P2).vv.Z _
                                + RenderVertices(iprin + vobj.surfaces.item(i).P3).vv.Z _
                                + RenderVertices(iprin + vobj.surfaces.item(i).P4).vv.Z _
                                )

                                Catch ex As Exception
                                    sysMessages.AddError("LoadMesh. Transform. VOBJ: " & CurrVOBJIndex & ",Quad Poly: " & i)
                                End Try

                        End Select


                        ' ifa advances even when building the face failed, so that slot in
                        ' RenderFaces stays Nothing. Its FaceOrder entry still points at it.
                        ifa = ifa + 1

                    Next

                    ' The running bases advance only for visible objects, which matches the ranges
                    ' recorded in the first pass.
                    iprin = iprin + vobj.DataCount
                    colbase = colbase + vobj.ColorCount
                    polybase = polybase + vobj.polycount
                    iobj = iobj + 1

                End If
            Next

            ' FaceOrder is sorted together with FaceDepth as its key array. Drawing faces in
            ' FaceOrder then goes from the largest summed Z to the smallest.
            Array.Sort(FaceDepth, FaceOrder, 0, NUM_POLY)

            ' The mesh is marked loaded only after all arrays are filled and sorted.
            m_meshloaded = True
            ' Every edit ends here, so the info panel shows the counts of the edited object.
            Messages.UpdateInfo()

            ' This flag tells the view to reset itself before the repaint requested next.
            RenderingGlobals.bInitializeView = True

            m_ppanel.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Creates the device on the picture box using the reference rasterizer with software vertex
    ''' processing. The device is windowed, discards its swap chain and has a 16-bit depth buffer.
    ''' Any failure in the Device constructor surfaces as an exception, because the function
    ''' otherwise always returns True.
    ''' </summary>
    Friend Function InitializeGraphics(ByRef pict3d As PictureBox) As Boolean

        m_pict3d = pict3d

        Dim D3DPP As New PresentParameters()
        D3DPP.Windowed = True
        D3DPP.SwapEffect = SwapEffect.Discard
        D3DPP.EnableAutoDepthStencil = True
        D3DPP.AutoDepthStencilFormat = DepthFormat.D16
        m_Device = New Device(0, DeviceType.Reference, m_pict3d, CreateFlags.SoftwareVertexProcessing, New PresentParameters() {D3DPP})

        ' The handlers are attached before the first manual reset call, so later lost, reset and
        ' disposing events reach this module.
        AddHandler m_Device.DeviceLost, AddressOf OnDeviceLost
        AddHandler m_Device.DeviceReset, AddressOf OnDeviceReset
        AddHandler m_Device.Disposing, AddressOf OnDeviceDisposing

        ' The reset handler is called directly once, so any reset-time setup also runs at
        ' creation.
        OnDeviceReset(m_pict3d, Nothing)


        Return True

    End Function
    ''' <summary>
    ''' This handler runs at device creation and on every device reset, and its body is empty.
    ''' </summary>
    Public Sub OnDeviceReset(ByVal sender As Object, ByVal e As EventArgs)


    End Sub

    Public Sub OnDeviceLost(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    ''' <summary>
    ''' The keyboard and mouse are disposed together with the device. Each one is skipped if it was
    ''' never created.
    ''' </summary>
    Public Sub OnDeviceDisposing(ByVal sender As Object, ByVal e As EventArgs)
        If (Not m_mouse Is Nothing) Then
            m_mouse.Dispose()
        End If
        If (Not m_keyboard Is Nothing) Then
            m_keyboard.Dispose()
        End If
    End Sub

    Friend Sub ConfigureInputDevices()
        ' DirectCast requires the picture box's direct parent to be a Form. Otherwise it throws
        ' InvalidCastException.
        m_keyboard = New Keyboard(DirectCast(m_pict3d.Parent, Form))
        m_mouse = New Mouse(DirectCast(m_pict3d.Parent, Form))
    End Sub


    Friend Sub LoadTextures()

    End Sub


    ''' <summary>
    ''' Each channel becomes 0 when it is above 128 and 255 otherwise, giving a strong contrast. For
    ''' example, (200, 100, 130) maps to (0, 255, 0). A value of exactly 128 counts as dark and maps
    ''' to 255.
    ''' </summary>
    Friend Function Highlightcolor(ByVal col As Objects.VColor) As Color

        Dim r, g, b As Integer

        If col.R > 128 Then
            r = 0
        Else
            r = 255
        End If
        If col.G > 128 Then
            g = 0
        Else
            g = 255
        End If
        If col.B > 128 Then
            b = 0
        Else
            b = 255
        End If

        Return Color.FromArgb(255, r, g, b)
    End Function

    ''' <summary>
    ''' A Nothing list is ignored, which covers the first load, when no brushes exist yet.
    ''' </summary>
    Private Sub DisposeBrushes(ByVal brushes As List(Of Brush))
        If brushes Is Nothing Then Return
        For Each br As Brush In brushes
            br.Dispose()
        Next
    End Sub

End Module
End Namespace
