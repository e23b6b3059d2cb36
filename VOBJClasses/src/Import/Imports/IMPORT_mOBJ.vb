Imports System.IO
Imports System.ComponentModel
Imports VOBJClasses.Import.Definitions
Namespace Import.Imports
    ''' <summary>
    ''' Reads the same multi-object container as Import_mVOBJ and reuses its ReadMultiObjectFile;
    ''' only the detection rule and the format details differ.
    ''' </summary>
    <Serializable()> Public Class Import_mOBJ
        Inherits Import_mVOBJ

        Private m_Defaults As ImportDefaults
        Private m_InFileName As String = ""
        Private m_isFormat As Boolean = False


        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "OSDM Multi 3D Ball Object File"
            End Get
        End Property


        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "mOBJ"
            End Get
        End Property

        Public Overrides ReadOnly Property Myself() As VOBJClasses.Import.Imports.ImportBase
            Get
                Return Me
            End Get
        End Property


        Public Overrides ReadOnly Property isBinary() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property is3DBall() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property Priority() As Integer
            Get
                Return 100
            End Get
        End Property

        Public Overrides ReadOnly Property VOBJList() As Lists.VOBJList
            Get
                Return m_VOBJList
            End Get
        End Property


        ''' <summary>
        ''' The base constructor runs first and sets the same two fields, which are then set again
        ''' here.
        ''' </summary>
        Sub New()
            ObjDev = New Import_VOBJ.Definition
            m_VOBJList = New Lists.VOBJList
        End Sub

        ' keep this here for possible later expansion
        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                ' Recognized when FX, 3DBall, Points and Data all appear anywhere in the text,
                ' ignoring case; an empty argument returns the cached flag. Because this overrides
                ' the base check, this importer never uses the mVOBJ keyword list.
                Dim bTest As Boolean = False
                Dim tempstring As String = Me.FormatName
                If str = "" Then
                    bTest = m_isFormat
                Else
                    If InStr(str, "FX", CompareMethod.Text) > 0 And InStr(str, "3DBall", CompareMethod.Text) > 0 And InStr(str, "Points", CompareMethod.Text) > 0 And InStr(str, "Data", CompareMethod.Text) > 0 Then
                        bTest = True
                    End If
                End If
                If (bTest = True) Then
                    m_isFormat = True
                    Return tempstring
                End If
                Return Nothing
            End Get
        End Property


        ''' <summary>
        ''' Returns Nothing when the text is not recognized, and an empty list when it is recognized
        ''' but the file name is blank or the file is missing.
        ''' </summary>
        Overrides Function Import(ByVal Def As ImportDefaults) As VOBJClasses.Lists.VOBJList
            m_Defaults = Def
            m_isFormat = Not isFormat(m_Defaults.ImportData) Is Nothing

            If m_isFormat = True Then
                m_VOBJList = New Lists.VOBJList
                If m_Defaults.ImportFileName = "" Or File.Exists(m_Defaults.ImportFileName) = False Then
                    Return m_VOBJList
                End If
                ' ReadMultiObjectFile appends each record to the list passed in and returns that
                ' list.
                m_VOBJList = ReadMultiObjectFile(m_Defaults, m_VOBJList)
            Else
                m_VOBJList = Nothing
            End If

            Return m_VOBJList
        End Function

#Region "Definition"
        <Serializable()> <EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> Friend Class Definition
            Inherits VOBJClasses.Structures.InputFormatDefinition
            Public Sub New()
                Me.FormatType = VOBJClasses.Enums.FormatType.Binary
            End Sub

        End Class
#End Region

    End Class
End Namespace
