Imports MyControls

''' <summary>
''' The input controls as the program's panels use them: validation flags, value events and
''' the colour grid filled from an object.
''' </summary>
Public Class ControlsTests
    ''' <summary>
    ''' Hosts the control on a new form and shows it, so its handle and child controls exist before
    ''' the test reads them; the caller disposes the form through Using.
    ''' </summary>
    Private Shared Function Shown(ByVal c As Control) As Form
        Dim f As New Form
        f.Controls.Add(c)
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    <Theory>
    <InlineData(Globals.ExtendedCheck.FileExistsNoEmpty, "", True)>
    <InlineData(Globals.ExtendedCheck.PathExists, "", True)>
    <InlineData(Globals.ExtendedCheck.FolderExists, "/no/such/folder", True)>
    <InlineData(Globals.ExtendedCheck.FolderExists, "TEMP", False)>
    <InlineData(Globals.ExtendedCheck.NonZero, "0", True)>
    <InlineData(Globals.ExtendedCheck.NonZero, "2", False)>
    Public Sub TextInputboxFlagsBadValues(ByVal check As Globals.ExtendedCheck, ByVal text As String, ByVal bad As Boolean)
        Dim t As New TextInputbox With {.datatype = Globals.DataTypes.Text, .ValueExtendedCheck = check}
        ' "TEMP" stands in for the real temp folder, which exists, so FolderExists passes; every
        ' other text is used as written.
        t.Text = If(text = "TEMP", Path.GetTempPath(), text)
        ' ValidateData and isError must agree: a bad value returns False and sets isError.
        Assert.Equal(Not bad, t.ValidateData())
        Assert.Equal(bad, t.isError)
    End Sub

    <Fact>
    Public Sub NumberInputboxRefusesZeroWhenNotZeroIsAsked()
        Dim n As New NumberInputbox With {.ValueExtendedCheck = Globals.intExtendedCheck.NotZero}
        n.Text = "0"
        ' With NotZero, "0" fails and "5" passes.
        Assert.False(n.intValidate())
        n.Text = "5"
        Assert.True(n.intValidate())
    End Sub

    ' A shadow is 0 to 100, as the polygons keep it.
    <Fact>
    Public Sub ShadowBoxRefusesValuesAbove100()
        Dim t As New TextInputbox With {.datatype = Globals.DataTypes.Shadow, .Text = "150"}
        ' The upper bound is inclusive: 150 is refused and 100 is accepted.
        Assert.False(t.ValidateData())
        t.Text = "100"
        Assert.True(t.ValidateData())
    End Sub

    <Fact>
    Public Sub ThreeValuesAndAnglesRaiseValueChangedWithTypedValues()
        Dim t As New ThreeValWithAuto
        Dim r As New RotationAnglesInputControl
        Dim p As New Panel
        p.Controls.Add(t) : p.Controls.Add(r)
        ' Both controls share one panel on a shown form, so their inner boxes are live and raise
        ' ValueChanged.
        Using f = Shown(p)
            Dim tChanged As Integer = 0, rChanged As Integer = 0
            AddHandler t.ValueChanged, Sub(o) tChanged += 1
            AddHandler r.ValueChanged, Sub(o) rChanged += 1
            ' Inner boxes are found by name through all nested levels; the test expects TextBox2
            ' to feed Y and NumericUpDown3 to feed ZAngle.
            t.Controls.Find("TextBox2", True)(0).Text = "7.5"
            CType(r.Controls.Find("NumericUpDown3", True)(0), NumericUpDown).Value = 45
            ' Only at least one event is required, not an exact count.
            Assert.True(tChanged > 0)
            Assert.Equal(7.5, t.Y)
            Assert.True(rChanged > 0)
            Assert.Equal(45, r.ZAngle)
        End Using
    End Sub

    <Fact>
    Public Sub ColorGridListsTheObjectsColours()
        Dim v = LibraryTests.Load(LibraryTests.Data("pyramid.vobj"))(0)
        Dim g As New ColorGrid
        Using f = Shown(g)
            g.VOBJ(v)
            ' Colours from VOBJ are cleared, so the grid holds only the colours added in the loop.
            g.ClearColors()
            For x As Integer = 0 To v.ColorCount - 1
                g.AddColor(v.Colors(x).ID, v.Colors(x).R, v.Colors(x).G, v.Colors(x).B)
            Next
            ' Index 1 selects the second of pyramid.vobj's two colours, which the test expects to
            ' be opaque green with a count of "2".
            g.CurrentColorIndex = 1
            Assert.Equal("2", g.Controls.Find("txtCount", True)(0).Text)
            Assert.Equal(Color.FromArgb(255, 0, 255, 0).ToArgb, g.CurrentColor.ToArgb)
        End Using
    End Sub
End Class
