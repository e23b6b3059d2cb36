Namespace Import.Imports
''' <summary>
''' Detects ASCII DXF drawings by the keywords they contain.
''' </summary>
<System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never), Serializable()> Friend Class Import_DXF
    Inherits VOBJClasses.Import.Imports.ImportBase
    Public Sub New()
        ObjDev = New Definition
        m_VOBJList = New VOBJClasses.Lists.VOBJList
    End Sub

    Public Overrides ReadOnly Property FormatName() As String
        Get
            Return "Autocad ASCII"
        End Get
    End Property

    Public Overrides ReadOnly Property Extensions() As String
        Get
            Return "DXF"
        End Get
    End Property
    Public Overrides ReadOnly Property Myself() As VOBJClasses.Import.Imports.ImportBase
        Get
            Return Me
        End Get
    End Property

    Public Overrides ReadOnly Property VOBJList() As Lists.VOBJList
        Get
            Return m_VOBJList
        End Get
    End Property

    <System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never)> Private m_Defaults As VOBJClasses.Import.Definitions.ImportDefaults

    <Serializable(), System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never)> Friend Class Definition
        Inherits Structures.InputFormatDefinition
        Public Sub New()
            MyBase.New()
            FormatType = Enums.FormatType.Sectioned
        End Sub
    End Class


    <System.ComponentModel.EditorBrowsableAttribute(ComponentModel.EditorBrowsableState.Never)> Private m_isFormat As Boolean = False
    Public Overrides ReadOnly Property isBinary() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property Priority() As Integer
        Get
            Return 100
        End Get
    End Property

    ''' <summary>
    ''' All five keywords must appear somewhere in the text, compared case-insensitively and in any
    ''' order. A drawing without a 3DFACE entity is rejected. An empty argument returns the latched
    ''' result without testing.
    ''' </summary>
    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
        Get
            Dim success As Boolean = False
            Dim FormatDef As String = Me.FormatName
            If str = "" Then
                success = m_isFormat
            ElseIf InStr(str, "ENTITIES", CompareMethod.Text) > 0 And InStr(str, "SECTION", CompareMethod.Text) > 0 And InStr(str, "ENDSEC", CompareMethod.Text) > 0 And InStr(str, "EOF", CompareMethod.Text) > 0 And InStr(str, "3DFACE", CompareMethod.Text) > 0 Then
                success = True
            End If
            If success = True Then
                ' Once set, this flag is never cleared for this instance.
                m_isFormat = True
                Return FormatDef
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
        Me.m_Defaults = Def
        If Me.isFormat(Me.m_Defaults.ImportData) IsNot Nothing Then Me.m_isFormat = True
        If Me.m_isFormat = True Then
        Else
            ' Unrecognised data returns Nothing, and the list field stays Nothing for this
            ' instance.
            m_VOBJList = Nothing
        End If
        Return m_VOBJList
    End Function
End Class
End Namespace
