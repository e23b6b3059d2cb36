' Defines the Z-axis animation, made from values, from an AnimZ definition line or from a vertex,
' and serialised back to such a line. The AddAnimZUsage call made by the vertex constructor is
' paired with RemoveAnimZUsage in Destroy.
Imports VOBJClasses.Support

Namespace Objects
<Serializable()>Public Class AnimZ
    Inherits VOBJClasses.Base.Anim

    Public Sub New(Optional ByVal ID As Integer = 0, Optional ByVal Size As Double = 0, Optional ByVal Add As Double = 0, Optional ByVal Start As Double = 0, Optional ByVal Type As Integer = 0, Optional ByVal Comment As String = "")
        MyBase.New(ID, Size, Add, Start, Type, Comment)
    End Sub

    ''' <summary>
    ''' Fields 0 to 4, split on commas, supply ID, Size, Add, Start and Type in that order. A
    ''' negative ID falls back to 0, as does a Type outside 0 to 2.
    ''' </summary>
    Public Sub New(ByVal str As String, Optional ByVal sep As String = ",", Optional ByVal keyw As String = "AnimZ")
        MyBase.New(0)
        Comment = StringFn.ParseComment(str, ";")
        str = StringFn.StrInputPrep(str, keyw, sep, ";")
        ID = StringFn.MakeDArray(str, ",")(0)
        If ID < 0 Then ID = 0
        Size = StringFn.MakeDArray(str, ",")(1)
        Add = StringFn.MakeDArray(str, ",")(2)
        Start = StringFn.MakeDArray(str, ",")(3)
        Type = StringFn.MakeDArray(str, ",")(4)
        If Type < 0 Or Type > 2 Then Type = 0
    End Sub

    Public Sub New(ByVal ID As Integer, ByRef Point As VVertex, ByVal Size As Double, ByVal Add As Double, ByVal Start As Double, ByVal Type As Integer, Optional ByVal Comment As String = "")
        MyBase.New(ID, Point, Size, Add, Start, Type, Comment)
        Point.AddAnimZUsage()
    End Sub


    ''' <summary>
    ''' The first value written is Point.ID, the vertex's ID, rather than this object's ID. Vertex
    ''' 7, Size 10, Add 2, Start 0, Type 1 and comment "sway" give "AnimZ 7,10,2,0,1; sway", and ";
    ''' sway" is left off under NoComments or with no comment.
    ''' </summary>
    Public ReadOnly Property VOBJAnimDef(Optional ByVal NoComments As Boolean = False) As String
        Get
            If Comment <> "" And Not NoComments Then
                VOBJAnimDef = "AnimZ " & Point.ID & "," & Size & "," & Add & "," & Start & "," & Type & "; " & Comment
            Else
                VOBJAnimDef = "AnimZ " & Point.ID & "," & Size & "," & Add & "," & Start & "," & Type
            End If
        End Get
    End Property

    Public Sub Destroy()
        Point.RemoveAnimZUsage()
    End Sub


End Class
End Namespace
