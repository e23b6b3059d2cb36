Imports VOBJClasses.Objects
Namespace Import.Support
    ''' <summary>
    ''' The Wavefront OBJ importer's material definition (ObjDev.CustomMatDefName): reads the .mtl
    ''' files that the OBJ text names with mtllib, beside the OBJ file, and keys each material's
    ''' diffuse colour (Kd) and opacity (d, or 1 - Tr) by its newmtl name for the usemtl lines.
    ''' </summary>
    <System.Serializable()> _
    Public Class WavefrontMAT
        Inherits GenericMaterials

        ''' <summary>
        ''' Builds a fresh WavefrontMAT, lets GenNew2 fill it from the OBJ text first, then adds the
        ''' materials from each .mtl file. Each material starts with the default colour and alpha
        ''' given here.
        ''' </summary>
        Shadows Function GenNew(ByVal sSourceFileName As String, ByVal sOBJData As String, Optional ByVal defR As Integer = 255, Optional ByVal defG As Integer = 255, Optional ByVal defB As Integer = 255, Optional ByVal defA As Integer = 255) As GenericMaterials
            Dim nGM As New WavefrontMAT
            nGM.GenNew2(sSourceFileName, sOBJData, defR, defG, defB, defA)
            Dim inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            ' Multiline mode matches each mtllib line on its own. Each name is resolved against
            ' the OBJ file's folder, and names of missing files are skipped.
            For Each mLib As Text.RegularExpressions.Match In Text.RegularExpressions.Regex.Matches(sOBJData, "^mtllib\s+(.+?)\s*$", Text.RegularExpressions.RegexOptions.Multiline Or Text.RegularExpressions.RegexOptions.IgnoreCase)
                Dim sMtl As String = IO.Path.Combine(IO.Path.GetDirectoryName(sSourceFileName), mLib.Groups(1).Value)
                If Not IO.File.Exists(sMtl) Then Continue For
                Dim mat As VColor = Nothing
                Dim key As String = ""
                For Each sLine As String In IO.File.ReadAllLines(sMtl)
                    ' Tabs become spaces, so p(0) is the keyword whichever separator the line
                    ' uses.
                    Dim p() As String = Split(Trim(Replace(sLine, vbTab, " ")), " ")
                    Select Case LCase(p(0))
                        Case "newmtl"
                            ' A material is stored only when the next newmtl starts or after the
                            ' last line. Kd, d or Tr lines before the first newmtl are ignored.
                            If mat IsNot Nothing Then nGM.add(mat, key)
                            ' The name is everything after "newmtl " in the trimmed line, so a
                            ' name containing spaces stays whole.
                            key = Trim(Mid(Trim(sLine), 7))
                            mat = New VColor(nGM.count + 1, defR, defG, defB)
                            mat.Alpha = defA
                        Case "kd"
                            If mat IsNot Nothing And p.Length >= 4 Then
                                ' Each Kd component is scaled to 0 to 255 and capped: 0.5 gives
                                ' 127.5, which CInt rounds to 128.
                                mat.R = CInt(Math.Min(255, 255 * Double.Parse(p(1), inv)))
                                mat.G = CInt(Math.Min(255, 255 * Double.Parse(p(2), inv)))
                                mat.B = CInt(Math.Min(255, 255 * Double.Parse(p(3), inv)))
                            End If
                        Case "d"
                            If mat IsNot Nothing And p.Length >= 2 Then mat.Alpha = CInt(255 * Double.Parse(p(1), inv))
                        Case "tr"
                            ' Tr is a transparency value, so alpha is its complement: Tr 0.25
                            ' gives 191.
                            If mat IsNot Nothing And p.Length >= 2 Then mat.Alpha = CInt(255 * (1 - Double.Parse(p(1), inv)))
                    End Select
                Next
                If mat IsNot Nothing Then nGM.add(mat, key)
            Next
            Return nGM
        End Function
    End Class
End Namespace
