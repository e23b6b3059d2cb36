' Defines the Y-axis animation, created from values, from an AnimY definition line or from a
' vertex, and written back out in that line form. The vertex constructor registers with
' AddAnimYUsage, which Destroy undoes through RemoveAnimYUsage.
Imports VOBJClasses.Support

Namespace Objects
<Serializable()>Public Class AnimY
    Inherits VOBJClasses.Base.Anim

    Public Sub New(Optional ByVal ID As Integer = 0, Optional ByVal Size As Double = 0, Optional ByVal Add As Double = 0, Optional ByVal Start As Double = 0, Optional ByVal Type As Integer = 0, Optional ByVal Comment As String = "")
        MyBase.New(ID, Size, Add, Start, Type, Comment)
    End Sub

    ''' <summary>
    ''' Reads ID, Size, Add, Start and Type from comma-separated fields 0 to 4, matching what
    ''' VOBJAnimDef produces. A negative ID is clamped to 0, and a Type outside 0 to 2 is reset to
    ''' 0.
    ''' </summary>
    Public Sub New(ByVal str As String, Optional ByVal sep As String = ",", Optional ByVal keyw As String = "AnimY")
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
        Point.AddAnimYUsage()
    End Sub


    ''' <summary>
    ''' For ID 4, Size 5, Add 0, Start 0, Type 2 and comment "bob", the result is "AnimY 4,5,0,0,2;
    ''' bob". The comment and its "; " are omitted when NoComments is set or the comment is empty.
    ''' </summary>
    Public ReadOnly Property VOBJAnimDef(Optional ByVal NoComments As Boolean = False) As String
        Get
            If Comment <> "" And Not NoComments Then
                VOBJAnimDef = "AnimY " & ID & "," & Size & "," & Add & "," & Start & "," & Type & "; " & Comment
            Else
                VOBJAnimDef = "AnimY " & ID & "," & Size & "," & Add & "," & Start & "," & Type
            End If
        End Get
    End Property

    Public Sub Destroy()
        Point.RemoveAnimYUsage()
    End Sub

End Class
End Namespace
