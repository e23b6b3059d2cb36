' Turns mesh text into a list of VOBJ objects, driven entirely by the match sets and flags of an
' InputFormatDefinition. The text is stripped of comments, cleaned and split into lines. Each
' non-blank, non-ignored line then goes through a state machine held in pp: object start, an
' optional header with names and counts, a vertex block, a polygon block, then object end. The
' declared vertex and polygon counts decide when each block is finished. Inside the polygon block,
' colour, custom-material and alpha lines change the current material for the polygons that
' follow. curDeb only builds a trace of the decisions and does not affect the result.
Namespace Import.Support
Public Module Importers

    <System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never)> _
    Friend Function Import_DependOnCount(ByVal ObjDef As VOBJClasses.Structures.InputFormatDefinition, ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
        Dim ImportedList As New VOBJClasses.Lists.VOBJList
        Dim Lines As String()
        Dim tobj As Objects.VOBJ = Nothing
        Dim InLine As String = ""
        Dim Mats As Objects.VColor
        Dim LineNum As Integer = 0

        Dim vertCount As Integer = 0
        Dim polyCount As Integer = 0
        Dim polysFoundCount As Integer = 0
        Dim vertsFoundCount As Integer = 0
        Dim InputDataComplete As Boolean = False

        Dim LineProcessed As Boolean = False

        Dim curMat As New Objects.VColor(1, Def.Color, "")
        ' Declared as Object but only ever holds True or False.
        Dim ObjComplete As Object = False
        Dim objCounted As Integer = 0
        Dim success As Boolean = False
        Dim vertNumStart As Integer = 0
        Dim m As Parsing.Matches
        Dim INPUTDATA As String = Def.ImportData
        ' Comments are removed before splitting, using the definition's line marker and block
        ' start and end markers.
        INPUTDATA = VOBJClasses.Support.StringFn.CommentStripper(INPUTDATA, ObjDef.CommentIndicator, ObjDef.CommentBlockStart, ObjDef.CommentBlockEnd)
        INPUTDATA = VOBJClasses.Support.StringFn.GeneralCleanUp(INPUTDATA)
        If InStr(INPUTDATA, vbNewLine, CompareMethod.Text) > 0 Then
            Lines = Split(INPUTDATA, vbNewLine)
        Else
            ' Without CR LF the single element is left unassigned, and the length test below then
            ' skips parsing altogether.
            ReDim Lines(0)
        End If
        Dim curDeb As String = ""
        If UBound(Lines) > 4 Then

            ' vertNumStart is the index base passed to polygon parsing. For globally numbered
            ' formats it grows by each finished object's vertex count.
            vertNumStart = ObjDef.VertexNumberingStart
            Dim pp As Enums.ParsePosition = Enums.ParsePosition.BeginOfFile
            For LineNum = 0 To UBound(Lines)


                ' Blank lines are skipped entirely and do not move the state.
                InLine = Trim(Lines(LineNum))
                curDeb = curDeb & ControlChars.NewLine & InLine & ControlChars.Tab
                If (InLine <> "") Then
                    success = False
                    ' Any ignore pattern whose CheckMatches result is not -1 skips the line. The
                    ' remaining patterns are not tried.
                    If Not ObjDef.Ignores Is Nothing Then
                        For obj = 0 To ObjDef.Ignores.Count - 1
                            m = DirectCast(ObjDef.Ignores.Item(obj), Parsing.Matches)
                            objCounted = m.CheckMatches(InLine)
                            If objCounted <> -1 Then
                                success = True
                                curDeb = curDeb & "ignore,"
                                Exit For
                            End If
                        Next obj
                    End If
                    If success = False Then
                        LineProcessed = False
                        ' Only the first non-ignored line of the input creates the first object
                        ' here. Later objects are created in the ObjectEnd branch, which does not
                        ' set origin or name.
                        If pp = Enums.ParsePosition.BeginOfFile Then
                            tobj = New Objects.VOBJ
                            tobj.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                            tobj.FX = "Vector"
                            tobj.Name = ""
                            curMat = New Objects.VColor(1, Def.Color, "")
                            curMat.Alpha = Def.Alpha
                            tobj.Colors.AddByRef(curMat)
                            pp = Enums.ParsePosition.ObjectBegin
                            curDeb = curDeb & "objectbegin,"
                        End If
                        ' LineProcessed was just reset, so this runs for the first non-ignored
                        ' line after an object ended. The per-object counters are reset and the
                        ' same line is then tested as an object start. vertNumStart carries over.
                        If pp = Enums.ParsePosition.ObjectEnd And LineProcessed = False Then
                            polysFoundCount = 0
                            polyCount = 0
                            vertCount = 0
                            vertsFoundCount = 0
                            ObjComplete = False
                            tobj = New Objects.VOBJ
                            tobj.FX = "Vector"
                            curMat = New Objects.VColor(1, Def.Color, "")
                            curMat.Alpha = Def.Alpha
                            tobj.Colors.AddByRef(curMat)
                            pp = Enums.ParsePosition.ObjectBegin
                        End If


                        If pp = Enums.ParsePosition.ObjectBegin And LineProcessed = False Then

                            ' With setting No, or Maybe with no marker match, the line moves on to
                            ' the header checks. A matched marker consumes the line. With any
                            ' other setting, a non-matching line leaves pp at ObjectBegin and is
                            ' not used further.
                            If ObjDef.hasObjectBeginMarker <> Enums.hasDef.No Then
                                If ObjDef.NewObjectIndicator.Check(InLine) = True Then
                                    pp = Enums.ParsePosition.ObjectDef
                                    LineProcessed = True
                                    curDeb = curDeb & "newobjind,"
                                ElseIf ObjDef.hasObjectBeginMarker = Enums.hasDef.Maybe Then
                                    pp = Enums.ParsePosition.ObjectDef
                                    curDeb = curDeb & "objdef,"
                                End If
                            Else
                                pp = Enums.ParsePosition.ObjectDef
                                curDeb = curDeb & "objdef,"
                            End If
                        End If


                        If pp = Enums.ParsePosition.ObjectDef And LineProcessed = False Then
                            ' Per-object count definitions take precedence, and vertex-only counts
                            ' are tried only when there are none. The first matcher that sets
                            ' success consumes the line and opens the vertex block.
                            If ObjDef.hasPerObjectCountDef <> Enums.hasDef.No Then
                                'might have counts listed for each object
                                For ii = 0 To ObjDef.ObjectCountsMatches.Count - 1
                                    m = DirectCast(ObjDef.ObjectCountsMatches.Item(ii), Parsing.Matches)
                                    success = False
                                    Dim GlobalCounts As New VOBJClasses.Import.Parsing.GlobalCountMatches(m, InLine, vertCount, polyCount, success)
                                    If success = True Then
                                        LineProcessed = True
                                        pp = Enums.ParsePosition.VertexBlock
                                        curDeb = curDeb & "objcounts,"
                                        Exit For
                                    End If
                                Next ii
                            ElseIf ObjDef.hasVertexCountDef <> Enums.hasDef.No Then
                                For ii = 0 To ObjDef.VertexCountMatches.Count - 1
                                    m = DirectCast(ObjDef.VertexCountMatches.Item(ii), Parsing.Matches)
                                    success = False
                                    Dim vertC As New VOBJClasses.Import.Parsing.ObjVertexCountMatches(m, InLine, vertCount, success)
                                    If success = True Then
                                        LineProcessed = True
                                        pp = Enums.ParsePosition.VertexBlock
                                        curDeb = curDeb & "vertexcount,"
                                        Exit For
                                    End If
                                Next ii
                            End If
                            ' Name lines are only looked for while the object is unnamed (empty or
                            ' VOBJ) and the line was not a count line. A name match neither
                            ' consumes the line nor changes pp.
                            If ObjDef.hasObjectName <> Enums.hasDef.No And LineProcessed = False And (tobj.Name = "" Or tobj.Name = "VOBJ") Then
                                'might have object names
                                For ii = 0 To ObjDef.ObjectNameMatches.Count - 1
                                    m = DirectCast(ObjDef.ObjectNameMatches.Item(ii), Parsing.Matches)
                                    success = False
                                    Dim nama As New VOBJClasses.Import.Parsing.ObjectNameMatches(m, InLine, tobj.Name, success)
                                    If success = True Then
                                        curDeb = curDeb & "objname,"
                                        Exit For
                                    End If
                                Next ii
                            End If
                        End If


                        ' Each vertex is offset and then scaled. For example, X 2 with XOff 1 and
                        ' SF 10 becomes (2+1)*10 = 30.
                        If pp = Enums.ParsePosition.VertexBlock And LineProcessed = False Then
                            ' A new VVertex is built for each line, so every added point is a
                            ' separate object.
                            Dim RelVert As New Objects.VVertex(0, 0, 0, 0, "")
                            Dim NewVert As Integer = 0
                            For NewVert = 0 To ObjDef.VertexMatches.Count - 1
                                m = DirectCast(ObjDef.VertexMatches.Item(NewVert), Parsing.Matches)
                                success = False
                                Dim Verts As New VOBJClasses.Import.Parsing.VertexMatches(m, InLine, RelVert, success)

                                If success = True Then
                                    curDeb = curDeb & "vertex,"
                                    RelVert.X = (RelVert.X + Def.XOff) * Def.SF
                                    RelVert.Y = (RelVert.Y + Def.YOff) * Def.SF
                                    RelVert.Z = (RelVert.Z + Def.ZOff) * Def.SF
                                    tobj.Points.AddByRef(RelVert)
                                    LineProcessed = True
                                    vertsFoundCount += 1
                                    Exit For
                                End If
                            Next NewVert
                            ' This check also runs when the line matched no vertex pattern. With
                            ' vertCount 0 and no vertices found yet, the block ends at once.
                            If vertsFoundCount = vertCount Then
                                pp = Enums.ParsePosition.VertexBlockEnd
                                curDeb = curDeb & "vertexblockend,"
                            End If
                        End If


                        If pp = Enums.ParsePosition.VertexBlockEnd And LineProcessed = False Then
                            ' A poly-count line consumes the line. Otherwise a count already taken
                            ' from the header (polyCount > 0) opens the polygon block without
                            ' consuming the line, so that same line is parsed as a polygon below.
                            If ObjDef.hasPolyPointCount <> Enums.hasDef.No Then
                                For cm = 0 To ObjDef.PolyCountMatches.Count - 1
                                    m = DirectCast(ObjDef.PolyCountMatches.Item(cm), Parsing.Matches)
                                    success = False
                                    Dim POK As New VOBJClasses.Import.Parsing.ObjPolyCountMatches(m, InLine, polyCount, success)
                                    If success = True Then
                                        LineProcessed = True
                                        pp = Enums.ParsePosition.PolyBlock
                                        curDeb = curDeb & "polycount,"
                                        Exit For
                                    End If
                                Next cm
                            End If
                            If polyCount > 0 Then
                                pp = Enums.ParsePosition.PolyBlock
                                curDeb = curDeb & "polyblockstart,"
                            End If
                        End If


                        If pp = Enums.ParsePosition.PolyBlock And LineProcessed = False Then
                            ' Mats is a candidate material seeded from curMat and handed to the
                            ' parser together with curMat.
                            Mats = New Objects.VColor(tobj.Colors.Count, curMat, "")
                            Dim PolyData As Object = ObjDef.PolyMatches.Parse(InLine, Def, Mats, curMat, _
                                                                              ObjDef.AllowsRelativeVertexRef, _
                                                                              ObjDef.TranspValConv, ObjDef.CustomMatDefName, ObjDef.CustomMatDef, _
                                                                              vertNumStart, tobj.DataCount)
                            ' An empty result from Parse means the line is not a polygon. curMat
                            ' is only replaced, and the material added, when the ID returned by
                            ' Colors.Find differs from curMat's.
                            If PolyData <> "" Then
                                Mats.ID = tobj.Colors.Count + 1
                                Dim LMats As New Objects.VColor(1, 255, 255, 255)
                                LMats = tobj.Colors.Find(Mats)

                                If LMats.ID <> curMat.ID Then
                                    tobj.Colors.AddByRef(LMats)
                                    curMat = LMats
                                    curDeb = curDeb & "colordef,"
                                End If
                                ' The polygon takes curMat after the switch above, so a material
                                ' given on the polygon line applies to this polygon and the ones
                                ' after it.
                                Dim POLY As New Objects.Anypolygon(PolyData, curMat, curMat.Alpha, tobj.Points)
                                tobj.AnyPolygons.AddByRef(POLY)
                                polysFoundCount += 1
                                LineProcessed = True

                                curDeb = curDeb & "poly,"
                            End If
                            ' When polyCount is 0, this also ends the block on the first line,
                            ' even before any polygon is found.
                            If polysFoundCount = polyCount Then
                                pp = Enums.ParsePosition.PolyBlockEnd
                                curDeb = curDeb & "polyblockend,"
                            End If

                            ' Colour, custom-material and alpha lines are only tried for lines
                            ' that did not parse as polygons. Each one changes the material of the
                            ' polygons that follow, not of earlier ones.
                            If ObjDef.hasSepFaceColorDef <> Enums.hasDef.No And LineProcessed = False Then

                                Dim ColResult As Object = Nothing
                                For ii = 0 To ObjDef.ColorMatches.Count - 1
                                    m = DirectCast(ObjDef.ColorMatches.Item(ii), Parsing.Matches)
                                    success = False
                                    curDeb = curDeb & "colormatch,"
                                    Mats = New Objects.VColor(tobj.Colors.Count, curMat, "")
                                    ' Float and byte forms try the four-component matcher first
                                    ' and fall back to three components.
                                    Select Case m.MatchReturnValueType
                                        Case Enums.CheckTypes.Hex3ByteCStyle
                                            ColResult = New Parsing.Hex3ColorMatches(m, InLine, curMat, success)
                                        Case Enums.CheckTypes.Hex6ByteCStyle
                                            ColResult = New Parsing.Hex6ColorMatches(m, InLine, curMat, success)
                                        Case Enums.CheckTypes.RGBFloat
                                            ColResult = New Parsing.RGBAFloatMatches(m, InLine, curMat, success)
                                            If Not success Then
                                                ColResult = New Parsing.RGBFloatMatches(m, InLine, curMat, success)
                                            End If
                                        Case Enums.CheckTypes.RGBByte
                                            ColResult = New Parsing.RGBAIntMatches(m, InLine, curMat, success)
                                            If Not success Then
                                                ColResult = New Parsing.RGBIntMatches(m, InLine, curMat, success)
                                            End If
                                    End Select
                                    If ColResult.Success = True Then
                                        ' Only R, G and B are taken from the match, and the ID is
                                        ' one past the current colour count.
                                        Mats = New Objects.VColor(tobj.Colors.Count + 1, CInt(ColResult.mat.R), CInt(ColResult.mat.G), CInt(ColResult.mat.B))
                                        Dim LMats As New Objects.VColor(1, 255, 255, 255)
                                        LMats = tobj.Colors.Find(Mats)

                                        If LMats.ID <> curMat.ID Then
                                            tobj.Colors.AddByRef(LMats)
                                            curMat = LMats
                                            curDeb = curDeb & "colorfound,"
                                        End If
                                        LineProcessed = True
                                        Exit For
                                    End If
                                Next ii
                            End If
                            If ObjDef.hasCustomMatDef <> Enums.hasDef.No And LineProcessed = False Then


                                For ii = 0 To ObjDef.CustomMatMatches.Count - 1
                                    m = DirectCast(ObjDef.CustomMatMatches.Item(ii), Parsing.Matches)
                                    success = False
                                    Dim custcolMatches As New Parsing.CustColorMatches(m, InLine, curMat, success, ObjDef.CustomMatDefName, ObjDef.CustomMatDef)
                                    If custcolMatches.success = True Then
                                        Mats = New Objects.VColor(tobj.Colors.Count + 1, custcolMatches.mat.R, custcolMatches.mat.G, custcolMatches.mat.B)
                                        ' A custom material takes on the current material's alpha.
                                        Mats.Alpha = curMat.Alpha
                                        Dim LMats As New Objects.VColor(1, 255, 255, 255)
                                        LMats = tobj.Colors.Find(Mats)

                                        If LMats.ID <> curMat.ID Then
                                            tobj.Colors.AddByRef(LMats)
                                            curMat = LMats
                                            curDeb = curDeb & "custcol,"
                                        End If
                                        LineProcessed = True
                                        Exit For
                                    End If
                                Next ii
                            End If
                            If ObjDef.hasSepFaceAlphaDef <> Enums.hasDef.No And LineProcessed = False Then

                                For ii = 0 To ObjDef.AlphaMatches.Count - 1
                                    m = DirectCast(ObjDef.AlphaMatches.Item(ii), Parsing.Matches)
                                    success = False
                                    ' An alpha line sets the alpha of the current material rather
                                    ' than adding a new material.
                                    Dim operation As New VOBJClasses.Import.Parsing.TranspMatches(m, InLine, curMat, success, ObjDef.TranspValConv)
                                    If operation.success = True Then
                                        LineProcessed = True
                                        curMat.Alpha = operation.mat.Alpha
                                        curDeb = curDeb & "alpha,"
                                        Exit For
                                    End If
                                Next ii
                            End If
                        End If


                        ' Entered on the same line that closed the polygon block, so the object is
                        ' finished without waiting for another line.
                        If pp = Enums.ParsePosition.PolyBlockEnd Then

                            ' For globally numbered formats the base moves past this object's
                            ' vertices. For example, a start of 1 and 8 vertices in the first
                            ' object give a base of 9 for the second.
                            If ObjDef.VertexNumRefer = Enums.VertexNumReferers.isGlobal Then
                                vertNumStart = vertNumStart + vertsFoundCount
                            End If
                            If polyCount = polysFoundCount And vertCount = vertsFoundCount Then
                                ObjComplete = True
                                curDeb = curDeb & "objcomplete"
                            End If

                            If ObjComplete = True Then
                                ' An unnamed object is named after the file plus its 1-based
                                ' position in the result, so the second object from mesh.txt
                                ' becomes mesh2.
                                If tobj.Name = "" Then tobj.Name = (System.IO.Path.GetFileNameWithoutExtension(Def.ImportFileName)) & (ImportedList.Count + 1)
                                ImportedList.Add(tobj)

                                curDeb = curDeb & "addobj,"
                            End If

                            ' Setting ObjectEnd makes the next non-ignored line start a new object
                            ' through the reset branch above.
                            pp = Enums.ParsePosition.ObjectEnd
                        End If
                    End If
                End If
                ' Runs once per line, including blank and ignored lines.
                System.Windows.Forms.Application.DoEvents()
            Next LineNum

        End If


        ' Objects appear in the order in which their polygon blocks ended.
        Return ImportedList
    End Function
End Module
End Namespace
