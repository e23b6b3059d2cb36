Partial Public Module Main
    ''' <summary>
    ''' Files of the tool that uses this library, all beside the running program: the message logs
    ''' that are appended when a message pane grows too long, and the HTML help file.
    ''' </summary>
    Public Class VOBJTOOL_PATHS
        Public Shared InfoLogPath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VOBJTool_Info.log")
        Public Shared WarnLogPath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VOBJTool_Warnings.log")
        Public Shared DebugLogPath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VOBJTool_Debug.log")
        Public Shared HelpFilePath As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "VOBJLibHelp.chm")
    End Class
End Module
