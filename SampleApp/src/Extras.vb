Imports System.IO
Imports System.Net
Imports Microsoft.Win32

''' <summary>
''' Help > Updates and Extras, and the program-wide switches of the Options menu. The update
''' address is the folder URL held in the setting UpdateURL (default http://127.0.0.1:8765/). That
''' folder serves version.txt, made of key=value lines: version (the newest program version), file
''' (the update file's name in the same folder) and, optionally, fullinstall (a full download
''' address). Other lines, such as # comments, are skipped.
''' </summary>
Public Module Extras
    Public bAutoCheckForUpdates As Boolean = False
    Public sFullInstallDownloadURL As String = ""
    ' Mirror the Show Warnings and Debug Mode menu items; Menu.SetWarningMode/SetDebugMode set them.
    Public WarningsOn As Boolean = False
    Public DebugOn As Boolean = False
    ' Set by CheckForProgramUpdates from the version file; DownloadUpdate fetches it.
    Private m_UpdateFile As String = ""

    Private Function UpdateFolderUri() As Uri
        Return New Uri(CStr(ReadVariousSet("UpdateURL", "http://127.0.0.1:8765/")))
    End Function

    ''' <summary>
    ''' The program's assembly version, for example 1.0.0.0.
    ''' </summary>
    Public Function VersionNumber() As String
        Return My.Application.Info.Version.ToString
    End Function

    ''' <summary>
    ''' Reads version.txt from the update folder: 1 when it names a newer version than this
    ''' program's, 0 when the same or older, -1 when it cannot be read or names no version.
    ''' </summary>
    Public Function CheckForProgramUpdates() As Integer
        Dim newest As Version = Nothing
        Try
            Using wc As New WebClient
                For Each sLine As String In Split(wc.DownloadString(New Uri(UpdateFolderUri, "version.txt")), vbLf)
                    Dim kv() As String = Split(Trim(Replace(sLine, vbCr, "")), "=", 2)
                    If UBound(kv) = 1 Then
                        Select Case LCase(Trim(kv(0)))
                            Case "version"
                                newest = New Version(Trim(kv(1)))
                            Case "file"
                                m_UpdateFile = Trim(kv(1))
                            Case "fullinstall"
                                sFullInstallDownloadURL = Trim(kv(1))
                                SaveVariousSet("FullInstallDownloadURL", sFullInstallDownloadURL)
                        End Select
                    End If
                Next
            End Using
        Catch ex As Exception
            sysMessages.AddDebug("Update check failed: " & ex.Message)
            Return -1
        End Try
        If newest Is Nothing Then Return -1
        If newest > New Version(VersionNumber) Then Return 1
        Return 0
    End Function

    ''' <summary>
    ''' Downloads the update file named by the last CheckForProgramUpdates into the program's
    ''' folder. Returns 1 when done, -1 on failure.
    ''' </summary>
    Public Function DownloadUpdate() As Integer
        If m_UpdateFile = "" Then Return -1
        Dim sTarget As String = Path.Combine(My.Application.Info.DirectoryPath, Path.GetFileName(m_UpdateFile))
        Try
            Using wc As New WebClient
                wc.DownloadFile(New Uri(UpdateFolderUri, m_UpdateFile), sTarget)
            End Using
        Catch ex As Exception
            sysMessages.AddError("Update download failed: " & ex.Message)
            Return -1
        End Try
        sysMessages.AddInfo("Update downloaded to [i]" & sTarget & "[/i]")
        Return 1
    End Function

    ''' <summary>
    ''' Registers this program as the opener of .vobj files for the current user
    ''' (HKCU\Software\Classes\.vobj -> VOBJTool.vobj -> shell\open\command).
    ''' </summary>
    Public Sub RegisterVOBJViewer()
        Try
            Using k As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\.vobj")
                k.SetValue("", "VOBJTool.vobj")
            End Using
            Using k As RegistryKey = Registry.CurrentUser.CreateSubKey("Software\Classes\VOBJTool.vobj")
                k.SetValue("", "3D Vector Object")
                Using c As RegistryKey = k.CreateSubKey("shell\open\command")
                    c.SetValue("", """" & Application.ExecutablePath & """ ""%1""")
                End Using
            End Using
            sysMessages.AddInfo("Registered [i]" & Application.ExecutablePath & "[/i] for .vobj files")
        Catch ex As Exception
            sysMessages.AddError("Unable to register the VOBJ viewer: " & ex.Message)
        End Try
    End Sub
End Module
