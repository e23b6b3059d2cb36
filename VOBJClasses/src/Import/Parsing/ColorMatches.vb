' Each class here parses one colour attribute out of a text line and applies it to a copy of a
' given VColor. Every constructor follows the same path: M.CheckMatches picks a parser index for
' str, M.Parse runs it, and the captured values are read either by group name (when that parser
' has NamedGroups) or by position from M.ParseResults. The new values are written to the copy only
' when reading them succeeded. Callers then read mat and success. The VColor passed in is never
' written through m_mat.
Namespace Import.Parsing
<Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Public Class RGBFloatMatches
    Private m_mat As Objects.VColor
    Private m_success As Boolean

    Public Property [mat]() As Objects.VColor
        Get
            Return Me.m_mat
        End Get
        Set(ByVal Value As Objects.VColor)
            Me.m_mat = Value
        End Set
    End Property
    Public ReadOnly Property [success]() As Boolean
        Get
            Return Me.m_success
        End Get
    End Property
    ''' <summary>
    ''' Reads three floating-point channels and stores them through dR, dG and dB. The invariant
    ''' culture means "0.5" parses the same on any machine locale. For example, captures "0.2",
    ''' "0.4" and "1" give dR 0.2, dG 0.4 and dB 1.
    ''' </summary>
    Sub New(ByVal M As Matches, ByVal str As String, ByVal mat As Objects.VColor, ByVal Success As Boolean)
        Dim r As Double = 0
        Dim g As Double = 0
        Dim b As Double = 0

        Dim i As Integer = M.CheckMatches(str)
        ' The copy is made before any parsing, so on every failure path mat still carries the
        ' input's ID, R, G, B and Alpha.
        Me.m_mat = New Objects.VColor(mat.ID, mat.R, mat.G, mat.B, mat.Alpha)
        ' The caller's Success flag is kept as the result when no parser matches (i is -1) or
        ' Parse returns zero or less.
        Me.m_success = Success
        If i <> -1 Then
            Dim result As Integer = M.Parse(str, i)
            If result > 0 Then
                ' A parser with named groups is read by name; otherwise the first three positional
                ' results are taken as red, green and blue in that order.
                If M.Parsers(i).NamedGroups IsNot Nothing Then
                    Try
                        r = Double.Parse(CStr(M("COLRD").value), Globalization.CultureInfo.InvariantCulture)
                        g = Double.Parse(CStr(M("COLGD").value), Globalization.CultureInfo.InvariantCulture)
                        b = Double.Parse(CStr(M("COLBD").value), Globalization.CultureInfo.InvariantCulture)
                        Me.m_success = True
                    Catch ex As Exception
                        Me.m_success = False
                    End Try
                Else
                    Try
                        r = Double.Parse(CStr(M.ParseResults(0).value), Globalization.CultureInfo.InvariantCulture)
                        g = Double.Parse(CStr(M.ParseResults(1).value), Globalization.CultureInfo.InvariantCulture)
                        b = Double.Parse(CStr(M.ParseResults(2).value), Globalization.CultureInfo.InvariantCulture)
                        Me.m_success = True
                    Catch ex As Exception
                        Me.m_success = False
                    End Try
                End If
                ' All three channels are written together or not at all, so a half-parsed line
                ' never gives a mixed colour.
                If Me.m_success Then
                    Me.m_mat.dR = r
                    Me.m_mat.dG = g
                    Me.m_mat.dB = b
                End If
            End If
        End If
    End Sub
End Class
<Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Public Class RGBIntMatches
    Private m_mat As Objects.VColor
    Private m_success As Boolean

    Public Property [mat]() As Objects.VColor
        Get
            Return Me.m_mat
        End Get
        Set(ByVal Value As Objects.VColor)
            Me.m_mat = Value
        End Set
    End Property
    Public ReadOnly Property [success]() As Boolean
        Get
            Return Me.m_success
        End Get
    End Property
    ''' <summary>
    ''' Same flow as the float variant, but the captured values go into Integer locals by implicit
    ''' conversion. A value that cannot convert throws, and the catch below turns that into failure.
    ''' Alpha is never touched.
    ''' </summary>
    Sub New(ByVal M As Matches, ByVal str As String, ByVal mat As Objects.VColor, ByVal Success As Boolean)
        Dim r As Integer = 0
        Dim g As Integer = 0
        Dim b As Integer = 0

        Dim i As Integer = M.CheckMatches(str)
        Me.m_mat = New Objects.VColor(mat.ID, mat.R, mat.G, mat.B, mat.Alpha)
        Me.m_success = Success
        If i <> -1 Then
            Dim result As Integer = M.Parse(str, i)
            If result > 0 Then
                If M.Parsers(i).NamedGroups IsNot Nothing Then
                    Try
                        ' Group names differ from the float variant (COLRI vs COLRD), so one
                        ' Matches set can hold both forms without confusing them.
                        r = M("COLRI").value
                        g = M("COLGI").value
                        b = M("COLBI").value
                        Me.m_success = True
                    Catch ex As Exception
                        Me.m_success = False
                    End Try
                Else
                    Try
                        r = M.ParseResults(0).value
                        g = M.ParseResults(1).value
                        b = M.ParseResults(2).value
                        Me.m_success = True
                    Catch ex As Exception
                        Me.m_success = False
                    End Try
                End If
                If Me.m_success Then
                    Me.m_mat.R = CInt(r)
                    Me.m_mat.G = CInt(g)
                    Me.m_mat.B = CInt(b)
                End If
            End If
        End If
    End Sub
End Class
<Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Public Class Hex3ColorMatches
    Private m_mat As Objects.VColor
    Private m_success As Boolean

    Public Property [mat]() As Objects.VColor
        Get
            Return Me.m_mat
        End Get
        Set(ByVal Value As Objects.VColor)
            Me.m_mat = Value
        End Set
    End Property
    Public ReadOnly Property [success]() As Boolean
        Get
            Return Me.m_success
        End Get
    End Property
    ''' <summary>
    ''' Handles a short hex colour. The captured text is handed to RGB12bitHextoColor on a scratch
    ''' Base.Color. Only its R, G and B are copied, so the copied Alpha survives.
    ''' </summary>
    Sub New(ByVal M As Matches, ByVal str As String, ByVal mat As Objects.VColor, ByVal Success As Boolean)
        Dim p As New Base.Color(255, 255, 255, 255)
        ' This starting text never reaches the conversion: success is set True only after hx has
        ' been assigned from the capture.
        Dim hx As String = "&hfff"

        Me.m_mat = New Objects.VColor(mat.ID, mat.R, mat.G, mat.B, mat.Alpha)
        Me.m_success = Success
        Dim i As Integer = M.CheckMatches(str)
        If i <> -1 Then
            Dim result As Integer = M.Parse(str, i)
            If result > 0 Then
                If M.Parsers(i).NamedGroups IsNot Nothing Then
                    Try
                        hx = M("COLX3").value
                        Me.m_success = True
                    Catch ex As Exception
                        Me.m_success = False
                    End Try
                Else
                    Try
                        hx = M.ParseResults(0).value
                        Me.m_success = True
                    Catch ex As Exception
                        Me.m_success = False
                    End Try
                End If
                If Me.m_success Then
                    ' The conversion's result replaces p rather than changing it in place, which
                    ' is why it is reassigned before its channels are read.
                    p = p.RGB12bitHextoColor(hx)
                    Me.m_mat.R = p.R
                    Me.m_mat.G = p.G
                    Me.m_mat.B = p.B
                End If
            End If
        End If
    End Sub
End Class
<Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Public Class Hex6ColorMatches
    Private m_mat As Objects.VColor
    Private m_success As Boolean

    Public Property [mat]() As Objects.VColor
        Get
            Return Me.m_mat
        End Get
        Set(ByVal Value As Objects.VColor)
            Me.m_mat = Value
        End Set
    End Property
    Public ReadOnly Property [success]() As Boolean
        Get
            Return Me.m_success
        End Get
    End Property
    ''' <summary>
    ''' Same as the short hex variant, but the capture is read from COLX6 or position 0 and
    ''' converted with RGB24bitHextoColor. Only R, G and B change.
    ''' </summary>
    Sub New(ByVal M As Matches, ByVal str As String, ByVal mat As Objects.VColor, ByVal Success As Boolean)
        Dim p As New Base.Color(255, 255, 255, 255)
        Dim hx As String = "&hffffff"

        Dim i As Integer = M.CheckMatches(str)
        Me.m_mat = New Objects.VColor(mat.ID, mat.R, mat.G, mat.B, mat.Alpha)
        Me.m_success = Success
        If i <> -1 Then
            Dim result As Integer = M.Parse(str, i)
            If result > 0 Then
                If M.Parsers(i).NamedGroups IsNot Nothing Then
                    Try
                        hx = M("COLX6").value
                        Me.m_success = True
                    Catch ex As Exception
                        Me.m_success = False
                    End Try
                Else
                    Try
                        hx = M.ParseResults(0).value
                        Me.m_success = True
                    Catch ex As Exception
                        Me.m_success = False
                    End Try
                End If
                If Me.m_success Then
                    p = p.RGB24bitHextoColor(hx)
                    Me.m_mat.R = p.R
                    Me.m_mat.G = p.G
                    Me.m_mat.B = p.B
                End If
            End If
        End If
    End Sub
End Class
<Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Public Class TranspMatches
    Private m_mat As Objects.VColor
    Private m_success As Boolean

    Public Property [mat]() As Objects.VColor
        Get
            Return Me.m_mat
        End Get
        Set(ByVal Value As Objects.VColor)
            Me.m_mat = Value
        End Set
    End Property
    Public ReadOnly Property [success]() As Boolean
        Get
            Return Me.m_success
        End Get
    End Property
    ''' <summary>
    ''' Parses a single transparency number. When sEval is non-empty, the number is turned back into
    ''' invariant text and given to M.EvaluateAlpha together with sEval, and that result sets Alpha.
    ''' Otherwise the number goes straight into dAlpha.
    ''' </summary>
    Sub New(ByVal M As Matches, ByVal str As String, ByVal mat As Objects.VColor, ByVal Success As Boolean, ByVal sEval As String)
        Dim db As Double = 0
        Me.m_mat = New Objects.VColor(mat.ID, mat.R, mat.G, mat.B, mat.Alpha)
        Me.m_success = Success
        Dim i As Integer = M.CheckMatches(str)
        If i <> -1 Then
            Dim result As Integer = M.Parse(str, i)
            If result > 0 Then
                If M.Parsers(i).NamedGroups IsNot Nothing Then
                    Try
                        db = Double.Parse(CStr(M("ALPHAD").value), Globalization.CultureInfo.InvariantCulture)
                        Me.m_success = True
                    Catch ex As Exception
                        Me.m_success = False
                    End Try
                Else
                    Try
                        db = Double.Parse(CStr(M.ParseResults(0).value), Globalization.CultureInfo.InvariantCulture)
                        Me.m_success = True
                    Catch ex As Exception
                        Me.m_success = False
                    End Try
                End If
                If Me.m_success Then
                    If sEval <> "" Then
                        ' Re-serialising with the invariant culture keeps the decimal point a dot.
                        ' For example, db 0.5 becomes "0.5" even on a comma-decimal locale.
                        Me.m_mat.Alpha() = M.EvaluateAlpha(db.ToString(Globalization.CultureInfo.InvariantCulture), sEval)
                    Else
                        Me.m_mat.dAlpha() = db
                    End If
                End If
            End If
        End If
    End Sub
End Class
<Serializable(), System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
Public Class CustColorMatches
    Private m_mat As Objects.VColor
    Private m_success As Boolean

    Public Property [mat]() As Objects.VColor
        Get
            Return Me.m_mat
        End Get
        Set(ByVal Value As Objects.VColor)
            Me.m_mat = Value
        End Set
    End Property
    Public ReadOnly Property [success]() As Boolean
        Get
            Return Me.m_success
        End Get
    End Property
    ''' <summary>
    ''' Parses a colour identifier and, when a custom definition name is given, looks up its RGBA
    ''' values through oCust. Because oCust is typed Object, the CustomMatDef.RGBA call is
    ''' late-bound and is resolved only at run time.
    ''' </summary>
    Sub New(ByVal M As Matches, ByVal str As String, ByVal mat As Objects.VColor, ByVal Success As Boolean, ByVal sCustName As String, ByVal oCust As Object)
        Dim i As Integer
        Dim result As Integer
        Dim ID As String = ""

        Me.m_mat = New Objects.VColor(mat.ID, mat.R, mat.G, mat.B, mat.Alpha)
        Me.m_success = Success
        i = M.CheckMatches(str)
        If i <> -1 Then
            result = M.Parse(str, i)
            If result > 0 Then
                If M.Parsers(i).NamedGroups IsNot Nothing Then
                    Try
                        ID = M("COLID").value
                        Me.m_success = True
                    Catch ex As Exception
                        Me.m_success = False
                    End Try
                Else
                    Try
                        ID = M.ParseResults(0).value
                        Me.m_success = True
                    Catch ex As Exception
                        Me.m_success = False
                    End Try
                End If
                If Me.m_success Then
                    ' Only emptiness of sCustName is tested; its text is never used. With an empty
                    ' name, success can be True while the colour stays unchanged.
                    If sCustName <> "" Then
                        ' The lookup result is indexed 0 to 3 as red, green, blue and alpha, so it
                        ' must hold at least four elements. This lookup sits outside the Try, so
                        ' an error here propagates to the caller.
                        Dim R() As Integer = oCust.CustomMatDef.RGBA(ID)
                        Me.m_mat.R = R(0)
                        Me.m_mat.G = R(1)
                        Me.m_mat.B = R(2)
                        Me.m_mat.Alpha = R(3)
                    End If
                End If
            End If
        End If
    End Sub
End Class
End Namespace
