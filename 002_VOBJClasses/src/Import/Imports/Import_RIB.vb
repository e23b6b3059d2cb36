Imports VOBJClasses.Support
Imports VOBJClasses.Structures
Imports VOBJClasses.Lists
Imports VOBJClasses.Dynamic
Imports VOBJClasses.Import.Definitions

Namespace Import.Imports

    ''' <summary>
    ''' Reader for RenderMan RIB text, recognised by content.
    ''' </summary>
    <Serializable(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
Friend Class Import_RIB
        Inherits ImportBase

        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_Defaults As ImportDefaults

        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_isFormat As Boolean

        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "RenderMan"
            End Get
        End Property

        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "RIB"
            End Get
        End Property

        Public Overrides ReadOnly Property Myself() As ImportBase
            Get
                Return Me
            End Get
        End Property

        Public Overrides ReadOnly Property VOBJList() As VOBJList
            Get
                Return m_VOBJList
            End Get
        End Property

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
        ''' Returns FormatName on a match and Nothing otherwise. An empty or Nothing argument
        ''' returns the result remembered from an earlier match.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim ret As Boolean = False
                Dim s As String = FormatName

                If str = "" Then
                    ret = m_isFormat
                ElseIf InStr(str, "RenderMan", CompareMethod.Text) > 0 Or _
                (InStr(str, "WorldBegin", CompareMethod.Text) > 0 And InStr(str, "WorldEnd", CompareMethod.Text) > 0) Or _
                (InStr(str, "TransformBegin", CompareMethod.Text) > 0 And InStr(str, "TransformEnd", CompareMethod.Text) > 0) Or _
                (InStr(str, "AttributeBegin", CompareMethod.Text) > 0 And InStr(str, "AttributeEnd", CompareMethod.Text) > 0) Then
                    ' Matches on "RenderMan" anywhere, or on any one Begin/End pair (World,
                    ' Transform, Attribute). Both words of a pair must occur, but their order is
                    ' not checked, and CompareMethod.Text ignores case. Or and And do not
                    ' short-circuit, so every InStr runs.
                    ret = True
                End If

                If ret Then
                    m_isFormat = True
                    Return s
                Else
                    Return Nothing
                End If
            End Get
        End Property

        Public Sub New()
            m_isFormat = False
            ObjDev = New Definition
            ' The list exists from construction, so VOBJList is not Nothing before Import runs.
            m_VOBJList = New VOBJList
        End Sub

        Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
            m_Defaults = Def
            If Me.isFormat(m_Defaults.ImportData) Is Nothing = False Then
                m_isFormat = True
            End If
            If m_isFormat = True Then
            Else
                ' Without a match the caller gets Nothing, and later VOBJList reads also give
                ' Nothing.
                m_VOBJList = Nothing
            End If
            Return m_VOBJList
        End Function

        <Serializable(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
Friend Class Definition
            Inherits InputFormatDefinition
        End Class
    End Class
End Namespace
