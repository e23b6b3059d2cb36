' Collects error, info, warning and debug messages on four stacks and notifies listeners through
' custom events backed by handler lists. Each Add method pushes the message and then raises the
' matching event. Warnings and debug messages are dropped unless Main's ShowWarnings or
' DebugEnabled is set, and the events check the same flags again. Reading messages back through
' toArray or toStr empties the stack passed in. The handler lists are not serialized and are
' rebuilt after deserialization, so listeners must subscribe again.
Imports System.ComponentModel
Imports System.Runtime.Serialization

Namespace Support
<Serializable()>
Public Class Messages

    <EditorBrowsable(EditorBrowsableState.Never)>
    Private m_Errors As New Stack()
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private m_Infos As New Stack()
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private m_Warnings As New Stack()
    <EditorBrowsable(EditorBrowsableState.Never)>
    Private m_Debug As New Stack()

    <EditorBrowsable(EditorBrowsableState.Never), NonSerialized()>
    Dim erreventshandlers As New ArrayList()
    <EditorBrowsable(EditorBrowsableState.Never), NonSerialized()>
    Dim infoeventshandlers As New ArrayList()
    <EditorBrowsable(EditorBrowsableState.Never), NonSerialized()>
    Dim warneventshandlers As New ArrayList()
    <EditorBrowsable(EditorBrowsableState.Never), NonSerialized()>
    Dim debugeventshandlers As New ArrayList()

    Public Delegate Sub ErrorMessage(ByVal sMsg As String)
    Public Delegate Sub InfoMessage(ByVal sMsg As String)
    Public Delegate Sub WarnMessage(ByVal sMsg As String)
    Public Delegate Sub DebugMessage(ByVal sMsg As String)

    Public Custom Event ErrorMessageAdded As ErrorMessage
        AddHandler(ByVal value As ErrorMessage)
            erreventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As ErrorMessage)
            ' ArrayList.Remove drops only the first equal delegate, so a handler added twice needs
            ' two removals.
            erreventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal sMsg As String)
            ' Handlers run in subscription order on the calling thread. A handler that adds or
            ' removes a handler of this event while it runs makes the enumeration throw.
            For Each erreventshandler As ErrorMessage In erreventshandlers
                erreventshandler(sMsg)
            Next
        End RaiseEvent
    End Event

    Public Custom Event InfoMessageAdded As InfoMessage
        AddHandler(ByVal value As InfoMessage)
            infoeventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As InfoMessage)
            infoeventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal sMsg As String)
            For Each infoeventshandler As InfoMessage In infoeventshandlers
                infoeventshandler(sMsg)
            Next
        End RaiseEvent
    End Event

    Public Custom Event WarnMessageAdded As WarnMessage
        AddHandler(ByVal value As WarnMessage)
            warneventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As WarnMessage)
            warneventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal sMsg As String)
            ' While ShowWarnings is off, listeners hear nothing, even though their handlers stay
            ' registered.
            If ShowWarnings Then
                For Each warneventshandler As WarnMessage In warneventshandlers
                    warneventshandler(sMsg)
                Next
            End If
        End RaiseEvent
    End Event

    Public Custom Event DebugMessageAdded As DebugMessage
        AddHandler(ByVal value As DebugMessage)
            debugeventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As DebugMessage)
            debugeventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal sMsg As String)
            If DebugEnabled Then
                For Each debugeventshandler As DebugMessage In debugeventshandlers
                    debugeventshandler(sMsg)
                Next
            End If
        End RaiseEvent
    End Event

    Public Sub New()
        ClearAll()
    End Sub

    <OnDeserialized()>
    Private Sub OnDeserializedMessages(ByVal context As StreamingContext)
        ' Non-serialized fields come back as Nothing and deserialization skips field initializers,
        ' so the lists are rebuilt here before any handler can be added.
        erreventshandlers = New ArrayList()
        infoeventshandlers = New ArrayList()
        warneventshandlers = New ArrayList()
        debugeventshandlers = New ArrayList()
    End Sub
    Public ReadOnly Property Errors() As Stack
        Get
            ' Returns the live stack, so passing it to toArray or toStr empties it.
            Return Me.m_Errors
        End Get
    End Property
    Public ReadOnly Property Warnings() As Stack
        Get
            Return Me.m_Warnings
        End Get
    End Property
    Public ReadOnly Property Infos() As Stack
        Get
            Return Me.m_Infos
        End Get
    End Property
    Public ReadOnly Property Debug() As Stack
        Get
            Return Me.m_Debug
        End Get
    End Property

    Public Sub ClearAll()
        m_Errors.Clear()
        m_Infos.Clear()
        m_Warnings.Clear()
        m_Debug.Clear()
    End Sub

    Public Sub AddError(ByVal msg As String)
        ' Errors are always kept and announced, whatever the flags say.
        m_Errors.Push(msg)
        RaiseEvent ErrorMessageAdded(msg)
    End Sub

    Public Sub AddInfo(ByVal msg As String)
        m_Infos.Push(msg)
        RaiseEvent InfoMessageAdded(msg)
    End Sub

    Public Sub AddWarning(ByVal msg As String)
        ' When ShowWarnings is off, the message is neither stored nor raised, so it is lost for
        ' good.
        If ShowWarnings Then
            m_Warnings.Push(msg)
            RaiseEvent WarnMessageAdded(msg)
        End If
    End Sub

    Public Sub AddDebug(ByVal msg As String)
        If DebugEnabled Then
            m_Debug.Push(msg)
            RaiseEvent DebugMessageAdded(msg)
        End If
    End Sub

    Public Function toArray(ByVal myStack As Stack,
                   Optional ByVal bReverse As Boolean = False) _
                                               As ArrayList
        ' Pops every entry, so the stack ends empty and the list runs newest first; bReverse gives
        ' oldest first. After AddError("a") and AddError("b"), toArray(Errors) gives {b, a}, while
        ' reversing gives {a, b}.
        Dim myArray As New ArrayList()

        While myStack.Count > 0
            myArray.Add(myStack.Pop)
        End While

        If bReverse Then myArray.Reverse()

        Return myArray

    End Function

    Public Function toStr(ByVal myStack As Stack,
                         Optional ByVal bReverse As Boolean = False) _
                                               As String
        Dim myArray As ArrayList = Me.toArray(myStack, bReverse)

        ' Joins the popped messages one per line, in the order toArray produced.
        Dim myStr As String = Join(myArray.ToArray(), vbNewLine)

        Return myStr

    End Function
End Class
End Namespace
