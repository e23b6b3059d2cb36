Namespace Base
    ''' <summary>
    ''' OLD: Describes the effect of a morph of a vertex on between two vertices
    ''' listed in an edge in a complex.
    '''
    ''' Version 2:
    ''' Naturally, anims do not belong here but this structure is so important
    ''' for a crystal to move in connector space that they do hold some importance
    ''' until a new way arises of defining a vertex moving between endpoints
    ''' connected by an edge.
    '''
    ''' </summary>
    ''' <remarks></remarks>
    <Serializable()> Public Class Anim

#Region " Contained Class Variables"

        ''' <summary>
        ''' Both constructors always overwrite these fields, so with their optional defaults Size
        ''' and Add start at 0, not at 100 and 4.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_ID As Integer = 0
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Point As Objects.VVertex
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Size As Double = 100
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Add As Double = 4
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Start As Double = 0.0
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Type As Integer = 0
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Comment As String = ""

#End Region

#Region " Properties "

        ''' <summary>
        ''' ID for this anim.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property ID() As Integer
            Get
                Return m_ID
            End Get
            Set(ByVal Value As Integer)
                ' Negative IDs are ignored and the previous ID is kept.
                If Value >= 0 Then
                    m_ID = Value
                End If
            End Set
        End Property
        ''' <summary>
        ''' The property subject to change.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Point() As Objects.VVertex
            Get
                Return m_Point
            End Get
            Set(ByVal Value As Objects.VVertex)
                m_Point = Value
            End Set
        End Property
        ''' <summary>
        ''' If there is no end point relative to which its morph should be made, then
        ''' make it relative to the position of a parent vertex held at the time when
        ''' the vertex was created.  This is the radius of the sphere of movement.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Size() As Double
            Get
                Return m_Size
            End Get
            Set(ByVal Value As Double)
                m_Size = Value
            End Set
        End Property
        ''' <summary>
        ''' Movement about the center is determined by the connector value combined
        ''' with this add value.  The sign of the add will determine whether it is
        ''' added or subtracted from the connector value before doing the computation.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Add() As Double
            Get
                Return m_Add
            End Get
            Set(ByVal Value As Double)
                m_Add = Value
            End Set
        End Property
        ''' <summary>
        ''' Start value of the morph.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Start() As Double
            Get
                Return m_Start
            End Get
            Set(ByVal Value As Double)
                m_Start = Value
            End Set
        End Property
        ''' <summary>
        ''' Type of the morph.
        ''' </summary>
        ''' <value>
        ''' 0: Morph relative to the parent vertex of the given vertex (Vertex from which it came
        ''' when the edge between them was created) by distance to the
        ''' parent vertex position value held at the time of creation.<br />
        ''' 1: Morph away from (or toward) an adjacent center with coordinates based on the run time.  Highest order vertex of two formed
        ''' when moving adjacent vertices to their parent at the time of the event.<br />
        ''' 2: Morph away from an adjacent center. 3rd order vertex of three created from
        ''' an adjacent set on the time of the event.
        ''' </value>
        Public Property Type() As Integer
            Get
                Return m_Type
            End Get
            Set(ByVal Value As Integer)
                m_Type = Value
            End Set
        End Property
        ''' <summary>
        ''' Comment describing this anim process.
        ''' </summary>
        ''' <remarks></remarks>
        Public Property Comment() As String
            Get
                Return m_Comment
            End Get
            Set(ByVal Value As String)
                m_Comment = Value
            End Set
        End Property

#End Region

#Region " Constructors "

        ''' <summary>
        ''' Constructor that defines the state of the anim at creation.
        ''' This overload does not allow the setting of the vertex parameter. You must access that
        ''' property of the class instance directly.
        ''' </summary>
        ''' <param name="ID"></param>
        ''' <param name="Size"></param>
        ''' <param name="Add"></param>
        ''' <param name="Start"></param>
        ''' <param name="Type"></param>
        ''' <param name="Comment"></param>
        ''' <remarks></remarks>
        Sub New(Optional ByVal ID As Integer = 0, _
                Optional ByVal Size As Double = 0, _
                Optional ByVal Add As Double = 0, _
                Optional ByVal Start As Double = 0, _
                Optional ByVal Type As Integer = 0, _
                Optional ByVal Comment As String = "")
            ' Every constructor makes sure the shared Main.sysMessages object exists before this
            ' anim is used.
            If Main.sysMessages Is Nothing Then
                Main.sysMessages = New Support.Messages
            End If
            ' A negative ID leaves the ID at 0.
            If ID >= 0 Then
                m_ID = ID
            End If
            m_Size = Size
            m_Add = Add
            m_Start = Start
            ' Only the three documented morph types, 0 to 2, are accepted here; any other value
            ' becomes type 0.
            If Type >= 0 And Type <= 2 Then
                m_Type = Type
            Else
                m_Type = 0
            End If
            m_Comment = Comment
        End Sub
        ''' <summary>
        ''' Constructor that defines the state of the anim at creation.
        ''' This overload allows definition of the action vertex.
        ''' </summary>
        ''' <param name="ID"></param>
        ''' <param name="Point"></param>
        ''' <param name="Size"></param>
        ''' <param name="Add"></param>
        ''' <param name="Start"></param>
        ''' <param name="Type"></param>
        ''' <param name="Comment"></param>
        ''' <remarks></remarks>
        Sub New(ByVal ID As Integer, _
                ByRef Point As Objects.VVertex, _
                ByVal Size As Double, _
                ByVal Add As Double, _
                ByVal Start As Double, _
                ByVal Type As Integer, _
                Optional ByVal Comment As String = "")
            If Main.sysMessages Is Nothing Then
                Main.sysMessages = New VOBJClasses.Support.Messages
            End If
            ' A negative ID leaves the ID at 0.
            If ID >= 0 Then
                m_ID = ID
            End If
            ' The caller's vertex object is stored here, so later changes to that vertex show
            ' through this anim.
            m_Point = Point
            m_Size = Size
            m_Add = Add
            m_Start = Start
            ' Only the three documented morph types, 0 to 2, are accepted here; any other value
            ' becomes type 0.
            If Type >= 0 And Type <= 2 Then
                m_Type = Type
            Else
                m_Type = 0
            End If
            m_Comment = Comment
        End Sub

#End Region

        ''' <summary>
        ''' Builds one definition line. Point must be set first, because its ID is read. For
        ''' example, xyz "X", vertex 7, size 100, add 4, start 0, type 1 and comment "spin" give
        ''' "AnimX 7,100,4,0,1; spin". The comment follows "; " and is left out when it is empty or
        ''' NoComments is True.
        ''' </summary>
        Default Public ReadOnly Property VOBJAnimDef(ByVal xyz As String, Optional ByVal NoComments As Boolean = False) As String
            Get
                If m_Comment <> "" And Not NoComments Then
                    Return "Anim" & xyz & " " & m_Point.ID & "," & m_Size & "," & m_Add & "," & _
                    m_Start & "," & m_Type & "; " & m_Comment
                Else
                    Return "Anim" & xyz & " " & m_Point.ID & "," & m_Size & "," & m_Add & "," & _
                    m_Start & "," & m_Type
                End If
            End Get
        End Property

        ''' <summary>
        ''' Point must be set. Comment is not part of the match, and sizes and starts must be
        ''' exactly equal as Doubles.
        ''' </summary>
        Public Function Compare(ByVal Anim As Anim) As Boolean
            If Anim.Point.ID = m_Point.ID And _
                Anim.Size = m_Size And _
                Anim.Add = m_Add And _
                Anim.Start = m_Start And _
                Anim.Type = m_Type Then
                Return True
            Else
                Return False
            End If
        End Function

    End Class
End Namespace
