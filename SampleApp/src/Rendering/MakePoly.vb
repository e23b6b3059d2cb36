Imports VOBJClasses
Imports VOBJClasses.Objects
Imports System

Namespace Rendering
''' <summary>
''' Editing command that adds one surface built from the selected vertices.
''' </summary>
<Serializable()> Module MakePoly
    ''' <summary>
    ''' Only a selection of exactly three or four points is used; any other count changes nothing.
    ''' Vertices come from aSelPoint entries 1 to 3 or 4, and all of them are looked up by OrgVertID
    ''' in one object. CInt on the alpha and shadow texts throws for non-numeric or out-of-range
    ''' text, before the surface is added.
    ''' </summary>
    Friend Sub MakePolygon()
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        ' This function create a new polygon from three (for tri's) or four (for normal polys) vertices.             '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        If RenderingGlobals.iNumSelPoint = 3 Or RenderingGlobals.iNumSelPoint = 4 Then
            '''''''''''''
            ' make tri's '
            '''''''''''''
            m_meshloaded = False

            ' Object ID
            Dim cObjectID As Integer = RenderingGlobals.RenderVertices(RenderingGlobals.aSelPoint(1)).vObjID

            ' check how many points are selected
            Dim newPoly As Polygon
            ' A triangle is stored with four corners, the first selected point repeated as the
            ' fourth.
            If RenderingGlobals.iNumSelPoint = 3 Then
                ' The new ID equals the current surface count, so 12 surfaces give ID 12. It is
                ' unique only while every existing ID stays below Count.
                Dim available_id As Integer = RenderingGlobals.m_Volist.Item(cObjectID).Surfaces.Count

                ' make new tri
                newPoly = New Polygon(available_id, _
                    RenderingGlobals.m_Volist.Item(cObjectID).Points(RenderingGlobals.RenderVertices(RenderingGlobals.aSelPoint(1)).OrgVertID, False), _
                    RenderingGlobals.m_Volist.Item(cObjectID).Points(RenderingGlobals.RenderVertices(RenderingGlobals.aSelPoint(2)).OrgVertID, False), _
                    RenderingGlobals.m_Volist.Item(cObjectID).Points(RenderingGlobals.RenderVertices(RenderingGlobals.aSelPoint(3)).OrgVertID, False), _
                    RenderingGlobals.m_Volist.Item(cObjectID).Points(RenderingGlobals.RenderVertices(RenderingGlobals.aSelPoint(1)).OrgVertID, False), _
                    SettingsGeneral.oV.Colors.Item(Sample.ColorGrid1.CurrentColorId - 1), _
                    CInt(Sample.txtEditAlpha.Text), CInt(Sample.txtEditShadow.Text), "")
            Else
                Dim available_id As Integer = RenderingGlobals.m_Volist.Item(cObjectID).Surfaces.Count

                ' make new poly with different colors, alphas...
                newPoly = New Polygon(available_id, _
                    RenderingGlobals.m_Volist.Item(cObjectID).Points(RenderingGlobals.RenderVertices(RenderingGlobals.aSelPoint(1)).OrgVertID, False), _
                    RenderingGlobals.m_Volist.Item(cObjectID).Points(RenderingGlobals.RenderVertices(RenderingGlobals.aSelPoint(2)).OrgVertID, False), _
                    RenderingGlobals.m_Volist.Item(cObjectID).Points(RenderingGlobals.RenderVertices(RenderingGlobals.aSelPoint(3)).OrgVertID, False), _
                    RenderingGlobals.m_Volist.Item(cObjectID).Points(RenderingGlobals.RenderVertices(RenderingGlobals.aSelPoint(4)).OrgVertID, False), _
                    SettingsGeneral.oV.Colors.Item(Sample.ColorGrid1.CurrentColorId - 1), _
                    CInt(Sample.txtEditAlpha.Text), CInt(Sample.txtEditShadow.Text), "")
            End If

            ' update mesh data
            RenderingGlobals.m_Volist.Item(cObjectID).Surfaces.AddByRef(newPoly)

            ' clear vertices selection
            RenderingGlobals.iNumSelPoint = 0

            ' reload mesh
            Meshloader(m_Volist, m_pict3d)

            ' show status
            TextFader.StartFader("Polygon Created")
        End If
    End Sub
End Module
End Namespace
