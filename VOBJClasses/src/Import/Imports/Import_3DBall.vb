
' Recognises text that looks like a 3D-ball effect description and wraps it, unparsed, in a single
' VOBJ. isFormat detects the format with case-insensitive substring tests and remembers a match in
' m_isFormat, so a later call with no argument gives the same answer. Import stores the defaults,
' clears that flag and reruns detection on the supplied data. On a match it splits the text into
' lines for the VOBJ constructor and replaces the list field with a new one-element list. The
' constructor gives the base class an OSDM format definition.
Namespace Import.Imports
<Serializable()> Public Class Import_3DBall
    Inherits VOBJClasses.Import.Imports.ImportBase
    Public Sub New()
        ' ObjDev receives the nested Definition below, which only sets its format type after the
        ' base constructor has run.
        ObjDev = New Definition
        m_VOBJList = New VOBJClasses.Lists.VOBJList
    End Sub

    <Serializable(), System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never)> _
    Friend Class Definition
        Inherits Structures.InputFormatDefinition

        Public Sub New()
            MyBase.New()
            FormatType = Enums.FormatType.OSDM
        End Sub
    End Class

    Public Overrides ReadOnly Property FormatName() As String
        Get
            Return "OSDM 3D Ball Object"
        End Get
    End Property

    Public Overrides ReadOnly Property Extensions() As String
        Get
            Return "OBJ"
        End Get
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never)> Private m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults

    Public Overrides ReadOnly Property Myself() As VOBJClasses.Import.Imports.ImportBase
        Get
            Return Me
        End Get
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never)> Private m_isFormat As Boolean = False
    Public Overrides ReadOnly Property VOBJList() As VOBJClasses.Lists.VOBJList
        Get
            Return m_VOBJList
        End Get
    End Property

    Public Property Defaults() As Object
        Get
            Return m_Defaults
        End Get
        Set(ByVal value As Object)
            m_Defaults = value
        End Set
    End Property

    Public Overrides ReadOnly Property isBinary() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property is3DBall() As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property Priority() As Integer
        Get
            Return 50
        End Get
    End Property

    ''' <summary>
    ''' Returns the format name as a String on a match and Nothing otherwise, so callers test the
    ''' Object result against Nothing rather than True or False. For example, text containing FX,
    ''' 3DBall and Data matches, while text containing only FX and Data does not.
    ''' </summary>
    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
        Get
            Dim success As Boolean = False
            Dim FormatDef As String = Me.FormatName
            ' An empty argument scans nothing and just reports the result remembered from an
            ' earlier match.
            If str = "" Then
                success = m_isFormat
            ElseIf InStr(str, "FX", CompareMethod.Text) > 0 And (InStr(str, "3DBalls", CompareMethod.Text) > 0 Or InStr(str, "3DBobs", CompareMethod.Text) > 0 Or InStr(str, "3DBall", CompareMethod.Text) > 0) And InStr(str, "Data", CompareMethod.Text) > 0 Then
                success = True
            End If
            If success = True Then
                m_isFormat = True
                Return FormatDef
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
        Me.m_Defaults = Def
        ' Clearing the flag first stops a match from an earlier import carrying over when this
        ' data does not match.
        Me.m_isFormat = False
        If Me.isFormat(Me.m_Defaults.ImportData) IsNot Nothing Then Me.m_isFormat = True
        If Me.m_isFormat = True Then
            Dim nl As String = vbNewLine
            ' Text with no CR LF pair is treated as using bare LF line ends. The chosen separator
            ' is appended before splitting so the last line ends like the others, which leaves one
            ' empty trailing element.
            If InStr(Def.ImportData, nl, CompareMethod.Text) = 0 Then
                nl = Chr(10)
            End If
            Dim tobj As New Objects.VOBJ(Split(Def.ImportData & nl, nl), Enums.VOBJOrigin.Unknown_Origin)
            ' The constructor is given Unknown_Origin, which is then overwritten, so the returned
            ' object is marked as coming from a VOBJ file.
            tobj.VOBJOrigin = Enums.VOBJOrigin.From_VOBJ_File
            ' Lets pending Windows Forms messages run after the object has been built.
            System.Windows.Forms.Application.DoEvents()
            m_VOBJList = New VOBJClasses.Lists.VOBJList
            m_VOBJList.Add(tobj)
        Else
            ' Unrecognised data yields Nothing to the caller, and the list field is recreated
            ' on the next recognised import.
            m_VOBJList = Nothing
        End If
        Return m_VOBJList
    End Function
End Class

End Namespace
