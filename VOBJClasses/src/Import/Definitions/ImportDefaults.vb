Imports VOBJClasses.Base

Namespace Import.Definitions

    ''' <summary>
    ''' Marked Serializable, so binary serialization copies every field, including whatever object
    ''' is stored in ImportData; that object must itself be serializable or serializing the whole
    ''' instance throws. Deserializing restores fields from the stream without running New or the
    ''' field initializers.
    ''' </summary>
    <Serializable()> _
    Public Class ImportDefaults
#Region "Variables"
        ''' <summary>
        ''' The EditorBrowsable attribute on these fields only asks editors such as IntelliSense to
        ''' hide the member. It has no effect at run time or on serialization, and since the fields
        ''' are private, callers reach the values only through the properties below.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_ImportFileName As String = ""
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_ImportData As Object
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_Alpha As Integer = 255
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_Shadow As Integer = 10
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_Autoscale As Boolean = True
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_SF As Double = 1
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_XOff As Double = 0
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_YOff As Double = 0
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_ZOff As Double = 0
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_Color As Color = New Color(255, 255, 255, 255)
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_Center As Boolean = False
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_MergeObjects As Boolean = True
        ''' <summary>
        ''' -1 is the only negative default among these fields.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_Precision As Integer = -1
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
            Private m_isBinary As Boolean = False
        ''' <summary>
        ''' The four fields from here on lack the EditorBrowsable attribute that the fields above
        ''' carry. Being private, they are hidden outside the class either way, and binary
        ''' serialization still writes them like every other field.
        ''' </summary>
        Private m_RemUnusedColors As Boolean = False
        Private m_RemUnusedDataPoints As Boolean = False
        Private m_AutoDeDupe As Boolean = True
        Private m_AutoUpdate As Boolean = True
#End Region

#Region "Properties"
        ''' <summary>
        ''' The file name is stored as given, with no path or existence check. A caller may set it
        ''' to Nothing, and the getter then returns Nothing.
        ''' </summary>
        Public Property ImportFileName() As String
            Get
                Return m_ImportFileName
            End Get
            Set(ByVal value As String)
                m_ImportFileName = value
            End Set
        End Property

        ''' <summary>
        ''' Get and Set pass the reference through unchanged. If the stored object is a mutable
        ''' reference type, a caller that changes the returned object changes the one this instance
        ''' holds.
        ''' </summary>
        Public Property ImportData() As Object
            Get
                Return m_ImportData
            End Get
            Set(ByVal value As Object)
                m_ImportData = value
            End Set
        End Property

        ''' <summary>
        ''' A plain flag that defaults to False. Nothing in this class reads it or ties it to
        ''' ImportFileName or ImportData.
        ''' </summary>
        Public Property isBinary() As Boolean
            Get
                Return m_isBinary
            End Get
            Set(ByVal value As Boolean)
                m_isBinary = value
            End Set
        End Property

        ''' <summary>
        ''' None of the setters check their input, so Alpha, Shadow, SF, Precision and the offsets
        ''' keep any value given, including zero or negative ones.
        ''' </summary>
        Public Property Alpha() As Integer
            Get
                Return m_Alpha
            End Get
            Set(ByVal value As Integer)
                m_Alpha = value
            End Set
        End Property

        Public Property Shadow() As Integer
            Get
                Return m_Shadow
            End Get
            Set(ByVal value As Integer)
                m_Shadow = value
            End Set
        End Property

        ''' <summary>
        ''' Autoscale and SF are stored independently, and setting one never changes the other. Any
        ''' rule about which one takes precedence is left to the code that reads them.
        ''' </summary>
        Public Property Autoscale() As Boolean
            Get
                Return m_Autoscale
            End Get
            Set(ByVal value As Boolean)
                m_Autoscale = value
            End Set
        End Property

        Public Property SF() As Double
            Get
                Return m_SF
            End Get
            Set(ByVal value As Double)
                m_SF = value
            End Set
        End Property

        ''' <summary>
        ''' The four flags from here on default to False, False, True and True, in the order they
        ''' appear.
        ''' </summary>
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

        Public Property AutoDeDupe() As Boolean
            Get
                Return m_AutoDeDupe
            End Get
            Set(ByVal value As Boolean)
                m_AutoDeDupe = value
            End Set
        End Property

        Public Property AutoUpdate() As Boolean
            Get
                Return m_AutoUpdate
            End Get
            Set(ByVal value As Boolean)
                m_AutoUpdate = value
            End Set
        End Property


        ''' <summary>
        ''' XOff, YOff and ZOff are independent Doubles that default to 0. Being Double, they also
        ''' accept NaN and infinities, which are stored exactly as given.
        ''' </summary>
        Public Property XOff() As Double
            Get
                Return m_XOff
            End Get
            Set(ByVal value As Double)
                m_XOff = value
            End Set
        End Property

        Public Property YOff() As Double
            Get
                Return m_YOff
            End Get
            Set(ByVal value As Double)
                m_YOff = value
            End Set
        End Property

        Public Property ZOff() As Double
            Get
                Return m_ZOff
            End Get
            Set(ByVal value As Double)
                m_ZOff = value
            End Set
        End Property

        ''' <summary>
        ''' The property shares its name with its type. The getter returns whatever m_Color
        ''' currently holds, with no checking of its components.
        ''' </summary>
        Public Property Color() As Color
            Get
                Return m_Color
            End Get
            Set(ByVal value As Color)
                m_Color = value
            End Set
        End Property

        ''' <summary>
        ''' Center and MergeObjects default to False and True. This class enforces no relation
        ''' between them, or between Center and the offsets.
        ''' </summary>
        Public Property Center() As Boolean
            Get
                Return m_Center
            End Get
            Set(ByVal value As Boolean)
                m_Center = value
            End Set
        End Property

        Public Property MergeObjects() As Boolean
            Get
                Return m_MergeObjects
            End Get
            Set(ByVal value As Boolean)
                m_MergeObjects = value
            End Set
        End Property

        ''' <summary>
        ''' Any integer is accepted, and the -1 default is kept until a caller assigns another
        ''' value.
        ''' </summary>
        Public Property Precision() As Integer
            Get
                Return m_Precision
            End Get
            Set(ByVal value As Integer)
                m_Precision = value
            End Set
        End Property

#End Region

#Region "Functions"

        ''' <summary>
        ''' Repeats every field initializer. Initializers run before this body, so the values
        ''' assigned here are the ones that take effect. A changed default has to be edited in both
        ''' places to keep them matching.
        ''' </summary>
        Public Sub New()
            ' An instance built through New starts with exactly these values, and every later
            ' change goes through the property setters.
            m_Alpha = 255
            m_Shadow = 10
            m_Autoscale = True
            m_SF = 1
            m_XOff = 0
            m_YOff = 0
            m_ZOff = 0
            ' A new Color is constructed here with four 255 arguments, the same as in the field
            ' initializer, and it replaces the Color that the initializer produced.
            m_Color = New Color(255, 255, 255, 255)
            m_Center = False
            m_MergeObjects = True
            m_Precision = -1
            ' A new instance therefore reports an empty string, not Nothing, for ImportFileName
            ' until a caller assigns it.
            m_ImportFileName = ""
            ' Unlike its field initializer, this leaves ImportData holding a String rather than
            ' Nothing. A new instance therefore does not report Nothing for ImportData until a
            ' caller assigns it.
            m_ImportData = ""
            ' These four flags are reset in a different order from their declarations. The order
            ' has no effect, because each assignment is independent of the others.
            m_RemUnusedDataPoints = False
            m_RemUnusedColors = False
            m_AutoDeDupe = True
            m_AutoUpdate = True
        End Sub

#End Region

    End Class

End Namespace
