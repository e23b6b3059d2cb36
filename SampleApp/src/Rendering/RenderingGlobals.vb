Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX.DirectInput
Imports Microsoft.DirectX.DirectSound
Imports System.Drawing.Imaging
Imports Microsoft.DirectX.Direct3DX
Imports System.Runtime.InteropServices
Imports System.Windows.Forms
Imports VOBJClasses
Imports SourceGrid2
Imports System.EventArgs
Imports VOBJClasses.MeshEditModes
Imports VOBJClasses.FaderDirection

Namespace Rendering
''' <summary>
''' Render and CanvasPaint share these fields. Render reprojects the mesh and CanvasPaint draws it,
''' and neither takes a lock.
''' </summary>
Public Module RenderingGlobals
    Friend WithEvents m_pict3d As System.Windows.Forms.PictureBox
    Friend WithEvents m_ppanel As CustomPanel
    Friend m_Device As Microsoft.DirectX.Direct3D.Device
    Friend m_Volist As VOBJClasses.Lists.VOBJList

    Friend RenderVertices As RenderVertex()         ' Live 3d Data Display Coordinates and Reference
    Friend RenderFaces As RenderFace()              ' Live 2d polygon Display data and Reference
    Friend RenderEdges As RenderEdge()              ' Live 2d polygon Display data and Reference
    Friend m_PolyOffsets, m_VertexOffsets, m_ColorOffsets, m_EdgeOffsets As List(Of Drawing.Point)

    'Selections and Overs
    Friend iNumSelPoly As Integer
    Friend iNumSelEdge As Integer
    Friend iNumSelPoint As Integer
    ''' <summary>
    ''' The selection arrays are read from index 1 up to the matching iNumSel count. Index 0 is
    ''' never drawn, so each array needs at least count + 1 elements.
    ''' </summary>
    Friend aSelPoly() As Integer
    Friend aSelEdge() As Integer
    Friend aSelPoint() As Integer

    'Real Time con dependant
    Friend NUM_POLY As Integer
    Friend NUM_VERT As Integer
    Friend NUM_EDGE As Integer
    Friend NUM_COLS As Integer
    ''' <summary>
    ''' -1 means nothing is hovered. Any other value must be a valid index into RenderFaces,
    ''' RenderEdges or RenderVertices, because CanvasPaint indexes them directly.
    ''' </summary>
    Friend FaceOver As Integer                        ' Holds the Pointer endered in the Polygon Array wich is "MouseOver"
    Friend EdgeOver As Integer                        ' Holds the Pointer endered in the Polygon Array wich is "MouseOver"
    Friend VertexOver As Integer                      ' Holds the Pointer endered in the Polygon Array wich is "MouseOver"
    Friend ObjectSelected As Integer
    '---

    'Real time con independant
    'Fader
    Friend bMessageFader As Boolean
    Friend iNumFadersteps As Integer
    Friend iFaderPos As Integer
    Friend FadeDirection As FaderDirection
    Friend FaderPause As Integer
    Friend cFadeFrom As VOBJClasses.Base.Color
    Friend cFadeTo As VOBJClasses.Base.Color
    Friend cFadeCurrent As VOBJClasses.Base.Color
    Friend sFaderText As String
    Friend m_FaderTimer As Double
    Friend m_FaderIntervall As Double
    Friend FaderPauseEnd As Double
    '----

    Friend m_OldKey As Key = Key.Grave ' Value not in use
    Friend m_OldPressTime As Double ' Stores the last time a key was returned
    Friend m_OldState As KeyboardState
    Friend LastKeyboardState As KeyboardState

    ''' <summary>
    ''' The key states of the previous input pass, one entry for each key code 0 to 255.
    ''' </summary>
    Friend oldstate(255) As Key

    'Real time con independant
    Friend m_deltaTime As Double
    Friend m_keyboard As Keyboard
    Friend m_mouse As Mouse

    Friend m_MousePos As Point
    Friend m_TimeIndex As Double
    Friend m_InpCheckTimer As Double
    Friend m_ImpCheckIntervall As Double
    Friend m_AutoRotateTimer As Double
    Friend m_AutoRotateIntervall As Double
    Friend m_RenderTimer As Double
    Friend m_RenderIntervall As Double
    Friend m_RefreshTimer As Double
    Friend m_RefreshIntervall As Double
    Friend m_ClickTimer As Double
    Friend m_EditMode As MeshEditModes
    Friend m_EditModeTxt As String

    '------------------------------ Timer
    Friend HiResTimer As HiResTimer

    '---------------------------------- Render Parameters
    Friend m_Ready, m_meshloaded, bRunning, Proc, bChanged, bClearScreen, bInitializeView, m_OneTimer As Boolean
    Friend iVisFCnt As Integer
    Friend r_AutoRotate As Boolean
    ''' <summary>
    ''' 1 draws vertex dots only. 0 fills and outlines faces, 2 only outlines them and 3 only fills
    ''' them. Any other value draws no faces.
    ''' </summary>
    Friend r_FillMode As Integer
    Friend r_PointMode As Boolean

    Friend m_oMath3d As VOBJClasses.Support.math3d
    Friend m_Brushes As List(Of Brushes)
    Friend m_SelBrushes, m_SelectedBrushes As List(Of Brush)
    Friend memGraphics As BufferedGraphicsContext
    Friend gfxbuff As BufferedGraphics

    Friend xoff, yoff, zoff As Single
    Friend position, anglex, angley, anglez As Single
    Friend oldanglex, oldangley, oldanglez, oldposition As Integer
End Module
End Namespace
