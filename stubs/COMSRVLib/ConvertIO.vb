' Stand-in for COMSRVLib, the COM server (ConvertIO) of Okino PolyTrans, an external 3D converter
' program that cannot be had on this platform. Written for this project from its callers,
' SampleApp/src/OkinoSupport.vb and OkinoConvImpExp.vb, and holding only the members they call.
' It is a plain host: it lists one importer and one exporter, both Wavefront OBJ (with the GUIDs
' the callers use for OBJ), and "converts" a Wavefront OBJ by copying the file to where the caller
' expects the output. The arrays it hands back have the layouts of the caller's OkinoConv_* classes.

Namespace COMSRVLib

    Public Class ConvertIO

        ' The GUIDs the callers use for the Wavefront OBJ converters (OkinoSupport.vb).
        Private Const ObjImporterGuid As String = "{B38F3C58-FDA7-4930-8F2E-F1612B01DC8B}"
        Private Const ObjExporterGuid As String = "{C0E402F6-6796-4284-A8FC-FCCFBEE6EF84}"
        Private Const ObjExtension As String = "obj"

        ''' <summary>The model that Import3DModel loaded; Export3DModel writes it out.</summary>
        Private m_SceneFile As String

        Public ReadOnly Property NumImportConverters As Integer
            Get
                Return 1
            End Get
        End Property

        Public ReadOnly Property NumExportConverters As Integer
            Get
                Return 1
            End Get
        End Property

        ''' <summary>
        ''' Importer info, 12 elements: Description, SimpleName, MenuName, FileOpenFilter,
        ''' FileExtensions, Guid, DLLPath, PluginDir, APIVersion, hasOptionsDialog, hasAboutDialog,
        ''' showFileSelector.
        ''' </summary>
        Public Function SpecificImportConverterInfo(ByVal index As Integer, ByVal infoVersion As Integer) As Object()
            If index <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(index))
            Return New Object() {"Wavefront OBJ geometry importer (stand-in)", "Wavefront OBJ", "Wavefront OBJ",
                                 "Wavefront OBJ (*.obj)|*.obj", "*.obj", ObjImporterGuid, "", "", 1, False, False, 0}
        End Function

        ''' <summary>
        ''' Exporter info, 17 elements: Description, SimpleName, MenuName, FileOpenFilter,
        ''' MenuDescription, FileExtensions, HelpFile, Guid, DLLPath, PluginDir, MenuID, AboutMenuID,
        ''' InternalExporterID, APIVersion, hasOptionsDialog, hasAboutDialog, showFileSelector.
        ''' </summary>
        Public Function SpecificExportConverterInfo(ByVal index As Integer, ByVal infoVersion As Integer) As Object()
            If index <> 0 Then Throw New ArgumentOutOfRangeException(NameOf(index))
            Return New Object() {"Wavefront OBJ geometry exporter (stand-in)", "Wavefront OBJ", "Wavefront OBJ",
                                 "Wavefront OBJ (*.obj)|*.obj", "Wavefront OBJ", "*.obj", "", ObjExporterGuid, "", "",
                                 0, 0, 0, 1, False, False, 0}
        End Function

        ''' <summary>
        ''' Finds the importer for a file. Input (6 elements): FileName, ParentWindowHandle,
        ''' ExecuteImportConverter, MatchByFileExtension, ShowDialogBox, AskForFormat. Result
        ''' (4 elements): HeaderVerified, ExtensionVerified, isNuGrafBDF, ConverterGuid ("" when no
        ''' importer takes the file). With ExecuteImportConverter set, the file is also imported.
        ''' </summary>
        Public Function Autodetect3DFileFormatImportConverter(ByVal infoVersion As Integer, ByVal input As Object()) As Object()
            Dim fileName As String = CStr(input(0))
            Dim header As Boolean = IsObjFile(fileName)
            Dim extension As Boolean = HasObjExtension(fileName)
            Dim matchByExtension As Boolean = input.Length > 3 AndAlso CInt(input(3)) <> 0
            Dim guid As String = ""
            If header AndAlso (extension OrElse Not matchByExtension) Then
                guid = ObjImporterGuid
                If input.Length > 2 AndAlso CInt(input(2)) <> 0 Then m_SceneFile = Path.GetFullPath(fileName)
            End If
            Return New Object() {If(header, 1, 0), If(extension, 1, 0), 0, guid}
        End Function

        ''' <summary>
        ''' Checks one importer against a file. Result: element 0 HeaderVerified and element 1
        ''' ExtensionVerified (1 or 0), then isNuGrafBDF.
        ''' </summary>
        Public Function VerifyIfCorrectImportConverterForSpecifiedFilename(ByVal fileName As String, ByVal converterGuid As String, ByVal flags As Integer) As Object()
            If Not IsGuid(converterGuid, ObjImporterGuid) Then Return New Object() {0, 0, 0}
            Return New Object() {If(IsObjFile(fileName), 1, 0), If(HasObjExtension(fileName), 1, 0), 0}
        End Function

        ''' <summary>Loads a model with the given importer. Returns 1 on success, else 0.</summary>
        Public Function Import3DModel(ByVal fileName As String, ByVal importerGuid As String, ByVal flags As Integer, ByVal options As Object()) As Integer
            m_SceneFile = Nothing
            If IsGuid(importerGuid, ObjImporterGuid) AndAlso IsObjFile(fileName) Then
                m_SceneFile = Path.GetFullPath(fileName)
                Return 1
            End If
            Return 0
        End Function

        ''' <summary>
        ''' Writes the loaded model to fileName with the given exporter: the OBJ is copied there.
        ''' Returns 1 on success, else 0.
        ''' </summary>
        Public Function Export3DModel(ByVal fileName As String, ByVal exporterGuid As String, ByVal flags As Integer, ByVal options As Object()) As Integer
            If m_SceneFile Is Nothing OrElse Not IsGuid(exporterGuid, ObjExporterGuid) Then Return 0
            Return If(CopyModel(m_SceneFile, fileName), 1, 0)
        End Function

        ''' <summary>
        ''' Converts one file. Input (17 elements): FileName, OutputDirectory, ImporterGuid
        ''' ("" finds it), ExporterGuid, then flags that this stand-in does not use. The output is
        ''' OutputDirectory\&lt;input base name&gt;.obj. Result: Success (1 or 0), Guid (the exporter's).
        ''' The render options are not used.
        ''' </summary>
        Public Function Submit3DModelForBatchConversion(ByVal infoVersion As Integer, ByVal input As Object(), ByVal renderOptions As Object()) As Object()
            Dim fileName As String = CStr(input(0))
            Dim outputDirectory As String = CStr(input(1))
            Dim importerGuid As String = CStr(input(2))
            Dim exporterGuid As String = CStr(input(3))
            Dim ok As Boolean = False
            Try
                If importerGuid = "" Then importerGuid = ObjImporterGuid
                If IsGuid(importerGuid, ObjImporterGuid) AndAlso IsGuid(exporterGuid, ObjExporterGuid) AndAlso IsObjFile(fileName) Then
                    If String.IsNullOrEmpty(outputDirectory) Then outputDirectory = Path.GetDirectoryName(Path.GetFullPath(fileName))
                    Dim target As String = Path.Combine(outputDirectory, Path.GetFileNameWithoutExtension(fileName) & "." & ObjExtension)
                    ok = CopyModel(fileName, target)
                End If
            Catch ex As IOException
                ok = False
            Catch ex As UnauthorizedAccessException
                ok = False
            End Try
            Return New Object() {If(ok, 1, 0), exporterGuid}
        End Function

#Region "Helpers"
        Private Shared Function IsGuid(ByVal given As String, ByVal expected As String) As Boolean
            Return String.Equals(If(given, "").Trim(), expected, StringComparison.OrdinalIgnoreCase)
        End Function

        Private Shared Function HasObjExtension(ByVal fileName As String) As Boolean
            Return String.Equals(Path.GetExtension(If(fileName, "")), "." & ObjExtension, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' True for a readable text file with a Wavefront vertex or face statement ("v ", "f ") in
        ''' its first lines.
        ''' </summary>
        Private Shared Function IsObjFile(ByVal fileName As String) As Boolean
            If String.IsNullOrEmpty(fileName) OrElse Not File.Exists(fileName) Then Return False
            Try
                Using reader As New StreamReader(fileName)
                    For i As Integer = 1 To 5000
                        Dim line As String = reader.ReadLine()
                        If line Is Nothing Then Exit For
                        If line.IndexOf(ChrW(0)) >= 0 Then Return False
                        line = line.TrimStart()
                        If line.StartsWith("v ", StringComparison.Ordinal) OrElse line.StartsWith("v" & vbTab, StringComparison.Ordinal) OrElse
                           line.StartsWith("f ", StringComparison.Ordinal) OrElse line.StartsWith("f" & vbTab, StringComparison.Ordinal) Then
                            Return True
                        End If
                    Next
                End Using
            Catch ex As IOException
                Return False
            Catch ex As UnauthorizedAccessException
                Return False
            End Try
            Return False
        End Function

        Private Shared Function CopyModel(ByVal source As String, ByVal target As String) As Boolean
            Try
                Dim src As String = Path.GetFullPath(source)
                Dim dst As String = Path.GetFullPath(target)
                If Not File.Exists(src) Then Return False
                If Not String.Equals(src, dst, StringComparison.Ordinal) Then
                    Dim dir As String = Path.GetDirectoryName(dst)
                    If Not String.IsNullOrEmpty(dir) Then Directory.CreateDirectory(dir)
                    File.Copy(src, dst, True)
                End If
                Return True
            Catch ex As IOException
                Return False
            Catch ex As UnauthorizedAccessException
                Return False
            End Try
        End Function
#End Region

    End Class

End Namespace
