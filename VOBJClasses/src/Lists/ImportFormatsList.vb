Imports VOBJClasses.Structures
Imports VOBJClasses.Import.Imports
Imports VOBJClasses.Import.Definitions
Namespace Lists
    ''' <summary>
    ''' The registry of import formats: one ImportFormats entry per importer class under
    ''' Import.Imports and per extension it names. TestFormat picks the importer for a file by
    ''' extension, binary flag, restriction mask, priority and the importer's own isFormat.
    ''' </summary>
    <Serializable()> _
    Public Class ImportFormatsList
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_Formats As New List(Of ImportFormats)
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_Ext As String = ""
        <ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_NoInfoMessages As Boolean = False

        ''' <summary>
        ''' Registers every importer class of this assembly. NoInfoMessages keeps the registry from
        ''' logging which format it chose.
        ''' </summary>
        Public Sub New(Optional ByVal NoInfoMessages As Boolean = False)
            m_NoInfoMessages = NoInfoMessages
            For Each t As Type In GetType(ImportBase).Assembly.GetTypes()
                If t.IsSubclassOf(GetType(ImportBase)) And Not t.IsAbstract And t.GetConstructor(Type.EmptyTypes) IsNot Nothing Then
                    Dim imp As ImportBase = CType(Activator.CreateInstance(t), ImportBase)
                    For Each sExt As String In Split(UCase(imp.Extensions), "|")
                        Dim f As New ImportFormats
                        f.Def = imp : f.Ext = sExt : f.Prio = imp.Priority : f.setAdjPrio(0) : f.isBinary = imp.isBinary
                        m_Formats.Add(f)
                    Next
                End If
            Next
        End Sub

        ''' <summary>
        ''' Sets the file extension (without the dot) that TestFormat looks for.
        ''' </summary>
        Public Sub SetExt(ByVal sExt As String)
            m_Ext = UCase(sExt)
        End Sub

        ''' <summary>
        ''' Restriction mask as VOBJ.AutoLoad documents it: 1 keeps to vector formats, 2 to 3D Ball
        ''' (vector ball) formats.
        ''' </summary>
        Private Function Allowed(ByVal f As ImportFormats, ByVal restriction As Integer) As Boolean
            Dim isBall As Boolean = CType(f.Def, ImportBase).is3DBall
            If (restriction And 1) <> 0 And isBall Then Return False
            If (restriction And 2) <> 0 And Not isBall Then Return False
            Return True
        End Function

        ''' <summary>
        ''' Tries the importers registered for the extension (all of them when AllExtensions),
        ''' those of the file's binary kind first, each kind by ascending priority value; the first
        ''' whose isFormat accepts oDef.ImportData imports the file and is returned. Nothing when
        ''' no importer understands it.
        ''' </summary>
        Public Function TestFormat(ByVal oDef As ImportDefaults, Optional ByVal AllExtensions As Boolean = False, Optional ByVal restriction As Integer = 0, Optional ByVal NoInfoMessages As Boolean = False) As ImportBase
            Dim cand As New List(Of ImportFormats)
            For Each f As ImportFormats In m_Formats
                If (AllExtensions Or f.Ext = m_Ext) And Allowed(f, restriction) And Not cand.Exists(Function(c) c.Def Is f.Def) Then cand.Add(f)
            Next
            cand = cand.OrderBy(Function(f) If(f.isBinary = oDef.isBinary, 0, 1)).ThenBy(Function(f) f.AdjPrio).ToList()
            For Each f As ImportFormats In cand
                Dim imp As ImportBase = CType(Activator.CreateInstance(f.Def.GetType()), ImportBase)
                imp.SetDefaults(oDef)
                If imp.isFormat(oDef.ImportData) IsNot Nothing Then
                    If Not (NoInfoMessages Or m_NoInfoMessages) Then sysMessages.AddInfo("Format recognised: [i]" & imp.FormatName & "[/i]")
                    imp.Import(oDef)
                    Return imp
                End If
            Next
            sysMessages.AddError("Unknown or unsupported file format: " & oDef.ImportFileName)
            Return Nothing
        End Function

        ''' <summary>
        ''' ForDialog: an OpenFileDialog filter, "All Supported Formats" first, then extra (which
        ''' starts with "|"), then one entry per format. Otherwise "|EXT|EXT|...|" in upper case,
        ''' for InStr tests on "|EXT|". dType is the restriction mask of TestFormat.
        ''' </summary>
        Public Function ExtensionList(ByVal ForDialog As Boolean, Optional ByVal dType As Integer = 0, Optional ByVal extra As String = "") As String
            Dim allExt As New List(Of String)
            Dim entries As String = ""
            Dim seen As New List(Of ImportBase)
            For Each f As ImportFormats In m_Formats.OrderBy(Function(x) CType(x.Def, ImportBase).FormatName)
                If Allowed(f, dType) Then
                    If Not allExt.Contains(f.Ext) Then allExt.Add(f.Ext)
                    Dim imp As ImportBase = CType(f.Def, ImportBase)
                    If Not seen.Contains(imp) Then
                        seen.Add(imp)
                        Dim pat As String = "*." & Join(Split(UCase(imp.Extensions), "|"), ";*.")
                        ' The lower-case patterns are for file dialogs that match case (Mono on Linux).
                        entries &= "|" & imp.FormatName & " (" & pat & ")|" & pat & ";" & LCase(pat)
                    End If
                End If
            Next
            If ForDialog Then
                Dim all As String = "*." & Join(allExt.ToArray, ";*.")
                Return "All Supported Formats|" & all & ";" & LCase(all) & extra & entries
            End If
            Return "|" & Join(allExt.ToArray, "|") & "|"
        End Function
    End Class
End Namespace
