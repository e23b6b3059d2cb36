' Holds a list of VColor entries, each paired with a string key in a parallel list, and looks up
' RGBA values by key. The add method keeps both lists in step, so a key's index is also its
' color's index. The indexer searches the keys and reads the matching color's components. GenNew
' builds a fresh instance, and GenNew2 sets the fallback RGBA values and resets both lists.
Imports VOBJClasses.Objects
Namespace Import.Support
    <System.Serializable()>  _
    Public Class GenericMaterials
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Private m_VColors As List(Of VOBJClasses.Objects.VColor)
        Private m_VKeys As List(Of String)
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Private DefaultR As Integer
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Private DefaultG As Integer
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Private DefaultB As Integer
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Private DefaultA As Integer
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)>
        Private DefaultRGBA(4) As Integer

        ''' <summary>
        ''' Returns an R,G,B,A array for the first entry whose key equals sCol. When no key matches,
        ''' FindIndex gives -1 and the defaults set by GenNew2 are returned. Example: with keys
        ''' {"0","red"} and sCol "red", idx is 1, so the second color's components come back.
        ''' </summary>
        Default ReadOnly Property RGBA(ByVal sCol As String) As Integer()
            Get
                Dim result As Integer() = {DefaultRGBA(0), DefaultRGBA(1), DefaultRGBA(2), DefaultRGBA(3)}
                Try
                    ' findcolorkey compares each key against this field, so it must be set before
                    ' FindIndex runs.
                    m_Findstr = sCol
                    Dim idx As Integer = m_VKeys.FindIndex(AddressOf findcolorkey)
                    If idx >= 0 And idx <= m_VColors.Count Then
                        result(0) = m_VColors(idx).R
                        result(1) = m_VColors(idx).G
                        result(2) = m_VColors(idx).B
                        result(3) = m_VColors(idx).Alpha
                    End If
                Catch ex As Exception
                    result = DefaultRGBA
                End Try
                Return result
            End Get
        End Property
        ReadOnly Property count As Integer
            Get
                count = m_VColors.Count
            End Get
        End Property
        ''' <summary>
        ''' The index follows the order in which add was called.
        ''' </summary>
        ReadOnly Property item(ByVal idx As Integer) As VColor
            Get
                Return m_VColors(idx)
            End Get
        End Property
        ''' <summary>
        ''' Returns the internal list itself, so changes made through it are not mirrored in the key
        ''' list.
        ''' </summary>
        ReadOnly Property items As List(Of VColor)
            Get
                Return m_VColors
            End Get
        End Property

        Sub New()
            m_VColors = New List(Of VColor)
            m_VKeys = New List(Of String)
        End Sub

        ''' <summary>
        ''' Builds and returns a separate object; the instance it is called on is left unchanged.
        ''' </summary>
        Function GenNew(ByVal sSourceFileName As String, ByVal sOBJData As String, Optional ByVal defR As Integer = 255, Optional ByVal defG As Integer = 255, Optional ByVal defB As Integer = 255, Optional ByVal defA As Integer = 255) As GenericMaterials
            Dim nGM As New GenericMaterials
            nGM.GenNew2(sSourceFileName, sOBJData, defR, defG, defB, defA)
            Return nGM
        End Function
        Sub GenNew2(ByVal sSourceFileName As String, ByVal sOBJData As String, Optional ByVal defR As Integer = 255, Optional ByVal defG As Integer = 255, Optional ByVal defB As Integer = 255, Optional ByVal defA As Integer = 255)
            DefaultR = defR
            DefaultG = defG
            DefaultB = defB
            DefaultA = defA
            ' Holds the same four values as DefaultR through DefaultA, for the indexer's fallback.
            DefaultRGBA = {defR, defG, defB, defA}
            m_VColors = New List(Of VColor)
            m_VKeys = New List(Of String)
        End Sub
        Sub add(ByRef mat As VColor, Optional ByVal skey As String = "")
            m_VColors.Add(mat)
            ' With no key, the entry's position becomes its key. For example, the third color
            ' added gets "2". A later explicit key "2" would duplicate it, and lookups return the
            ' first match.
            If skey = "" Then skey = (m_VColors.Count - 1).ToString()
            m_VKeys.Add(skey)
        End Sub
        ''' <summary>
        ''' This is the search key that the indexer sets and findcolorkey reads.
        ''' </summary>
        Dim m_Findstr As String = ""
        Private Function findcolorkey(s As String) As Boolean
            If s = m_Findstr Then
                Return True
            Else
                Return False
            End If
        End Function
    End Class
End Namespace
