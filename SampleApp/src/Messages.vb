' Turns bracket markup in status text into formatted RichTextBox output, and keeps the info,
' warning and debug panes, their plain-text logs and the object statistics labels up to date. Each
' message routine counts messages that arrive while its tab is not being shown and refreshes the
' tab control now and then. It then appends the text to a log held in SettingsGeneral and passes
' the marked-up text to AddFormattedRichText, which removes the tags and styles the spans they
' enclosed. TabVisible sets the flags that decide which counters run. The remaining routines fill
' or clear labels from SettingsGeneral.oV, show the color list, and attach or detach one fixed set
' of grid handlers.
Imports System
Imports System.Drawing
Imports System.Text.RegularExpressions
Imports VOBJClasses.Main
Imports VOBJClasses.Objects
Imports System.Windows.Forms

Module Messages
#Region "Format Messages"
'FORMATTING FUNCTIONS
'#######################################################################################
Structure fmts
    Dim elem As String
    Dim fnt As fnts
    ''' <summary>
    ''' The stack is a reference type, so Push and Pop reach the one shared stack even though
    ''' flist(i) hands back a copy of the structure; a change to a value field made through that
    ''' copy would be lost.
    ''' </summary>
    Dim start As Generic.Stack(Of Integer)

    Sub New(ByVal e As String, ByVal f As fnts)
        elem = e
        fnt = f
        start = New Generic.Stack(Of Integer)
    End Sub
End Structure
''' <summary>
''' A resolved span. fromval is the 1-based position of its first character in the stripped text,
''' and toval is the position just past its last character, so toval minus fromval is its length.
''' </summary>
Structure sel
    Dim format As fnts
    Dim fromval As Integer
    Dim toval As Integer

    Sub New(ByVal fn As fnts, ByVal f As Integer, ByVal t As Integer)
        format = fn
        fromval = f
        toval = t
    End Sub
End Structure
Enum fnts
    bold = 1
    italic = 2
    underline = 3
    err = 4
End Enum

''' <summary>
''' Removes each [x] and [/x] tag for a known letter from left to right, in either case. Positions
''' are recorded in the text as it stands after earlier tags are gone. The stripped text plus a
''' newline is then appended to the box, and each span is styled. Example: "a[b]xy[/b]z" becomes
''' "axyz" with a bold span from 2 to 4, which covers "xy".
''' </summary>
Sub AddFormattedRichText(ByVal rt As RichTextBox, ByVal str As String)
    ' The length before appending is the offset that turns span positions into box positions.
    Dim len_str As Integer = Len(rt.Text)
    Dim flist As New Generic.List(Of fmts)
    Dim rlist As New Generic.List(Of sel)
    Dim ipos As Integer

    Dim mend As Integer
    'setup formatting elements, append new elements here
    flist.Add(New fmts("b", fnts.bold))
    flist.Add(New fmts("i", fnts.italic))
    flist.Add(New fmts("u", fnts.underline))
    flist.Add(New fmts("e", fnts.err))

    ' mend is the last character to remove. It starts at ipos - 1, meaning nothing is removed
    ' unless a known tag matches below.
    ipos = InStr(str, "[", CompareMethod.Text)
    mend = ipos - 1

    Do While ipos > 0
        If Mid(str, ipos + 1, 1) = "/" Then
            For i As Integer = 0 To flist.Count - 1
                ' A closing tag pops the most recent opening tag of the same letter, so
                ' same-letter tags may nest. A closing tag with no opening tag before it leaves
                ' that stack empty to pop.
                If StrComp(flist(i).elem & "]", Mid(str, ipos + 2, Len(flist(i).elem) + 1), CompareMethod.Text) = 0 Then
                    rlist.Add(New sel(flist(i).fnt, flist(i).start.Pop, ipos))
                    mend = ipos + 2 + Len(flist(i).elem)
                End If
            Next
        Else
            For i As Integer = 0 To flist.Count - 1
                If StrComp(flist(i).elem & "]", Mid(str, ipos + 1, Len(flist(i).elem) + 1), CompareMethod.Text) = 0 Then
                    flist(i).start.Push(ipos)
                    mend = ipos + 1 + Len(flist(i).elem)
                End If
            Next
        End If

        ' Cutting from ipos through mend drops the whole tag. When nothing matched, mend is ipos -
        ' 1 and the string is rebuilt unchanged.
        Dim ls As String = Left(str, ipos - 1)
        Dim rs As String = Right(str, Len(str) - mend)

        str = ls & rs
        ' An unknown bracket such as "[x]" stays in the text, so the search steps past it. After a
        ' removal, the next character has moved into ipos and is searched from there.
        If mend < ipos Then ipos = ipos + 1
        ipos = InStr(ipos, str, "[", CompareMethod.Text)
        mend = ipos - 1
    Loop

    ' Placing the caret at the end and setting SelectedText appends the text without replacing
    ' what the box already holds.
    rt.SelectionStart = len_str
    rt.SelectedText = str & vbNewLine
    rt.ScrollToCaret()

    If rlist.Count > 0 Then
        For i As Integer = 0 To rlist.Count - 1

            ' fromval is 1-based, so 1 is taken away to reach the box's 0-based index.
            rt.SelectionStart = len_str + rlist(i).fromval - 1
            rt.SelectionLength = rlist(i).toval - rlist(i).fromval


            ' A font is made only for a span that needs it and is not disposed, because the box
            ' may keep drawing with the font object it was given.
            Select Case (rlist(i).format)
                ' Inner spans close first and so are styled first; an enclosing span applied later
                ' overwrites them. In "[b]a[i]b[/i][/b]", "b" ends up bold and white, not italic.
                ' Each font is built from rt.Font, so styles never combine.
                Case fnts.bold
                    rt.SelectionFont = New Font(rt.Font, FontStyle.Bold)
                    rt.SelectionColor = Color.White
                Case fnts.italic
                    rt.SelectionFont = New Font(rt.Font, FontStyle.Italic)
                    rt.SelectionColor = Color.Yellow
                Case fnts.underline
                    rt.SelectionFont = New Font(rt.Font, FontStyle.Underline)
                ' Only the color changes here, so a bold span inside an error span keeps its bold
                ' font but turns red.
                Case fnts.err
                    rt.SelectionColor = Color.Red
            End Select
        Next
    End If

    Sample.preview.Focus()
    Exit Sub
End Sub

#End Region

#Region "Infos/Errors/Debug Messages"
Sub work_ErrorMessages(ByVal msg As String)
    ' Because the error span encloses the whole message, its red is applied last and overrides any
    ' inner colors.
    work_InfoMessages("[e]" & msg & "[/e]")
End Sub

Sub work_InfoMessages(ByVal msg As String)
    '#######################################################################################
    'SHOW Information
    '#######################################################################################

    If SettingsGeneral.bInfoqueue = False Then
        ' The count only grows while the info tab is not the shown tab, and TabVisible sets it
        ' back to 0 when that tab is shown.
        SettingsGeneral.iInfoqueue = SettingsGeneral.iInfoqueue + 1

        ' Repaints on the 1st message and then every 20th, which limits redraws during bursts of
        ' messages.
        If SettingsGeneral.iInfoqueue Mod 20 = 0 Or SettingsGeneral.iInfoqueue = 1 Then
            Sample.TabControl1.Refresh()
        End If
    End If

    ' The pattern given covers opening and closing b, i and u tags only, so [e] markers are not
    ' among the tags it lists.
    SettingsGeneral.InfoMessageLog = SettingsGeneral.InfoMessageLog & VOBJClasses.Support.StringFn.RegExReplace(msg, "", "\[[/]{0,1}[b|i|u]\]", RegexOptions.IgnoreCase Or RegexOptions.Multiline, True) & vbNewLine
    ' The notice goes straight to the box and not into the log, and it is shown before
    ' WriteLogFiles runs.
    If SettingsGeneral.InfoMessageLog.Length > 50000 Then
        AddFormattedRichText(Sample.mInfo, "InfoMessageLog > 10000")
        LoadAndSave.WriteLogFiles()
    End If

    AddFormattedRichText(Sample.mInfo, msg)

End Sub

Sub work_WarnMessages(ByVal msg As String)
    '#######################################################################################
    'SHOW Warnings
    '#######################################################################################

    If SettingsGeneral.bWarningqueue = False Then
        SettingsGeneral.iWarningqueue = SettingsGeneral.iWarningqueue + 1

        If SettingsGeneral.iWarningqueue Mod 20 = 0 Or SettingsGeneral.iWarningqueue = 1 Then
            Sample.TabControl1.Refresh()
        End If
    End If

    SettingsGeneral.WarningMessageLog = SettingsGeneral.WarningMessageLog & VOBJClasses.Support.StringFn.RegExReplace(msg, "", "\[[/]{0,1}[b|i|u]\]", RegexOptions.IgnoreCase Or RegexOptions.Multiline, True) & vbNewLine
    If SettingsGeneral.WarningMessageLog.Length > 50000 Then
        ' The overflow notice for warnings is written to the info box, not the warnings box.
        AddFormattedRichText(Sample.mInfo, "WarningMessageLog > 10000")
        LoadAndSave.WriteLogFiles()
    End If
    AddFormattedRichText(Sample.mWarnings, msg)

End Sub
Sub work_DebugMessages(ByVal msg As String)
    '#######################################################################################
    'SHOW Debug
    '#######################################################################################
    If SettingsGeneral.bDebugqueue = False Then
        SettingsGeneral.iDebugqueue = SettingsGeneral.iDebugqueue + 1

        ' Debug messages repaint only on the 1st and every 50th message.
        If SettingsGeneral.iDebugqueue Mod 50 = 0 Or SettingsGeneral.iDebugqueue = 1 Then
            Sample.TabControl1.Refresh()
        End If
    End If

    SettingsGeneral.DebugMessagelog = SettingsGeneral.DebugMessagelog & VOBJClasses.Support.StringFn.RegExReplace(msg, "", "\[[/]{0,1}[b|i|u]\]", RegexOptions.IgnoreCase Or RegexOptions.Multiline, True) & vbNewLine
    If SettingsGeneral.DebugMessagelog.Length > 50000 Then
        AddFormattedRichText(Sample.mInfo, "DebugMessagelog > 10000")
        LoadAndSave.WriteLogFiles()
    End If

    AddFormattedRichText(Sample.mDebug, msg)
End Sub

#End Region

#Region "Update Infos"
Sub AddMessages()
    ' The wait cursor is shown only while the labels are being filled.
    Sample.Cursor = Cursors.WaitCursor
    UpdateInfo()
    Sample.Cursor = Cursors.Default
End Sub

Sub UpdOut(ByVal vobj As VOBJ)

    ' Nothing is reported unless at least one duplicate count is above zero.
    If vobj.NumColDupes > 0 Or vobj.NumDataDupes > 0 Or vobj.NumPolyDupes > 0 Or vobj.NumAnimXDupes > 0 Or vobj.NumAnimYDupes > 0 Or vobj.NumAnimZDupes > 0 Then

        sysMessages.AddInfo("")
        sysMessages.AddInfo("Object: [b]" & vobj.Name & "[/b]")

        If vobj.NumColDupes > 0 Then
            sysMessages.AddInfo("[b]" & vobj.NumColDupes & "[/b] Dupe Colors Eliminated")
        End If

        If vobj.NumDataDupes > 0 Then
            sysMessages.AddInfo("[b]" & vobj.NumDataDupes & "[/b] Dupe Data Points Eliminated")
        End If

        If vobj.NumPolyDupes > 0 Then
            sysMessages.AddInfo("[b]" & vobj.NumPolyDupes & "[/b] Dupe Polygons Eliminated")
        End If

        If vobj.NumAnimXDupes > 0 Then
            sysMessages.AddInfo("[b]" & vobj.NumAnimXDupes & "[/b] Dupe AnimX Eliminated")
        End If

        If vobj.NumAnimYDupes > 0 Then
            sysMessages.AddInfo("[b]" & vobj.NumAnimYDupes & "[/b] Dupe AnimY Eliminated")
        End If

        If vobj.NumAnimZDupes > 0 Then
            sysMessages.AddInfo("[b]" & vobj.NumAnimZDupes & "[/b] Dupe AnimZ Eliminated")
        End If
        sysMessages.AddInfo("")

        ' The counts are reset after reporting, so the same removals are not reported by a later
        ' call.
        vobj.ResetDupeCounts()
    End If


End Sub

Sub UpdateInfo()
    '############################################################################################################
    'Vobj Infos
    Sample.lblName.Text = SettingsGeneral.oV.Name
    Sample.lblFX.Text = SettingsGeneral.oV.FX

    ' Numeric values are converted to text implicitly when assigned to Text.
    Sample.lblColors.Text = SettingsGeneral.oV.ColorCount
    Sample.lblPolys.Text = SettingsGeneral.oV.PolyCount
    Sample.lblPoints.Text = SettingsGeneral.oV.DataCount
    Sample.lblEdges.Text = SettingsGeneral.oV.EdgeCount

    Sample.lblAnims.Text = SettingsGeneral.oV.AnimatedCount
    Sample.lblAnimX.Text = SettingsGeneral.oV.AnimXCount
    Sample.lblAnimY.Text = SettingsGeneral.oV.AnimYCount
    Sample.lblAnimZ.Text = SettingsGeneral.oV.AnimZCount

    Sample.lblSizeX.Text = SettingsGeneral.oV.SizeX
    Sample.lblSizeY.Text = SettingsGeneral.oV.SizeY
    Sample.lblSizeZ.Text = SettingsGeneral.oV.SizeZ

    Sample.lblMinX.Text = SettingsGeneral.oV.MinX
    Sample.lblMinY.Text = SettingsGeneral.oV.MinY
    Sample.lblMinZ.Text = SettingsGeneral.oV.MinZ

    Sample.lblMaxX.Text = SettingsGeneral.oV.MaxX
    Sample.lblMaxY.Text = SettingsGeneral.oV.MaxY
    Sample.lblMaxZ.Text = SettingsGeneral.oV.MaxZ

    Sample.lblOffX.Text = SettingsGeneral.oV.CenterOffX
    Sample.lblOffY.Text = SettingsGeneral.oV.CenterOffY
    Sample.lblOffZ.Text = SettingsGeneral.oV.CenterOffZ

    Sample.lblMinSize.Text = SettingsGeneral.oV.MinSize
    Sample.lblMaxSize.Text = SettingsGeneral.oV.MaxSize

    ' Only a non-empty name of a file that exists is shown; otherwise the label reads "n/a" and
    ' the tooltip text is empty.
    If SettingsGeneral.oV.FileName <> "" And IO.File.Exists(SettingsGeneral.oV.FileName) = True Then
        Sample.lblSourceFile.FullText = SettingsGeneral.oV.FileName
        ToolTipAndEvents(Sample.lblSourceFile, SettingsGeneral.oV.FileName)
    Else
        Sample.lblSourceFile.FullText = "n/a"
        ToolTipAndEvents(Sample.lblSourceFile, "")
    End If
    'Endof Vobj Infos
    '##################################################################################################################
    Sample.preview.Focus()
End Sub

Sub ClearInfo()
    '############################################################################################################
    Sample.lblName.Text = ""
    Sample.lblFX.Text = ""
    ' ClearInfo leaves the source label empty, whereas UpdateInfo shows "n/a" when there is no
    ' file.
    Sample.lblColors.Text = 0
    Sample.lblPolys.Text = 0
    Sample.lblPoints.Text = 0
    Sample.lblEdges.Text = 0
    Sample.lblAnims.Text = 0
    Sample.lblAnimX.Text = 0
    Sample.lblAnimY.Text = 0
    Sample.lblAnimZ.Text = 0
    Sample.lblSizeX.Text = 0
    Sample.lblSizeY.Text = 0
    Sample.lblSizeZ.Text = 0
    Sample.lblMinX.Text = 0
    Sample.lblMinY.Text = 0
    Sample.lblMinZ.Text = 0
    Sample.lblMaxX.Text = 0
    Sample.lblMaxY.Text = 0
    Sample.lblMaxZ.Text = 0
    Sample.lblOffX.Text = 0
    Sample.lblOffY.Text = 0
    Sample.lblOffZ.Text = 0
    Sample.lblMinSize.Text = 0
    Sample.lblMaxSize.Text = 0
    Sample.lblSourceFile.FullText = ""
End Sub

Sub ClearAll_Click(ByVal sender As Object, ByVal e As EventArgs)
    Sample.mInfo.Clear()
    Sample.mWarnings.Clear()
    Sample.mDebug.Clear()
    Sample.preview.Focus()
End Sub

''' <summary>
''' Every queue flag is reset first, so at most one tab is marked as shown. A sender name not listed
''' leaves all three counters running.
''' </summary>
Sub TabVisible(ByVal sender As Object, ByVal e As EventArgs)
    SettingsGeneral.bWarningqueue = False
    SettingsGeneral.bInfoqueue = False
    SettingsGeneral.bDebugqueue = False
    Select Case sender.name
        Case "TabInfos" : SettingsGeneral.iInfoqueue = 0 : SettingsGeneral.bInfoqueue = True
        Case "TabDebug" : SettingsGeneral.iDebugqueue = 0 : SettingsGeneral.bDebugqueue = True
        Case "TabWarnings" : SettingsGeneral.iWarningqueue = 0 : SettingsGeneral.bWarningqueue = True
    End Select
End Sub

Sub ColorInfoListDisplayOn(ByVal sender As Object, ByVal e As MouseEventArgs)
    ' The list sits just below the colors label and overlaps it by 3 pixels.
    Sample.ColorListControl1.Top = Sample.pInfo.Top + Sample.lblColors.Top + Sample.lblColors.Height - 3
    Sample.ColorListControl1.Left = Sample.lblColors.Left + 20

    ' The list is filled from oV only while ColorListLoaded is False. After that it shows the same
    ' entries until the flag is set back to False.
    If SettingsGeneral.ColorListLoaded = False Then
        Sample.ColorListControl1.ClearList()
        For i As Integer = 0 To SettingsGeneral.oV.ColorCount - 1
            Sample.ColorListControl1.AddNew(SettingsGeneral.oV.Colors(i, False).ID, SettingsGeneral.oV.Colors(i, False).R, SettingsGeneral.oV.Colors(i, False).G, SettingsGeneral.oV.Colors(i, False).B)
        Next
        Sample.ColorListControl1.RenderList()
        SettingsGeneral.ColorListLoaded = True
    End If

    Sample.ColorListControl1.Visible = True
    Sample.ColorListControl1.Refresh()
    Sample.ColorListControl1.BringToFront()
End Sub

Sub ColorInfoListDisplayOff(ByVal sender As Object, ByVal e As EventArgs)
    Sample.ColorListControl1.Visible = False
End Sub
#End Region
''' <summary>
''' All handlers are attached in one Try. If one AddHandler throws, the ones after it are skipped
''' and only a debug message is logged. Calling this twice without a removal in between attaches
''' every handler twice.
''' </summary>
Sub AddVOBJListEventHandlers()
    Try
        AddHandler SettingsGeneral.VOBJListGrid.CellContentClick, AddressOf Grid_CellContentClick
        AddHandler SettingsGeneral.VOBJListGrid.CurrentCellChanged, AddressOf Grid_CurrentCellChanged
        AddHandler SettingsGeneral.VOBJListGrid.SelectionChanged, AddressOf Grid_SelectionChanged
        AddHandler SettingsGeneral.VOBJListGrid.KeyDown, AddressOf Grid_KeyDown
        AddHandler SettingsGeneral.VOBJListGrid.KeyUp, AddressOf Grid_KeyUp
        AddHandler SettingsGeneral.VOBJListGrid.DragDrop, AddressOf VOBJList_DragDrop
        AddHandler SettingsGeneral.VOBJListGrid.DragEnter, AddressOf VOBJList_DragEnter
        AddHandler Sample.picVOBJGridBack.DragDrop, AddressOf VOBJList_DragDrop
        AddHandler Sample.picVOBJGridBack.DragEnter, AddressOf VOBJList_DragEnter
    Catch ex As Exception
        sysMessages.AddDebug("unable to add Events Handlers to VOBJListGrid")
    End Try
End Sub


''' <summary>
''' Detaches exactly the handlers AddVOBJListEventHandlers attaches. AddressOf on the same method
''' yields an equal delegate, so each one is found and removed.
''' </summary>
Sub RemoveVOBJListEventHandlers()
    Try
        RemoveHandler SettingsGeneral.VOBJListGrid.CellContentClick, AddressOf Grid_CellContentClick
        RemoveHandler SettingsGeneral.VOBJListGrid.CurrentCellChanged, AddressOf Grid_CurrentCellChanged
        RemoveHandler SettingsGeneral.VOBJListGrid.SelectionChanged, AddressOf Grid_SelectionChanged
        RemoveHandler SettingsGeneral.VOBJListGrid.KeyDown, AddressOf Grid_KeyDown
        RemoveHandler SettingsGeneral.VOBJListGrid.KeyUp, AddressOf Grid_KeyUp
        RemoveHandler SettingsGeneral.VOBJListGrid.DragDrop, AddressOf VOBJList_DragDrop
        RemoveHandler SettingsGeneral.VOBJListGrid.DragEnter, AddressOf VOBJList_DragEnter
        RemoveHandler Sample.picVOBJGridBack.DragDrop, AddressOf VOBJList_DragDrop
        RemoveHandler Sample.picVOBJGridBack.DragEnter, AddressOf VOBJList_DragEnter
    Catch ex As Exception
        sysMessages.AddDebug("unable to remove Events Handlers from VOBJListGrid")
    End Try
End Sub

End Module
