Imports System.IO
Imports System.ComponentModel
Imports VOBJClasses.Objects
Imports VOBJClasses.Support
Imports VOBJClasses.Import.Definitions
Namespace Import.Imports
    ''' <summary>
    ''' Reads a file of size-prefixed text records, parses each one into its own VOBJ, and returns
    ''' them as one list.
    ''' </summary>
    <Serializable()> Public Class Import_mVOBJ

        Inherits VOBJClasses.Import.Imports.ImportBase

        Private m_Defaults As ImportDefaults
        Private m_InFileName As String = ""
        Private m_isFormat As Boolean = False


        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "OSDM Multi VOBJ File"
            End Get
        End Property


        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "mVOBJ"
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

        Public Overrides ReadOnly Property isBinary() As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property Priority() As Integer
            Get
                Return 100
            End Get
        End Property

        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim bTest As Boolean = False
                Dim tempstring As String = Me.FormatName
                If str = "" Then
                    bTest = m_isFormat
                Else
                    ' Recognized only when all eight keywords appear somewhere in the text,
                    ' ignoring case; their order and position do not matter.
                    If InStr(str, "FX", CompareMethod.Text) > 0 And InStr(str, "Vector", CompareMethod.Text) > 0 And InStr(str, "Points", CompareMethod.Text) > 0 And InStr(str, "Surfaces", CompareMethod.Text) > 0 And InStr(str, "Colors", CompareMethod.Text) > 0 And InStr(str, "Data", CompareMethod.Text) > 0 And InStr(str, "Color", CompareMethod.Text) > 0 And InStr(str, "Poly", CompareMethod.Text) > 0 Then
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
        Sub New()
            ObjDev = New Import_VOBJ.Definition
            m_VOBJList = New Lists.VOBJList
        End Sub


        ''' <summary>
        ''' Returns Nothing when the text is not recognized, and an empty list when the file name is
        ''' blank or the file is missing.
        ''' </summary>
        Overrides Function Import(ByVal Def As ImportDefaults) As VOBJClasses.Lists.VOBJList
            m_Defaults = Def
            m_isFormat = Not isFormat(m_Defaults.ImportData) Is Nothing

            If m_isFormat = True Then
                m_VOBJList = New Lists.VOBJList
                If m_Defaults.ImportFileName = "" Or File.Exists(m_Defaults.ImportFileName) = False Then
                    Return m_VOBJList
                End If
                m_VOBJList = ReadMultiObjectFile(m_Defaults, m_VOBJList)
            Else
                m_VOBJList = Nothing
            End If

            Return m_VOBJList
        End Function


        ''' <summary>
        ''' Friend so that Import_mOBJ can use the same reader. The whole file is read into memory,
        ''' then walked as records made of a 4-byte size followed by that many bytes of ASCII text;
        ''' each record becomes one VOBJ appended to the list passed in, which is also returned.
        ''' </summary>
        Friend Function ReadMultiObjectFile(ByVal Def As ImportDefaults, ByVal m_VOBJList As VOBJClasses.Lists.VOBJList) As VOBJClasses.Lists.VOBJList
            m_Defaults = Def
            Dim _Stream As FileStream
            _Stream = New FileStream(m_Defaults.ImportFileName, FileMode.Open, FileAccess.Read)

            Dim FileSize As Integer = _Stream.Length
            ' The upper bound is FileSize, so the array holds one byte more than the file.
            Dim byt(FileSize) As Byte
            Dim i As Integer = 0
            _Stream.Seek(0, SeekOrigin.Begin)
            _Stream.Read(byt, 0, FileSize)
            _Stream.Close()
            Dim n As Integer = 0
            Dim ChunkSize As Integer = 0
            Dim Txt As String = ""
            Dim EndIt As Boolean = False

            While EndIt = False
                ' The 4 header bytes are turned into a hex string and converted to a number by
                ' ChunkSize2Dec.
                ChunkSize = ChunkSize2Dec(ByteArrayToHexString(GetByteArraySection(byt, i, 4)))
                i += 4
                ' A negative size, or one longer than the bytes left, ends reading and keeps the
                ' objects already added.
                If ChunkSize < 0 OrElse ChunkSize > FileSize - i Then Exit While
                Txt = ByteArrayToStr(GetByteArraySection(byt, i, ChunkSize), "ascii")
                Txt = VOBJClasses.Support.StringFn.GeneralCleanUp(Txt)

                ' Appending CRLF before splitting on CRLF ensures the last line is terminated; the
                ' resulting array ends with an empty element.
                Dim VOBJObject As New VOBJClasses.Objects.VOBJ(Split(Txt & Chr(13) & Chr(10), Chr(13) & Chr(10)), Enums.VOBJOrigin.Unknown_Origin)
                ' The origin is overwritten because the constructor was given Unknown_Origin.
                VOBJObject.VOBJOrigin = Enums.VOBJOrigin.From_VOBJ_File
                System.Windows.Forms.Application.DoEvents()

                m_VOBJList.Add(VOBJObject)
                ' Example: a record at i = 0 with size 100 has its text at bytes 4 to 103, and the
                ' next header starts at 104.
                i = i + ChunkSize
                ' Stops once 4 or fewer array bytes remain. Because of the extra array byte, this
                ' means at most 3 file bytes are left, too few for another header.
                If byt.Length - i <= 4 Then EndIt = True
            End While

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
