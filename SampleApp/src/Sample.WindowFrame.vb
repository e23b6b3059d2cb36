' Gives the borderless main window its custom frame behaviour: owner-drawn message tabs with
' pending-message counters, a close-confirmation sequence, help buttons, window dragging by the
' logo and a rounded window outline. Tab drawing reads the info, warning and debug queue counters
' and flips a per-tab flag on every redraw, so tabs with pending messages alternate between two
' reds. The closing handlers and CancelCLoseQuitApp share CancelEventDecision and
' CancelEventTriggeredNum as a small state machine. Dragging is driven by MouseDown/MouseUp
' starting and stopping Timer2. OnPaint rebuilds the window Region from Edge on every paint and
' then draws the border, and setting Edge invalidates the form so the outline follows it.
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports VOBJClasses


Partial Public Class Sample
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Form location recorded at the last drag step; the baseline for the next Timer2 tick.
    ''' </summary>
    Private oldloc As Point
    ''' <summary>
    ''' Screen cursor position recorded at the last drag step, paired with oldloc.
    ''' </summary>
    Private oldcur As Point
    ''' <summary>
    ''' True while a drag is running, so a repeated MouseDown does not reset the baselines or
    ''' restart the timer.
    ''' </summary>
    Private DraggingStart As Boolean
    ''' <summary>
    ''' Backing value for Edge.
    ''' </summary>
    Private _edge As Integer

    Friend Sub TabControl1_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles TabControl1.DrawItem
        Try
            ' The queue counter of the tab being drawn is picked by page name; a page with any
            ' other name keeps a counter of 0 and reaches the unselected branch with colGradientTo
            ' unassigned.
            TabControl1.Tag = ""
            Dim queueCounter As Long = 0

            'get initial content based on tab name
            Select Case TabControl1.TabPages(e.Index).Name
                Case "TabInfos"
                    ' The latest DrawItemEventArgs for each message tab is kept in a field
                    ' alongside its counter.
                    oInfoEvent = e
                    queueCounter = iInfoqueue
                Case "TabWarnings"
                    oWarningEvent = e
                    queueCounter = iWarningqueue
                Case "TabDebug"
                    oDebugEvent = e
                    queueCounter = iDebugqueue
            End Select

            Dim brush As Brush
            Dim backBrush As SolidBrush
            Dim bForeColor As Brush
            Dim colTopLeft, colTopRight, colBottomLeft, colBottomRight, colInactive As Color
            Dim colGradientFrom, colGradientTo As Color

            colTopLeft = SystemColors.ActiveCaption
            colTopRight = SystemColors.Control
            colBottomLeft = Color.Black
            colBottomRight = Color.FromArgb(255, 204, 170, 170)
            colInactive = Color.DarkGray

            Dim iOffset As Integer = 2
            Dim iOffsetSmall As Integer = 1
            Dim iX As Integer
            Dim iY As Integer

            Dim rectCur As Rectangle
            rectCur = TabControl1.GetTabRect(e.Index)
            ' State must equal Selected exactly; a state that carries extra flags as well goes
            ' through the unselected branch.
            If (e.State = DrawItemState.Selected) Then
                iX = 0
                iY = rectCur.Height
                ' Selected tab: vertical gradient from the page's own BackColor down to
                ' SystemColors.Control, with text in the page's ForeColor.
                colGradientTo = colTopRight
                colGradientFrom = TabControl1.TabPages(e.Index).BackColor
                backBrush = New SolidBrush(sender.ForeColor)

                'Etwas andere farben beim selectierten tab
                Dim hatchBrush As Drawing2D.HatchBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent90, Color.Gray)
                Dim hatchBrush1 As Drawing2D.HatchBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent90, Color.Black)
                hatchBrush.Dispose()
                hatchBrush1.Dispose()
                ' This brush is created here, so it is disposed at the end; the unselected branch
                ' uses the shared Brushes.LightGray, which must not be disposed.
                Dim brushfore As SolidBrush = New SolidBrush(TabControl1.TabPages(e.Index).ForeColor)
                bForeColor = brushfore
                brush = Brushes.Silver
                Dim oPen As Pen = Pens.DarkBlue
            Else
                Dim oQueueCounterColor(1) As Color
                oQueueCounterColor(0) = Color.DarkRed
                oQueueCounterColor(1) = Color.Red
                ' A tab with queued messages toggles its switch on every redraw, and the switch
                ' indexes the two-entry colour array, so successive repaints alternate DarkRed and
                ' Red; with an empty queue the gradient ends in black.
                Select Case TabControl1.TabPages(e.Index).Name
                    Case "TabInfos"
                        If iInfoqueue > 0 Then
                            bInfoswitch = Not bInfoswitch
                            colGradientTo = oQueueCounterColor(VOBJClasses.Support.StringFn.BooleanToInt(bInfoswitch))
                        Else
                            colGradientTo = colBottomLeft
                        End If
                    Case "TabWarnings"
                        If iWarningqueue > 0 Then
                            bWarningswitch = Not bWarningswitch
                            colGradientTo = oQueueCounterColor(VOBJClasses.Support.StringFn.BooleanToInt(bWarningswitch))
                        Else
                            colGradientTo = colBottomLeft
                        End If
                    Case "TabDebug"
                        If iDebugqueue > 0 Then
                            bDebugswitch = Not bDebugswitch
                            colGradientTo = oQueueCounterColor(VOBJClasses.Support.StringFn.BooleanToInt(bDebugswitch))
                        Else
                            colGradientTo = colBottomLeft
                        End If
                End Select

                iX = 0
                iY = rectCur.Height
                ' Unselected tabs fade from the pinkish colBottomRight to the colour chosen above.
                colGradientFrom = colBottomRight
                backBrush = New SolidBrush(colInactive)
                'Andere farbe auch beim anderen
                Dim hatchBrush As Drawing2D.HatchBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent90, Color.DarkGray)
                Dim hatchBrush1 As Drawing2D.HatchBrush = New Drawing2D.HatchBrush(Drawing2D.HatchStyle.Percent90, Color.Gray)
                hatchBrush.Dispose()
                hatchBrush1.Dispose()
                bForeColor = Brushes.LightGray
                brush = Brushes.Aqua
                Dim oPen As Pen = Pens.DarkBlue
            End If

            Dim brLinGrBrush As Drawing2D.LinearGradientBrush
            ' The gradient runs from (0,0) to (0,tab height), so it is vertical and every tab
            ' whose top is at y=0 gets the same shading.
            brLinGrBrush = New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(iX, iY), colGradientFrom, colGradientTo)
            e.Graphics.FillRectangle(brLinGrBrush, rectCur)
            e.DrawFocusRectangle()


            ' Inset text area, e.g. a tab rect at (10,2) sized 100x24 gives (12,4) sized 96x20.
            Dim rectQueueCounter As New RectangleF(rectCur.Left + iOffset, rectCur.Y + iOffset, rectCur.Width - 2 * iOffset, rectCur.Height - 2 * iOffset)

            'Tabtext
            Dim sFormat As New StringFormat
            Dim counterfont As New Font(Me.Font.FontFamily, 6, FontStyle.Bold)
            ' The counter is drawn small in the top-right corner of the inset area, then the same
            ' StringFormat is switched to centre for the tab caption.
            sFormat.Alignment = StringAlignment.Far
            sFormat.LineAlignment = StringAlignment.Near
            e.Graphics.DrawString(queueCounter.ToString(), counterfont, bForeColor, rectQueueCounter, sFormat)

            Dim ft As New Font(Me.Font, FontStyle.Bold)
            sFormat.Alignment = StringAlignment.Center
            sFormat.LineAlignment = StringAlignment.Center

            e.Graphics.DrawString(TabControl1.TabPages(e.Index).Text, ft, bForeColor, rectQueueCounter, sFormat)
            ' The icon comes from MsgTabsIcons by the page's ImageKey and is drawn 6 pixels in
            ' from the tab's top-left corner.
            Dim ic As Image = MsgTabsIcons.Images(TabControl1.TabPages(e.Index).ImageKey)
            e.Graphics.DrawImage(ic, rectCur.Left + 6, rectCur.Top + 6)
            sFormat.Dispose()
            counterfont.Dispose()
            ft.Dispose()
            brLinGrBrush.Dispose()
            backBrush.Dispose()
            If (e.State = DrawItemState.Selected) Then
                bForeColor.Dispose()
            End If
        Catch ex As Exception

        End Try
    End Sub
    Sub CancelCLoseQuitApp()
        ' Runs only when no close is being handled (CancelEventTriggeredNum is 0) and no decision
        ' is pending (CancelEventDecision is -1); otherwise it does nothing.
        If CancelEventTriggeredNum = 0 Then
            CancelEventTriggeredNum = Environment.TickCount
            If CancelEventDecision = -1 Then
                If VOBJList.UnsavedChanges Then
                    ' Yes saves everything, then sets decision 1 so closing events are cancelled;
                    ' No sets decision 0, waits half a second and ends the process at once with
                    ' End.
                    If MsgBox("It semms that you have some unsaved/unfinished vector objects that you might loose. Do you want to save all existing objects to a multi object .mVOBJ file before closing the application?", MsgBoxStyle.YesNo, "Save to Multi Object File for Leaving?") = MsgBoxResult.Yes Then
                        SaveAllAsMultiObjFile()
                        CancelEventDecision = 1
                        CancelEventTriggeredNum = Environment.TickCount
                    Else
                        CancelEventDecision = 0
                        Threading.Thread.Sleep(500)
                        End
                    End If
                Else
                    ' Without unsaved changes the decision is 0, so the next closing event lets
                    ' the form close.
                    CancelEventDecision = 0
                    CancelEventTriggeredNum = Environment.TickCount
                End If
            End If
        End If
    End Sub
    Sub smple_closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs)
        sysMessages.AddDebug("smple_closing. reason: ??, e.Cancel: " & e.Cancel & ", CancelEventTriggeredNum:" & CancelEventTriggeredNum & ",CancelEventDecision:" & CancelEventDecision)
        ' Decision 0 allows closing, 1 cancels it, and -1 asks first; in the -1 case e.Cancel is
        ' left as it came in, so the new decision only takes effect on the following closing
        ' event.
        Select Case CancelEventDecision
            Case 0
                e.Cancel = False
            Case 1
                e.Cancel = True
                ' Closing events within 500 ms of the decision stay cancelled; after that the
                ' state returns to undecided so a later close attempt asks again.
                If Environment.TickCount - CancelEventTriggeredNum > 500 Then
                    CancelEventDecision = -1
                    CancelEventTriggeredNum = 0
                End If
            Case -1
                CancelCLoseQuitApp()

        End Select
    End Sub
    ''' <summary>
    ''' Same decision handling as smple_closing, for the FormClosing form of the event, which also
    ''' carries CloseReason.
    ''' </summary>
    Private Sub sample_Closing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        sysMessages.AddDebug("sample_closing. reason: " & e.CloseReason & ", e.cancel: " & e.Cancel & ", CancelEventTriggeredNum:" & CancelEventTriggeredNum & ",CancelEventDecision:" & CancelEventDecision)
        Select Case CancelEventDecision
            Case 0
                e.Cancel = False
            Case 1
                e.Cancel = True
                If Environment.TickCount - CancelEventTriggeredNum > 500 Then
                    CancelEventDecision = -1
                    CancelEventTriggeredNum = 0
                End If
            Case -1
                CancelCLoseQuitApp()

        End Select
    End Sub
    Public Sub Sample_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs)
        ' bSavingSettings keeps a re-entered call from saving twice; the process is ended with End
        ' whether or not the save ran.
        If Not bSavingSettings Then
            bSavingSettings = True
            My.Settings.Save()
            SettingsList.Update()
            bSavingSettings = False
        End If
        End
    End Sub
    Sub btnObjGenHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnObjGenHelp.Click
        ' Each help button registers its topic on HelpProvider1 for that button, so F1 on it opens
        ' the same page, and then shows the topic from HelpProvider1.HelpNamespace straight away.
        HelpProvider1.SetHelpNavigator(btnObjGenHelp, HelpNavigator.Topic)
        HelpProvider1.SetHelpKeyword(btnObjGenHelp, "/ObjectGenerator/index.html")
        Help.ShowHelp(btnObjGenHelp, HelpProvider1.HelpNamespace, HelpNavigator.Topic, "/ObjectGenerator/index.html")
    End Sub
    Sub btnEditModeHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditModeHelp.Click
        HelpProvider1.SetHelpNavigator(btnEditModeHelp, HelpNavigator.Topic)
        HelpProvider1.SetHelpKeyword(btnEditModeHelp, "/Interface/EditMode.html")
        Help.ShowHelp(btnEditModeHelp, HelpProvider1.HelpNamespace, HelpNavigator.Topic, "/Interface/EditMode.html")
    End Sub
    Sub btnImpDefHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnImpDefHelp.Click
        HelpProvider1.SetHelpNavigator(btnImpDefHelp, HelpNavigator.Topic)
        HelpProvider1.SetHelpKeyword(btnImpDefHelp, "/Interface/ImportDefaults.html")
        Help.ShowHelp(btnImpDefHelp, HelpProvider1.HelpNamespace, HelpNavigator.Topic, "/Interface/ImportDefaults.html")
    End Sub
    Sub btnAdjObjHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdjObjHelp.Click
        HelpProvider1.SetHelpNavigator(btnAdjObjHelp, HelpNavigator.Topic)
        HelpProvider1.SetHelpKeyword(btnAdjObjHelp, "/Interface/ObjectAdjustment.html")
        Help.ShowHelp(btnAdjObjHelp, HelpProvider1.HelpNamespace, HelpNavigator.Topic, "/Interface/ObjectAdjustment.html")
    End Sub
    Sub btnAutoAdjHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAutoAdjHelp.Click
        HelpProvider1.SetHelpNavigator(btnAutoAdjHelp, HelpNavigator.Topic)
        HelpProvider1.SetHelpKeyword(btnAutoAdjHelp, "/Interface/AutoManipulation.html")
        Help.ShowHelp(btnAutoAdjHelp, HelpProvider1.HelpNamespace, HelpNavigator.Topic, "/Interface/AutoManipulation.html")
    End Sub
    Sub btnVOBJToolHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVOBJToolHelp.Click
        HelpProvider1.SetHelpNavigator(btnVOBJToolHelp, HelpNavigator.Topic)
        HelpProvider1.SetHelpKeyword(btnVOBJToolHelp, "/index.html")
        ' The general tool button opens the root page of the help namespace.
        Help.ShowHelp(btnVOBJToolHelp, HelpProvider1.HelpNamespace, HelpNavigator.Topic, "/index.html")
    End Sub
    Sub MenuStrip_MouseHover(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = Cursors.Hand
    End Sub
    Sub MenuStrip_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MenuStrip1.MouseMove
        Me.Cursor = Cursors.Hand
    End Sub

#Region "Draggen von Maus"

    Private Sub btnQuitApplication_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnQuitApplication.Click
        ' Quitting goes through the menu's exit handler so both paths share one exit sequence.
        SampleApp.Menu.ExitToolStripMenuItem_Click(sender, e)

    End Sub


    Private Sub timer2_tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Moves the form by the cursor's travel since the last tick, e.g. form at (100,100),
        ' cursor from (150,120) to (160,125) gives (110,105); UpdatePositions then makes the
        ' current values the new baseline.
        Me.Location = oldloc - oldcur + Cursor.Position
        UpdatePositions()
    End Sub
    Private Sub UpdatePositions()
        oldloc = Me.Location
        oldcur = Cursor.Position
    End Sub
    Private Sub picLogo_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles picLogo.MouseDown, lblPreview.MouseDown
        If Not DraggingStart Then
            DraggingStart = True
            oldloc = Me.Location
            oldcur = Cursor.Position
            ' A 1 ms interval asks the timer to tick as often as it can, so the form follows the
            ' cursor closely.
            Timer2.Interval = 1
            Timer2.Enabled = True
        End If
        ' sender is late-bound here, so any control wired to this handler needs a Cursor property.
        sender.Cursor = Cursors.NoMove2D
    End Sub

    ''' <summary>
    ''' MouseUp from the menu strip, logo or preview label ends the drag and restores the hand
    ''' cursor.
    ''' </summary>
    Private Sub picLogo_MouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MenuStrip1.MouseUp, picLogo.MouseUp, lblPreview.MouseUp
        Timer2.Enabled = False
        sender.Cursor = Cursors.Hand
        DraggingStart = False
    End Sub
    Private Sub btnS1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS1.Click

    End Sub

#End Region

#Region "Mose Ranübergänge"


    ''' <summary>
    ''' The four corner helpers return an e-by-e square in the matching corner of the form, used as
    ''' the bounding box of a quarter arc.
    ''' </summary>
    Private Function GetLeftUpper(ByVal e As Integer) As Rectangle
        Return New Rectangle(0, 0, e, e)
    End Function

    Private Function GetRightUpper(ByVal e As Integer) As Rectangle
        Return New Rectangle(Me.Width - e, 0, e, e)
    End Function

    Private Function GetRightLower(ByVal e As Integer) As Rectangle
        Return New Rectangle(Me.Width - e, Me.Height - e, e, e)
    End Function

    Private Function GetLeftLower(ByVal e As Integer) As Rectangle
        Return New Rectangle(0, Me.Height - e, e, e)
    End Function
    ''' <summary>
    ''' Builds a rounded outline clockwise: four quarter arcs joined by straight edges, e.g. Edge 20
    ''' and Width 300 put the top-right arc in (280,0,20,20) and the top line from x=20 to x=280.
    ''' </summary>
    Private Sub ExtendedDraw(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
        Dim path As New GraphicsPath

        path.StartFigure()
        path.StartFigure()


        path.AddArc(GetLeftUpper(Edge), 180, 90)
        path.AddLine(Edge, 0, Me.Width - Edge, 0)

        path.AddArc(GetRightUpper(Edge), 270, 90)
        path.AddLine(Me.Width, Edge, Me.Width, Me.Height - Edge)

        path.AddArc(GetRightLower(Edge), 0, 90)
        path.AddLine(Me.Width - Edge, Me.Height, Edge, Me.Height)

        path.AddArc(GetLeftLower(Edge), 90, 90)
        path.AddLine(0, Me.Height - Edge, 0, Edge)

        path.CloseFigure()

        ' The new Region replaces the old one before the old is disposed, so the form never holds
        ' a disposed Region; areas outside the path are neither painted nor hit-tested.
        Dim oldRegion As Region = Me.Region
        Me.Region = New Region(path)
        If oldRegion IsNot Nothing Then oldRegion.Dispose()
        path.Dispose()
    End Sub

    Private Sub DrawSingleBorder(ByVal graphics As Graphics)
        graphics.DrawArc(pen, New Rectangle(0, 0, Edge, Edge), 180, 90)
        ' Right and bottom arcs are shifted in by one pixel so the outline, drawn with a pen on
        ' pixel coordinates, stays inside the visible Width-1 by Height-1 area.
        graphics.DrawArc(pen, New Rectangle(Me.Width - Edge - 1, 0, Edge, Edge), 270, 90)
        graphics.DrawArc(pen, New Rectangle(Me.Width - Edge - 1, Me.Height - Edge - 1, Edge, Edge), 0, 90)
        graphics.DrawArc(pen, New Rectangle(0, Me.Height - Edge - 1, Edge, Edge), 90, 90)

        'zeichnet immer ein rechteck am rand weil der rand nicht erkannt wird
        graphics.DrawRectangle(pen, 0.0F, 0.0F, Me.Width - 1, Me.Height - 1)
    End Sub
    Private Sub Draw3DBorder(ByVal graphics As Graphics)

    End Sub
    ''' <summary>
    ''' Zeichnet den Rand der Form
    ''' </summary>
    Private Sub DrawBorder(ByVal graphics As Graphics)
        DrawSingleBorder(graphics)
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        ' The base paint runs first, then the Region is recomputed from the current size and Edge,
        ' then the border is drawn on top.
        MyBase.OnPaint(e)
        ExtendedDraw(e)
        DrawBorder(e.Graphics)
    End Sub
    ''' <summary>
    ''' Der Durchmesser der Ecke
    ''' </summary>
    <Browsable(True)> _
    Public Property Edge() As Integer
        Get
            Return _edge
        End Get
        Set(ByVal Value As Integer)
            _edge = Value
            ' Invalidate triggers OnPaint, which rebuilds the Region and redraws the border with
            ' the new corner size.
            Me.Invalidate()
        End Set
    End Property


#End Region

End Class
