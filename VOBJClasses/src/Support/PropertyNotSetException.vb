' Defines an exception, visible only inside this assembly, that reports a property left unset
' together with an optional note of acceptable values. Only the four-argument constructor fills
' PropertyName and ValueOptions; the other two leave both as Nothing.
Imports System.ComponentModel

Namespace Support

<EditorBrowsable(EditorBrowsableState.Never)>
<Serializable()>
Friend Class PropertyNotSetException
    Inherits ApplicationException
    <EditorBrowsable(EditorBrowsableState.Never)>
    Dim m_PropertyName As String
    <EditorBrowsable(EditorBrowsableState.Never)>
    Dim m_ValueOptions As String
    Public Sub New(ByVal Message As String)
        MyBase.New(Message)
    End Sub

    Public Sub New(ByVal Message As String, ByVal Inner As Exception)
        MyBase.New(Message, Inner)
    End Sub

    Public Sub New(ByVal Message As String, ByVal Inner As Exception, ByVal PropertyName As String, Optional ValueOptions As String = "")
        MyBase.New(Message, Inner)
        m_PropertyName = PropertyName
        m_ValueOptions = ValueOptions
    End Sub

    Public ReadOnly Property PropertyName() As String
        Get
            Return m_PropertyName
        End Get
    End Property
    Public ReadOnly Property ValueOptions() As String
        Get
            Return m_ValueOptions
        End Get
    End Property
End Class
End Namespace
