' Sets up a lumped torus by inheriting Torus2 and changing only Extra, so the mesh comes from
' Torus2.Generate run with these settings. The constructor switches on two radii, an amplitude,
' three segment counts and the colour schema, with defaults of 1 and 0.4 for the radii, 0.5 for
' the amplitude and 40, 12 and 8 for Seg1 to Seg3.
Imports VOBJClasses.Primitives
Imports VOBJClasses.Base
Imports VOBJClasses.Support.VectorMath
Imports VOBJClasses.Support.OrientationMath
Imports VOBJClasses.Support.StringFn
Imports System.ComponentModel
Namespace PrimitivesCreator

    <Serializable()> _
    Public Class LumpedTorus
        Inherits Torus2
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private debugClassName As String = "LumpedTorus"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private debugName As String = ""
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private debugType As String = ""
#Region "Constructors"
        Public Sub New()
            MyBase.New()
            Me.Name = "LumpedTorus"
            Me.ObjectName = "Lumped Torus"
            ' Extra is read, edited and written back, so any Torus2 setting not changed here is
            ' kept.
            Dim a As New Structures.NewObjGen
            a = Me.Extra
            a.Rad1On = True
            a.Rad2On = True
            a.AmpOn = True
            a.Seg1On = True
            a.Seg2On = True
            a.Seg3On = True
            a.ColorSchemaOn = True
            a.Rad1Lbl = "MX"
            a.Rad2Lbl = "MN"
            a.AmpLbl = "Amp"
            a.Seg1Lbl = "U"
            a.Seg2Lbl = "V"
            a.Seg3Lbl = "Lumps"

            a.Rad1Tip = "Major Radius of the outer loop"
            a.Rad2Tip = "Minor Radius of the inner loop"
            a.AmpTip = "Amplitude/Size of the Lumps"
            a.Seg1Tip = "Number of faces along the outer radius"
            a.Seg2Tip = "Number of faces along the inner radius"
            a.Seg3Tip = "Number of lumps"

            a.Rad1Def = 1
            a.Rad2Def = 0.4
            a.AmpDef = 0.5
            a.Seg1Def = 40
            a.Seg2Def = 12
            a.Seg3Def = 8
            Me.Extra = a
        End Sub
#End Region
#Region "Output"

        ''' <summary>
        ''' Runs the Torus2 build and returns the inherited VOBJ rather than the base call's result.
        ''' </summary>
        Public Overrides Function Generate() As Objects.VOBJ


            MyBase.Generate()
            Return VOBJ
        End Function
#End Region
    End Class

End Namespace
