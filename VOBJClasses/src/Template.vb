' Skeleton for a generator routine: it declares the usual locals, picks a color count from a color
' scheme and yields to the message loop, without building any mesh.
Option Explicit On
Option Strict On

''' <summary>
''' Template for an easy quick generator source
''' </summary>
''' <remarks></remarks>
<System.Serializable()> Module Template
    Private Sub TemplateGenerate()
        Dim Rad1 As Integer = 0 '1
        Dim Rad2 As Integer = 0 '2
        Dim FX As String = ""
        Dim Add1 As Integer = 0
        Dim ColorSchema As Integer
        Dim na1 As Integer = 0
        Dim na2 As Integer = 1
        Dim na3 As Integer = 2
        Dim na4 As Integer = 3
        FX = ""
        Dim numColors As Integer
        ' ColorSchema is never assigned, so it stays 0 and Case 0 sets numColors to 1.
        Select Case ColorSchema
            Case 0 '1
                numColors = 1
            Case 1 '2
                numColors = 1
            Case 2 '2
                numColors = 2
            Case 3
                numColors = 1
            Case 4
                numColors = 1
        End Select
        Application.DoEvents()

    End Sub
End Module
