Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports VOBJClasses.Enums
Imports VOBJClasses.Support
Imports VOBJClasses.Structures
Imports VOBJClasses.Import
Imports VOBJClasses.Import.Parsing
Imports VOBJClasses.Import.Parsing.Matches
Imports VOBJClasses.Import.Parsing.Cleaners
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Lists
Imports VOBJClasses.Import.Imports.ImportBase
Imports VOBJClasses.Objects

Namespace Import.Imports
  <System.Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
  Public Class Import_POV
        Inherits ImportBase
    <System.Serializable()> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Friend Class Definition
      Inherits InputFormatDefinition
      Public Sub New()
        ' Sectioned format: the text is split into blocks by the begin and end lines below, not
        ' read line by line.
        FormatType = VOBJClasses.Enums.FormatType.Sectioned

        Dim opts As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Multiline

        ' With Multiline, ^ matches at every line start, so this removes runs of line feeds
        ' wherever a line begins.
        Sections.Cleaners.Add(New Cleaner("^\n+", "", opts, False))

        Sections.SectionBegin.Add(New Matches.Match("^.*[\[]{1}$", opts))
        ' Each begin pattern pairs with the parser after it. The parser keeps the text before the
        ' bracket as the section name, so "box{" gives "box".
        Sections.SectionBegin.AddParser(New Matches.Parser("^(.*)\[", "$1", CheckTypes.None, opts, Nothing))

        Sections.SectionBegin.Add(New Matches.Match("^.*[{]{1}$", opts))
        Sections.SectionBegin.AddParser(New Matches.Parser("^(.*){", "$1", CheckTypes.None, opts, Nothing))

        Sections.SectionBegin.Add(New Matches.Match("^.*[<]{1}$", opts))
        Sections.SectionBegin.AddParser(New Matches.Parser("^(.*)<", "$1", CheckTypes.None, opts, Nothing))

        ' A closing line must hold only the bracket. POVCleanUp puts each "}" and "]" on its own
        ' line.
        Sections.SectionEnd.Add(New Matches.Match("^\]$", opts))
        Sections.SectionEnd.Add(New Matches.Match("^}$", opts))
        Sections.SectionEnd.Add(New Matches.Match("^>$", opts))
      End Sub
    End Class

    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private m_Defaults As ImportDefaults
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Private m_isFormat As Boolean = False

#Region "Properties"
    Public Overrides ReadOnly Property FormatName() As String
      Get
        ' isFormat returns this text as its positive result, so changing it changes what detection
        ' hands back.
        Return "Persistance of Vision"
      End Get
    End Property
    Public Overrides ReadOnly Property Extensions() As String
      Get
        Return "POV"
      End Get
    End Property
    Public Overrides ReadOnly Property Myself() As VOBJClasses.Import.Imports.ImportBase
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
    ''' Needs a directive keyword and a geometry keyword, matched case-insensitively as substrings
    ''' anywhere. An empty argument returns the flag cached from an earlier positive check.
    ''' </summary>
    Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
      Get
        Dim isf As Boolean = False
        Dim ret As String = FormatName
        If str = "" Then
          isf = m_isFormat
        ElseIf ((InStr(str, "#global", CompareMethod.Text) > 0) Or (InStr(str, "#declare", CompareMethod.Text) > 0) Or (InStr(str, "#version", CompareMethod.Text) > 0)) And _
               ((InStr(str, "polygon", CompareMethod.Text) > 0) Or (InStr(str, "mesh", CompareMethod.Text) > 0) Or (InStr(str, "triangle", CompareMethod.Text) > 0)) Then
          isf = True
        End If

        If isf Then
          ' Nothing in this class sets the flag back to False, so one positive check holds for
          ' later calls.
          m_isFormat = True
          Return ret
        End If
        Return Nothing
      End Get
    End Property
#End Region

#Region "Constructor"
    Public Sub New()
      ObjDev = New Definition
      m_VOBJList = New VOBJList
    End Sub
#End Region

#Region "Import"
    Public Overrides Function Import(ByVal [Def] As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
      m_Defaults = [Def]

      m_isFormat = False
      If isFormat(m_Defaults.ImportData) IsNot Nothing Then m_isFormat = True

      If m_isFormat Then
        m_VOBJList = New VOBJList

        Dim tstr As String

        Dim vcol As New VColor(1, Def.Color, "")
        Dim obm As New TreeView

        tstr = Def.ImportData
        ' Comments go first so brackets inside them are not split onto their own lines by
        ' POVCleanUp.
        tstr = StringFn.CommentStripper(tstr, "//", "/*", "*/")
        tstr = StringFn.GeneralCleanUp(tstr)
        tstr = POVCleanUp(tstr)
        tstr = StringFn.GeneralCleanUp(tstr)

        ' Now each closer is a "}" line, an opener ends "name{" (its first vector may follow),
        ' and each vector sits after the last "[" of its line. mesh2 vertex_vectors and
        ' face_indices (counted from that mesh2's first point), mesh triangle blocks and polygon
        ' blocks all go into one object. The Sectioner is not used: its parsers' CheckTypes.None throws in
        ' Matches.TypeTest, and POVCleanUp leaves no line ending in "[" for its "]" ends.
        vcol.Alpha = Def.Alpha
        Dim obj As New VOBJ
        obj.VOBJOrigin = VOBJOrigin.From_Other_Mesh
        obj.FX = "Vector"
        obj.Name = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & "1"
        obj.Colors.AddByRef(vcol)
        Dim block As String = ""
        Dim np, base, cnt As Integer
        For Each line As String In Split(tstr, vbCrLf)
          If InStr(line, "{") > 0 Then
            block = LCase(Regex.Match(line, "(\w+){[^{]*$").Groups(1).Value)
            If block = "vertex_vectors" Or block = "triangle" Or block = "polygon" Then base = np
            cnt = 3
          End If
          If line = "}" Then block = ""
          If InStr(line, "[") > 0 Then
            Dim v() As String = Split(Mid(line, InStrRev(line, "[") + 1), ",")
            Dim idx As String = ""
            Select Case block
              Case "vertex_vectors", "triangle", "polygon"
                ' A polygon's corner count stands before its first corner, as in "4,[0,0,0".
                If block = "polygon" And np = base Then cnt = CInt(Val(line))
                obj.Points.AddByRef(New VVertex(np, Val(v(0)), Val(v(1)), Val(v(2))))
                np += 1
                If block <> "vertex_vectors" And np - base = cnt Then idx = String.Join(",", Enumerable.Range(base, cnt))
              Case "face_indices"
                idx = (base + CInt(Val(v(0)))) & "," & (base + CInt(Val(v(1)))) & "," & (base + CInt(Val(v(2))))
            End Select
            If idx <> "" Then
              Dim pl As New Anypolygon(idx, vcol, vcol.Alpha, obj.Points)
              pl.ID = obj.AnyPolygons.Count
              obj.AnyPolygons.Add(pl)
            End If
          End If
        Next
        If obj.AnyPolygons.Count > 0 Then
          m_VOBJList.Add(obj)
          SetVOBJList(m_VOBJList)
          SetDefaults(m_Defaults)
          PostProcessing()
          m_VOBJList = MyBase.VOBJList
        End If
      Else
        m_VOBJList = Nothing
      End If

      Return VOBJList
    End Function
#End Region

#Region "Support Routines"
    ''' <summary>
    ''' Angle brackets become square brackets first, so vectors take the same path as arrays.
    ''' Closers end up alone on a line, and openers join the end of the line before them. For
    ''' example, "a = &lt;1, 2&gt;" becomes "a=[1,2" followed by a line holding only "]".
    ''' </summary>
    Private Function POVCleanUp(ByVal sstr As String) As String
      sstr = Replace(sstr, ">", "]", , , CompareMethod.Text)
      sstr = Replace(sstr, "<", "[", , , CompareMethod.Text)
      sstr = Replace(sstr, "}", vbCrLf & "}" & vbCrLf, , , CompareMethod.Text)
      sstr = Replace(sstr, "]", vbCrLf & "]" & vbCrLf, , , CompareMethod.Text)
      sstr = Replace(sstr, "{", vbCrLf & "{" & vbCrLf, , , CompareMethod.Text)

      Do
        If InStr(sstr, "  ") <= 0 Then Exit Do
        sstr = Replace(sstr, "  ", " ", , , CompareMethod.Text)
      Loop

      sstr = Replace(sstr, "  ", " ", , , CompareMethod.Text)

      Do
        If InStr(sstr, " " & vbCrLf) <= 0 Then Exit Do
        sstr = Replace(sstr, " " & vbCrLf, vbCrLf, , , CompareMethod.Text)
      Loop
      sstr = Replace(sstr, vbCrLf & " ", vbCrLf, , , CompareMethod.Text)

      Do
        If InStr(sstr, " {") <= 0 Then Exit Do
        sstr = Replace(sstr, " {", "{", , , CompareMethod.Text)
      Loop
      sstr = Replace(sstr, " {", "{", , , CompareMethod.Text)

      Do
        If InStr(sstr, " [") <= 0 Then Exit Do
        sstr = Replace(sstr, " [", "[", , , CompareMethod.Text)
      Loop
      sstr = Replace(sstr, " [", "[", , , CompareMethod.Text)

      Do
        If InStr(sstr, " ,") <= 0 Then Exit Do
        sstr = Replace(sstr, " ,", ",", , , CompareMethod.Text)
      Loop
      sstr = Replace(sstr, " ,", ",", , , CompareMethod.Text)

      Do
        If InStr(sstr, " =") <= 0 Then Exit Do
        sstr = Replace(sstr, " =", "=", , , CompareMethod.Text)
      Loop
      sstr = Replace(sstr, " =", "=", , , CompareMethod.Text)

      Do
        If InStr(sstr, "= ") <= 0 Then Exit Do
        sstr = Replace(sstr, "= ", "=", , , CompareMethod.Text)
      Loop
      sstr = Replace(sstr, "= ", "=", , , CompareMethod.Text)

      Do
        If InStr(sstr, "=" & vbCrLf) <= 0 Then Exit Do
        sstr = Replace(sstr, "=" & vbCrLf, "=", , , CompareMethod.Text)
      Loop
      sstr = Replace(sstr, "=" & vbCrLf, "=", , , CompareMethod.Text)

      Do
        If InStr(sstr, ", ") <= 0 Then Exit Do
        sstr = Replace(sstr, ", ", ",", , , CompareMethod.Text)
      Loop
      sstr = Replace(sstr, ", ", ",", , , CompareMethod.Text)
      ' This must run after the spacing passes. Otherwise a space could sit between the line break
      ' and the bracket, and the opener would stay on its own line.
      sstr = Replace(sstr, vbCrLf & "{", "{", , , CompareMethod.Text)
      sstr = Replace(sstr, vbCrLf & "[", "[", , , CompareMethod.Text)

      Do
        If InStr(sstr, vbCrLf & vbCrLf, CompareMethod.Text) <= 0 Then Exit Do
        sstr = Replace(sstr, vbCrLf & vbCrLf, vbCrLf, , , CompareMethod.Text)
      Loop

      Return sstr
    End Function
#End Region

  End Class
End Namespace
