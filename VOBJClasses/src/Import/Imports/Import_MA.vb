' Reads Maya ASCII scene text and turns each mesh node into a VOBJ object with points, edges and
' polygons. isFormat recognises the text by its "//Maya ASCII" header and remembers the result,
' and Import checks the supplied data again before parsing. Import flattens the text into one
' statement per line and walks the statements in order. A transform node and its translate, rotate
' and scale attributes are held as pending values; a mesh node starts a new object and adopts
' those values when its parent matches the transform's name; vertex, edge and face attributes then
' fill that object. Each mesh is transformed and stored when the next mesh starts or the text
' ends, and the final list goes through the base class's post-processing.
Imports System.Windows.Forms
Imports ComponentModel = System.ComponentModel

Namespace Import.Imports
    <Serializable()> <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Class Import_MA
        Inherits ImportBase

        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Autodesk Maya ASCII"
            End Get
        End Property
        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "MA"
            End Get
        End Property
        Public Overrides ReadOnly Property Myself() As VOBJClasses.Import.Imports.ImportBase
            Get
                Return Me
            End Get
        End Property
        Public Overrides ReadOnly Property VOBJList() As VOBJClasses.Lists.VOBJList
            Get
                Return m_VOBJList
            End Get
        End Property
        Public Overrides ReadOnly Property isBinary() As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property Priority() As Integer
            Get
                Return 100
            End Get
        End Property
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_isFormat As Boolean = False
        ''' <summary>
        ''' Has two modes. With no argument it reports the remembered flag. With text it tests only
        ''' the first 12 characters, so the header must sit at the very start with no leading
        ''' whitespace. A match returns FormatName, and no match returns Nothing, so callers test
        ''' the result against Nothing rather than reading a Boolean.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim ret As Boolean = False
                Dim l_FormatName As String = Me.FormatName
                If str = "" Then
                    ret = m_isFormat
                Else
                    If Left(str, 12) = "//Maya ASCII" Then ret = True
                End If
                If ret = True Then
                    ' The flag is only set to True here; Import clears it when its data fails the check.
                    m_isFormat = True
                    Return l_FormatName
                Else
                    Return Nothing
                End If
            End Get
        End Property

        ''' <summary>
        ''' Creates an empty list so that VOBJList returns an object even before Import has run.
        ''' </summary>
        Public Sub New()
            ObjDev = New Import_XYZ.Definition
            m_VOBJList = New VOBJClasses.Lists.VOBJList
        End Sub
        ''' <summary>
        ''' Keeps the defaults passed to Import; they supply the fallback file name for the last
        ''' mesh and are handed to the base class before post-processing.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults
        Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
            Dim aStr, aStrL As String
            Dim line() As String
            Dim sstr, ObjName, ParentName As String

            m_Defaults = Def
            ' The data is checked again on every call, which overwrites the flag, so data that
            ' fails the check makes Import return Nothing.
            m_isFormat = Me.isFormat(m_Defaults.ImportData) IsNot Nothing

            If m_isFormat = True Then
                m_VOBJList = New VOBJClasses.Lists.VOBJList
                Dim lines As Object
                Dim i, u, w, strt, nd, FirstP, FirstE, FirstF, VCount, ECount, FCount As Integer
                Dim isJunkData As Boolean
                Dim Vt, Ed, Fc As Integer
                Dim hmp As VOBJClasses.Objects.VOBJ
                Dim vc As Objects.VVertex
                Dim Ec As Objects.Edge
                Dim thispoly As Objects.Anypolygon
                Dim foundsomething As Boolean
                Dim triangulate As Boolean
                Dim foundMeshName As String
                Dim TmpName As String
                Dim int_Rotation0, int_Rotation1, int_Rotation2 As Integer
                Dim translation, scale, rotationcenter As VOBJClasses.Base.Vertex
                Dim thesevalues, bits As String
                Dim frompts As VOBJClasses.Base.Vertex
                Dim int_R0, int_R1, int_R2 As Integer 'Vector for rotation

                'Initialise variables
                u = 0
                w = 0
                Ed = 0
                FCount = 0
                VCount = 0
                ECount = 0
                FirstP = 0
                isJunkData = True
                ' Each mesh later gets a fresh color built from Def.Color and Def.Alpha, and every
                ' polygon of that mesh shares that one instance.
                Dim NewColor As New VOBJClasses.Objects.VColor(1, Def.Color)
                NewColor.Alpha = Def.Alpha
                hmp = Nothing
                line = Nothing
                foundsomething = False
                ObjName = ""
                triangulate = False
                Fc = 0
                FirstE = 0
                FirstF = 0
                ParentName = ""
                foundMeshName = ""
                ' frompts, rotationcenter and int_R0..2 hold the pending translate, scale and
                ' rotate values read after the latest transform node. translation, scale and
                ' int_Rotation0..2 hold the values actually applied to the current mesh.
                frompts = New VOBJClasses.Base.Vertex(0, 0, 0)
                int_R0 = 0   'clear vector
                int_R1 = 0
                int_R2 = 0
                rotationcenter = New VOBJClasses.Base.Vertex(1, 1, 1)
                translation = New VOBJClasses.Base.Vertex(0, 0, 0)
                int_Rotation0 = 0
                int_Rotation1 = 0
                int_Rotation2 = 0
                scale = New VOBJClasses.Base.Vertex(1, 1, 1)
                TmpName = ""
                aStr = CStr(Def.ImportData)
                'Check for file type by using Line 1
                If LCase(Left(aStr, 17)) = LCase("//Maya ASCII 2008") Then
                    'Maya 2008+ stuff
                End If
                aStr = VOBJClasses.Support.StringFn.CommentStripper(aStr, "//")
                aStr = VOBJClasses.Support.StringFn.GeneralCleanUp(aStr)
                ' MACleanup runs between the two general clean-ups, so the second pass works on
                ' text that has already been regrouped into one statement per line.
                aStr = MACleanup(aStr)
                aStr = VOBJClasses.Support.StringFn.GeneralCleanUp(aStr)

                ' After MACleanup each element is a single ";"-terminated statement, even if it
                ' spanned several lines in the file.
                lines = Split(aStr, vbCrLf)

                'First line is your header.
                For i = 0 To UBound(lines)
                    sstr = Trim(lines(i))
                    ' The lower-cased copy is used only for the keyword prefix tests, while sstr
                    ' keeps its original case so that names are stored exactly as written.
                    aStrL = LCase(sstr)
                    ' The flag makes each statement be handled by at most one branch below. For
                    ' example, a transform line sets it, so the mesh test that follows skips that
                    ' line.
                    foundsomething = False
                    ' A transform node begins a new set of pending values. Its name is recorded so
                    ' that a later mesh whose parent has the same name can inherit them.
                    If Left(aStrL, 21) = LCase("createNode transform ") And foundsomething = False Then
                        'Get the name of this
                        sstr = Trim(Right(sstr, Len(sstr) - 21))
                        aStrL = LCase(sstr)
                        If InStr(sstr, "-n " & Chr(34)) > 0 Then
                            TmpName = "-n """
                        ElseIf InStr(sstr, "-name " & Chr(34)) > 0 Then
                            TmpName = "-name """
                        Else
                            TmpName = ""
                        End If
                        If TmpName <> "" Then
                            ' Example: for sstr = -n "pCube1", InStr finds -n " at position 1, so
                            ' strt = 1 + 4 = 5, the first letter of the name. The next quote is at
                            ' 11, so Mid(sstr, 5, 6) gives pCube1.
                            strt = InStr(sstr, TmpName) + Len(TmpName)
                            If InStr(strt, sstr, Chr(34), CompareMethod.Text) > 0 Then
                                nd = InStr(strt, sstr, Chr(34), CompareMethod.Text)
                                foundMeshName = Mid(sstr, strt, nd - strt)
                            End If
                        Else
                            ' An unnamed transform clears the stored name, and the empty-name test
                            ' at the parent match then prevents any mesh from inheriting its
                            ' values.
                            foundMeshName = ""
                        End If
                        ' The pending values return to identity so that attributes of an earlier
                        ' transform cannot leak into this one; scale is kept in rotationcenter and
                        ' starts at 1,1,1.
                        frompts = New VOBJClasses.Base.Vertex(0, 0, 0)
                        rotationcenter = New VOBJClasses.Base.Vertex(1, 1, 1)
                        int_R0 = 0
                        int_R1 = 0
                        int_R2 = 0
                        foundsomething = True
                    End If
                    If Left(aStrL, 16) = LCase("createNode mesh ") And foundsomething = False Then
                        sstr = Trim(Right(sstr, Len(sstr) - 16))
                        aStrL = LCase(sstr)
                        'Save the previous object and start a new one.
                        If u > 0 And w > 0 Then
                            If ((translation.X <> 0 Or translation.Y <> 0 Or translation.Z <> 0)) Then hmp.Translate(translation.X, translation.Y, translation.Z)
                            If (int_Rotation0 <> 0 Or int_Rotation1 <> 0 Or int_Rotation2 <> 0) Then hmp.Rotate(int_Rotation0, int_Rotation1, int_Rotation2)
                            If (scale.X <> 1 Or scale.Y <> 1 Or scale.Z <> 1) Then hmp.Scale(scale.X, scale.Y, scale.Z)
                            'Name the object
                            If hmp.Name = "" Then hmp.Name = System.IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & m_VOBJList.Count + 1
                            m_VOBJList.Add(hmp)
                        End If
                        'clear things up
                        ObjName = ""
                        If InStr(sstr, "-n " & Chr(34)) > 0 Then
                            TmpName = "-n """
                        ElseIf InStr(sstr, "-name " & Chr(34)) > 0 Then
                            TmpName = "-name """
                        Else
                            TmpName = ""
                        End If

                        If TmpName <> "" Then
                            ' Name extraction works the same way as for the transform node.
                            strt = InStr(sstr, TmpName) + Len(TmpName)
                            If InStr(strt, sstr, Chr(34), CompareMethod.Text) > 0 Then
                                nd = InStr(strt, sstr, Chr(34), CompareMethod.Text)
                                ObjName = Mid(sstr, strt, nd - strt)
                            End If
                        Else
                            ObjName = ""
                        End If

                        ' The parent given with -p or -parent is compared with the last transform
                        ' name to decide whether this mesh inherits that transform's pending
                        ' values.
                        If InStr(sstr, "-p " & Chr(34)) > 0 Then
                            TmpName = "-p """
                        ElseIf InStr(sstr, "-parent " & Chr(34)) > 0 Then
                            TmpName = "-parent """
                        Else
                            TmpName = ""
                        End If

                        If TmpName <> "" Then
                            strt = InStr(sstr, TmpName) + Len(TmpName)
                            If InStr(strt, sstr, Chr(34), CompareMethod.Text) > 0 Then
                                nd = InStr(strt, sstr, Chr(34), CompareMethod.Text)
                                ParentName = Mid(sstr, strt, nd - strt)
                            End If
                        Else
                            ParentName = ""
                        End If
                        ' Example: createNode transform -n "pCube1" followed by createNode mesh -n
                        ' "pCubeShape1" -p "pCube1" makes the mesh take the .t, .r and .s values
                        ' read for pCube1. A mesh with no parent, or with a different one, is
                        ' placed with identity values.
                        If foundMeshName = ParentName And (foundMeshName <> "") And (ParentName <> "") Then
                            'Using the same parameters on the last found mesh
                            scale = rotationcenter
                            translation = frompts
                            int_Rotation0 = int_R0
                            int_Rotation1 = int_R1
                            int_Rotation2 = int_R2
                        Else
                            'Mesh is independent of the last one, default everything.
                            scale = New VOBJClasses.Base.Vertex(1, 1, 1)
                            translation = New VOBJClasses.Base.Vertex(0, 0, 0)
                            int_Rotation0 = 0
                            int_Rotation1 = 0
                            int_Rotation2 = 0
                        End If
                        'Initialise our first Mesh data
                        hmp = New VOBJClasses.Objects.VOBJ
                        ' Each new object gets its name, default color and visibility before any
                        ' vertex, edge or face data arrives, so those later statements always have
                        ' an object to fill.
                        hmp.VOBJOrigin = VOBJClasses.Enums.VOBJOrigin.From_Other_Mesh
                        hmp.visible = True
                        hmp.FX = "Vector"
                        hmp.Name = ObjName
                        NewColor = New VOBJClasses.Objects.VColor(1, Def.Color)
                        NewColor.Alpha = Def.Alpha
                        hmp.Colors.AddByRef(NewColor)
                        ' The counters restart for each mesh, so edge and face indices in later
                        ' statements refer only to this object's lists.
                        u = 0
                        w = 0
                        Ed = 0
                        FCount = 0
                        VCount = 0
                        ECount = 0
                        FirstP = 0
                        FirstE = 0
                        FirstF = 0
                        foundsomething = True
                    End If
                    'setAttr "cube_polyWeld1.inp1" -type "polyMesh" 8 0 24 6 4 0 3 0 1 1 1 2 0 1 0 3 1 4 1 0 4 1 6 0 3 0 5 3 2 6 2 7 1 1 2 4 0 0 -0 2;
                    'setAttr ".t" -type "double3" 0.24772601622228295 -0.61849926212877666 -0.028821645666684568 ;
                    'setAttr ".r" -type "double3" 0 130.21556928182129 0 ;
                    'setAttr ".s" -type "double3" 1 1 1 ;
                    'setAttr ".vt[0:7]"  -0.5 -0.5 0.5 0.5 -0.5 0.5 -0.5 0.5 0.5 0.5 0.5 0.5 -0.5 0.5 -0.5 0.5 0.5 -0.5 -0.5 -0.5 -0.5 0.5 -0.5 -0.5;
                    'setAttr ".ed[0:23]"  0 1 0 2 3 0 0 4 0 6 7 0 4 5 1 5 7 1 1 3 1 4 6 0 2 6 1 3 7 0;
                    'setAttr ".fc[0:5]" -type "polyFaces" 
                    'f 4 0 5 -2 -4
                    'mu 0 4 0 1 3 2 
                    'f 4 2 7 -3 -6
                    'mu 0 4 4 5 7 6 
                    'f 4 4 9 -5 -8
                    'mu 0 4 0 4 6 1 
                    'f 4 -12 11 -7 -10
                    'mu 0 4 2 3 7 6 
                    'f 4 -1 10 -9 -11
                    'mu 0 4 0 2 5 4 
                    'f 4 -4 -8 -6 -2
                    'mu 0 4 1 6 7 3 ;
                    If Left(aStrL, 8) = LCase("setAttr ") And foundsomething = False Then
                        sstr = Trim(Right(sstr, Len(sstr) - 8))
                        aStrL = LCase(sstr)
                        If (InStr(sstr, Chr(34) & ".t" & Chr(34), CompareMethod.Text) > 0 Or InStr(sstr, Chr(34) & ".translate" & Chr(34), CompareMethod.Text) > 0) And foundsomething = False Then
                            ' Everything after the last quote is taken as the values. Example:
                            ' ".t" -type "double3" 0.24 -0.61 -0.02 leaves 0.24 -0.61 -0.02, and
                            ' so does ".t" 0.24 -0.61 -0.02 without a type. Only exactly three
                            ' space-separated values are used; any other count leaves the pending
                            ' translation unchanged.
                            sstr = Trim(Right(sstr, Len(sstr) - InStrRev(sstr, Chr(34), , CompareMethod.Text)))
                            line = Split(Trim(sstr), " ")
                            If UBound(line) = 2 Then
                                ' Parsing uses the invariant culture so that the "." decimal point
                                ' is read the same way on every system locale.
                                frompts = New VOBJClasses.Base.Vertex(Double.Parse(line(0), Globalization.CultureInfo.InvariantCulture), Double.Parse(line(1), Globalization.CultureInfo.InvariantCulture), Double.Parse(line(2), Globalization.CultureInfo.InvariantCulture))
                            End If
                            foundsomething = True
                        End If
                        If (InStr(sstr, Chr(34) & ".r" & Chr(34), CompareMethod.Text) > 0 Or InStr(sstr, Chr(34) & ".rotate" & Chr(34), CompareMethod.Text) > 0) And foundsomething = False Then
                            sstr = Trim(Right(sstr, Len(sstr) - InStrRev(sstr, Chr(34), , CompareMethod.Text)))
                            line = Split(Trim(sstr), " ")
                            If UBound(line) = 2 Then
                                ' Each angle is rounded to an integer with CInt, and negatives are
                                ' moved into 0..359. Example: 130.2155 becomes 130, and -0.6
                                ' rounds to -1, which becomes 359.
                                int_R0 = CInt(Double.Parse(line(0), Globalization.CultureInfo.InvariantCulture))
                                If (int_R0 < 0) Then int_R0 = 360 + int_R0
                                int_R1 = CInt(Double.Parse(line(1), Globalization.CultureInfo.InvariantCulture))
                                If (int_R1 < 0) Then int_R1 = 360 + int_R1
                                int_R2 = CInt(Double.Parse(line(2), Globalization.CultureInfo.InvariantCulture))
                                If (int_R2 < 0) Then int_R2 = 360 + int_R2
                            End If
                            foundsomething = True
                        End If
                        If (InStr(sstr, Chr(34) & ".s" & Chr(34), CompareMethod.Text) > 0 Or InStr(sstr, Chr(34) & ".scale" & Chr(34), CompareMethod.Text) > 0) And foundsomething = False Then
                            sstr = Trim(Right(sstr, Len(sstr) - InStrRev(sstr, Chr(34), , CompareMethod.Text)))
                            line = Split(Trim(sstr), " ")
                            If UBound(line) = 2 Then
                                rotationcenter = New VOBJClasses.Base.Vertex(Double.Parse(line(0), Globalization.CultureInfo.InvariantCulture), Double.Parse(line(1), Globalization.CultureInfo.InvariantCulture), Double.Parse(line(2), Globalization.CultureInfo.InvariantCulture))
                            End If
                            foundsomething = True
                        End If
                        ' Example: for ".vt[0:7]" the position of the quote plus 5 lands just
                        ' after the "[", so thesevalues is "0:7". VCount is then 7 - 0 + 1 = 8,
                        ' and exactly 24 numbers must follow.
                        If (InStr(sstr, Chr(34) & ".vt[", CompareMethod.Text) > 0 Or InStr(sstr, Chr(34) & ".vrts[", CompareMethod.Text) > 0) And foundsomething = False Then
                            strt = InStr(sstr, Chr(34) & ".vt[", CompareMethod.Text)
                            ' The long form ".vrts[" is 7 characters, so the index range starts 7
                            ' past its quote.
                            If strt > 0 Then strt += 5 Else strt = InStr(sstr, Chr(34) & ".vrts[", CompareMethod.Text) + 7
                            nd = InStr(strt, sstr, "]", CompareMethod.Text)
                            thesevalues = Trim(Mid(sstr, strt, nd - strt))
                            line = Split(thesevalues, ":")
                            VCount = CInt(line(1)) - CInt(line(0)) + 1
                            'Get the vertex data
                            sstr = Trim(Right(sstr, Len(sstr) - InStrRev(sstr, Chr(34), , CompareMethod.Text)))
                            line = Split(Trim(sstr), " ")
                            ' When the count of numbers differs from three times VCount, the whole
                            ' statement is skipped and an error is logged, so no partial vertex
                            ' list is created.
                            If line.Length = VCount * 3 Then
                                For j = 0 To line.Length - 3 Step 3
                                    ' Each point is created with hmp.DataCount passed as its id,
                                    ' and the three numbers are parsed with the invariant culture.
                                    vc = New VOBJClasses.Objects.VVertex(hmp.DataCount, Double.Parse(line(j), Globalization.CultureInfo.InvariantCulture), Double.Parse(line(j + 1), Globalization.CultureInfo.InvariantCulture), Double.Parse(line(j + 2), Globalization.CultureInfo.InvariantCulture))
                                    hmp.Points.AddByRef(vc)
                                    w += 1
                                    ' DoEvents keeps the window responsive during long loops;
                                    ' because it processes pending UI messages, other UI code can
                                    ' run in the middle of the import.
                                    Application.DoEvents()
                                Next j
                            Else
                                sysMessages.AddError("MA Import. Number of Vertex Points does not match expected number.")
                            End If
                            foundsomething = True
                            FirstP = hmp.DataCount
                        End If
                        If (InStr(sstr, Chr(34) & ".ed[", CompareMethod.Text) > 0 Or InStr(sstr, Chr(34) & ".edge[", CompareMethod.Text) > 0) And foundsomething = False Then
                            strt = InStr(sstr, Chr(34) & ".ed[", CompareMethod.Text)
                            If strt > 0 Then strt += 5 Else strt = InStr(sstr, Chr(34) & ".edge[", CompareMethod.Text) + 7
                            nd = InStr(strt, sstr, "]", CompareMethod.Text)
                            thesevalues = Mid(sstr, strt, nd - strt)
                            line = Split(thesevalues, ":")
                            ' Example: ".ed[0:23]" gives ECount = 24, and 72 numbers must follow,
                            ' read as triples of start point, end point and a third value.
                            ECount = CInt(line(1)) - CInt(line(0)) + 1
                            sstr = Trim(Right(sstr, Len(sstr) - InStrRev(sstr, Chr(34), , CompareMethod.Text)))
                            line = Split(Trim(sstr), " ")
                            If line.Length = ECount * 3 Then
                                For j = 0 To line.Length - 3 Step 3
                                    ' The two endpoints are read as vertex indices, and the third
                                    ' token of each triple is passed to the Edge as its raw text.
                                    Ec = New Objects.Edge(hmp.EdgeCount, CInt(line(j)), CInt(line(j + 1)), line(j + 2))
                                    hmp.Edges.AddByRef(Ec)
                                    Ed += 1
                                    Application.DoEvents()
                                Next
                            Else
                                sysMessages.AddError("MA Import. Number of Edges does not match expected number.")
                            End If
                            FirstE = hmp.EdgeCount
                            foundsomething = True
                        End If
                        '.fc[0:7] -type "polyFaces"
                        'f 4 0 5 -2 -4
                        '  mu 0 4 0 1 3 2
                        'f 4 2 7 -3 -6
                        '  mu 0 4 4 5 7 6
                        '  f 4 4 9 -5 -8
                        '  mu 0 3 0 4 6
                        'f 3 -12 11 -7 -10
                        'mu 0 3 2 3 7
                        'f 3 -1 10 -9 -11
                        'mu 0 2 0 2 5
                        'f 4 -4 -8 -6 -2
                        '   mu 0 4 1 6 7 3 ;
                        If (InStr(sstr, Chr(34) & ".fc[", CompareMethod.Text) > 0 Or InStr(sstr, Chr(34) & ".face[", CompareMethod.Text) > 0) And foundsomething = False Then
                            Try
                                strt = InStr(sstr, Chr(34) & ".fc[", CompareMethod.Text)
                                If strt > 0 Then strt += 5 Else strt = InStr(sstr, Chr(34) & ".face[", CompareMethod.Text) + 7
                                nd = InStr(strt, sstr, "]", CompareMethod.Text)
                                thesevalues = Mid(sstr, strt, nd - strt)
                                line = Split(thesevalues, ":")
                                ' The range in ".fc[0:5]" is parsed into FCount, but the polygons
                                ' are then built from the "f" records that actually follow, not
                                ' from this count.
                                FCount = CInt(line(1)) - CInt(line(0)) + 1
                                'Get the face data

                                sstr = Trim(Right(sstr, Len(sstr) - InStrRev(sstr, Chr(34), , CompareMethod.Text)))
                                triangulate = False
                                ' MACleanup joined the whole face block into one line. These
                                ' replacements break it apart again so that each "f" record and
                                ' each "mu" record sits on its own line. Only "f" lines are read,
                                ' so "mu" records produce no polygon.
                                sstr = Replace(sstr, "mu ", vbCrLf & "mu ", , , CompareMethod.Text)
                                sstr = Replace(sstr, "f ", vbCrLf & "f ", , , CompareMethod.Text)
                                Dim faceLines As Object = Split(sstr, vbCrLf)
                                For j = 0 To UBound(faceLines)
                                    thesevalues = Trim(faceLines(j))
                                    bits = ""
                                    ' triangulate is always False at this point, so every "f"
                                    ' record is read.
                                    If LCase(Left(thesevalues, 2)) = "f " And triangulate = False Then
                                        thesevalues = Trim(Right(thesevalues, Len(thesevalues) - 2))
                                        ' line(0) is the number of edges in the face, and the
                                        ' following tokens are edge indices into this mesh's edge
                                        ' list.
                                        line = Split(thesevalues, " ")
                                        'This might not work for large points
                                        For k = 0 To CInt(line(0)) - 1
                                            Vt = CInt(line(1 + k))
                                            ' A negative index -n means edge n - 1 taken in
                                            ' reverse, so its second endpoint is used; a
                                            ' non-negative index uses the first endpoint. Example,
                                            ' with edge 0 = (0,1) and edge 1 = (2,3): index 0 adds
                                            ' 0, and -2 (edge 1) adds 3.
                                            If Vt < 0 Then
                                                Vt = Math.Abs(Vt) - 1
                                                bits &= hmp.Edges.Item(Vt).P2
                                            Else
                                                bits &= hmp.Edges.Item(Vt).P1
                                            End If
                                            If k < CInt(line(0)) - 1 Then bits &= ","
                                        Next
                                    End If
                                    ' bits is a comma-separated list of vertex indices, for
                                    ' example "0,1,3,2". An empty string, as from a "mu" line,
                                    ' creates no polygon.
                                    If bits <> "" Then
                                        ' The polygon looks up its vertices in the current mesh's
                                        ' point list, so the ".vt" statement must come before the
                                        ' ".fc" statement.
                                        thispoly = New Objects.Anypolygon(bits, hmp.Points, False, 0, ",")
                                        thispoly.Color = NewColor
                                        thispoly.Alpha = NewColor.Alpha
                                        ' Polygon ids run from 0 within each mesh, because u is
                                        ' reset when a mesh starts.
                                        thispoly.ID = u
                                        u += 1
                                        hmp.AnyPolygons.AddByRef(thispoly)
                                        bits = ""
                                        Application.DoEvents()
                                    End If
                                Next
                                FirstF = hmp.AnyPolygonCount
                                foundsomething = True
                            Catch ex As Exception
                                sysMessages.AddError("Error during MA import. Poly. " & u)
                            End Try
                        End If
                    End If
                Next i

                ' The last mesh is never followed by another mesh node, so it is finished and
                ' stored here with the same order of transforms and the same naming rule.
                If u > 0 And w > 0 Then
                    If ((translation.X <> 0 Or translation.Y <> 0 Or translation.Z <> 0)) Then hmp.Translate(translation.X, translation.Y, translation.Z)
                    If (int_Rotation0 <> 0 Or int_Rotation1 <> 0 Or int_Rotation2 <> 0) Then hmp.Rotate(int_Rotation0, int_Rotation1, int_Rotation2)
                    If (scale.X <> 1 Or scale.Y <> 1 Or scale.Z <> 1) Then hmp.Scale(scale.X, scale.Y, scale.Z)
                    'Name the object
                    If hmp.Name = "" Then hmp.Name = System.IO.Path.GetFileNameWithoutExtension(m_Defaults.ImportFileName) & m_VOBJList.Count + 1
                    m_VOBJList.Add(hmp)
                End If
                Application.DoEvents()

                ' The list and the defaults are handed to the base class before PostProcessing
                ' runs. The result is then read back from the base property, so callers get the
                ' post-processed list rather than the local one.
                If m_VOBJList.Count > 0 Then
                    Me.SetVOBJList(m_VOBJList)
                    Me.SetDefaults(m_Defaults)
                    Me.PostProcessing()
                    m_VOBJList = MyBase.VOBJList
                    sysMessages.AddInfo("Import Complete.")
                Else
                    ' When nothing is found, the empty list is still returned rather than Nothing,
                    ' which lets callers tell "recognised but empty" apart from "not this format".
                    sysMessages.AddInfo("Import Finished, but no mesh data found.")
                End If
            Else
                m_VOBJList = Nothing
            End If
            Return m_VOBJList
        End Function
        ''' <summary>
        ''' Turns the file into one statement per line. Existing line breaks and literal "\n"
        ''' sequences become spaces first, and only then does each ";" become a line break. Example:
        ''' a setAttr ".fc[0:1]" block spread over several lines and ending in ";" becomes one line.
        ''' Reversing the order would let the first replacement remove the new breaks.
        ''' </summary>
        Private Function MACleanup(ByVal sstr) As String
            sstr = Replace(sstr, vbCrLf, " ", , , CompareMethod.Text)
            sstr = Replace(sstr, "\n", " ", , , CompareMethod.Text)
            sstr = Replace(sstr, ";", vbCrLf, , , CompareMethod.Text)

            Return sstr
        End Function

        ''' <summary>
        ''' Describes the input layout as Sectioned; the base input-format definition holds the
        ''' FormatType that the constructor sets.
        ''' </summary>
        <Serializable()> <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Friend Class Definition
            Inherits VOBJClasses.Structures.InputFormatDefinition
            Public Sub New()
                Me.FormatType = Enums.FormatType.Sectioned
            End Sub
        End Class
    End Class
End Namespace
