' Builds a VOBJ mesh object step by step. The constructor sets a default offset, alpha, shadow and
' a min/max color pair. GenerateColors fills the object's color list from that pair, AddData
' appends offset points, and Addpoly joins four point ids and a color id into a polygon. Points
' and polygons take ids from private counters starting at 0, while colors are numbered from 1, so
' the colors and points a polygon names must exist before Addpoly is called. SaveSettings and
' RestoreSettings persist the settings under keys grouped by ObjectName, and builder failures are
' caught and passed to HandleException.
Imports VOBJClasses.Objects
Imports VOBJClasses.Interfaces
Imports VOBJClasses.Structures
Imports VOBJClasses.Enums
Imports VOBJClasses.Support

Namespace Base
    ''' <summary>
    ''' Marked serializable, so the counters, the held VOBJ and every setting field are part of its
    ''' serialized state.
    ''' </summary>
    <Serializable()> _
    Public Class PrimitivesCreatorBase
        ''' <summary>
        ''' debugName and debugType are overwritten on entry to Result, GenerateColors, AddData and
        ''' Addpoly, then joined with debugClassName into the label given to HandleException; as
        ''' shared instance fields they always reflect the member entered most recently.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "PrimitivesCreatorBase"
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

        ''' <summary>
        ''' Instance field initializers, including the New VOBJ in vO, run before this body, so vO
        ''' already exists when its origin is set here. Every On flag in Extra starts False, so a
        ''' fresh instance saves and restores no extras and no ColorSchema until those flags are
        ''' switched on.
        ''' </summary>
        Public Sub New()
            vO.VOBJOrigin = VOBJOrigin.From_Primitives_Creator
            cntPoly = 0
            cntData = 0
            m_Off = New Vertex(0.0, 0.0, 0.0)
            m_Name = "Object"
            m_ObjectName = "Object"
            m_Alpha = 255
            m_Shadow = 10
            ' These two colors are the endpoints GenerateColors interpolates between unless
            ' ColorMin, ColorMax or their component properties are changed first.
            m_ColMin = New Color(0, 0, 128, 255)
            m_ColMax = New Color(128, 128, 255, 255)
            ' Schema 1 selects the stepped gradient in GenerateColors whenever that method is
            ' called without a Schema argument.
            m_ColorSchema = 1
            m_Extra = New NewObjGen
            m_tag = ""
            m_Extra.Rad1On = False
            m_Extra.Rad2On = False
            m_Extra.AmpOn = False
            m_Extra.LoopOn = False
            m_Extra.Seg1On = False
            m_Extra.Seg2On = False
            m_Extra.Seg3On = False
            m_Extra.Seg4On = False
            m_Extra.WidthOn = False
            m_Extra.HeightOn = False
            m_Extra.DepthOn = False
            m_Extra.ColorSchemaOn = False
        End Sub

#Region "Public Properties"

#Region "Generic Properties"
        ''' <summary>
        ''' Name is saved and restored like the other settings, unlike ObjectName.
        ''' </summary>
        Public Overridable Property Name() As String
            Get
                Name = m_Name
            End Get
            Set(ByVal IName As String)
                m_Name = IName
            End Set
        End Property
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Name As String = "Object"

        ''' <summary>
        ''' ObjectName is never saved itself; it is the group passed to every SaveVariousSet and
        ''' ReadVariousSet call, so it must hold the intended value before RestoreSettings, and
        ''' instances sharing an ObjectName share stored values.
        ''' </summary>
        Public Overridable Property ObjectName() As String
            Get
                ObjectName = m_ObjectName
            End Get
            Set(ByVal IObjectName As String)
                m_ObjectName = IObjectName
            End Set
        End Property
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_ObjectName As String = "Object"

        Public Overridable Property Tag() As String
            Get
                Tag = m_tag
            End Get
            Set(ByVal ITag As String)
                m_tag = ITag
            End Set
        End Property
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_tag As String

        ''' <summary>
        ''' Alpha and Shadow are the defaults Addpoly gives each polygon; only its adjusted values
        ''' are clamped, these plain values pass through as set.
        ''' </summary>
        Public Property Alpha() As Integer
            Get
                Alpha = m_Alpha
            End Get
            Set(ByVal IAlpha As Integer)
                m_Alpha = IAlpha
            End Set
        End Property
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Alpha As Integer = 255

        Public Property Shadow() As Integer
            Get
                Shadow = m_Shadow
            End Get
            Set(ByVal IShadow As Integer)
                m_Shadow = IShadow
            End Set
        End Property
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Shadow As Integer = 10

        ''' <summary>
        ''' OffX, OffY and OffZ read and write single components of m_Off, which AddData adds to
        ''' every point, so a change affects only points added afterwards.
        ''' </summary>
        Public Property OffX() As Double
            Get
                OffX = m_Off.X
            End Get
            Set(ByVal IOffX As Double)
                m_Off.X = IOffX
            End Set
        End Property
        Public Property OffY() As Double
            Get
                OffY = m_Off.Y
            End Get
            Set(ByVal IOffY As Double)
                m_Off.Y = IOffY
            End Set
        End Property
        Public Property OffZ() As Double
            Get
                OffZ = m_Off.Z
            End Get
            Set(ByVal IOffZ As Double)
                m_Off.Z = IOffZ
            End Set
        End Property
        Public Property Off() As Vertex
            Get
                Off = m_Off
            End Get
            Set(ByVal IVertex As Vertex)
                m_Off = IVertex
            End Set
        End Property
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Off As Vertex

        ''' <summary>
        ''' The component properties exist for SaveSettings and RestoreSettings; GenerateColors
        ''' reads m_ColMin and m_ColMax directly, so they must be set before it runs.
        ''' </summary>
        Public Property ColorMinR() As Integer
            Get
                ColorMinR = m_ColMin.R
            End Get
            Set(ByVal IColorMinR As Integer)
                m_ColMin.R = IColorMinR
            End Set
        End Property
        Public Property ColorMinG() As Integer
            Get
                ColorMinG = m_ColMin.G
            End Get
            Set(ByVal IColorMinG As Integer)
                m_ColMin.G = IColorMinG
            End Set
        End Property
        Public Property ColorMinB() As Integer
            Get
                ColorMinB = m_ColMin.B
            End Get
            Set(ByVal IColorMinB As Integer)
                m_ColMin.B = IColorMinB
            End Set
        End Property
        Public Property ColorMaxR() As Integer
            Get
                ColorMaxR = m_ColMax.R
            End Get
            Set(ByVal IColorMaxR As Integer)
                m_ColMax.R = IColorMaxR
            End Set
        End Property
        Public Property ColorMaxG() As Integer
            Get
                ColorMaxG = m_ColMax.G
            End Get
            Set(ByVal IColorMaxG As Integer)
                m_ColMax.G = IColorMaxG
            End Set
        End Property
        Public Property ColorMaxB() As Integer
            Get
                ColorMaxB = m_ColMax.B
            End Get
            Set(ByVal IColorMaxB As Integer)
                m_ColMax.B = IColorMaxB
            End Set
        End Property
        Public Property ColorMax() As Color
            Get
                ColorMax = m_ColMax
            End Get
            Set(ByVal IColor As Color)
                m_ColMax = IColor
            End Set
        End Property
        Public Property ColorMin() As Color
            Get
                ColorMin = m_ColMin
            End Get
            Set(ByVal IColor As Color)
                m_ColMin = IColor
            End Set
        End Property
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_ColMax As Color
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_ColMin As Color
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_ColorSchema As Integer = 1

        Public Property ColorSchema() As Integer
            Get
                ColorSchema = m_ColorSchema
            End Get
            Set(ByVal IColorSchema As Integer)
                m_ColorSchema = IColorSchema
            End Set
        End Property
        ''' <summary>
        ''' The On flags of this NewObjGen decide which Def values, and whether ColorSchema,
        ''' SaveSettings and RestoreSettings include.
        ''' </summary>
        Public Overridable Property Extra() As NewObjGen
            Get
                Extra = m_Extra
            End Get
            Set(ByVal Generator As NewObjGen)
                m_Extra = Generator
            End Set
        End Property
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Extra As NewObjGen

        ''' <summary>
        ''' Replacing the object does not reset cntData or cntPoly, so later points and polygons
        ''' keep numbering from the previous object's counts.
        ''' </summary>
        Public Property VOBJ() As VOBJ
            Get
                VOBJ = Me.vO
            End Get
            Set(ByVal VOBJ As VOBJ)
                vO = VOBJ
            End Set
        End Property
        Public ReadOnly Property Result() As String()
            'Returns the object's output as an array of lines.
            Get
                debugName = "Result"
                debugType = "Property"
                Try
                    ' On any exception the label goes to HandleException and the property yields
                    ' Nothing rather than an empty array.
                    Result = Split(Me.vO.Output, vbNewLine)
                Catch ex As Exception
                    HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
                    Result = Nothing
                End Try
            End Get
        End Property

#End Region 'Generic Properties, Fields And Methods

        ''' <summary>
        ''' Same effect as the VOBJ setter; the ByRef parameter is only read, never reassigned.
        ''' </summary>
        Public Sub SetVOBJ(ByRef VOBJ As VOBJ)
            vO = VOBJ
        End Sub
        Public Function GetVOBJ() As VOBJ
            GetVOBJ = Me.vO
        End Function

#End Region 'Public Properties

#Region "Primitives Generation"
        ''' <summary>
        ''' The base implementation adds nothing; it returns vO with whatever GenerateColors,
        ''' AddData and Addpoly have already put into it.
        ''' </summary>
        Public Overridable Function Generate() As VOBJ
            'Returns the Primitive.
            Generate = vO
        End Function

#End Region 'Primitives Generation

#Region "Save/Restore Data"
        ''' <summary>
        ''' Each value is written under its own key in the ObjectName group. Extras are written only
        ''' when their On flag is set, and ColorSchema likewise depends on ColorSchemaOn rather than
        ''' always being saved.
        ''' </summary>
        Public Sub SaveSettings()
            SaveVariousSet("Name", Name, ObjectName)
            SaveVariousSet("Alpha", Alpha, ObjectName)
            SaveVariousSet("Shadow", Shadow, ObjectName)
            SaveVariousSet("OffX", OffX, ObjectName)
            SaveVariousSet("OffY", OffY, ObjectName)
            SaveVariousSet("OffZ", OffZ, ObjectName)
            SaveVariousSet("ColorMinR", ColorMinR, ObjectName)
            SaveVariousSet("ColorMinG", ColorMinG, ObjectName)
            SaveVariousSet("ColorMinB", ColorMinB, ObjectName)
            SaveVariousSet("ColorMaxR", ColorMaxR, ObjectName)
            SaveVariousSet("ColorMaxG", ColorMaxG, ObjectName)
            SaveVariousSet("ColorMaxB", ColorMaxB, ObjectName)
            'Handles Extras
            If Extra.Rad1On = True Then
                SaveVariousSet("Rad1", Extra.Rad1Def, ObjectName)
            End If
            If Extra.Rad2On = True Then
                SaveVariousSet("Rad2", Extra.Rad2Def, ObjectName)
            End If
            If Extra.AmpOn = True Then
                SaveVariousSet("Amp", Extra.AmpDef, ObjectName)
            End If
            If Extra.LoopOn = True Then
                SaveVariousSet("Loop", Extra.LoopDef, ObjectName)
            End If
            If Extra.Seg1On = True Then
                SaveVariousSet("Seg1", Extra.Seg1Def, ObjectName)
            End If
            If Extra.Seg2On = True Then
                SaveVariousSet("Seg2", Extra.Seg2Def, ObjectName)
            End If
            If Extra.Seg3On = True Then
                SaveVariousSet("Seg3", Extra.Seg3Def, ObjectName)
            End If
            If Extra.Seg4On = True Then
                SaveVariousSet("Seg4", Extra.Seg4Def, ObjectName)
            End If
            If Extra.WidthOn = True Then
                SaveVariousSet("Width", Extra.WidthDef, ObjectName)
            End If
            If Extra.HeightOn = True Then
                SaveVariousSet("Height", Extra.HeightDef, ObjectName)
            End If
            If Extra.DepthOn = True Then
                SaveVariousSet("Depth", Extra.DepthDef, ObjectName)
            End If
            If Extra.ColorSchemaOn = True Then
                SaveVariousSet("ColorSchema", ColorSchema, ObjectName)
            End If
        End Sub
        ''' <summary>
        ''' Each read passes the key, the property's current value and the ObjectName group, then
        ''' assigns the result back to that property; keys are the same strings SaveSettings uses.
        ''' </summary>
        Public Sub RestoreSettings()
            Dim Stored As NewObjGen
            Name = ReadVariousSet("Name", Name, ObjectName)
            Alpha = ReadVariousSet("Alpha", Alpha, ObjectName)
            Shadow = ReadVariousSet("Shadow", Shadow, ObjectName)
            OffX = ReadVariousSet("OffX", OffX, ObjectName)
            OffY = ReadVariousSet("OffY", OffY, ObjectName)
            OffZ = ReadVariousSet("OffZ", OffZ, ObjectName)
            ColorMinR = ReadVariousSet("ColorMinR", ColorMinR, ObjectName)
            ColorMinG = ReadVariousSet("ColorMinG", ColorMinG, ObjectName)
            ColorMinB = ReadVariousSet("ColorMinB", ColorMinB, ObjectName)
            ColorMaxR = ReadVariousSet("ColorMaxR", ColorMaxR, ObjectName)
            ColorMaxG = ReadVariousSet("ColorMaxG", ColorMaxG, ObjectName)
            ColorMaxB = ReadVariousSet("ColorMaxB", ColorMaxB, ObjectName)
            'Handles Extras
            Stored = New NewObjGen
            ' Stored takes Extra, the Def fields whose flags are on in the current Extra are read
            ' into it, and it is written back through the Extra setter at the end.
            Stored = Extra
            If Extra.Rad1On = True Then
                Stored.Rad1Def = ReadVariousSet("Rad1", Stored.Rad1Def, ObjectName)
            End If
            If Extra.Rad2On = True Then
                Stored.Rad2Def = ReadVariousSet("Rad2", Stored.Rad2Def, ObjectName)
            End If
            If Extra.AmpOn = True Then
                Stored.AmpDef = ReadVariousSet("Amp", Stored.AmpDef, ObjectName)
            End If
            If Extra.LoopOn = True Then
                Stored.LoopDef = ReadVariousSet("Loop", Stored.LoopDef, ObjectName)
            End If
            If Extra.Seg1On = True Then
                Stored.Seg1Def = ReadVariousSet("Seg1", Stored.Seg1Def, ObjectName)
            End If
            If Extra.Seg2On = True Then
                Stored.Seg2Def = ReadVariousSet("Seg2", Stored.Seg2Def, ObjectName)
            End If
            If Extra.Seg3On = True Then
                Stored.Seg3Def = ReadVariousSet("Seg3", Stored.Seg3Def, ObjectName)
            End If
            If Extra.Seg4On = True Then
                Stored.Seg4Def = ReadVariousSet("Seg4", Stored.Seg4Def, ObjectName)
            End If
            If Extra.WidthOn = True Then
                Stored.WidthDef = ReadVariousSet("Width", Stored.WidthDef, ObjectName)
            End If
            If Extra.HeightOn = True Then
                Stored.HeightDef = ReadVariousSet("Height", Stored.HeightDef, ObjectName)
            End If
            If Extra.DepthOn = True Then
                Stored.DepthDef = ReadVariousSet("Depth", Stored.DepthDef, ObjectName)
            End If
            ' ColorSchema is restored directly on this instance, not through Stored.
            If Extra.ColorSchemaOn = True Then
                ColorSchema = ReadVariousSet("ColorSchema", ColorSchema, ObjectName)
            End If
            Extra = Stored
        End Sub
#End Region 'Save/Restore Data

#Region "Primitives Generation"
        Public Sub GenerateColors(Optional ByVal ColCnt As Integer = 2, Optional ByVal Schema As Integer = -1)
            'Generates Colors for the configured Objects
            'Colors Have to be in the range between 0 and 255
            debugName = "GenerateColors"
            debugType = "Method"
            Dim I As Integer, tmpColor As VColor, Delta As Color, N1 As Color
            Try
                ' Delta is one ColCnt-th of the span from m_ColMin to m_ColMax. Colors are
                ' appended to vO.Colors and never cleared, so a second call adds another set
                ' reusing the same ids starting at 1.
                Delta = New Color(m_ColMax)
                Delta.Subtract(m_ColMin)
                Delta.Divide(ColCnt)
                If Schema = -1 Then Schema = m_ColorSchema 'if no schema is specified, use the default.
                Select Case Schema
                    Case 0 'One Color
                        tmpColor = New VColor(1, m_ColMin, "")
                        vO.Colors.AddByRef(tmpColor)
                    Case 1 '2 colors gradient
                        tmpColor = New VColor(1, m_ColMin, "")
                        vO.Colors.AddByRef(tmpColor)
                        N1 = New Color(Delta)
                        ' One-channel example with min 0, max 128, ColCnt 4: Delta is 32, so ids 1
                        ' to 4 get 0, 32, 64 and 128; the last entry is the fixed maximum rather
                        ' than one more Delta. With ColCnt 1 the loop does not run and both
                        ' entries get id 1.
                        For I = 1 To ColCnt - 2
                            tmpColor = New VColor(I + 1, m_ColMin, "")
                            tmpColor.Add(N1)
                            vO.Colors.AddByRef(tmpColor)
                            N1.Add(Delta)
                        Next
                        tmpColor = New VColor(ColCnt, m_ColMax, "")
                        vO.Colors.AddByRef(tmpColor)
                    Case 4 '2 Colors, going down gradient.
                        tmpColor = New VColor(1, m_ColMax, "")
                        vO.Colors.AddByRef(tmpColor)
                        N1 = New Color(Delta)
                        ' N1 starts as Delta times ColCnt and loses one Delta per step, and each
                        ' middle color is m_ColMax minus N1. Same example (max 128, min 0, ColCnt
                        ' 4): id 1 is 128, the loop adds id 3 as 32 then id 2 as 64, and id 4 is
                        ' 0, so insertion order differs from id order.
                        N1.Multiply(ColCnt)
                        For I = ColCnt - 2 To 1 Step -1
                            N1.Subtract(Delta)
                            tmpColor = New VColor(I + 1, m_ColMax, "")
                            tmpColor.Subtract(N1)
                            vO.Colors.AddByRef(tmpColor)
                        Next
                        tmpColor = New VColor(ColCnt, m_ColMin, "")
                        vO.Colors.AddByRef(tmpColor)

                    ' Always exactly three colors whatever ColCnt is, since ColCnt only sets
                    ' Delta; with the default ColCnt 2 the middle color is halfway, e.g. 64
                    ' between 0 and 128.
                    Case 5 '2 Color Switch Back From 1 to 2
                        tmpColor = New VColor(1, m_ColMin, "")
                        vO.Colors.AddByRef(tmpColor)
                        N1 = New Color(m_ColMin)
                        N1.Add(Delta)
                        tmpColor = New VColor(2, N1, "")
                        vO.Colors.AddByRef(tmpColor)
                        tmpColor = New VColor(3, m_ColMax, "")
                        vO.Colors.AddByRef(tmpColor)

                    ' Covers schema 2, 3 and any other value: id 1 is the maximum and id 2 the
                    ' minimum, the reverse of schemas 0 and 1, where id 1 is the minimum.
                    Case Else '2 colors primitive
                        tmpColor = New VColor(1, m_ColMax, "")
                        vO.Colors.AddByRef(tmpColor)
                        tmpColor = New VColor(2, m_ColMin, "")
                        vO.Colors.AddByRef(tmpColor)
                End Select
            Catch ex As Exception
                HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try
        End Sub
        Public Sub AddData(ByVal X As Double, ByVal Y As Double, ByVal Z As Double, Optional ByVal Cmt As String = "")
            'Adds Data (points) to Object.
            debugName = "AddData"
            debugType = "Method"
            Try
                ' Point ids come from cntData, starting at 0 and rising by one per point, and the
                ' stored coordinates include the current offset, e.g. X 1 with OffX 5 stores 6.
                ' The counter advances only after AddByRef returns, so a failed add leaves the
                ' next id unchanged.
                Dim N As New VVertex(cntData, X + m_Off.X, Y + m_Off.Y, Z + m_Off.Z, Cmt)
                vO.Points.AddByRef(N)
                cntData += 1
            Catch ex As Exception
                HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try
        End Sub
        Public Sub Addpoly(ByVal P1id As Integer, ByVal P2id As Integer, ByVal P3id As Integer, ByVal P4id As Integer, ByVal Cid As Integer, Optional ByVal Cmt As String = "", Optional ByVal noShadow As Boolean = False, Optional ByVal AlphaAdjust As Integer = 0, Optional ByVal ShadowAdjust As Integer = 0)
            'Adds One Polygon to Primitive
            '1)First Vertex ID
            '2)Second Vertex ID
            '3)Third Vertex Id
            '4)Fourth Vertex ID
            '5)Color ID
            Dim cAlpha As Integer, cShadow As Integer, AskedPoly As Polygon = Nothing
            Dim aColor As VColor = Nothing
            Dim aVertex1 As VVertex = Nothing, aVertex2 As VVertex = Nothing, aVertex3 As VVertex = Nothing, aVertex4 As VVertex = Nothing
            debugName = "Addpoly"
            debugType = "Method"
            Try
                ' The color is looked up by its GenerateColors id (from 1) and the four points by
                ' their AddData ids (from 0); an exception in any lookup or in the add skips the
                ' polygon and leaves cntPoly unchanged.
                aColor = vO.Colors(Cid, True)
                ' noShadow takes precedence over ShadowAdjust. An adjusted shadow is clamped to 0
                ' to 100, e.g. Shadow 10 with adjust -15 gives 0, while an unadjusted m_Shadow is
                ' used without clamping.
                If noShadow = True Then
                    cShadow = 0
                ElseIf ShadowAdjust <> 0 Then
                    cShadow = m_Shadow + ShadowAdjust
                    If cShadow < 0 Then cShadow = 0
                    If cShadow > 100 Then cShadow = 100
                Else
                    cShadow = m_Shadow
                End If
                ' An adjusted alpha is clamped to 10 to 255, so 255 + 20 gives 255 and 255 - 250
                ' gives 10; with no adjustment m_Alpha passes through unclamped.
                If AlphaAdjust <> 0 Then
                    cAlpha = m_Alpha + AlphaAdjust
                    If cAlpha < 10 Then cAlpha = 10
                    If cAlpha > 255 Then cAlpha = 255
                Else
                    cAlpha = m_Alpha
                End If
                aVertex1 = vO.Points(P1id, True)
                aVertex2 = vO.Points(P2id, True)
                aVertex3 = vO.Points(P3id, True)
                aVertex4 = vO.Points(P4id, True)
                ' Polygon ids come from cntPoly, starting at 0 and counting separately from the
                ' point ids.
                AskedPoly = New Polygon(cntPoly, aVertex1, aVertex2, aVertex3, aVertex4, aColor, cAlpha, cShadow, Cmt)
                vO.Surfaces.AddByRef(AskedPoly)
                cntPoly += 1
            Catch ex As Exception
                HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            End Try
        End Sub
#End Region 'Primitives Generation

        ''' <summary>
        ''' Next point id handed out by AddData; starts at 0 and is not reset when vO is replaced.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private cntData As Integer = 0
        ''' <summary>
        ''' Next polygon id handed out by Addpoly, following the same rules as cntData.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private cntPoly As Integer = 0
        ''' <summary>
        ''' The object every builder method writes into; created by this initializer before the
        ''' constructor body sets its origin, and replaceable through the VOBJ property or SetVOBJ.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private vO As New VOBJ
    End Class
End Namespace
