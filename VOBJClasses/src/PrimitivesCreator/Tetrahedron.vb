' Builds a tetrahedron with four points and four faces. The constructor switches on and labels the
' scale factor SF and two proportion inputs, P1 and P2, in the inherited Extra settings. Generate
' reads those values back, works out the apex height and a vertical offset, and appends the points
' and faces to the inherited VOBJ before ending mesh input.
Option Explicit On
Option Strict On

Namespace PrimitivesCreator
<System.Serializable()> Public Class Tetrahedron
    Inherits Base.PrimitivesCreatorBase

    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "Tetrahedron"
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
    <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

    Public Sub New()
        MyBase.New()
        Me.Name = "Tetrahedron"
        Me.ObjectName = "Tetrahedron"
        'set needed properties
        Dim myext As New Structures.NewObjGen
        ' The settings are edited through a local and assigned back to Extra at the end, so any
        ' flag, label or default not set here keeps the value Extra already had.
        myext = Extra

        myext.LoopOn = True
        myext.Seg1On = True
        myext.Seg2On = True

        myext.LoopLbl = "SF"
        myext.Seg1Lbl = "P1"
        myext.Seg2Lbl = "P2"

        myext.LoopTip = "Scale factor to enlarge the object"
        myext.Seg1Tip = "Proportional Size 1"
        myext.Seg2Tip = "Proportional Size 2"

        myext.LoopDef = 100
        myext.Seg1Def = 2
        myext.Seg2Def = 3
        Extra = myext
    End Sub

    Public Overrides Function Generate() As Objects.VOBJ
        Dim Seg1 As Integer = Extra.Seg1Def
        Dim Seg2 As Integer = Extra.Seg2Def
        Dim Loop1 As Double = Extra.LoopDef

        Dim ColorFormat As Integer = 1
        Dim FX As String = ""

        debugName = "Generate"
        debugType = "Method"

        Dim numDP As Integer = 4
        Dim PolyFacesAmount As Integer = 4
        Dim numColors As Integer = 2
        Dim numFX As Integer = 0

        ' With the defaults P1 = 2 and P2 = 3: p = √3 ≈ 1.732, height = 2·√(2/3) ≈ 1.633 and down
        ' ≈ 0.544. The / operator divides as Double, so P2 = 0 gives non-finite coordinates rather
        ' than an exception.
        Dim p As Single = CSng(Math.Sqrt(Seg2))
        Dim height As Single = CSng(Seg1 * Math.Sqrt(Seg1 / Seg2))
        ' Subtracting down from every y puts the base below the origin and the apex above it; at
        ' SF 100 the apex y ≈ 108.9 and the base y ≈ -53.4.
        Dim down As Single = height / Seg2

        Try
            VOBJ.FX = "Vector"
            VOBJ.Name = Me.Name
            numFX = 0
            numDP = 4
            PolyFacesAmount = 4
            numColors = 4
            GenerateColors(numColors, 1)
            ' DP0, DP2 and DP3 share one y and form the base triangle; DP1 is the apex.
            AddData(0.01 * Loop1, (0.01 - down) * Loop1, (p - 1.01 / p) * Loop1, "") 'DP 0
            AddData(0.01 * Loop1, (height - down) * Loop1, 0.01 * Loop1, "") 'DP 1
            AddData(-1.01 * Loop1, (0.01 - down) * Loop1, (-1.01 / p) * Loop1, "") 'DP 2
            AddData(1.01 * Loop1, (0.01 - down) * Loop1, (-1.01 / p) * Loop1, "") 'DP 3
            ' Each face is a triangle passed as four indices with the first one repeated, followed
            ' by its color index 1 to 4, which matches the four colors generated above.
            Addpoly(0, 1, 2, 0, 1, "", False, 0, 0) 'Poly 1
            Addpoly(0, 3, 1, 0, 2, "", False, 0, 0) 'Poly 2
            Addpoly(3, 2, 1, 3, 3, "", False, 0, 0) 'Poly 3
            Addpoly(0, 2, 3, 0, 4, "", False, 0, 0) 'Poly 4
        Catch ex As Exception
            Call Support.StringFn.HandleException("Class: " + debugClassName + "." + debugName + " {" + debugType + ")", ex, "")
        End Try
        Call VOBJ.MeshInputCompleted()
        Return VOBJ
    End Function
End Class
End Namespace
