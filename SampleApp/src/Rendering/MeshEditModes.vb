Namespace Rendering
    ''' <summary>
    ''' The edit tools of Render2. The values are those of SettingsGeneral.EditModes and of the
    ''' edit radio buttons' Tags, so the three convert into each other.
    ''' </summary>
    Public Enum MeshEditModes
        DeletePolygon = 0
        MergeTriangles = 1
        Colorize = 2
        MakePolygons = 3
        DeleteEdges = 4
        DeletePoints = 5
        DragVertices = 6
        EditAlpha = 7
    End Enum

    ''' <summary>
    ''' State of the renderer's message fader (TextFader).
    ''' </summary>
    Public Enum FaderDirection
        Off = 0
        FadeIn = 1
        FadeOut = 2
        FadePause = 3
    End Enum
End Namespace
