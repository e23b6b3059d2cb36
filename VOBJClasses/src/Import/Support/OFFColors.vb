' Converts a colour index given as text into four 0–255 integers (red, green, blue, alpha) by
' looking it up in a fixed palette of fractional RGBA values. GenNew2 has to run first. It stores
' the caller's fallback colour and builds the palette. GenNew wraps it by creating a new instance
' and calling GenNew2 on that instance. The default indexer then reads both: a palette index
' scales that entry by 255, an integer outside the palette gives a fixed gray, and text that fails
' to convert returns the stored fallback.
Namespace Import.Support
  <Serializable()> _
  Public Class OFFColors
    ''' <summary>
    ''' DefaultR through DefaultA hold the per-channel fallbacks passed to GenNew2; within this
    ''' class only the combined DefaultRGBA array is read back.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable _
            (System.ComponentModel.EditorBrowsableState.Never)> _
    Private DefaultR As Int32
    <System.ComponentModel.EditorBrowsable _
        (System.ComponentModel.EditorBrowsableState.Never)> _
    Private DefaultG As Int32
    <System.ComponentModel.EditorBrowsable _
        (System.ComponentModel.EditorBrowsableState.Never)> _
    Private DefaultB As Int32
    <System.ComponentModel.EditorBrowsable _
        (System.ComponentModel.EditorBrowsableState.Never)> _
    Private DefaultA As Int32
    ''' <summary>
    ''' Declared with an upper bound of 4, so it starts as five zeros; GenNew2 replaces it with a
    ''' four-element array matching the indexer's result, and until then a failed lookup returns the
    ''' five zeros.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable _
        (System.ComponentModel.EditorBrowsableState.Never)> _
    Private DefaultRGBA(4) As Int32


    ''' <summary>
    ''' Each element is a Double() of four fractions from 0 to 1 in red, green, blue, alpha order;
    ''' it is typed as Array, so the indexer relies on implicit conversion back to Double(). It
    ''' stays Nothing until GenNew2 runs.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable _
            (System.ComponentModel.EditorBrowsableState.Never)> _
    Private OffColors() As Array
    ''' <summary>
    ''' Default property, so callers index the object directly with the colour number as a string,
    ''' for example "7".
    ''' </summary>
    Default Public Shadows ReadOnly Property RGBA(ByVal sCol As String) As Int32()
        Get
            Dim rc(3) As Int32
            ' Gray used when the text converts but the index is outside the palette: 0.666 * 255 =
            ' 169.83, which rounds to 170 in every channel, alpha included.
            Dim c As Double() = {0.666, 0.666, 0.666, 0.666}

            Try
                ' Text that is not a number makes CType throw, which skips straight to the catch
                ' and yields the fallback colour.
                Dim i As Int32 = CType(sCol, Int32)
                ' And evaluates both bounds; if OffColors is still Nothing, UBound throws and the
                ' catch path supplies the result instead.
                If i >= 0 And i <= UBound(OffColors) Then
                    c = OffColors(i)
                End If
                For j As Int32 = 0 To 3
                    ' Math.Round with zero digits rounds exact halves to even, and the Double is
                    ' then converted implicitly to Int32. Example: index "7" is {0.2, 0.2, 0.8,
                    ' 0.75}, giving 51, 51, 204 and 191 (0.75 * 255 = 191.25).
                    rc(j) = Math.Round(c(j) * 255, 0)
                Next
            Catch ex As Exception
                ' Replacing rc wholesale means a half-filled array never escapes; the value
                ' returned is the same array instance held in DefaultRGBA, so a caller writing
                ' into it changes what later failed lookups return.
                rc = DefaultRGBA
            End Try

            Return rc
        End Get
    End Property


    ''' <summary>
    ''' Generates a new OFFColors from a obj data, based on the default colors
    ''' </summary>
    ''' <param name="sSourceFileName">File name given to identify information in case of missing info</param>
    ''' <param name="sOBJData">Text of the obj</param>
    Public Shadows Function GenNew(ByVal sSourceFileName As String, ByVal sOBJData As String, Optional ByVal defR As Int32 = 255, Optional ByVal defG As Int32 = 255, Optional ByVal defB As Int32 = 255, Optional ByVal defA As Int32 = 255) As OFFColors
        ' The work happens on a new object, so the instance GenNew is called on keeps its own
        ' palette and fallback. With no colour arguments the fallback is {255, 255, 255, 255}.
        Dim rc As OFFColors = New OFFColors
        rc.GenNew2(sSourceFileName, sOBJData, defR, defG, defB, defA)
        Return rc

    End Function

   
    ''' <summary>
    ''' Leaves OffColors as Nothing and DefaultRGBA as five zeros, so lookups return that zero array
    ''' until GenNew2 is called.
    ''' </summary>
    Public Sub New()

    End Sub
    ''' <summary>
    ''' Each call overwrites the fallback fields and rebuilds the palette from scratch, so calling
    ''' it again on the same instance replaces any earlier state.
    ''' </summary>
    Public Sub GenNew2(ByVal sSourceFileName As String, ByVal sOBJData As String, Optional ByVal defR As Int32 = 255, Optional ByVal defG As Int32 = 255, Optional ByVal defB As Int32 = 255, Optional ByVal defA As Int32 = 255)

        DefaultR = defR
        DefaultG = defG
        DefaultB = defB
        DefaultA = defA
        ' A four-element literal replacing the five-element array from the declaration, so
        ' fallback results have the same length as palette results.
        DefaultRGBA = {defR, defG, defB, defA}
        'Creates a default list of RGBA colors
        OffColors = _
            {New Double() {1, 1, 1, 0.75}, _
            New Double() {1, 1, 1, 0.75}, _
            New Double() {1, 1, 1, 0.75}, _
            New Double() {1, 1, 1, 0.75}, _
            New Double() {1, 1, 1, 0.75}, _
            New Double() {1, 1, 1, 0.75}, _
            New Double() {0.7, 0.15, 0.1, 0.75}, _
            New Double() {0.2, 0.2, 0.8, 0.75}, _
            New Double() {0.9, 0.6, 0.02, 0.75}, _
            New Double() {0.1, 0.3, 0.8, 0.75}, _
            New Double() {0.1, 0.7, 0.2, 0.75}, _
            New Double() {0.8, 0.8, 0.4, 0.75}, _
            New Double() {0.7, 0.7, 0, 0.75}, _
            New Double() {0.7, 0, 0.7, 0.75}, _
            New Double() {0, 0.7, 0.7, 0.75}, _
            New Double() {0.9, 0, 0.2, 0.75}, _
            New Double() {0.2, 0.9, 0, 0.75}, _
            New Double() {0, 0.2, 0.9, 0.75}, _
            New Double() {0.75, 0.75, 0.75, 0.75}, _
            New Double() {0.8, 0.4, 0, 0.75}, _
            New Double() {0.8, 0.4, 0, 0.75}, _
            New Double() {0, 0.4, 0.8, 0.75}, _
            New Double() {0, 0.4, 0.8, 0.75}, _
            New Double() {0, 0.8, 0.4, 0.75}, _
            New Double() {0, 0.8, 0.4, 0.75}, _
            New Double() {0.4, 0, 0.8, 0.75}, _
            New Double() {0.4, 0, 0.8, 0.75}, _
            New Double() {0.8, 0, 0.4, 0.75}, _
            New Double() {0.8, 0, 0.4, 0.75}, _
            New Double() {0.7, 0.5, 0.2, 0.75}, _
            New Double() {0.7, 0.5, 0.2, 0.75}, _
            New Double() {0.7, 0.7, 0, 0.75}, _
            New Double() {0.7, 0, 0.7, 0.75}, _
            New Double() {0, 0.7, 0.7, 0.75}, _
            New Double() {0.9, 0, 0, 0.75}, _
            New Double() {0, 0.9, 0, 0.75}, _
            New Double() {0, 0, 0.9, 0.75}, _
            New Double() {0.75, 0.75, 0.75, 0.75}, _
            New Double() {0.8, 0.4, 0, 0.75}, _
            New Double() {0.4, 0.8, 0, 0.75}, _
            New Double() {0, 0.4, 0.8, 0.75}, _
            New Double() {0, 0.8, 0.4, 0.75}, _
            New Double() {0.4, 0, 0.8, 0.75}, _
            New Double() {0.8, 0, 0.4, 0.75}, _
            New Double() {0.7, 0.7, 0, 0.75}, _
            New Double() {0.7, 0, 0.7, 0.75}, _
            New Double() {0, 0.7, 0.7, 0.75}, _
            New Double() {0.9, 0, 0, 0.75}, _
            New Double() {0, 0.9, 0, 0.75}, _
            New Double() {0, 0, 0.9, 0.75}, _
            New Double() {0.75, 0.75, 0.75, 0.75}, _
            New Double() {0.8, 0.4, 0, 0.75}, _
            New Double() {0.4, 0.8, 0, 0.75}, _
            New Double() {0, 0.4, 0.8, 0.75}, _
            New Double() {0, 0.8, 0.4, 0.75}, _
            New Double() {0.4, 0, 0.8, 0.75}, _
            New Double() {0.8, 0, 0.4, 0.75}, _
            New Double() {0.7, 0.7, 0, 0.75}, _
            New Double() {0.7, 0, 0.7, 0.75}, _
            New Double() {0, 0.7, 0.7, 0.75}, _
            New Double() {0.9, 0, 0, 0.75}, _
            New Double() {0, 0.9, 0, 0.75}, _
            New Double() {0, 0, 0.9, 0.75}, _
            New Double() {0.75, 0.75, 0.75, 0.75}, _
            New Double() {0.8, 0.4, 0, 0.75}, _
            New Double() {0.4, 0.8, 0, 0.75}, _
            New Double() {0, 0.4, 0.8, 0.75}, _
            New Double() {0, 0.8, 0.4, 0.75}, _
            New Double() {0.4, 0, 0.8, 0.75}, _
            New Double() {0.8, 0, 0.4, 0.75}, _
            New Double() {1, 1, 1, 0.75}, _
            New Double() {1, 1, 1, 0.75}, _
            New Double() {1, 1, 1, 0.75}, _
            New Double() {1, 1, 1, 0.75}, _
            New Double() {1, 1, 1, 0.75}, _
            New Double() {1, 1, 1, 0.75}, _
            New Double() {0.05, 0.3, 0.1, 0.75}, _
            New Double() {0.7, 0.01, 0.1, 0.75}, _
            New Double() {0.2, 0.05, 0.6, 0.75}, _
            New Double() {0.9, 0.9, 0.02, 0.75}, _
            New Double() {0, 0.2, 0.4, 0.75}, _
            New Double() {0.1, 0.4, 0.4, 0.75}, _
            New Double() {0.8, 0.8, 0.8, 0.75}, _
            New Double() {0.7, 0.7, 0, 0.75}, _
            New Double() {0.7, 0.7, 0, 0.75}, _
            New Double() {0.7, 0, 0.7, 0.75}, _
            New Double() {0.7, 0, 0.7, 0.75}, _
            New Double() {0, 0.7, 0.7, 0.75}, _
            New Double() {0, 0.7, 0.7, 0.75}, _
            New Double() {0.9, 0, 0, 0.75}, _
            New Double() {0.9, 0, 0, 0.75}, _
            New Double() {0, 0.9, 0, 0.75}, _
            New Double() {0, 0.9, 0, 0.75}, _
            New Double() {0, 0, 0.9, 0.75}, _
            New Double() {0, 0, 0.9, 0.75}, _
            New Double() {0.75, 0.75, 0.75, 0.75}, _
            New Double() {0.75, 0.75, 0.75, 0.75}, _
            New Double() {0.8, 0.4, 0, 0.75}, _
            New Double() {0.8, 0.4, 0, 0.75}, _
            New Double() {0, 0.4, 0.8, 0.75}, _
            New Double() {0, 0.4, 0.8, 0.75}, _
            New Double() {0, 0.8, 0.4, 0.75}, _
            New Double() {0, 0.8, 0.4, 0.75}, _
            New Double() {0.4, 0, 0.8, 0.75}, _
            New Double() {0.4, 0, 0.8, 0.75}, _
            New Double() {0.8, 0, 0.4, 0.75}, _
            New Double() {0.8, 0, 0.4, 0.75}, _
            New Double() {0.7, 0.5, 0.2, 0.75}, _
            New Double() {0.7, 0.5, 0.2, 0.75}, _
            New Double() {0.7, 0.7, 0, 0.75}, _
            New Double() {0.7, 0, 0.7, 0.75}, _
            New Double() {0, 0.7, 0.7, 0.75}, _
            New Double() {0.9, 0, 0, 0.75}, _
            New Double() {0, 0.9, 0, 0.75}, _
            New Double() {0, 0, 0.9, 0.75}, _
            New Double() {0.75, 0.75, 0.75, 0.75}, _
            New Double() {0.8, 0.4, 0, 0.75}, _
            New Double() {0.4, 0.8, 0, 0.75}, _
            New Double() {0, 0.4, 0.8, 0.75}, _
            New Double() {0, 0.8, 0.4, 0.75}, _
            New Double() {0.4, 0, 0.8, 0.75}, _
            New Double() {0.8, 0, 0.4, 0.75}, _
            New Double() {0.7, 0.7, 0, 0.75}, _
            New Double() {0.7, 0, 0.7, 0.75}, _
            New Double() {0, 0.7, 0.7, 0.75}, _
            New Double() {0.9, 0, 0, 0.75}, _
            New Double() {0, 0.9, 0, 0.75}, _
            New Double() {0, 0, 0.9, 0.75}, _
            New Double() {0.75, 0.75, 0.75, 0.75}, _
            New Double() {0.8, 0.4, 0, 0.75}, _
            New Double() {0.4, 0.8, 0, 0.75}, _
            New Double() {0, 0.4, 0.8, 0.75}, _
            New Double() {0, 0.8, 0.4, 0.75}, _
            New Double() {0.4, 0, 0.8, 0.75}, _
            New Double() {0.8, 0, 0.4, 0.75}, _
            New Double() {0.7, 0.7, 0, 0.75}, _
            New Double() {0.7, 0, 0.7, 0.75}, _
            New Double() {0, 0.7, 0.7, 0.75}, _
            New Double() {0.9, 0, 0, 0.75}, _
            New Double() {0, 0.9, 0, 0.75}, _
            New Double() {0, 0, 0.9, 0.75}, _
            New Double() {0.75, 0.75, 0.75, 0.75}, _
            New Double() {0.8, 0.4, 0, 0.75}, _
            New Double() {0.4, 0.8, 0, 0.75}, _
            New Double() {0, 0.4, 0.8, 0.75}, _
            New Double() {0, 0.8, 0.4, 0.75}, _
            New Double() {0.4, 0, 0.8, 0.75}, _
            New Double() {0.8, 0, 0.4, 0.75}}
    End Sub
  End Class
End Namespace
