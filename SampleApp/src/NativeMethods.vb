Imports System.Runtime.InteropServices
Imports System.Security

<Serializable()> _
Public Class NativeMethods

    ''' <summary>
    ''' Answers "is a message waiting?" without User32, which Mono lacks, and never touches the
    ''' queue or msg. Mono raises Application.Idle again each time the queue has run empty, so the
    ''' answers alternate: "no" to the first look of an idle pass and "yes" to the next. A render
    ''' loop thus draws one frame per idle pass and then lets the window handle its messages.
    ''' </summary>
    Public Shared Function PeekMessage(ByRef msg As Message, ByVal hWnd As IntPtr, ByVal messageFilterMin As UInteger, ByVal messageFilterMax As UInteger, ByVal flags As UInteger) As Boolean
        m_Looked = Not m_Looked
        Return Not m_Looked
    End Function
    Private Shared m_Looked As Boolean

    ''' <summary>
    ''' Field order and types follow the Win32 MSG layout.
    ''' </summary>
    <Serializable()> _
    Public Structure Message
        Public hWnd As IntPtr
        Public msg As UInteger
        Public wParam As IntPtr
        Public lParam As IntPtr
        Public time As UInteger
        Public p As System.Drawing.Point
    End Structure

End Class
