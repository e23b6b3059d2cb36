' Builds ASCII PLY mesh text from a point list and a polygon list, held as a list of lines.
' Generate writes a header that declares a vertex element with x, y, z and a face element with an
' index list and red, green, blue, alpha bytes, then writes the vertex lines followed by the face
' lines. The indexer joins the lines with CRLF and fills in the %MyObject% name. The two-list
' constructor generates immediately, and a later Generate call replaces every line.
Imports VOBJClasses.Handlers, VOBJClasses.Objects, VOBJClasses.Outputs, VOBJClasses.Lists, VOBJClasses.Support, VOBJClasses.Xtras
Imports System, System.IO, System.Text, System.Collections, System.Collections.Specialized, System.ComponentModel
Imports System.Windows.Forms, System.Drawing, System.Reflection, Microsoft.Win32

Namespace Outputs
    <Serializable()> _
    Public Class PolygonFileFormat_ASCII

#Region "Private Members"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_Polygons As PolyList = Nothing
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_Points As PointList = Nothing
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_Count As Integer = 0
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_Mesh As List(Of String) = New List(Of String)
#End Region

#Region "Constructors"
        Public Sub New()
            If Main.sysMessages Is Nothing Then Main.sysMessages = New VOBJClasses.Support.Messages
        End Sub
        Public Sub New(ByVal poly As VOBJClasses.Lists.PolyList, ByVal points As VOBJClasses.Lists.PointList, Optional ByVal EdgeCount As Integer = 0)
            Me.New()
            If Main.sysMessages Is Nothing Then Main.sysMessages = New VOBJClasses.Support.Messages
            Generate(poly, points)
        End Sub
#End Region

#Region "Properties"
        Default Public ReadOnly Property Mesh(ByVal objectname As String) As String
            Get
                ' The placeholder appears only in the header comment line; replacement is
                ' case-insensitive and a trailing CRLF is added.
                Dim temp As String = Replace(Join(m_Mesh.ToArray, Microsoft.VisualBasic.vbCrLf), "%MyObject%", objectname, , , CompareMethod.Text)
                Return temp & Microsoft.VisualBasic.vbCrLf
            End Get
        End Property
#End Region

#Region "Methods"

        'Makes New Mesh with points and poly.
        Public Sub Generate(ByVal poly As VOBJClasses.Lists.PolyList, ByVal points As VOBJClasses.Lists.PointList)
            m_Polygons = poly : m_Points = points
            m_Mesh.Clear()

            'General Data

            m_Mesh.Add("ply")
            m_Mesh.Add("format ascii 1.0")
            m_Mesh.Add("comment %MyObject%")
            m_Mesh.Add("comment Generated via VOBJLib by Jane Doe")

            ' Header counts equal the number of lines written below, because both loops run over
            ' these same lists' Count.
            m_Mesh.Add("element vertex " & m_Points.Count)
            m_Mesh.Add("property float32 x")
            m_Mesh.Add("property float32 y")
            m_Mesh.Add("property float32 z")

            ' Face properties are declared in the order the face lines write them: index list,
            ' then red, green, blue, alpha.
            m_Mesh.Add("element face " & m_Polygons.Count)
            m_Mesh.Add("property list uint8 int32 vertex_indices")
            m_Mesh.Add("property uchar red")
            m_Mesh.Add("property uchar green")
            m_Mesh.Add("property uchar blue")
            m_Mesh.Add("property uchar alpha")
            m_Mesh.Add("end_header")

            ' Lets the Windows Forms message loop run so the UI stays responsive during long
            ' exports.
            Application.DoEvents()

            Dim p As Integer
            Dim pointdat As VOBJClasses.Objects.VVertex
            For p = 0 To m_Points.Count - 1
                pointdat = m_Points.Item(p, False)
                ' Each coordinate is rounded to 6 places and formatted with "N" using Main.nfi6,
                ' whose settings decide the separators written.
                m_Mesh.Add(Math.Round(pointdat.X, 6).ToString("N", Main.nfi6) & " " & Math.Round(pointdat.Y, 6).ToString("N", Main.nfi6) & " " & Math.Round(pointdat.Z, 6).ToString("N", Main.nfi6))
                Application.DoEvents()
            Next

            Dim i As Integer
            Dim polydat As VOBJClasses.Objects.Polygon
            Dim DecColor, P1Line As String

            For i = 0 To m_Polygons.Count - 1
                polydat = m_Polygons.Item(i)
                ' Colour bytes come from Color.R, G and B, but alpha comes from the polygon's own
                ' Alpha rather than the colour.
                DecColor = " " & polydat.Color.R.ToString & " " & polydat.Color.G.ToString & " " & polydat.Color.B.ToString
                P1Line = " " & polydat.Alpha.ToString

                ' Same triangle rule as the OFF output: P4 equal to P1 gives a 3-entry list,
                ' otherwise 4. The leading 3 or 4 is the uint8 list length the header declares.
                If polydat.P1 = polydat.P4 Then
                    m_Mesh.Add("3 " & polydat.P1.ToString & " " & polydat.P2.ToString & " " & polydat.P3.ToString & DecColor & P1Line)
                Else
                    m_Mesh.Add("4 " & polydat.P1.ToString & " " & polydat.P2.ToString & " " & polydat.P3.ToString & " " & polydat.P4.ToString & DecColor & P1Line)
                End If

                Application.DoEvents()
            Next

        End Sub
#End Region
    End Class

End Namespace
