' Recognises text in the vector-object format and wraps it in one VOBJ built by that type's own
' line-based constructor. isFormat requires eight keywords to be present, case-insensitively, and
' records a match in m_isFormat. Import clears the flag and re-detects on the supplied data. It
' then returns either a new one-element list or Nothing. Lines are split on CR LF only.
Namespace Import.Imports
<Serializable()> Public Class Import_VOBJ
Inherits VOBJClasses.Import.Imports.ImportBase

    Public Sub New()
        ' Definition tags the base class's ObjDev with the OSDM format type.
        ObjDev = New Definition()
        m_VOBJList = New VOBJClasses.Lists.VOBJList
    End Sub

    <Serializable(), System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never)> Friend Class Definition
        Inherits Structures.InputFormatDefinition
        Public Sub New()
            MyBase.New()
            Me.FormatType = Enums.FormatType.OSDM
        End Sub
    End Class

    Public Overrides ReadOnly Property FormatName() As String
        Get
            Return "OSDM Vector Object"
        End Get
    End Property

    Public Overrides ReadOnly Property Extensions() As String
        Get
            Return "VOBJ"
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

    ''' <summary>
    ''' The setter takes Object and converts it to ImportDefaults on assignment, so a value of
    ''' another type raises a cast error at run time.
    ''' </summary>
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

    Public Overrides ReadOnly Property Priority() As Integer
        Get
            Return 50
        End Get
    End Property

    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
        Get
            Dim success As Boolean = False
            Dim FormatDef As String = Me.FormatName
            If str = "" Then
                success = m_isFormat
            ElseIf InStr(str, "FX", CompareMethod.Text) > 0 And InStr(str, "Vector", CompareMethod.Text) > 0 And InStr(str, "Points", CompareMethod.Text) > 0 And InStr(str, "Surfaces", CompareMethod.Text) > 0 And InStr(str, "Colors", CompareMethod.Text) > 0 And InStr(str, "Data", CompareMethod.Text) > 0 And InStr(str, "Color", CompareMethod.Text) > 0 And InStr(str, "Poly", CompareMethod.Text) > 0 Then
                success = True
            End If
            ' Once set, m_isFormat is only cleared by Import, so later empty-argument calls still
            ' report a match.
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
        ' Clearing the flag before detection keeps a match from an earlier import from carrying
        ' over.
        Me.m_isFormat = False
        If Me.isFormat(Me.m_Defaults.ImportData) IsNot Nothing Then Me.m_isFormat = True
        If Me.m_isFormat = True Then
            ' Appending vbNewLine before splitting closes the last line and leaves one empty
            ' trailing element. Text that uses bare LF stays a single element.
            Dim tobj As New Objects.VOBJ(Split(Def.ImportData & vbNewLine, vbNewLine), Enums.VOBJOrigin.Unknown_Origin)
            tobj.VOBJOrigin = Enums.VOBJOrigin.From_VOBJ_File
            ' Lets pending UI messages run after the object has been constructed.
            System.Windows.Forms.Application.DoEvents()
            m_VOBJList = New VOBJClasses.Lists.VOBJList
            m_VOBJList.Add(tobj)
        Else
            ' Unrecognised data returns Nothing; the list field is recreated on the next recognised import.
            m_VOBJList = Nothing
        End If
        Return m_VOBJList
    End Function
End Class
End Namespace
