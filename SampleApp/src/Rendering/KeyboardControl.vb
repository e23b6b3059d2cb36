' Polls DirectInput mouse and keyboard devices and turns held keys into changes of the preview's
' rotation angles, offsets, camera position, mesh edit mode and panel visibility. CheckForInput is
' the entry point. It polls the mouse on every call but handles the keyboard only once per
' m_ImpCheckIntervall milliseconds. On each such pass it first calls ControlKeys, which scales
' m_TimeIndex by how long keys are held, and then applies the key actions using that value. Both
' routines share module-level state held elsewhere, such as the devices, m_TimeIndex, m_OldKey and
' oldstate. Most actions end with RaiseChangeEvent on RenderPreview1 so the preview is notified of
' the change.
Option Strict Off
Option Explicit On 

Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX.DirectInput

Namespace Rendering
Friend Module KeyboardControl

    ''' <summary>
    ''' Meant to be called repeatedly. It does nothing once either device is Nothing, which is also
    ''' the state Escape leaves behind, so after Escape this routine handles no further input.
    ''' </summary>
    Friend Sub CheckForInput()
        'Input Check Basic Functionality
        Dim KeyboardState As KeyboardState
        If m_mouse Is Nothing OrElse m_keyboard Is Nothing Then Exit Sub
        ' Updates the mouse
        m_mouse.Poll()
        ' Keyboard handling runs only when the tick count passes the next due time, which is then
        ' pushed forward by m_ImpCheckIntervall. For example, with an interval of 50, a check at
        ' tick 1000 blocks the next one until the tick count exceeds 1050.
        If Environment.TickCount > m_InpCheckTimer Then
            m_InpCheckTimer = Environment.TickCount + m_ImpCheckIntervall

            ' Updates the keyboard
            m_keyboard.Poll()
            ' escape key was pressed, time to close
            If m_keyboard.State(Key.Escape) Then
                ' Escape releases both devices and sets them to Nothing before returning, so the
                ' guard at the top skips every later call.
                If Not m_mouse Is Nothing Then
                    m_mouse.Dispose()
                    m_mouse = Nothing
                End If
                If Not m_keyboard Is Nothing Then
                    m_keyboard.Dispose()
                    m_keyboard = Nothing
                End If
                Exit Sub
            End If

            If 0 <> (m_mouse.State.X Or m_mouse.State.Y) Then
            End If
            ' Slow down keyboard feedback
            Dim TimeIndex As Single = 25
            ' Get the ketyboard state
            KeyboardState = m_keyboard.State
            ' ControlKeys must run before the actions below, because it updates m_TimeIndex, the
            ' step size every action uses, and records this pass's key states.
            ControlKeys(KeyboardState)


            If r_AutoRotate = False Then 'Removes keyboard control when autorotate is running
                'keydown checker
                If KeyboardState(Key.UpArrow) Then
                    ' Shift switches an arrow from rotating to panning, and the pan step is
                    ' m_TimeIndex/20. At the released value of 0.05, Shift+Up lowers yoff by
                    ' 0.0025 per pass, while plain Up lowers anglex by 0.05.
                    If (KeyboardState(Key.LeftShift) Or KeyboardState(Key.RightShift)) Then
                        yoff = yoff - m_TimeIndex / 20
                    Else
                        anglex = anglex - m_TimeIndex
                    End If
                    SettingsGeneral.RenderPreview1.RaiseChangeEvent()
                    m_OldKey = Key.UpArrow
                End If
                If KeyboardState(Key.DownArrow) Then
                    If (KeyboardState(Key.LeftShift) Or KeyboardState(Key.RightShift)) Then
                        yoff = yoff + m_TimeIndex / 20
                    Else
                        anglex = anglex + m_TimeIndex
                    End If

                    SettingsGeneral.RenderPreview1.RaiseChangeEvent()
                    m_OldKey = Key.DownArrow
                End If
                If KeyboardState(Key.LeftArrow) Then

                    If (KeyboardState(Key.LeftShift) Or KeyboardState(Key.RightShift)) Then
                        xoff = xoff - m_TimeIndex / 20
                    Else
                        ' Left raises angley while Shift+Left lowers xoff, so the rotation and pan
                        ' directions have opposite signs on this axis.
                        angley = angley + m_TimeIndex
                    End If
                    SettingsGeneral.RenderPreview1.RaiseChangeEvent()
                    m_OldKey = Key.LeftArrow
                End If

                If KeyboardState(Key.RightArrow) Then

                    If (KeyboardState(Key.LeftShift) Or KeyboardState(Key.RightShift)) Then
                        xoff = xoff + m_TimeIndex / 20
                    Else
                        angley = angley - m_TimeIndex
                    End If
                    SettingsGeneral.RenderPreview1.RaiseChangeEvent()
                    m_OldKey = Key.RightArrow
                End If

                ' Home and End work the same way on the z axis, changing anglez, or zoff when
                ' either Shift is held.
                If KeyboardState(Key.Home) Then
                    If (KeyboardState(Key.LeftShift) Or KeyboardState(Key.RightShift)) Then
                        zoff = zoff + m_TimeIndex / 20
                    Else
                        anglez = anglez + m_TimeIndex
                    End If

                    SettingsGeneral.RenderPreview1.RaiseChangeEvent()
                    m_OldKey = Key.Home
                End If

                If KeyboardState(Key.End) Then
                    If (KeyboardState(Key.LeftShift) Or KeyboardState(Key.RightShift)) Then
                        zoff = zoff - m_TimeIndex / 20
                    Else
                        anglez = anglez - m_TimeIndex
                    End If
                    SettingsGeneral.RenderPreview1.RaiseChangeEvent()
                    m_OldKey = Key.End
                End If

                ' Add and Subtract move position in steps of m_TimeIndex/5, a fifth of the
                ' PageUp/PageDown step. Add and PageDown increase position; Subtract and PageUp
                ' decrease it.
                If KeyboardState(Key.Add) Then
                    position += m_TimeIndex / 5
                    SettingsGeneral.RenderPreview1.RaiseChangeEvent()
                    m_OldKey = Key.Add
                End If

                If KeyboardState(Key.Subtract) Then
                    ' Position is kept above zero. If a step would reach 0 or below, position is
                    ' set to 0.01 instead; for example, position 0.005 with a step of 0.01 becomes
                    ' 0.01 rather than -0.005.
                    If position - (m_TimeIndex / 5) > 0.0 Then
                        position = position - (m_TimeIndex / 5)
                    Else : position = 0.01
                    End If
                    m_OldKey = Key.Subtract
                    SettingsGeneral.RenderPreview1.RaiseChangeEvent()
                End If

                If KeyboardState(Key.PageUp) Then
                    If position - m_TimeIndex > 0.0 Then
                        position -= m_TimeIndex
                    Else : position = 0.01
                    End If
                    SettingsGeneral.RenderPreview1.RaiseChangeEvent()
                    m_OldKey = Key.PageUp
                End If

                If KeyboardState(Key.PageDown) Then
                    position += m_TimeIndex
                    SettingsGeneral.RenderPreview1.RaiseChangeEvent()
                    m_OldKey = Key.PageDown
                End If

                ' R restores the default view: offsets and angles go to 0, position to 0.1, and
                ' both panels are shown.
                If KeyboardState(Key.R) Then
                    m_OldKey = Key.R
                    xoff = 0.0
                    yoff = 0.0
                    zoff = 0.0
                    position = 0.1
                    anglex = 0.0
                    angley = 0.0
                    anglez = 0.0
                    Sample.pViewCtrl.Visible = True
                    Sample.pRenderMode.Visible = True
                    SettingsGeneral.RenderPreview1.RaiseChangeEvent()
                End If


                ' These mode tests run before the Shift shortcuts below change m_EditMode, so
                ' Shift+M triggers MergeTriangles in the same pass only if that mode was already
                ' active.
                If KeyboardState(Key.M) And m_EditMode = MeshEditModes.MergeTriangles Then '---16.7.05
                    MergeTriangle.MergeTriangles()
                    m_OldKey = Key.M
                End If
                If KeyboardState(Key.M) And m_EditMode = MeshEditModes.MakePolygons Then
                    MakePoly.MakePolygon()
                    m_OldKey = Key.M
                End If

                ' Mode shortcuts accept only LeftShift, unlike the navigation keys, which accept
                ' either Shift. Each shortcut sets m_EditMode and raises the edit-mode change
                ' event.
                If KeyboardState(Key.LeftShift) And KeyboardState(Key.M) Then
                    m_EditMode = MeshEditModes.MergeTriangles
                    SettingsGeneral.RenderPreview1.RaiseEditModeChangeEvent()
                    m_OldKey = Key.M
                End If

                If KeyboardState(Key.LeftShift) And KeyboardState(Key.P) Then
                    m_EditMode = MeshEditModes.DeletePolygon
                    SettingsGeneral.RenderPreview1.RaiseEditModeChangeEvent()
                    m_OldKey = Key.P
                End If

                If KeyboardState(Key.LeftShift) And KeyboardState(Key.D) Then
                    m_EditMode = MeshEditModes.DeletePoints
                    SettingsGeneral.RenderPreview1.RaiseEditModeChangeEvent()
                    m_OldKey = Key.D
                End If
                If KeyboardState(Key.LeftShift) And KeyboardState(Key.E) Then
                    m_EditMode = MeshEditModes.DeleteEdges
                    SettingsGeneral.RenderPreview1.RaiseEditModeChangeEvent()
                    m_OldKey = Key.E
                End If
                If KeyboardState(Key.LeftShift) And KeyboardState(Key.C) Then
                    m_EditMode = MeshEditModes.Colorize
                    SettingsGeneral.RenderPreview1.RaiseEditModeChangeEvent()

                    m_OldKey = Key.C
                End If
                If KeyboardState(Key.LeftShift) And KeyboardState(Key.A) Then
                    m_EditMode = MeshEditModes.EditAlpha
                    SettingsGeneral.RenderPreview1.RaiseEditModeChangeEvent()

                    m_OldKey = Key.A
                End If
                If KeyboardState(Key.LeftShift) And KeyboardState(Key.N) Then
                    m_EditMode = MeshEditModes.MakePolygons
                    SettingsGeneral.RenderPreview1.RaiseEditModeChangeEvent()

                    m_OldKey = Key.N
                End If


                ' U clears the current selection of the kind the mode works on (polygons, edges or
                ' points) and stores the count that the reset returns.
                If KeyboardState(Key.U) _
                    And (m_EditMode = MeshEditModes.MergeTriangles _
                    Or m_EditMode = MeshEditModes.DeletePolygon) Then

                    iNumSelPoly = ObjectSelection.ResetSelectedPoly(m_ppanel)
                    m_OldKey = Key.U
                End If
                If KeyboardState(Key.U) And m_EditMode = MeshEditModes.DeleteEdges Then
                    iNumSelEdge = ObjectSelection.ResetSelectedEdge(m_ppanel)
                    m_OldKey = Key.U
                End If
                If KeyboardState(Key.U) And (m_EditMode = MeshEditModes.DeletePoints Or m_EditMode = MeshEditModes.MakePolygons) Then
                    iNumSelPoint = ObjectSelection.ResetSelectedPoint(m_ppanel)
                    m_OldKey = Key.U
                End If


                ' D runs the delete that matches the mode. Because this test comes after the
                ' Shift+D shortcut, pressing Shift+D switches to DeletePoints and calls
                ' DeletePoints in the same pass.
                If KeyboardState(Key.D) Then
                    m_OldKey = Key.D
                    Select Case m_EditMode
                        Case MeshEditModes.DeletePolygon
                            EditFunctions.DeletePolygons()
                        Case MeshEditModes.DeleteEdges
                            DeleteEdge.DeleteEdges()
                        Case MeshEditModes.DeletePoints
                            DeletePoint.DeletePoints()
                    End Select
                End If

                If KeyboardState(Key.F8) Then
                    ' The panel flips only if the last recorded key was different or more than 500
                    ' ms have passed since the last press. Holding F8 refreshes m_OldPressTime on
                    ' each pass, so the panel flips once rather than on every pass while the check
                    ' interval is under 500 ms.
                    If m_OldKey <> Key.F8 Or Environment.TickCount - m_OldPressTime > 500 Then
                        Sample.pViewCtrl.Visible = Not (Sample.pViewCtrl.Visible)
                    End If
                    m_OldKey = Key.F8
                    m_OldPressTime = Environment.TickCount
                End If
                If KeyboardState(Key.F7) Then
                    If m_OldKey <> Key.F7 Or Environment.TickCount - m_OldPressTime > 500 Then
                        Sample.pRenderMode.Visible = Not (Sample.pRenderMode.Visible)
                    End If
                    m_OldKey = Key.F7
                    m_OldPressTime = Environment.TickCount
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Called once per keyboard pass with the fresh state. It scans all 256 key codes, grows
    ''' m_TimeIndex for each held key, resets it on any release, and stores the states for the next
    ''' comparison.
    ''' </summary>
    Friend Sub ControlKeys(ByVal KeyboardState As KeyboardState)
        Dim lLoop As Integer = 0
        Dim lKeyLoop As Key
        For lKeyLoop = 0 To 255
            ' The increment rises with m_TimeIndex, from 0.001 below 1 up to 0.05 at 100 or more.
            ' It is applied once per held key, so two held keys accelerate twice as fast; from
            ' 0.05, one held key reaches 1 after 950 passes.
            If KeyboardState(lKeyLoop) Then
                ' If key is pressed, add to the time index
                If m_TimeIndex < 1 Then
                    ' If the time is less than 1, then add really small amounts each loop so we
                    ' don't buzz past values we want in a split second (i.e. 0.05)
                    m_TimeIndex += 0.001
                ElseIf m_TimeIndex < 3 Then
                    m_TimeIndex += 0.0025
                ElseIf m_TimeIndex < 10 Then
                    m_TimeIndex += 0.005
                ElseIf m_TimeIndex < 100 Then
                    m_TimeIndex += 0.01
                Else
                    m_TimeIndex += 0.05
                End If
                'Here you would place a line to address what you want to happen when you press the key
                Dim PressedKey As Key = lKeyLoop
            End If
            If KeyboardState(lKeyLoop) And RenderingGlobals.oldstate(lKeyLoop) = 0 Then
                'Here you would place a line to address what you want to happen when you press the key
                Dim NewKey As Key = lKeyLoop
            End If
            ' A key counts as released when it is up now but its oldstate entry is nonzero from
            ' the previous pass. Any release drops m_TimeIndex back to 0.05, even if other keys
            ' stay held.
            If (Not KeyboardState(lKeyLoop)) And (Not (RenderingGlobals.oldstate(lKeyLoop) = 0)) Then
                'When released do this - in this example I am resetting the time index for responsivness of the command as you released the key.
                RenderingGlobals.m_TimeIndex = 0.05
                Dim ReleasedKey As Key = lKeyLoop
            End If
            ' This update must come after the press and release tests, since those tests compare
            ' against the previous pass's value.
            RenderingGlobals.oldstate(lKeyLoop) = KeyboardState(lKeyLoop)
        Next lKeyLoop
        RenderingGlobals.LastKeyboardState = KeyboardState
    End Sub
End Module
End Namespace
