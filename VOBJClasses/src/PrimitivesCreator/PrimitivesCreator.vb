' Builds five solid meshes (cube, box, checker cube, cone and toothed cog), each as a subclass of
' PrimitivesCreatorBase. Every constructor copies the inherited Extra settings, switches on the
' size and segment fields that its shape reads, and sets their defaults and tips. Every Generate
' sets VOBJ.FX and VOBJ.Name and calls GenerateColors before any face is added. It then adds
' vertices with AddData and faces with Addpoly, whose first four arguments are zero-based
' positions in the order AddData was called, and whose fifth is a colour number. Exceptions go to
' HandleException, but MeshInputCompleted still runs afterwards, so a failed build returns
' whatever was added before the error.
Imports System.ComponentModel
Imports VOBJClasses.VectorFn.VectorFn
Namespace PrimitivesCreator
#Region "Cube"
    ''' <summary>
    ''' Make Cube
    ''' </summary>
    <Serializable()> _
    Public Class Cube
        Inherits VOBJClasses.Base.PrimitivesCreatorBase
        ''' <summary>
        ''' These three fields build the label passed to HandleException; each method overwrites
        ''' debugName and debugType on entry, so the label names the method that was running.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugClassName As String = "Cube"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugName As String = ""
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugType As String = ""

        ''' <summary>
        ''' Edits go to a local copy of Extra that is written back at the end, so nothing set here
        ''' takes effect until the final assignment runs; the New instance is discarded at once by
        ''' the copy.
        ''' </summary>
        Public Sub New()
            Name = "Cube"
            ObjectName = "Cube"
            Dim ext As New Structures.NewObjGen
            ext = Extra
            ext.WidthOn = True
            ext.WidthTip = "Width, Height and Depth of the Cube"
            ext.Seg1Def = 1
            ext.WidthDef = 100
            Extra = ext
        End Sub

        ''' <summary>
        ''' Builds an axis-aligned cube centred on the origin with edge length WidthDef, using eight
        ''' corners and six quads, each quad with its own colour 1 to 6.
        ''' </summary>
        Public Overrides Function Generate() As Objects.VOBJ
            Dim dX As Double = 0
            Dim dY As Double = 0
            Dim dZ As Double = 0
            Dim IndexVert1 As Integer = 0
            Dim IndexVert2 As Integer = 1
            Dim IndexVert3 As Integer = 2
            Dim IndexVert4 As Integer = 3
            Dim AddTo As Integer = 1
            Dim FromWhere As String = ""
            debugName = "New"
            debugType = "Method"


            Dim i = 0
            Dim j = 0
            Dim iColors As Integer = 6
            Dim iCurVertex As Integer = 0

            Try
                'Setup VOBJ
                VOBJ.FX = "Vector"
                VOBJ.Name = Name

                iCurVertex = 0

                j = 6
                i = 8
                iColors = 6
                GenerateColors(iColors, 1)
                ' The half edge is rounded to two decimals, so WidthDef 100 puts the corners at
                ' plus or minus 50, and WidthDef 75 at plus or minus 37.5.
                Dim Width As Double = Math.Round(Extra.WidthDef / 2, 2)
                Dim L As Double = Width * -1
                ' Corner order sets the vertex indices 0 to 7 used below; the tags follow the
                ' coordinates: T/B is y positive/negative, R/L is x positive/negative, F/BK is z
                ' positive/negative.
                AddData(L, Width, Width, "T L F")
                AddData(Width, Width, Width, "T R F")
                AddData(Width, L, Width, "B R F")
                AddData(L, L, Width, "B L F")
                AddData(L, Width, L, "T L BK")
                AddData(Width, Width, L, "T R BK")
                AddData(Width, L, L, "B R BK")
                AddData(L, L, L, "B L BK")
                ' Each index list walks the rim of one face, so consecutive entries share an edge;
                ' e.g. Front 0,1,2,3 is top-left, top-right, bottom-right, bottom-left at z =
                ' +Width.
                Addpoly(0, 1, 2, 3, 6, "Front", False, 0, 0)
                Addpoly(5, 4, 7, 6, 1, "Rear", False, 0, 0)
                Addpoly(4, 0, 3, 7, 2, "Left", False, 0, 0)
                Addpoly(1, 5, 6, 2, 3, "Right", False, 0, 0)
                Addpoly(4, 5, 1, 0, 4, "Top", False, 0, 0)
                Addpoly(3, 2, 6, 7, 5, "Bottom", False, 0, 0)

            Catch ex As Exception
                ' After an exception the mesh may hold only some vertices or faces, yet it is
                ' still completed and returned below.
                Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try

            'All Verticies and Coors have been sent to VOBJ, Call so you can do
            'the shading routines, wait a minute this should be in VOBJ and not
            'be the responsibility of the programmer
            VOBJ.MeshInputCompleted()

            Return VOBJ
        End Function

    End Class
#End Region

#Region "Box"
    ''' <summary>
    ''' Make Box
    ''' </summary>
    <Serializable()> _
    Public Class Box
        Inherits VOBJClasses.Base.PrimitivesCreatorBase
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugClassName As String = "Box"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugName As String = ""
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugType As String = ""

        ''' <summary>
        ''' Box exposes width, height and depth separately, with defaults of 400, 200 and 100.
        ''' </summary>
        Public Sub New()
            Name = "Box"
            ObjectName = "Box"
            Dim ext As New Structures.NewObjGen
            ext = Extra
            ext.WidthOn = True
            ext.HeightOn = True
            ext.DepthOn = True
            ext.WidthDef = 400
            ext.HeightDef = 200
            ext.DepthDef = 100
            Extra = ext
        End Sub


        ''' <summary>
        ''' Builds a box centred on the origin with independent extents, using the same eight-corner
        ''' layout and face lists as Cube except Rear and Bottom.
        ''' </summary>
        Public Overrides Function Generate() As Objects.VOBJ

            Dim dWidth, dHeight, dDepth As Double

            Dim dL, dB, dF As Double
            Dim dX As Double = 0
            Dim dY As Double = 0
            Dim dZ As Double = 0
            Dim IndexVert1 As Integer = 0
            Dim IndexVert2 As Integer = 1
            Dim IndexVert3 As Integer = 2
            Dim IndexVert4 As Integer = 3
            Dim AddTo As Integer = 1
            Dim FromWhere As String = ""
            debugName = "Generate"
            debugType = "Method"


            Dim i = 0
            Dim j = 0
            Dim iColors As Integer = 6
            Dim iCurVertex As Integer = 0

            Try
                'Setup VOBJ
                VOBJ.FX = "Vector"
                VOBJ.Name = Name

                ' A nonzero ColorSchema gives three colours, with each opposite face pair sharing
                ' one; zero gives one colour that every face uses.
                If ColorSchema <> 0 Then
                    iColors = 3
                    iCurVertex = 0
                    GenerateColors(iColors, 1)
                Else
                    iColors = 1
                    iCurVertex = 0
                    GenerateColors(iColors, 0)
                End If

                ' Each extent is halved and rounded to two decimals; the defaults put x at plus or
                ' minus 200, y at plus or minus 100 and z at plus or minus 50.
                dWidth = Math.Round(Extra.WidthDef / 2, 2)
                dL = dWidth * -1
                dHeight = Math.Round(Extra.HeightDef / 2, 2)
                dB = dHeight * -1
                dDepth = Math.Round(Extra.DepthDef / 2, 2)
                dF = dDepth * -1

                AddData(dL, dHeight, dDepth, "T L F")
                AddData(dWidth, dHeight, dDepth, "T R F")
                AddData(dWidth, dB, dDepth, "B R F")
                AddData(dL, dB, dDepth, "B L F")
                AddData(dL, dHeight, dF, "T L BK")
                AddData(dWidth, dHeight, dF, "T R BK")
                AddData(dWidth, dB, dF, "B R BK")
                AddData(dL, dB, dF, "B L BK")

                ' Rear here walks 4,5,6,7, the opposite direction round the rim from Cube's
                ' 5,4,7,6; Bottom likewise differs from Cube's order.
                Addpoly(0, 1, 2, 3, 1, "Front", False, 0, 0)
                Addpoly(4, 5, 6, 7, 1, "Rear", False, 0, 0)

                If ColorSchema = 0 Then
                    Addpoly(4, 0, 3, 7, 1, "Left", False, 0, 0)
                    Addpoly(1, 5, 6, 2, 1, "Right", False, 0, 0)
                    Addpoly(4, 5, 1, 0, 1, "Top", False, 0, 0)
                    Addpoly(7, 6, 2, 3, 1, "Bottom", False, 0, 0)
                Else
                    Addpoly(4, 0, 3, 7, 2, "Left", False, 0, 0)
                    Addpoly(1, 5, 6, 2, 2, "Right", False, 0, 0)
                    Addpoly(4, 5, 1, 0, 3, "Top", False, 0, 0)
                    Addpoly(7, 6, 2, 3, 3, "Bottom", False, 0, 0)
                End If

                ' DoEvents lets the Windows Forms message loop handle pending messages while the
                ' mesh is built.
                Windows.Forms.Application.DoEvents()

            Catch ex As Exception
                Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try

            'All Verticies and Coors have been sent to VOBJ, Call so you can do
            'the shading routines, wait a minute this should be in VOBJ and not
            'be the responsibility of the programmer
            VOBJ.MeshInputCompleted()

            Return VOBJ
        End Function

    End Class
#End Region

#Region "CheckerCube"
    ''' <summary>
    ''' Make CheckerCube
    ''' </summary>
    <Serializable()> _
    Public Class CheckerCube
        Inherits VOBJClasses.Base.PrimitivesCreatorBase
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugClassName As String = "CheckerCube"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugName As String = ""
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugType As String = ""
        ''' <summary>
        ''' Running face counter shared with WriteCubePoly through a ByRef argument; it decides the
        ''' checker colour and is reset before the first face pass.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim iCnt As Integer

        ''' <summary>
        ''' Seg1 is the number of cells along each edge and Width is the size of one cell, so the
        ''' defaults give a 500-unit cube of 5 by 5 cells per side.
        ''' </summary>
        Public Sub New()
            Name = "CheckerCube"
            ObjectName = "Checker Cube"
            Dim ext As New Structures.NewObjGen
            ext = Extra
            ext.Seg1On = True
            ext.WidthOn = True
            ext.Seg1Lbl = "Segm"
            ext.Seg1Tip = "Segmentation of the Cube"
            ext.WidthTip = "Width, Height and Depth of Each Segment"
            ext.Seg1Def = 5
            ext.WidthDef = 100
            Extra = ext
        End Sub

        ''' <summary>
        ''' Walks an (n+1)-cubed lattice of grid points, gives vertex numbers only to points on the
        ''' surface, then emits n squared quads on each of the six sides with alternating colours.
        ''' </summary>
        Public Overrides Function Generate() As Objects.VOBJ

            Dim CubeSize As Integer = Extra.Seg1Def

            Dim X As Double = 0
            Dim XPos, XStart As Double
            Dim Xc As Integer
            Dim Y As Double = 0
            Dim YPos, YStart As Double
            Dim Yc As Integer
            Dim Z As Double = 0
            Dim IndexVert1 As Integer = 0
            Dim IndexVert2 As Integer = 1
            Dim IndexVert3 As Integer = 2
            Dim IndexVert4 As Integer = 3
            Dim iOddColor, iEvenColor, iVertIndex As Integer

            Dim AddTo As Integer = 1
            Dim FromWhere As String = ""
            debugName = "Generate"
            debugType = "Method"


            Dim cnt = 0
            ' Each dimension runs 0 to CubeSize+1, one more than the loops below reach; the array
            ' maps a grid point to its vertex number, or -1 for an interior point.
            Dim dCSZ(CubeSize + 1, CubeSize + 1, CubeSize + 1) As Double
            Dim pcnt As Integer = 0
            Dim iColors As Integer = 2
            Dim iCurVertex As Integer = 0

            Try
                'Setup VOBJ
                VOBJ.FX = "Vector"
                VOBJ.Name = Name

                iCurVertex = 0

                ' Worked values for n = 5: pcnt = 25 * 6 = 150 faces, and cnt = 216 - 64 = 152
                ' surface points, the full lattice minus the (n-1)-cubed interior.
                pcnt = Math.Pow(CubeSize, 2) * 6
                cnt = Math.Pow(CubeSize + 1, 2) * (CubeSize + 1) - (CubeSize - 1) * Math.Pow(CubeSize - 1, 2)

                iColors = 2
                ' Two colours, numbered 1 and 2, which WriteCubePoly alternates and swaps.
                GenerateColors(iColors, 2)

                ' ScaleSize is the z of the current layer; it starts at half the total size and
                ' drops one cell per Zc layer, e.g. 250, 150, ..., -250 for n = 5 and width 100.
                Dim ScaleSize As Double = (Extra.WidthDef * CubeSize) / 2

                ' x and y also start at minus half the total size and advance one cell width per
                ' step, so the lattice is centred on the origin.
                XStart = ((Extra.WidthDef * CubeSize) / 2) * -1
                YStart = ((Extra.WidthDef * CubeSize) / 2) * -1

                iOddColor = 1
                iEvenColor = 2
                iVertIndex = 0
                ' Vertex numbers are handed out in Zc, then Yc, then Xc order, matching the order
                ' of the AddData calls, so dCSZ holds exactly the index Addpoly needs.
                For Zc = 0 To CubeSize
                    YPos = YStart
                    For Yc = 0 To CubeSize
                        XPos = XStart
                        For Xc = 0 To CubeSize
                            ' The three branches do the same thing: a point is on the surface when
                            ' any of its grid coordinates is 0 or CubeSize.
                            If Zc = 0 Or Zc = CubeSize Then
                                dCSZ(Zc, Yc, Xc) = iVertIndex
                                iVertIndex = iVertIndex + 1
                                AddData(XPos, YPos, ScaleSize, "")
                            ElseIf Yc = 0 Or Yc = CubeSize Then
                                dCSZ(Zc, Yc, Xc) = iVertIndex
                                iVertIndex = iVertIndex + 1
                                AddData(XPos, YPos, ScaleSize, "")
                            ElseIf Xc = 0 Or Xc = CubeSize Then
                                dCSZ(Zc, Yc, Xc) = iVertIndex
                                iVertIndex = iVertIndex + 1
                                AddData(XPos, YPos, ScaleSize, "")
                            Else
                                ' Interior points get no vertex; no face is built from them,
                                ' because all six passes below stay on the outer planes.
                                dCSZ(Zc, Yc, Xc) = -1
                            End If
                            XPos = XPos + Extra.WidthDef
                        Next
                        YPos = YPos + Extra.WidthDef
                    Next
                    ScaleSize = ScaleSize - Extra.WidthDef
                    Windows.Forms.Application.DoEvents()
                Next

                ' Six passes follow, one per outer plane (Z=0, Z=n, Y=0, Y=n, X=0, X=n); each quad
                ' is issued from its upper corner, so skipping index 0 on both in-plane axes gives
                ' exactly n by n quads per side.
                iCnt = 0
                Z = 0
                For Y = 0 To CubeSize
                    For X = 0 To CubeSize
                        If dCSZ(Z, Y, X) <> -1 Then
                            If Y > 0 And X > 0 Then
                                ' The colour arguments are ByRef, so any swap made inside
                                ' WriteCubePoly carries over to every later call, across all six
                                ' passes.
                                WriteCubePoly(X, Y, Z, "z", dCSZ, iCnt, iOddColor, iEvenColor, CubeSize)
                            End If
                        End If
                    Next
                    Windows.Forms.Application.DoEvents()
                Next

                Z = CubeSize
                For Y = 0 To CubeSize
                    For X = 0 To CubeSize
                        If dCSZ(Z, Y, X) <> -1 Then
                            If Y > 0 And X > 0 Then
                                WriteCubePoly(X, Y, Z, "z", dCSZ, iCnt, iOddColor, iEvenColor, CubeSize)
                            End If
                        End If
                    Next
                    Windows.Forms.Application.DoEvents()
                Next

                Y = 0
                For Z = 0 To CubeSize
                    For X = 0 To CubeSize
                        If dCSZ(Z, Y, X) <> -1 Then
                            If Z > 0 And X > 0 Then
                                WriteCubePoly(X, Y, Z, "y", dCSZ, iCnt, iOddColor, iEvenColor, CubeSize)
                            End If
                        End If
                    Next
                    Windows.Forms.Application.DoEvents()
                Next

                Y = CubeSize
                For Z = 0 To CubeSize
                    For X = 0 To CubeSize
                        If dCSZ(Z, Y, X) <> -1 Then
                            If Z > 0 And X > 0 Then
                                WriteCubePoly(X, Y, Z, "y", dCSZ, iCnt, iOddColor, iEvenColor, CubeSize)
                            End If
                        End If
                    Next
                    Windows.Forms.Application.DoEvents()
                Next

                X = 0
                For Z = 0 To CubeSize
                    For Y = 0 To CubeSize
                        If dCSZ(Z, Y, X) <> -1 Then
                            If Z > 0 And Y > 0 Then
                                WriteCubePoly(X, Y, Z, "x", dCSZ, iCnt, iOddColor, iEvenColor, CubeSize)
                            End If
                        End If
                    Next
                    Windows.Forms.Application.DoEvents()
                Next

                X = CubeSize
                For Z = 0 To CubeSize
                    For Y = 0 To CubeSize
                        If dCSZ(Z, Y, X) <> -1 Then
                            If Z > 0 And Y > 0 Then
                                WriteCubePoly(X, Y, Z, "x", dCSZ, iCnt, iOddColor, iEvenColor, CubeSize)
                            End If
                        End If
                    Next
                    Windows.Forms.Application.DoEvents()
                Next


            Catch ex As Exception
                Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try

            'All Verticies and Coors have been sent to VOBJ, Call so you can do
            'the shading routines, wait a minute this should be in VOBJ and not
            'be the responsibility of the programmer
            VOBJ.MeshInputCompleted()

            Return VOBJ
        End Function

        ''' <summary>
        ''' Takes the lattice cell whose highest corner is (X1,Y1,Z1) in the plane named by sAxis
        ''' and adds its quad; "z" varies X and Y, "x" varies Z and Y, "y" varies Z and X. Any other
        ''' axis leaves all four indices at 0.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private Sub WriteCubePoly(ByVal X1 As Integer, ByVal Y1 As Integer, ByVal Z1 As Integer, ByVal sAxis As String, ByRef aCSZ(,,) As Double, ByRef iCnt As Integer, ByRef OddColor As Integer, ByRef EvenColor As Integer, ByVal segma As Integer)
            debugName = "WriteCubePoly"
            debugType = "Method"
            Dim iC As Integer
            Dim pv1, pv2, pv3, pv4 As Integer
            Try
                Select Case LCase(sAxis)
                    Case "z"
                        pv1 = aCSZ(Z1, Y1 - 1, X1 - 1)
                        pv2 = aCSZ(Z1, Y1, X1 - 1)
                        pv3 = aCSZ(Z1, Y1, X1)
                        pv4 = aCSZ(Z1, Y1 - 1, X1)
                    Case "x"
                        pv1 = aCSZ(Z1 - 1, Y1 - 1, X1)
                        pv2 = aCSZ(Z1 - 1, Y1, X1)
                        pv3 = aCSZ(Z1, Y1, X1)
                        pv4 = aCSZ(Z1, Y1 - 1, X1)
                    Case "y"
                        pv1 = aCSZ(Z1 - 1, Y1, X1 - 1)
                        pv2 = aCSZ(Z1, Y1, X1 - 1)
                        pv3 = aCSZ(Z1, Y1, X1)
                        pv4 = aCSZ(Z1 - 1, Y1, X1)
                End Select
                ' Odd counts take OddColor and even counts take EvenColor, so with the starting
                ' values 1 and 2, faces alternate 1,2,1,2 along a row.
                iCnt = iCnt + 1
                If iCnt / 2 = Microsoft.VisualBasic.Int(iCnt / 2) Then
                    iC = EvenColor
                Else
                    iC = OddColor
                End If
                ' With an even cell count a row ends on the colour the next row would start with,
                ' giving stripes; so after every segma-th face the pair is swapped (Abs(c - 3)
                ' maps 1 to 2 and 2 to 1). E.g. n = 4: faces 1-4 get 1,2,1,2, the swap happens,
                ' and faces 5-8 get 2,1,2,1. The colour for the current face is already chosen
                ' before the swap. With odd n, plain alternation already shifts each row.
                If segma / 2 = Microsoft.VisualBasic.Int(segma / 2) Then
                    If iCnt / segma = Microsoft.VisualBasic.Int(iCnt / segma) Then
                        OddColor = Math.Abs(OddColor - 3)
                        EvenColor = Math.Abs(EvenColor - 3)
                    End If
                End If
                Addpoly(pv1, pv2, pv3, pv4, iC, "", False, 0, 0)
            Catch ex As Exception
                Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try
        End Sub

    End Class
#End Region

#Region "Cone"
    ''' <summary>
    ''' Make Cone
    ''' </summary>
    <Serializable()> _
    Public Class Cone
        Inherits VOBJClasses.Base.PrimitivesCreatorBase
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugClassName As String = "Cone"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugName As String = ""
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugType As String = ""

        ''' <summary>
        ''' Defaults give a base radius of 400, 15 segments and a height of 400.
        ''' </summary>
        Public Sub New()
            Name = "Cone"
            ObjectName = "Cone"
            Dim ext As New Structures.NewObjGen
            ext = Extra
            ext.Rad1On = True
            ext.Seg1On = True
            ext.HeightOn = True
            ext.Rad1Lbl = "Rad"
            ext.Seg1Lbl = "Segm"
            ext.Rad1Tip = "Radius of the cone base"
            ext.Seg1Tip = "number of segments of the cone hull"
            ext.HeightTip = "Distance from round cone base to single point cone peak"
            ext.Rad1Def = 400
            ext.Seg1Def = 15
            ext.HeightDef = 400
            Extra = ext
        End Sub


        ''' <summary>
        ''' Builds a cone from a tip vertex, a base-centre vertex and a ring of iSegs rim points,
        ''' adding one side triangle and one base triangle per segment.
        ''' </summary>
        Public Overrides Function Generate() As Objects.VOBJ

            Dim iSegs As Integer = Extra.Seg1Def
            Dim dRads As Double = Extra.Rad1Def
            Dim dSina As Double
            Dim colors As Integer = 0
            ' Both tables run 0 to iSegs because the loop below also computes i = iSegs, the same
            ' angle as i = 0; the rim loop only reads up to iSegs-1.
            Dim dSin(iSegs) As Double
            Dim dCos(iSegs) As Double


            Dim dCX As Double = 0
            Dim dCY As Double = 0
            Dim dCZ As Double = 0
            Dim i As Integer
            Dim iVert As Integer
            Dim IndexVert1 As Integer = 0
            Dim IndexVert2 As Integer = 1
            Dim IndexVert3 As Integer = 2
            Dim IndexVert4 As Integer = 3

            Dim iColorTheme As Integer = 1
            Dim FromWhere As String = ""
            debugName = "Generate"
            debugType = "Method"


            Dim iTempCnt = 0
            Dim iColors As Integer = 2
            ' ColorSchema 0 means one colour for every face; otherwise the sides alternate colours
            ' 1 and 2 and the base uses 3.
            If ColorSchema = 0 Then
                iColors = 1
            End If
            Dim iCurVertex As Integer = 0

            Try
                'Setup VOBJ
                VOBJ.FX = "Vector"
                VOBJ.Name = Name

                iCurVertex = 0

                If ColorSchema = 0 Then
                    GenerateColors(iColors, 0)
                Else
                    GenerateColors(iColors, 5)
                End If


                dCX = 0
                dCY = 0
                dCZ = 0

                FromWhere = ""

                For i = 0 To iSegs
                    ' Angle of rim point i; x takes the sine and y the cosine, so for iSegs = 4
                    ' and i = 1 the point is (400, 0) at radius 400.
                    dSina = 2 * Math.PI * i / iSegs
                    dSin(i) = Math.Sin(dSina) * dRads
                    dCos(i) = Math.Cos(dSina) * dRads
                Next


                ' Vertex 0 is the tip at the origin, vertex 1 is the base centre at z = HeightDef,
                ' and rim points are vertices 2 to iSegs+1, all at z = HeightDef.
                AddData(0, 0, 0, "")

                AddData(0, 0, Extra.HeightDef, "")
                For i = 0 To iSegs - 1
                    dCX = dSin(i)
                    dCY = dCos(i)
                    dCZ = Extra.HeightDef
                    AddData(dCX, dCY, dCZ, "")
                    Windows.Forms.Application.DoEvents()
                Next

                ' Rim numbering starts at 2 after the two fixed vertices; the last segment's
                ' second corner wraps back to 2 to close the ring, e.g. for 15 segments the last
                ' pair is 16 and 2.
                iVert = 2
                For i = 0 To iSegs - 1
                    IndexVert1 = iVert
                    iVert = iVert + 1
                    'add a quick hack to fix start & end of verts
                    If i = iSegs - 1 Then
                        IndexVert2 = 2
                    Else
                        IndexVert2 = iVert
                    End If
                    If ColorSchema = 0 Then
                        iColorTheme = 1
                        ' Triangles are passed as quads whose first vertex is repeated; the side
                        ' uses the tip (0) and the base uses the base centre (1). The two calls
                        ' differ also in the seventh argument.
                        Addpoly(0, IndexVert1, IndexVert2, 0, iColorTheme, "", False, 0, 0)
                        Addpoly(1, IndexVert1, IndexVert2, 1, iColorTheme, "", True, 0, 0)
                    Else
                        ' Side colour alternates per segment by the parity of colors; with an odd
                        ' iSegs such as 15, the last segment (14) and the first (0) both get
                        ' colour 1.
                        If colors / 2 = Microsoft.VisualBasic.Int(colors / 2) Then
                            iColorTheme = 1
                        Else
                            iColorTheme = 2
                        End If
                        Addpoly(0, IndexVert1, IndexVert2, 0, iColorTheme, "", False, 0, 0)
                        Addpoly(1, IndexVert1, IndexVert2, 1, 3, "", True, 0, 0)
                        colors += 1
                    End If
                    Windows.Forms.Application.DoEvents()
                Next

            Catch ex As Exception
                Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try

            'All Verticies and Coors have been sent to VOBJ, Call so you can do
            'the shading routines, wait a minute this should be in VOBJ and not
            'be the responsibility of the programmer
            VOBJ.MeshInputCompleted()

            Return VOBJ
        End Function

    End Class
#End Region

#Region "Cog"
    ''' <summary>
    ''' Make Cog
    ''' </summary>
    <Serializable()> _
    Public Class Cog
        Inherits VOBJClasses.Base.PrimitivesCreatorBase
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugClassName As String = "Cog"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugName As String = ""
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Dim debugType As String = ""

        ''' <summary>
        ''' Mn and Mx are radii expressed as multiples of SF, so the defaults give an inner radius
        ''' of 0.5 * 400 = 200 and an outer radius of 1.2 * 400 = 480. T# is the number of teeth and
        ''' Tpr the taper.
        ''' </summary>
        Public Sub New()
            Name = "Cog"
            ObjectName = "Cog (Made Out of Boxes)"
            Dim ext As New Structures.NewObjGen
            ext = Extra
            ext.Rad1On = True
            ext.Rad2On = True
            ext.LoopOn = True
            ext.HeightOn = True
            ext.Seg1On = True
            ext.Seg2On = True
            ext.Rad1Def = 0.5
            ext.Rad2Def = 1.2
            ext.LoopDef = 400
            ext.HeightDef = 100
            ext.Seg1Def = 12
            ext.Seg2Def = 5
            ext.Rad1Lbl = "Mn"
            ext.Rad2Lbl = "Mx"
            ext.LoopLbl = "SF"
            ext.Seg1Lbl = "T#"
            ext.Seg2Lbl = "Tpr"
            ext.Rad1Tip = "Inner Radius" & vbCrLf & "(0.1 to XX depending on SF Value)"
            ext.Rad2Tip = "Outer Radius" & vbCrLf & "(0.1 to XX depending on SF Value)"
            ext.LoopTip = "Scale up Factor for Radius" & vbCrLf & "to Enlarge Object"
            ext.HeightTip = "Thickness of the Cog"
            ext.Seg1Tip = "Number of 'Teeth'"
            ext.Seg2Tip = "Taper Amount"
            Extra = ext
        End Sub


        ''' <summary>
        ''' Builds each tooth as a closed six-faced block: a four-point outline at z = 0, the same
        ''' outline at z = HeightDef, and four side walls joining them, with colours 1 to 6.
        ''' </summary>
        Public Overrides Function Generate() As Objects.VOBJ

            Dim j As Integer
            Dim Segs As Integer
            Dim Knot As Integer
            Dim AngFlrx As Double
            Dim Radm As Double
            Dim Radx As Double
            Dim ScaleFactor As Double
            Dim iVert As Integer
            Dim dX As Double = 0
            Dim dY As Double = 0
            Dim dZ As Double = 0
            Dim IndexVert1 As Integer = 0
            Dim IndexVert2 As Integer = 1
            Dim IndexVert3 As Integer = 2
            Dim IndexVert4 As Integer = 3
            Dim AddTo As Integer = 1
            Dim FromWhere As String = ""
            debugName = "Generate"
            debugType = "Method"


            Dim iVertCnt = 0
            Dim iPolyCnt = 0
            Dim iColors As Integer = 2
            Dim iCurVertex As Integer = 0

            Radm = Extra.Rad1Def
            Radx = Extra.Rad2Def
            Segs = Extra.Seg1Def
            Knot = Extra.Seg2Def
            ScaleFactor = Extra.LoopDef

            Try
                'Setup VOBJ
                VOBJ.FX = "Vector"
                VOBJ.Name = Name

                iCurVertex = 0

                ' Tpr is converted from degrees to radians, but the result is used as a fraction
                ' of one tooth step. E.g. Tpr 5 gives about 0.0873; with 12 teeth (30 degree
                ' steps), each outer corner moves in about 2.6 degrees from the tooth edge. At
                ' about 14.3 the two outer corners meet, and above that they cross.
                AngFlrx = (Knot * Math.PI) / 180
                iVert = 0
                Radm = Radm * ScaleFactor
                Radx = Radx * ScaleFactor
                iColors = 6
                ' Each tooth adds 8 vertices and 6 faces, so these counts are 96 and 72 for the
                ' default 12 teeth.
                iVertCnt = 8 * Segs
                iPolyCnt = 6 * Segs
                GenerateColors(iColors, 1)
                For j = 0 To Segs - 1
                    ' Outline in angle order: inner point at step j, outer point at j + taper,
                    ' outer point at j + 0.5 - taper, inner point at j + 0.5; the tooth fills half
                    ' of its step and the other half is gap.
                    AddData(Math.Cos(2 * Math.PI * j / Segs) * Radm, Math.Sin(2 * Math.PI * j / Segs) * Radm, 0, "")
                    AddData(Math.Cos(2 * Math.PI * (j + AngFlrx) / Segs) * Radx, Math.Sin(2 * Math.PI * (j + AngFlrx) / Segs) * Radx, 0, "")
                    AddData(Math.Cos(2 * Math.PI * (j + 0.5 - AngFlrx) / Segs) * Radx, Math.Sin(2 * Math.PI * (j + 0.5 - AngFlrx) / Segs) * Radx, 0, "")
                    AddData(Math.Cos(2 * Math.PI * (j + 0.5) / Segs) * Radm, Math.Sin(2 * Math.PI * (j + 0.5) / Segs) * Radm, 0, "")
                    Addpoly(iVert, iVert + 1, iVert + 2, iVert + 3, 1, "", False, 0, 0)
                    iVert = iVert + 4
                    ' After iVert advanced by 4, the top outline occupies iVert to iVert+3 and the
                    ' bottom outline just added sits at iVert-4 to iVert-1, the offsets the wall
                    ' faces below rely on.
                    AddData(Math.Cos(2 * Math.PI * j / Segs) * Radm, Math.Sin(2 * Math.PI * j / Segs) * Radm, Extra.HeightDef, "")
                    AddData(Math.Cos(2 * Math.PI * (j + AngFlrx) / Segs) * Radx, Math.Sin(2 * Math.PI * (j + AngFlrx) / Segs) * Radx, Extra.HeightDef, "")
                    AddData(Math.Cos(2 * Math.PI * (j + 0.5 - AngFlrx) / Segs) * Radx, Math.Sin(2 * Math.PI * (j + 0.5 - AngFlrx) / Segs) * Radx, Extra.HeightDef, "")
                    AddData(Math.Cos(2 * Math.PI * (j + 0.5) / Segs) * Radm, Math.Sin(2 * Math.PI * (j + 0.5) / Segs) * Radm, Extra.HeightDef, "")
                    Addpoly(iVert, iVert + 1, iVert + 2, iVert + 3, 2, "", False, 0, 0)
                    ' Inner wall between the two inner points: top j, top j+0.5, then bottom
                    ' j+0.5, bottom j.
                    Addpoly(iVert, iVert + 3, iVert - 1, iVert - 4, 3, "", False, 0, 0)
                    ' Outer tip face joining the two outer corners at the top and bottom.
                    Addpoly(iVert + 1, iVert + 2, iVert - 2, iVert - 3, 4, "", False, 0, 0)
                    ' The two slanted flanks, colours 5 and 6, are the only faces here given the
                    ' extra arguments -30 and 5.
                    Addpoly(iVert + 2, iVert + 3, iVert - 1, iVert - 2, 5, "", False, -30, 5)
                    Addpoly(iVert, iVert + 1, iVert - 3, iVert - 4, 6, "", False, -30, 5)
                    iVert = iVert + 4
                    Windows.Forms.Application.DoEvents()
                Next

            Catch ex As Exception
                Support.StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try

            'All Verticies and Coors have been sent to VOBJ, Call so you can do
            'the shading routines, wait a minute this should be in VOBJ and not
            'be the responsibility of the programmer
            VOBJ.MeshInputCompleted()

            Return VOBJ
        End Function

    End Class
#End Region
End Namespace
