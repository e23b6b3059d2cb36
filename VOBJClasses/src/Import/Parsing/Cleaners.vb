Imports System.Text.RegularExpressions

Namespace Import.Parsing
    ''' <summary>
    ''' The cleaners a Sectioner runs over the whole input before it splits it into sections,
    ''' applied in the order they were added.
    ''' </summary>
    <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class Cleaners
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_Cleaners As New List(Of Cleaner)

        Public Sub Add(ByVal c As Cleaner)
            m_Cleaners.Add(c)
        End Sub

        Public ReadOnly Property Count() As Integer
            Get
                Return m_Cleaners.Count
            End Get
        End Property

        ''' <summary>
        ''' Each cleaner works on the result of the one before.
        ''' </summary>
        Public Function Clean(ByVal s As String) As String
            For Each c As Cleaner In m_Cleaners
                s = c.Clean(s)
            Next
            Return s
        End Function

        ''' <summary>
        ''' One replacement: plain text through VB Replace, or a regular expression through
        ''' Regex.Replace. With repeat set, the replacement runs again as long as it keeps
        ''' shortening the text, so (vbCrLf &amp; vbCrLf -> vbCrLf) collapses a run of any number of
        ''' blank lines, which a single pass would only halve.
        ''' </summary>
        <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Public Class Cleaner
            Private m_Type As Enums.CleanerTypes
            Private m_Find As String
            Private m_Replace As String
            Private m_Start As Integer = 1
            Private m_Count As Integer = -1
            Private m_Compare As CompareMethod = CompareMethod.Binary
            Private m_Options As RegexOptions = RegexOptions.None
            Private m_Repeat As Boolean

            ''' <summary>
            ''' Text replace; start, count and compare are passed to VB Replace (count -1 = all).
            ''' </summary>
            Public Sub New(ByVal find As String, ByVal replace As String, ByVal start As Integer, ByVal count As Integer, ByVal compare As CompareMethod, ByVal repeat As Boolean)
                m_Type = Enums.CleanerTypes.TextReplace
                m_Find = find
                m_Replace = replace
                m_Start = start
                m_Count = count
                m_Compare = compare
                m_Repeat = repeat
            End Sub

            ''' <summary>
            ''' Regular-expression replace of pattern by replace ($1 etc. allowed).
            ''' </summary>
            Public Sub New(ByVal pattern As String, ByVal replace As String, ByVal options As RegexOptions, ByVal repeat As Boolean)
                m_Type = Enums.CleanerTypes.RegExReplace
                m_Find = pattern
                m_Replace = replace
                m_Options = options
                m_Repeat = repeat
            End Sub

            Friend Function Clean(ByVal s As String) As String
                If String.IsNullOrEmpty(s) Or String.IsNullOrEmpty(m_Find) Then Return s
                Dim before As String
                Do
                    before = s
                    If m_Type = Enums.CleanerTypes.TextReplace Then
                        ' Replace returns Nothing for an empty result.
                        s = Replace(s, m_Find, m_Replace, m_Start, m_Count, m_Compare)
                        If s Is Nothing Then s = ""
                    Else
                        s = Regex.Replace(s, m_Find, m_Replace, m_Options)
                    End If
                Loop While m_Repeat AndAlso s.Length < before.Length
                Return s
            End Function
        End Class
    End Class
End Namespace
