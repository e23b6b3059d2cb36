' Two serializable settings holders for importing. ImportFormats pairs an import definition object
' with a file extension, a base priority, an adjusted priority derived from it and a binary flag.
' ImportObjectSettings carries the offset, scaling, centering, precision, cleanup flags and
' default alpha, shadow and color applied to imported objects. Both are property bags whose
' constructors restore the same defaults the field initializers give, and setAdjPrio holds the
' only derived value.
Option Explicit On
Option Strict On

Namespace Structures

    <System.Serializable()> Public Class ImportFormats
#Region "Fields"
        ''' <summary>
        ''' Held as Object, so under Option Strict a reader must cast it to whatever type was
        ''' stored.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Def As Object = Nothing
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Ext As String = ""
        ''' <summary>
        ''' Prio and AdjPrio both start at 100. AdjPrio follows Prio only through setAdjPrio.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Prio As Integer = 100
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_AdjPrio As Integer = 100
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_isBinary As Boolean = False
#End Region

        '''<summary> Import Main Function to be addressed for respective files which returns a Boolean</summary>
        Public Property Def() As Object
            Get
                Return m_Def
            End Get
            Set(ByVal value As Object)
                m_Def = value
            End Set
        End Property

        Public Property Ext() As String
            Get
                Return m_Ext
            End Get
            Set(ByVal value As String)
                m_Ext = value
            End Set
        End Property

        Public Property Prio() As Integer
            Get
                Return m_Prio
            End Get
            Set(ByVal value As Integer)
                m_Prio = value
            End Set
        End Property

        '''<summary> Additional field. This value is the Prio value AND adjustment</summary>
        Public Property AdjPrio() As Integer
            Get
                Return m_AdjPrio
            End Get
            Set(ByVal value As Integer)
                ' Assigning AdjPrio directly ignores Prio, so Prio + adjustment is no longer
                ' guaranteed after this setter runs.
                m_AdjPrio = value
            End Set
        End Property

        Public Property isBinary() As Boolean
            Get
                Return m_isBinary
            End Get
            Set(ByVal value As Boolean)
                m_isBinary = value
            End Set
        End Property

        '''<summary>
        ''' Used to modify the priority by a specified amount by adding the adjustment. If Priority is lessened (higher value), format will have a higher chance
        ''' of being determined if there is more than one file type read with this extension.
        ''' </summary>
        ''' <param name="adj">The adjustment value to be added to the Priority value. </param>
        Public Sub setAdjPrio(ByVal adj As Integer)
            ' Recomputes from Prio each time instead of adding up: with Prio 100, setAdjPrio(-20)
            ' gives 80, and calling it again with -20 still gives 80. A later change to Prio does
            ' not update AdjPrio until this is called again.
            m_AdjPrio = m_Prio + adj
        End Sub

        '''<summary>
        ''' Defaults for the ImportFormats class.
        ''' <para>Default Priority when creating new format is 100 with a Def property to be defined
        ''' </para>
        ''' </summary>
        Public Sub New()
            ' Resets every field to the initializer values, so a new instance has no definition,
            ' an empty extension, both priorities at 100 and isBinary False.
            m_Def = Nothing : m_Ext = "" : m_Prio = 100 : m_AdjPrio = 100 : m_isBinary = False
        End Sub
    End Class 'For RegisteredImports.img collection

    <System.Serializable()> Public Class ImportObjectSettings
        ''' <summary>
        ''' The offset is kept as one vertex. OffX, OffY and OffZ read and write its components, and
        ''' Off replaces all three at once.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Off As VOBJClasses.Base.Vertex
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Autoscale As Boolean = False
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_ScaleFactor As Double = 1
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_CenterObjects As Boolean = False
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Precision As Integer = -1
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_DefaultAlpha As Integer = 255
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_DefaultShadow As Integer = 10
        ''' <summary>
        ''' DefaultColorR, DefaultColorG and DefaultColorB read and write single components of this
        ''' color, while DefaultColor replaces it whole.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private M_DefaultColor As VOBJClasses.Base.Color
        ''' <summary>
        ''' These two cleanup flags start False and are only reset by the constructor.
        ''' </summary>
        Private m_RemUnusedColors As Boolean = False
        Private m_RemUnusedDataPoints As Boolean = False

        Public Property OffX() As Double
            Get
                ' Reads one component of the offset vertex created in the constructor.
                Return m_Off.X
            End Get
            Set(ByVal value As Double)
                ' Writes the component in place on m_Off, so the other two offset components stay
                ' as they were.
                m_Off.X = value
            End Set
        End Property

        Public Property OffY() As Double
            Get
                Return m_Off.Y
            End Get
            Set(ByVal value As Double)
                m_Off.Y = value
            End Set
        End Property

        Public Property OffZ() As Double
            Get
                Return m_Off.Z
            End Get
            Set(ByVal value As Double)
                m_Off.Z = value
            End Set
        End Property

        Public Property Off() As VOBJClasses.Base.Vertex
            Get
                Return m_Off
            End Get
            Set(ByVal value As VOBJClasses.Base.Vertex)
                m_Off = value
            End Set
        End Property

        Public Property Autoscale() As Boolean
            Get
                Return m_Autoscale
            End Get
            Set(ByVal value As Boolean)
                m_Autoscale = value
            End Set
        End Property

        Public Property RemUnusedColors() As Boolean
            Get
                Return m_RemUnusedColors
            End Get
            Set(ByVal value As Boolean)
                m_RemUnusedColors = value
            End Set
        End Property

        Public Property RemUnusedDataPoints() As Boolean
            Get
                Return m_RemUnusedDataPoints
            End Get
            Set(ByVal value As Boolean)
                m_RemUnusedDataPoints = value
            End Set
        End Property

        Public Property ScaleFactor() As Double
            Get
                Return m_ScaleFactor
            End Get
            Set(ByVal value As Double)
                m_ScaleFactor = value
            End Set
        End Property

        Public Property CenterObjects() As Boolean
            Get
                Return m_CenterObjects
            End Get
            Set(ByVal value As Boolean)
                m_CenterObjects = value
            End Set
        End Property

        Public Property Precision() As Integer
            Get
                Return m_Precision
            End Get
            Set(ByVal value As Integer)
                m_Precision = value
            End Set
        End Property

        Public Property DefaultAlpha() As Integer
            Get
                Return m_DefaultAlpha
            End Get
            Set(ByVal value As Integer)
                m_DefaultAlpha = value
            End Set
        End Property

        Public Property DefaultShadow() As Integer
            Get
                Return m_DefaultShadow
            End Get
            Set(ByVal value As Integer)
                m_DefaultShadow = value
            End Set
        End Property

        Public Property DefaultColorR() As Integer
            Get
                ' Reads one component of the default color created in the constructor.
                Return M_DefaultColor.R
            End Get
            Set(ByVal value As Integer)
                ' Changes only this component; the other components of the default color stay as
                ' they were.
                M_DefaultColor.R = value
            End Set
        End Property

        Public Property DefaultColorG() As Integer
            Get
                Return M_DefaultColor.G
            End Get
            Set(ByVal value As Integer)
                M_DefaultColor.G = value
            End Set
        End Property

        Public Property DefaultColorB() As Integer
            Get
                Return M_DefaultColor.B
            End Get
            Set(ByVal value As Integer)
                M_DefaultColor.B = value
            End Set
        End Property

        Public Property DefaultColor() As VOBJClasses.Base.Color
            Get
                Return M_DefaultColor
            End Get
            Set(ByVal value As VOBJClasses.Base.Color)
                M_DefaultColor = value
            End Set
        End Property

        Public Sub New()
            ' Creating the offset at (0, 0, 0) and the default color here gives the component
            ' properties initial values to read and write from the start.
            m_Off = New VOBJClasses.Base.Vertex(0, 0, 0)
            m_Autoscale = False
            m_ScaleFactor = 1
            m_CenterObjects = False
            m_RemUnusedDataPoints = False
            m_RemUnusedColors = False
            ' The constructor restores the same values as the field initializers, so both ways of
            ' creating an instance start with identical settings.
            m_Precision = -1
            m_DefaultAlpha = 255
            m_DefaultShadow = 10
            M_DefaultColor = New VOBJClasses.Base.Color(128, 128, 255, 255)
        End Sub
    End Class

End Namespace
