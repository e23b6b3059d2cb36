' Builds OFF-format mesh text from a point list and a polygon list, held as a list of lines.
' Generate fills the lines in order: header, counts, one line per vertex, then one line per face
' with its colour. The indexer joins the lines with CRLF and puts the given name in place of the
' %MyObject% placeholder. The two-list constructor calls Generate at once, and any later Generate
' call replaces every line.
Imports VOBJClasses.Handlers, VOBJClasses.Objects, VOBJClasses.Outputs, VOBJClasses.Lists, VOBJClasses.Support, VOBJClasses.Xtras
Imports System, System.IO, System.Text, System.Collections, System.Collections.Specialized, System.ComponentModel
Imports System.Windows.Forms, System.Drawing, System.Reflection, Microsoft.Win32

Namespace Outputs
    <Serializable()> _
    Public Class Geomview

#Region "Private Members"
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_Polygons As PolyList = Nothing
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_Points As PointList = Nothing
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_Count As Integer = 0
        ''' <summary>
        ''' Third number of the counts line; Generate never computes it, so it holds whatever the
        ''' constructor was given, 0 by default.
        ''' </summary>
        <EditorBrowsable(EditorBrowsableState.Never)> _
        Private m_EdgeCount As Integer = 0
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
            m_EdgeCount = EdgeCount
            Generate(poly, points)
        End Sub
#End Region

#Region "Properties"
        Default Public ReadOnly Property Mesh(ByVal objectname As String) As String
            Get
                ' The placeholder is replaced case-insensitively, and the result always ends with
                ' CRLF.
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

            m_Mesh.Add("OFF")
            m_Mesh.Add("# Geomview Mesh Object")
            m_Mesh.Add("# Name: %MyObject%")
            m_Mesh.Add("# Generated via VOBJTool by Jane Doe")

            ' OFF counts line in vertex, face, edge order; the point and polygon list counts match
            ' the number of lines the two loops write.
            m_Mesh.Add(m_Points.Count & " " & m_Polygons.Count & " " & m_EdgeCount)

            ' Lets the Windows Forms message loop run so the UI stays responsive during long
            ' exports.
            Application.DoEvents()

            Dim p As Integer
            Dim pointdat As VOBJClasses.Objects.VVertex
            Dim P1Line, DecColor As String
            For p = 0 To m_Points.Count - 1
                ' Points are written in list order, so a face's index refers to a point's position
                ' in this list.
                pointdat = m_Points.Item(p, False)
                m_Mesh.Add(VOBJClasses.Main.USStringRound(pointdat.X, 6) & " " & VOBJClasses.Main.USStringRound(pointdat.Y, 6) & " " & VOBJClasses.Main.USStringRound(pointdat.Z, 6))

                Application.DoEvents()
            Next

            Dim i As Integer
            Dim polydat As VOBJClasses.Objects.Polygon

            For i = 0 To m_Polygons.Count - 1
                polydat = m_Polygons.Item(i)
                ' Colour is written as fractional R, G, B then alpha, each passed 3 to
                ' USStringRound.
                DecColor = " " & VOBJClasses.Main.USStringRound(polydat.Color.dR, 3) & " " & VOBJClasses.Main.USStringRound(polydat.Color.dG, 3) & " " & VOBJClasses.Main.USStringRound(polydat.Color.dB, 3)
                P1Line = " " & VOBJClasses.Main.USStringRound(polydat.Color.dAlpha, 3)

                ' A face whose fourth index equals its first is written as a triangle; P1=P4=7,
                ' P2=3, P3=9 gives "3 7 3 9" followed by the colour.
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
