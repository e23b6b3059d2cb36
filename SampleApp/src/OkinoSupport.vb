' Converts foreign 3D files to and from the application's own model through an intermediate OBJ
' file, using a COMSRVLib.ConvertIO COM server. InitOkinoConverters must run first: it creates the
' shared server object, sets hasOkino and fills the importer and exporter lists that later lookups
' search. On import, DetermineOkinoImporter picks an importer GUID, and OkinoImport has the server
' load the file and write OBJ into a temp folder, which is then passed to LoadFile. On export,
' OkinoExport writes OBJ to the same temp folder and submits it for batch conversion with an
' exporter chosen by extension. The classes at the end wrap the fixed-size Object arrays the
' server reads and returns, giving each slot a named property.
Imports VOBJClasses

Public Module OkinoSupport
#Region "Variales"
    ''' <summary>
    ''' Held as Object and cast to COMSRVLib.ConvertIO at each use. It stays Nothing until
    ''' InitOkinoConverters creates the server, so every use is guarded by hasOkino.
    ''' </summary>
    Public OkinoConv As Object
    ''' <summary>
    ''' Filled by InitOkinoConverters. DetermineOkinoImporter searches it by normalised extension,
    ''' and OkinoImport looks up a converter's display name by GUID.
    ''' </summary>
    Public OkinoImporters As New OkinoConvImpExporters
    ''' <summary>
    ''' Filled by InitOkinoConverters. OkinoExport takes the first entry GetByExt returns for the
    ''' requested extension and later looks up its display name by GUID.
    ''' </summary>
    Public OkinoExporters As New OkinoConvImpExporters
    ''' <summary>
    ''' Set to True as soon as the server object exists and before any converter is listed, so it
    ''' can be True even when both converter lists stay empty. Every conversion path checks it
    ''' before touching OkinoConv.
    ''' </summary>
    Public hasOkino As Boolean = False
#End Region

#Region "Methods"
    ''' <summary>
    ''' Creates the server and lists every import and export converter it reports. Exceptions are
    ''' caught at three levels. If the server cannot be created, hasOkino stays False. If the counts
    ''' cannot be read, no converter is listed. If one converter's info call fails, only that
    ''' converter is skipped, so the index stored in OkinoConvImpExp is the server's index, not its
    ''' position in the list.
    ''' </summary>
    Public Sub InitOkinoConverters()
        Try
            'Instantiate the "ConvertIO" polytrans server.
            OkinoConv = New COMSRVLib.ConvertIO

            ' hasOkino is set here, inside the With on the cast object, so it records only that
            ' creation and casting succeeded.
            With CType(OkinoConv, COMSRVLib.ConvertIO)
                hasOkino = True
                Dim numin, numout, i As Integer
                Try
                    numin = .NumImportConverters
                    numout = .NumExportConverters
                    ' One wrapper instance is reused for every converter. Assigning Items replaces
                    ' its whole backing array with the array the server returns, so the properties
                    ' read that converter's slots and nothing carries over from the previous one.
                    Dim tmpimp As New OkinoConv_InputConvInfoResults
                    Dim tmpexp As New OkinoConv_ExportConvInfoResults
                    Dim itmp As OkinoConvImpExp

                    For i = 0 To numin - 1
                        Try
                            ' Per the OkinoConv_InputConvInfoResults layout, MenuName is slot 2,
                            ' FileExtensions slot 4, Guid slot 5, DLLPath slot 6 and
                            ' hasOptionsDialog slot 9. A shorter returned array throws on access
                            ' and only that converter is skipped.
                            tmpimp.Items = .SpecificImportConverterInfo(i, 1)
                            ' CInt of a VB Boolean gives -1 for True and 0 for False, so the
                            ' stored options flag is -1 or 0, not 1 or 0.
                            itmp = New OkinoConvImpExp(i, tmpimp.MenuName, tmpimp.FileExtensions, tmpimp.Guid, tmpimp.DLLPath, CInt(tmpimp.hasOptionsDialog))
                            OkinoImporters.Add(itmp)
                        Catch ex As Exception

                        End Try
                    Next
                    For i = 0 To numout - 1
                        Try
                            ' The export info layout differs from the import one: FileExtensions
                            ' is slot 5, Guid slot 7 and DLLPath slot 8.
                            tmpexp.Items = .SpecificExportConverterInfo(i, 1)
                            ' Exporters take their display name from MenuDescription (slot 4),
                            ' whereas importers use MenuName.
                            itmp = New OkinoConvImpExp(i, tmpexp.MenuDescription, tmpexp.FileExtensions, tmpexp.Guid, tmpexp.DLLPath, CInt(tmpexp.hasOptionsDialog))
                            OkinoExporters.Add(itmp)
                        Catch ex As Exception

                        End Try
                    Next
                Catch ex As Exception

                End Try
            End With
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Get Polytrans Converter For filename
    ''' </summary>
    Public Function DetermineOkinoImporter(ByVal filen As String) As String
        ' Returns "" when the file does not exist, when hasOkino is False, when nothing matches,
        ' or when any server call throws. Otherwise it returns a GUID string. The server's own
        ' autodetection is tried first, and the extension-based fallback runs only when that
        ' yields "".
        Dim strret As String = ""
        If IO.File.Exists(filen) Then
            Try
                If hasOkino = True Then
                    With CType(OkinoConv, COMSRVLib.ConvertIO)
                        ' Only FileName is changed. The other slots keep their constructor
                        ' defaults: ParentWindowHandle 0, ExecuteImportConverter 1,
                        ' MatchByFileExtension 1, ShowDialogBox 0 and AskForFormat 0.
                        Dim toimp As New OkinoConv_AutoImport             'Class containing inputs
                        Dim restmp As New OkinoConv_AutoImportResult      'Class containing results
                        toimp.FileName = filen                            'Populate the input
                        ' The returned array replaces restmp's defaults, and ConverterGuid is read
                        ' from its slot 3. The constructor default "" is what the next test treats
                        ' as no converter found.
                        restmp.Items = .Autodetect3DFileFormatImportConverter(1, toimp.Items)
                        If restmp.ConverterGuid <> "" Then
                            'Okino reported that there is an import converter which can be used.
                            strret = restmp.ConverterGuid
                        Else
                            'We need to verify ourselves. Okino claims to automatically verify, but we appear to get better results by doing it through their API directly.
                            'So when Okino doesn't know and tells us noone can handle this, we will have a go at it ourselves.
                            'Verify the Extension and if one matches and remove otherwise.
                            Dim verifyarray() As Object
                            Dim cimp As New List(Of OkinoConvImpExp)
                            ' Normalises the extension to match the stored lists, for example
                            ' "C:\m\car.fbx" gives ".fbx", then ".FBX", then "FBX". Replace with
                            ' count -1 strips every dot. A file with no extension passes "", and
                            ' the comparison is case-insensitive only through the UCase call.
                            cimp = OkinoImporters.GetByExt(Replace(UCase(IO.Path.GetExtension(filen)), ".", "", 1, -1, CompareMethod.Text))
                            If cimp.Count > 0 Then
                                ' Each candidate with a matching extension is checked by the
                                ' server against the actual file. The outer With already holds the
                                ' same cast, so the inner one only repeats it.
                                For i As Integer = 0 To cimp.Count - 1
                                    With CType(OkinoConv, COMSRVLib.ConvertIO)
                                        ReDim verifyarray(3)
                                        verifyarray(0) = 0
                                        verifyarray(1) = 0
                                        verifyarray(2) = 0
                                        verifyarray(3) = 0
                                        ' The server's returned array replaces the zero-filled
                                        ' one, and only its slots 0 and 1 are tested.
                                        verifyarray = .VerifyIfCorrectImportConverterForSpecifiedFilename(filen, cimp(i).Guid.ToString, 0)
                                        ' When both slots are nonzero, the candidate is accepted
                                        ' and the loop stops. When only slot 0 is nonzero, the
                                        ' candidate is remembered, but the loop continues and
                                        ' later candidates can replace it. With candidates A(1,0),
                                        ' B(0,0), C(1,1), C is returned. With A(1,0), B(1,0), B is
                                        ' returned. With all (0,x), the result stays "".
                                        If verifyarray(0) <> 0 And verifyarray(1) <> 0 Then
                                            'Found one with the correct extension. Go ahead with this.
                                            strret = cimp(i).Guid
                                            Exit For
                                        ElseIf verifyarray(0) <> 0 Then
                                            strret = cimp(i).Guid
                                        End If

                                    End With
                                Next
                            End If
                        End If
                    End With
                End If
            Catch ex As Exception

            End Try
        End If
        Return strret
    End Function

    ''' <summary>
    ''' Convert Using PolyTransConverter
    ''' </summary>
    Public Sub OkinoImport(ByVal filen As String, Optional ByVal dontadd As Boolean = False)
        ' Loads a foreign file in two server steps, import then OBJ export, and then loads the OBJ
        ' through LoadFile. All conversion work depends on DetermineOkinoImporter returning a GUID
        ' first.
        Dim ituuid As String = ""
        Dim exportedext As String = "OBJ"
        Dim matext As String = "MTL"
        Dim objExporterGuid As String
        ' OkinoExport uses the same folder, and both delete it whole before use. Two conversions
        ' must therefore not overlap, and nothing else should be kept there.
        Dim tmpdir = IO.Path.Combine(IO.Path.GetTempPath, "VOBJClassConverterTemp")
        Dim cimname As String = "Wavefront"

        ' Using Polytrans and Wavefront OBJ
        objExporterGuid = "{C0E402F6-6796-4284-A8FC-FCCFBEE6EF84}"
        ' This also covers a missing file and hasOkino being False, because DetermineOkinoImporter
        ' returns "" for both.
        ituuid = DetermineOkinoImporter(filen)
        If ituuid <> "" Then
            sysMessages.AddInfo("Using Oniko Polytrans Importer: [i]" & OkinoImporters.GetByGuid(ituuid).Name & "[/i] via " & cimname & " " & exportedext)

            'Clean up temp directory
            Try
                ' A failed delete is ignored. CreateDirectory then succeeds on the existing
                ' folder, so stale files from an earlier run may remain beside the new output.
                If IO.Directory.Exists(tmpdir) Then
                    IO.Directory.Delete(tmpdir, True)
                End If
            Catch ex As Exception

            End Try
            ' This is outside any Try, so a failure to create the folder propagates to the caller
            ' instead of being reported through sysMessages.
            IO.Directory.CreateDirectory(tmpdir)

            Try
                If hasOkino = True Then
                    With CType(OkinoConv, COMSRVLib.ConvertIO)
                        Dim totc As New OkinoConv_BatchConvertInput
                        totc.FileName = filen
                        totc.OutputDirectory = tmpdir
                        totc.ImporterGuid = ituuid
                        totc.Async = True
                        totc.ExporterGuid = objExporterGuid
                        Dim renderOptions As New OkinoConv_BatchConvertRenderOpt
                        Dim resltc As New OkinoConv_BatchConvertResult
                        ' Four option values are passed unchanged to Import3DModel together with
                        ' the file name and the chosen importer GUID.
                        Dim tmparray(3) As Object
                        tmparray(0) = 1
                        tmparray(1) = 1
                        tmparray(2) = 0
                        tmparray(3) = 0

                        ' The import call loads the file into the server. The following export
                        ' call names no input file, so it relies on this call having completed
                        ' first.
                        .Import3DModel(filen, ituuid, 0, tmparray)
                        ' For example, "C:\m\car.fbx" becomes
                        ' "<temp>\VOBJClassConverterTemp\car.fbx" and then "...\car.OBJ" after
                        ' ChangeExtension.
                        Dim exportfile As String = IO.Path.ChangeExtension(IO.Path.Combine(tmpdir, IO.Path.GetFileName(filen)), exportedext)

                        Dim exportOptions(0) As Object
                        exportOptions(0) = 1
                        ' The OBJ exporter GUID is fixed in objExporterGuid, and its one option
                        ' slot is set to 1.
                        .Export3DModel(exportfile, objExporterGuid, 1, exportOptions)
                        Threading.Thread.Sleep(3000) 'Without this we risk that the Okino Application is ahead of Windows and VOBJ thus causing missing files that are actually being created.
                        ' Success is judged only by the OBJ file existing after the wait. No
                        ' result value from the server is checked.
                        If IO.File.Exists(exportfile) = True Then
                            sysMessages.AddInfo("Intermediate Conversion to " & cimname & " was successful. Starting Import as VOBJ.")
                            ' dontadd is forwarded unchanged from the caller.
                            LoadFile(exportfile, dontadd, True)
                            Try
                                ' Removes the OBJ and its sibling, for example "car.OBJ" and
                                ' "car.MTL". If the first delete throws, the second is skipped.
                                ' Anything else left in the folder is cleared by the next
                                ' conversion.
                                IO.File.Delete(exportfile)
                                ' matext is "MTL" here, and setting it to "" is the way to skip
                                ' the material file deletion.
                                If matext <> "" Then
                                    IO.File.Delete(IO.Path.ChangeExtension(exportfile, matext))
                                End If
                            Catch ex As Exception

                            End Try
                        Else
                            sysMessages.AddError("Import Failed.")
                        End If
                    End With

                End If
            Catch ex As Exception
                ' Any exception from a server call or from LoadFile lands here and is reported
                ' with its message.
                sysMessages.AddError("Import Failed. " & ex.Message)
            End Try
        Else
            sysMessages.AddInfo("Okino PolyTrans is unable to determine input file type or file type is not supported.")
        End If

    End Sub

    ''' <summary>
    ''' Convert To Destination File with PolyTransConverter
    ''' </summary>
    Public Sub OkinoExport(ByVal ext As String, ByVal outfile As String)
        ' Turns the current model into a file of another format: first an OBJ in the temp folder,
        ' then a server batch conversion into the directory of outfile. Nothing happens, and no
        ' message is written, when no exporter matches ext.
        Dim tmpdir As String = IO.Path.Combine(IO.Path.GetTempPath, "VOBJClassConverterTemp")
        ' Only the base name of outfile is used. For example, "D:\out\car.fbx" gives
        ' "<temp>\VOBJClassConverterTemp\car.obj". The final file name inside D:\out is left to
        ' the server and exporter.
        Dim interfile As String = IO.Path.Combine(tmpdir, IO.Path.GetFileNameWithoutExtension(outfile) & ".obj")

        Dim exporterGuid, objImporterGuid As String
        exporterGuid = ""
        ' The input side of the batch conversion is fixed to this OBJ importer GUID, because the
        ' intermediate file is always OBJ.
        objImporterGuid = "{B38F3C58-FDA7-4930-8F2E-F1612B01DC8B}" 'Using Polytrans and Wavefront OBJ
        Try
            ' ext is passed unchanged, unlike DetermineOkinoImporter, which uppercases the
            ' extension and strips dots. Callers must supply it in the form the exporter list
            ' matches.
            Dim exporters As List(Of OkinoConvImpExp) = OkinoExporters.GetByExt(ext)
            If exporters.Count > 0 Then
                ' When several exporters share an extension, the first one returned is used.
                exporterGuid = exporters(0).Guid
            End If
        Catch ex As Exception

        End Try

        If exporterGuid <> "" Then

            Try
                'Export VOBJ as OBJ with OBJ Super Object Export
                If IO.Directory.Exists(tmpdir) = True Then
                    ' Delete, create and the OBJ write share one Try, so a failure in any of them
                    ' silently skips the rest. The existence check below then decides whether
                    ' conversion proceeds.
                    IO.Directory.Delete(tmpdir, True)
                End If
                IO.Directory.CreateDirectory(tmpdir)
                oV.Output(interfile, "obj", VOBJClasses.Enums.OverwriteOptions.Overwrite)
            Catch ex As Exception

            End Try
            ' Conversion runs only if the intermediate OBJ is present in the temp folder.
            If IO.File.Exists(interfile) Then
                'Then use OKINO Polytrans to transform to the requested extension.
                Try
                    If hasOkino = True Then

                        With CType(OkinoConv, COMSRVLib.ConvertIO)
                            ' Slots 0 to 3 carry the input file, output directory and both GUIDs.
                            ' CreateBackup overrides its default of True, MergeIntoSingleObject is
                            ' turned on, and all other slots, including Async, keep their False or
                            ' "" defaults.
                            Dim totc As New OkinoConv_BatchConvertInput
                            totc.FileName = interfile
                            totc.OutputDirectory = IO.Path.GetDirectoryName(outfile)
                            totc.ImporterGuid = objImporterGuid
                            totc.ExporterGuid = exporterGuid
                            totc.CreateBackup = False
                            totc.MergeIntoSingleObject = True
                            ' Passed with its constructor defaults unchanged, as the call requires
                            ' a render options array.
                            Dim renderOptions As New OkinoConv_BatchConvertRenderOpt
                            Dim resltc As New OkinoConv_BatchConvertResult

                            sysMessages.AddInfo("Exporting File to [i]" & OkinoExporters.GetByGuid(exporterGuid).Name & "[/i] Using Okino Polytrans")
                            ' The returned array replaces resltc's defaults, and Success is read
                            ' from its slot 0.
                            resltc.Items = .Submit3DModelForBatchConversion(1, totc.Items, renderOptions.Items)

                            ' Only exactly 1 counts as success. The constructor default of -1, a
                            ' 0, or any other value reports failure.
                            If resltc.Success = 1 Then
                                sysMessages.AddInfo("Export File [b]" & outfile & "[/b] successfully written.")
                            Else
                                sysMessages.AddError("Export of File " & outfile & " failed.")
                            End If

                        End With
                    End If
                Catch ex As Exception
                    ' Exceptions from the cast or from the batch call, including a missing
                    ' exporter name in the lookup above, are reported here.
                    sysMessages.AddError("Export of File " & outfile & " failed. " & ex.Message)
                End Try
            End If
        End If
    End Sub


#End Region

End Module

#Region "Informational"
    'Structures from ConvertIOInterop.vb
    <System.Serializable()> Public Class OkinoConv_AutoImport
        ''' <summary>
        ''' Six slots, 0 to 5. As in every wrapper below, each named property reads or writes one
        ''' fixed slot. Items returns the array reference itself, which is what server calls
        ''' receive. Assigning Items swaps in the server's returned array, so a shorter array makes
        ''' later property reads throw IndexOutOfRangeException. Getters rely on implicit conversion
        ''' from Object.
        ''' </summary>
        Private obj(5) As Object
        Public Property FileName() As String
            Get
                Return obj(0)
            End Get
            Set(ByVal Value As String)
                obj(0) = Value
            End Set
        End Property
        Public Property ParentWindowHandle() As Integer
            Get
                Return obj(1)
            End Get
            Set(ByVal Value As Integer)
                obj(1) = Value
            End Set
        End Property
        Public Property ExecuteImportConverter() As Integer
            Get
                Return obj(2)
            End Get
            Set(ByVal Value As Integer)
                obj(2) = Value
            End Set
        End Property
        Public Property MatchByFileExtension() As Integer
            Get
                Return obj(3)
            End Get
            Set(ByVal Value As Integer)
                obj(3) = Value
            End Set
        End Property
        Public Property ShowDialogBox() As Integer
            Get
                Return obj(4)
            End Get
            Set(ByVal Value As Integer)
                obj(4) = Value
            End Set
        End Property
        Public Property AskForFormat() As Integer
            Get
                Return obj(5)
            End Get
            Set(ByVal Value As Integer)
                obj(5) = Value
            End Set
        End Property
        ''' <summary>
        ''' Direct slot access by index. Any index outside 0 to 5 throws IndexOutOfRangeException.
        ''' </summary>
        Default Public Property Item(ByVal Index As Integer) As Object
            Get
                Item = obj(Index)
            End Get
            Set(ByVal Value As Object)
                obj(Index) = Value
            End Set
        End Property
        Public Property Items() As Object()
            Get
                Items = obj
            End Get
            Set(ByVal Value As Object())
                obj = Value
            End Set
        End Property
        ''' <summary>
        ''' DetermineOkinoImporter changes only FileName, so these values are what the server
        ''' receives for the other five slots.
        ''' </summary>
        Public Sub New()
            obj(0) = ""
            obj(1) = 0
            obj(2) = 1
            obj(3) = 1
            obj(4) = 0
            obj(5) = 0
        End Sub
    End Class
    ''' <summary>
    ''' The named properties are read-only because values arrive only by assigning Items from a
    ''' server result. ConverterGuid "" means no converter, and DetermineOkinoImporter tests for
    ''' exactly that.
    ''' </summary>
    <System.Serializable()> Public Class OkinoConv_AutoImportResult
        Private obj(3) As Object
        Public ReadOnly Property HeaderVerified() As Integer
            Get
                HeaderVerified = obj(0)
            End Get
        End Property
        Public ReadOnly Property ExtensionVerified() As Integer
            Get
                ExtensionVerified = obj(1)
            End Get
        End Property
        Public ReadOnly Property isNuGrafBDF() As Integer
            Get
                isNuGrafBDF = obj(2)
            End Get
        End Property
        Public ReadOnly Property ConverterGuid() As String
            Get
                ConverterGuid = obj(3)
            End Get
        End Property
        Public Property Items() As Object()
            Get
                Items = obj
            End Get
            Set(ByVal Value As Object())
                obj = Value
            End Set
        End Property
        Default Public Property Item(ByVal Index As Integer) As Object
            Get
                Item = obj(Index)
            End Get
            Set(ByVal Value As Object)
                obj(Index) = Value
            End Set
        End Property
        ''' <summary>
        ''' These defaults survive only if Items is never replaced. Once it is, every value comes
        ''' from the server's array.
        ''' </summary>
        Public Sub New()
            obj(0) = 0           'HeaderVerified
            obj(1) = 0           'ExtensionVerified
            obj(2) = 0           'isNuGrafBDF
            obj(3) = ""           'ConverterGuid
        End Sub
    End Class
    <System.Serializable()> Public Class OkinoConv_InputConvInfoResults
        ''' <summary>
        ''' Twelve slots, 0 to 11. InitOkinoConverters reads only MenuName, FileExtensions, Guid,
        ''' DLLPath and hasOptionsDialog.
        ''' </summary>
        Private obj(11) As Object
        Public Property Description() As String
            Get
                Description = obj(0)
            End Get
            Set(ByVal Value As String)
                obj(0) = Value
            End Set
        End Property
        Public Property SimpleName() As String
            Get
                SimpleName = obj(1)
            End Get
            Set(ByVal Value As String)
                obj(1) = Value
            End Set
        End Property
        Public Property MenuName() As String
            Get
                MenuName = obj(2)
            End Get
            Set(ByVal Value As String)
                obj(2) = Value
            End Set
        End Property
        Public Property FileOpenFilter() As String
            Get
                FileOpenFilter = obj(3)
            End Get
            Set(ByVal Value As String)
                obj(3) = Value
            End Set
        End Property
        Public Property FileExtensions() As String
            Get
                FileExtensions = obj(4)
            End Get
            Set(ByVal Value As String)
                obj(4) = Value
            End Set
        End Property
        Public Property Guid() As String
            Get
                Guid = obj(5)
            End Get
            Set(ByVal Value As String)
                obj(5) = Value
            End Set
        End Property
        Public Property DLLPath() As String
            Get
                DLLPath = obj(6)
            End Get
            Set(ByVal Value As String)
                obj(6) = Value
            End Set
        End Property
        Public Property PluginDir() As String
            Get
                PluginDir = obj(7)
            End Get
            Set(ByVal Value As String)
                obj(7) = Value
            End Set
        End Property
        Public Property APIVersion() As Integer
            Get
                APIVersion = obj(8)
            End Get
            Set(ByVal Value As Integer)
                obj(8) = Value
            End Set
        End Property
        ''' <summary>
        ''' Read through implicit conversion from Object, so an integer in the slot maps to True
        ''' when nonzero and False when 0.
        ''' </summary>
        Public Property hasOptionsDialog() As Boolean
            Get
                hasOptionsDialog = obj(9)
            End Get
            Set(ByVal Value As Boolean)
                obj(9) = Value
            End Set
        End Property
        Public Property hasAboutDialog() As Boolean
            Get
                hasAboutDialog = obj(10)
            End Get
            Set(ByVal Value As Boolean)
                obj(10) = Value
            End Set
        End Property
        Public Property showFileSelector() As Integer
            Get
                showFileSelector = obj(11)
            End Get
            Set(ByVal Value As Integer)
                obj(11) = Value
            End Set
        End Property
        Public Property Items() As Object()
            Get
                Items = obj
            End Get
            Set(ByVal Value As Object())
                obj = Value
            End Set
        End Property
        Default Public Property Item(ByVal Index As Integer) As Object
            Get
                Item = obj(Index)
            End Get
            Set(ByVal Value As Object)
                obj(Index) = Value
            End Set
        End Property
        Public Sub New()
            obj(0) = ""           'Description
            obj(1) = ""           'SimpleName
            obj(2) = ""           'MenuName
            obj(3) = ""           'FileOpenFilter 
            obj(4) = ""           'FileExtensions
            obj(5) = ""           'Guid
            obj(6) = ""           'DLLPath
            obj(7) = ""           'PluginDir
            ' APIVersion defaults to 1 while every string slot defaults to "".
            obj(8) = 1           'APIVersion
            obj(9) = False      'hasOptionsDialog
            obj(10) = False     'hasAboutDialog
            obj(11) = 0           'showFileSelector
        End Sub
    End Class
    ''' <summary>
    ''' Seventeen slots, 0 to 16. The extra MenuDescription, HelpFile and menu ID slots shift
    ''' FileExtensions to 5 and Guid to 7 compared with the import layout.
    ''' </summary>
    <System.Serializable()> Public Class OkinoConv_ExportConvInfoResults
        Private obj(16) As Object
        Public Property Description() As String
            Get
                Description = obj(0)
            End Get
            Set(ByVal Value As String)
                obj(0) = Value
            End Set
        End Property
        Public Property SimpleName() As String
            Get
                SimpleName = obj(1)
            End Get
            Set(ByVal Value As String)
                obj(1) = Value
            End Set
        End Property
        Public Property MenuName() As String
            Get
                MenuName = obj(2)
            End Get
            Set(ByVal Value As String)
                obj(2) = Value
            End Set
        End Property
        Public Property FileOpenFilter() As String
            Get
                FileOpenFilter = obj(3)
            End Get
            Set(ByVal Value As String)
                obj(3) = Value
            End Set
        End Property
        Public Property MenuDescription() As String
            Get
                MenuDescription = obj(4)
            End Get
            Set(ByVal Value As String)
                obj(4) = Value
            End Set
        End Property
        Public Property FileExtensions() As String
            Get
                FileExtensions = obj(5)
            End Get
            Set(ByVal Value As String)
                obj(5) = Value
            End Set
        End Property
        Public Property HelpFile() As String
            Get
                HelpFile = obj(6)
            End Get
            Set(ByVal Value As String)
                obj(6) = Value
            End Set
        End Property
        Public Property Guid() As String
            Get
                Guid = obj(7)
            End Get
            Set(ByVal Value As String)
                obj(7) = Value
            End Set
        End Property
        Public Property DLLPath() As String
            Get
                DLLPath = obj(8)
            End Get
            Set(ByVal Value As String)
                obj(8) = Value
            End Set
        End Property
        Public Property PluginDir() As String
            Get
                PluginDir = obj(9)
            End Get
            Set(ByVal Value As String)
                obj(9) = Value
            End Set
        End Property
        Public Property MenuID() As Integer
            Get
                MenuID = obj(10)
            End Get
            Set(ByVal Value As Integer)
                obj(10) = Value
            End Set
        End Property
        Public Property AboutMenuID() As Integer
            Get
                AboutMenuID = obj(11)
            End Get
            Set(ByVal Value As Integer)
                obj(11) = Value
            End Set
        End Property
        Public Property InternalExporterID() As Integer
            Get
                InternalExporterID = obj(12)
            End Get
            Set(ByVal Value As Integer)
                obj(12) = Value
            End Set
        End Property
        Public Property APIVersion() As Integer
            Get
                APIVersion = obj(13)
            End Get
            Set(ByVal Value As Integer)
                obj(13) = Value
            End Set
        End Property
        Public Property hasOptionsDialog() As Boolean
            Get
                hasOptionsDialog = obj(14)
            End Get
            Set(ByVal Value As Boolean)
                obj(14) = Value
            End Set
        End Property
        Public Property hasAboutDialog() As Boolean
            Get
                hasAboutDialog = obj(15)
            End Get
            Set(ByVal Value As Boolean)
                obj(15) = Value
            End Set
        End Property
        Public Property showFileSelector() As Integer
            Get
                showFileSelector = obj(16)
            End Get
            Set(ByVal Value As Integer)
                obj(16) = Value
            End Set
        End Property
        Public Property Items() As Object()
            Get
                Items = obj
            End Get
            Set(ByVal Value As Object())
                obj = Value
            End Set
        End Property
        Default Public Property Item(ByVal Index As Integer) As Object
            Get
                Item = obj(Index)
            End Get
            Set(ByVal Value As Object)
                obj(Index) = Value
            End Set
        End Property
        Public Sub New()
            obj(0) = ""           'Description
            obj(1) = ""           'SimpleName
            obj(2) = ""           'MenuName
            obj(3) = ""           'FileOpenFilter 
            obj(4) = ""           'MenuDescription
            obj(5) = ""           'FileExtensions
            obj(6) = ""           'HelpFile
            obj(7) = ""           'Guid
            obj(8) = ""           'DLLPath
            obj(9) = ""           'PluginDir
            obj(10) = 0           'MenuID
            obj(11) = 0           'AboutMenuID
            obj(12) = 0           'InternalExporterID
            obj(13) = 1           'APIVersion
            ' The options and about flags default to integer 0 here, unlike False in the import
            ' wrapper. Their Boolean getters convert 0 to False, so both read the same.
            obj(14) = 0           'hasOptionsDialog
            obj(15) = 0         'hasAboutDialog
            obj(16) = 0           'showFileSelector
        End Sub
    End Class
    <System.Serializable()> Public Class OkinoConv_BatchConvertInput
        ''' <summary>
        ''' Seventeen slots, 0 to 16, sent as one array to Submit3DModelForBatchConversion. Slot
        ''' order must match what the server expects, so properties must not be reordered.
        ''' </summary>
        Private obj(16) As Object
        Public Property FileName() As String
            Get
                FileName = obj(0)
            End Get
            Set(ByVal Value As String)
                obj(0) = Value
            End Set
        End Property
        Public Property OutputDirectory() As String
            Get
                OutputDirectory = obj(1)
            End Get
            Set(ByVal Value As String)
                obj(1) = Value
            End Set
        End Property
        Public Property ImporterGuid() As String
            Get
                ImporterGuid = obj(2)
            End Get
            Set(ByVal Value As String)
                obj(2) = Value
            End Set
        End Property
        Public Property ExporterGuid() As String
            Get
                ExporterGuid = obj(3)
            End Get
            Set(ByVal Value As String)
                obj(3) = Value
            End Set
        End Property
        Public Property ExecuteAfter() As String
            Get
                ExecuteAfter = obj(4)
            End Get
            Set(ByVal Value As String)
                obj(4) = Value
            End Set
        End Property
        Public Property Async() As Boolean
            Get
                Async = obj(5)
            End Get
            Set(ByVal Value As Boolean)
                obj(5) = Value
            End Set
        End Property
        Public Property Resize() As Boolean
            Get
                Resize = obj(6)
            End Get
            Set(ByVal Value As Boolean)
                obj(6) = Value
            End Set
        End Property
        Public Property AddLights() As Boolean
            Get
                AddLights = obj(7)
            End Get
            Set(ByVal Value As Boolean)
                obj(7) = Value
            End Set
        End Property
        Public Property PolyProcessing() As Boolean
            Get
                PolyProcessing = obj(8)
            End Get
            Set(ByVal Value As Boolean)
                obj(8) = Value
            End Set
        End Property
        Public Property MergeIntoSingleObject() As Boolean
            Get
                MergeIntoSingleObject = obj(9)
            End Get
            Set(ByVal Value As Boolean)
                obj(9) = Value
            End Set
        End Property
        Public Property Optimizer1() As Boolean
            Get
                Optimizer1 = obj(10)
            End Get
            Set(ByVal Value As Boolean)
                obj(10) = Value
            End Set
        End Property
        Public Property Optimizer2() As Boolean
            Get
                Optimizer2 = obj(11)
            End Get
            Set(ByVal Value As Boolean)
                obj(11) = Value
            End Set
        End Property
        Public Property ReducePoly() As Boolean
            Get
                ReducePoly = obj(12)
            End Get
            Set(ByVal Value As Boolean)
                obj(12) = Value
            End Set
        End Property
        Public Property Transform() As Boolean
            Get
                Transform = obj(13)
            End Get
            Set(ByVal Value As Boolean)
                obj(13) = Value
            End Set
        End Property
        Public Property CreateBackup() As Boolean
            Get
                CreateBackup = obj(14)
            End Get
            Set(ByVal Value As Boolean)
                obj(14) = Value
            End Set
        End Property
        Public Property ShowMessage() As Boolean
            Get
                ShowMessage = obj(15)
            End Get
            Set(ByVal Value As Boolean)
                obj(15) = Value
            End Set
        End Property
        Public Property ExecuteForeground() As Boolean
            Get
                ExecuteForeground = obj(16)
            End Get
            Set(ByVal Value As Boolean)
                obj(16) = Value
            End Set
        End Property

        Public Property Items() As Object()
            Get
                Items = obj
            End Get
            Set(ByVal Value As Object())
                obj = Value
            End Set
        End Property
        Default Public Property Item(ByVal Index As Integer) As Object
            Get
                Item = obj(Index)
            End Get
            Set(ByVal Value As Object)
                obj(Index) = Value
            End Set
        End Property
        Public Sub New()
            obj(0) = ""       'FileName
            obj(1) = ""       'OutputDirectory
            obj(2) = ""       'ImporterGuid
            obj(3) = ""       'ExporterGuid
            obj(4) = ""       'ExecuteAfter
            obj(5) = False    'Async
            obj(6) = False    'Resize
            obj(7) = False    'AddLights
            obj(8) = False    'PolyProcessing
            obj(9) = False    'MergeIntoSingleObject
            obj(10) = False    'Optimizer1
            obj(11) = False    'Optimizer2
            obj(12) = False    'ReducePoly
            obj(13) = False    'Transform
            ' CreateBackup is the only flag that defaults to True, which is why OkinoExport sets
            ' it to False explicitly.
            obj(14) = True     'CreateBackup
            obj(15) = False    'ShowMessage
            obj(16) = False    'ExecuteForeground
        End Sub
    End Class
    <System.Serializable()> Public Class OkinoConv_BatchConvertRenderOpt
        ''' <summary>
        ''' Ten slots, 0 to 9. OkinoExport sends them with only the constructor defaults.
        ''' </summary>
        Private obj(9) As Object
        Public Property RenderingLevel() As String
            Get
                RenderingLevel = obj(0)
            End Get
            Set(ByVal Value As String)
                obj(0) = Value
            End Set
        End Property
        Public Property Fileformat() As String
            Get
                Fileformat = obj(1)
            End Get
            Set(ByVal Value As String)
                obj(1) = Value
            End Set
        End Property
        Public Property BackgroundColorOverride() As String
            Get
                BackgroundColorOverride = obj(2)
            End Get
            Set(ByVal Value As String)
                obj(2) = Value
            End Set
        End Property
        Public Property EnableRenderingSnapshot() As Boolean
            Get
                EnableRenderingSnapshot = obj(3)
            End Get
            Set(ByVal Value As Boolean)
                obj(3) = Value
            End Set
        End Property
        Public Property XResolution() As Integer
            Get
                XResolution = obj(4)
            End Get
            Set(ByVal Value As Integer)
                obj(4) = Value
            End Set
        End Property
        Public Property YResolution() As Integer
            Get
                YResolution = obj(5)
            End Get
            Set(ByVal Value As Integer)
                obj(5) = Value
            End Set
        End Property
        Public Property XScanlineAntiAliasing() As Boolean
            Get
                XScanlineAntiAliasing = obj(6)
            End Get
            Set(ByVal Value As Boolean)
                obj(6) = Value
            End Set
        End Property
        Public Property YScanlineAntiAliasing() As Boolean
            Get
                YScanlineAntiAliasing = obj(7)
            End Get
            Set(ByVal Value As Boolean)
                obj(7) = Value
            End Set
        End Property
        Public Property ResizeModel() As Boolean
            Get
                ResizeModel = obj(8)
            End Get
            Set(ByVal Value As Boolean)
                obj(8) = Value
            End Set
        End Property
        Public Property AddLights() As Boolean
            Get
                AddLights = obj(9)
            End Get
            Set(ByVal Value As Boolean)
                obj(9) = Value
            End Set
        End Property
        Public Property Items() As Object()
            Get
                Items = obj
            End Get
            Set(ByVal Value As Object())
                obj = Value
            End Set
        End Property
        Default Public Property Item(ByVal Index As Integer) As Object
            Get
                Item = obj(Index)
            End Get
            Set(ByVal Value As Object)
                obj(Index) = Value
            End Set
        End Property
        Public Sub New()
            obj(0) = "scanline"   'RenderingLevel
            obj(1) = ".jpg" 'Fileformat
            obj(2) = ""   'BackgroundColorOverride
            obj(3) = False 'EnableRenderingSnapshot
            obj(4) = 640 'XResolution
            obj(5) = 480 'YResolution
            ' Stored as integer 0 although the properties are Boolean. Reading them converts 0 to
            ' False.
            obj(6) = 0   'XScanlineAntiAliasing
            obj(7) = 0   'YScanlineAntiAliasing
            obj(8) = False 'ResizeModel
            obj(9) = False 'AddLights
        End Sub
    End Class
    <System.Serializable()> Public Class OkinoConv_BatchConvertResult
        ''' <summary>
        ''' Three slots, 0 to 2. Only slots 0 and 1 have named properties, so slot 2 is reachable
        ''' only through Item or Items.
        ''' </summary>
        Private obj(2) As Object
        Public ReadOnly Property Success() As Integer
            Get
                Success = obj(0)
            End Get
        End Property
        Public ReadOnly Property Guid() As String
            Get
                Guid = obj(1)
            End Get
        End Property
        Public Property Items() As Object()
            Get
                Items = obj
            End Get
            Set(ByVal Value As Object())
                obj = Value
            End Set
        End Property
        Default Public Property Item(ByVal Index As Integer) As Object
            Get
                Item = obj(Index)
            End Get
            Set(ByVal Value As Object)
                obj(Index) = Value
            End Set
        End Property
        Public Sub New()
            ' -1 is neither 1 nor 0, so a result whose Items was never replaced by the server
            ' still reads as not successful in OkinoExport.
            obj(0) = -1         'Success
            obj(1) = ""         'Guid
        End Sub
    End Class

#End Region
