' Extends a partial panel class with a settings key whose changes are announced through a custom
' TagChanged event, and with a string-typed Tag that hides the base Tag. Event handlers are kept
' by hand in an ArrayList that the event's add, remove and raise blocks share. The constructor
' runs designer setup and then turns on double buffering.
Imports System.Drawing.Drawing2D

<Serializable()> Partial Public Class CustomPanel
#Region "Designer: Variables and Methods"

#Region "debug Vari - Meta"
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "CustomPanel"
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""
#End Region

    Private m_SettKey As String = ""
    Public Property SettKey() As String
        Get
            Return m_SettKey
        End Get
        Set(ByVal value As String)
            ' VB string comparison treats Nothing and "" as equal, so switching between them
            ' raises no event.
            If m_SettKey <> value Then
                ' Handlers run before the field is updated, so reading SettKey inside a handler
                ' still gives the old key; the new one comes as the argument.
                RaiseEvent TagChanged(Me, value)
                m_SettKey = value
            End If
        End Set
    End Property

    Public Shadows Property Tag() As String
        Get
            Return CStr(MyBase.Tag)
        End Get
        Set(ByVal value As String)
            If MyBase.Tag <> value Then
                MyBase.Tag = value
            End If
        End Set
    End Property

    Public Custom Event TagChanged As TagChange
        AddHandler(ByVal value As TagChange)
            ' Adding the same delegate twice stores it twice, and it then runs twice per raise.
            eventshandlers.Add(value)
        End AddHandler
        RemoveHandler(ByVal value As TagChange)
            ' ArrayList.Remove drops only the first matching entry.
            eventshandlers.Remove(value)
        End RemoveHandler
        RaiseEvent(ByVal myself As Object, ByVal Tag As String)
            For Each handler As TagChange In eventshandlers
                ' Handlers always get Me as sender, whatever object was passed as myself.
                handler.Invoke(Me, Tag)
            Next
        End RaiseEvent
    End Event


    Private context As BufferedGraphicsContext
    Private grafx As BufferedGraphics

    Private timer1 As System.Windows.Forms.Timer
    Private count As Byte

    Private eventshandlers As New ArrayList


#End Region

    Public Sub New()
        MyBase.New()

        ' Diese Mehode ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        Me.debugClassName = "CustomPanel"

        Me.DoubleBuffered = True
        ' Hinzufügen von Initialisierungen nach dem Aufruf von InitializeComponent()

    End Sub

    Public Delegate Sub TagChange(ByVal myself As Object, ByVal Tag As String)

End Class
