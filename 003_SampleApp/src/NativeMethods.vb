Imports System.Runtime.InteropServices
Imports System.Security

<Serializable()> _
Public Class NativeMethods

    ''' <summary>
    ''' Flags 0 leaves any found message in the queue, so this call only looks and never removes.
    ''' </summary>
    <DllImport("User32.dll", EntryPoint:="PeekMessage", CharSet:=CharSet.Auto), SuppressUnmanagedCodeSecurity()> _
    Public Shared Function PeekMessage(ByRef msg As Message, ByVal hWnd As IntPtr, ByVal messageFilterMin As UInteger, ByVal messageFilterMax As UInteger, ByVal flags As UInteger) As Boolean
    End Function

    ''' <summary>
    ''' Field order and types follow the Win32 MSG layout, because PeekMessage writes straight into
    ''' this structure.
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
