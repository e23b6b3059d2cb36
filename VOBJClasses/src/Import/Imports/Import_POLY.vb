Imports VOBJClasses.Support
Imports VOBJClasses.Structures
Imports VOBJClasses.Lists
Imports VOBJClasses.Dynamic
Imports VOBJClasses.Import.Definitions

Namespace Import.Imports

    ''' <summary>
    ''' Reader for Polygon Def files, identified only by a four-character header.
    ''' </summary>
    <Serializable(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
Friend Class Import_POLY
        Inherits ImportBase

        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_Defaults As ImportDefaults

        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_isFormat As Boolean

        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Polygon Def"
            End Get
        End Property

        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "POLY"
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
        ''' Returns FormatName on a match and Nothing otherwise. A match sets m_isFormat until the
        ''' next Import, so a later call with an empty or Nothing argument still reports it.
        ''' </summary>
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim ret As Boolean = False
                Dim s As String = FormatName

                If str = "" Then
                    ret = m_isFormat
                ElseIf UCase(Left(str, 4)) = "3DG1" Then
                    ' Only the first four characters count, compared after UCase, so "3dg1" also
                    ' matches. Left returns the whole string when it is shorter, and such a string
                    ' cannot match.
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
            m_VOBJList = New VOBJList
        End Sub

        Public Overrides Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
            m_Defaults = Def
            m_isFormat = False
            ' The flag from an earlier isFormat call is cleared, so this data decides the result.
            If Me.isFormat(m_Defaults.ImportData) Is Nothing = False Then
                m_isFormat = True
            End If
            If m_isFormat = True Then
                ' 3DG1 is the layout Import_OFF reads for .GEM files (point count, x y z lines,
                ' then "n i1 .. in colour"), so it builds the objects and applies the defaults.
                m_VOBJList = New Import_OFF().Import(m_Defaults)
            Else
                ' Without a match the caller gets Nothing, and VOBJList reads Nothing from then
                ' on.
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
