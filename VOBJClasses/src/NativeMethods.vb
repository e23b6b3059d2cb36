' Declares a Win32 message record and a PeekMessage import so managed code can look at the
' thread's message queue without waiting for a message.
Imports System.Runtime.InteropServices
Imports System.Security

<Serializable()> Public Class NativeMethods

' Win32 structures and functions used by Application.Idle

    <StructLayout(LayoutKind.Sequential)> Public Structure Message
        Public hWnd As IntPtr
        Public msg As UInt32
        Public wParam As IntPtr
        Public lParam As IntPtr
        Public time As UInt32
        Public p As Point
    End Structure

    <SuppressUnmanagedCodeSecurity()> _
    <DllImport("User32.dll", CharSet:=CharSet.Auto)> _
    Public Shared Function PeekMessage(ByRef msg As Message, ByVal hWnd As IntPtr, _
        ByVal messageFilterMin As UInt32, ByVal messageFilterMax As UInt32, ByVal flags As UInt32) _
        As Boolean
    End Function

End Class
