' Recognises text containing TITLE=, ZONE and VARIABLES= headers and turns each zone into a mesh
' object of numbered points and index polygons. isFormat does the detection and records a match in
' m_isFormat. Import clears that flag, re-runs detection on the import data, then walks the lines
' once, carrying the current zone's object, colour and a line counter k from line to line. Kept
' objects go into m_VOBJList, which passes through the base class's list, defaults and
' post-processing steps before it is returned.
Imports VOBJClasses.Support
Imports VOBJClasses.Structures
Imports VOBJClasses.Lists
Imports VOBJClasses.Dynamic
Imports VOBJClasses.Import.Definitions
Imports System.Text.RegularExpressions

Namespace Import.Imports

    <Serializable(), System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
Friend Class Import_DAT
        Inherits ImportBase

        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_Defaults As ImportDefaults

        ''' <summary>
        ''' Set by any match in isFormat and cleared by the constructor and at the start of Import,
        ''' so isFormat with no argument reports the last result.
        ''' </summary>
        <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
        Private m_isFormat As Boolean

        Public Overrides ReadOnly Property FormatName() As String
            Get
                Return "Techplot ASCII"
            End Get
        End Property

        Public Overrides ReadOnly Property Extensions() As String
            Get
                Return "DAT|TP|PLT"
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


        Public Overrides ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
            Get
                Dim ret As Boolean = False
                Dim s As String = FormatName

                ' An empty argument, which is also the default, answers from the stored flag
                ' instead of testing text; the result is FormatName on a match and Nothing
                ' otherwise.
                If str = "" Then
                    ret = m_isFormat
                ElseIf InStr(str, "TITLE=", CompareMethod.Text) > 0 And _
                InStr(str, "ZONE ", CompareMethod.Text) > 0 And _
                InStr(str, "VARIABLES=", CompareMethod.Text) > 0 Then
                    ' All three markers must appear somewhere in the text, in any case and any
                    ' order.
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
            ' Passing the data through isFormat both tests it and sets the flag; an empty
            ' ImportData falls back to the flag just cleared and so never matches.
            If Me.isFormat(m_Defaults.ImportData) Is Nothing = False Then
                m_isFormat = True
            End If
            If m_isFormat = True Then
                m_VOBJList = New VOBJList
                ' Each ZONE is one object: N point lines (x y z first), then E lines of 1-based
                ' point numbers (F=FEPOINT; ET=TRIANGLE gives 3, QUADRILATERAL 4).
                Dim obj As Objects.VOBJ = Nothing
                Dim clr As Objects.VColor = Nothing
                Dim n, e, k As Integer
                For Each line As String In Split(CStr(m_Defaults.ImportData), vbCrLf)
                    ' Fields split on runs of whitespace or commas, so "1.0, 2.0,3.0" gives three
                    ' values; a blank line gives one empty field, which fails the IsNumeric test
                    ' below.
                    Dim f() As String = Regex.Split(Trim(line), "[\s,]+")
                    ' A zone opens only on a line whose first five characters are ZONE and a
                    ' space; the previous object is kept only if it got at least one polygon.
                    If UCase(Left(line, 5)) = "ZONE " Then
                        If obj IsNot Nothing AndAlso obj.AnyPolygons.Count > 0 Then m_VOBJList.Add(obj)
                        ' A missing N= or E= leaves the group empty and Val gives 0, so such a
                        ' zone reads no data lines.
                        n = CInt(Val(Regex.Match(line, "\b(?:N|NODES)\s*=\s*(\d+)", RegexOptions.IgnoreCase).Groups(1).Value))
                        e = CInt(Val(Regex.Match(line, "\b(?:E|ELEMENTS)\s*=\s*(\d+)", RegexOptions.IgnoreCase).Groups(1).Value))
                        k = 0
                        obj = New Objects.VOBJ
                        obj.VOBJOrigin = Enums.VOBJOrigin.From_Other_Mesh
                        obj.FX = "Vector"
                        ' Names count only kept objects, so wing.dat gives wing1, wing2 and so on
                        ' even when an empty zone was dropped between them.
                        obj.Name = IO.Path.GetFileNameWithoutExtension(Def.ImportFileName) & CStr(m_VOBJList.Count + 1)
                        clr = New Objects.VColor(1, Def.Color)
                        clr.Alpha = Def.Alpha
                        obj.Colors.AddByRef(clr)
                    ElseIf obj IsNot Nothing AndAlso k < n + e AndAlso IsNumeric(f(0)) Then
                        If k < n Then
                            ' Vertex k keeps its 0-based position so the element indices below can
                            ' refer to it; only the first three fields are used.
                            obj.Points.AddByRef(New Objects.VVertex(k, Val(f(0)), Val(f(1)), Val(f(2))))
                        Else
                            Dim idx As String = ""
                            For Each s As String In f
                                ' Converts the file's 1-based numbers to 0-based: "1 2 3" builds
                                ' ",0,1,2", and Mid drops the leading comma to give "0,1,2".
                                idx &= "," & CStr(CInt(s) - 1)
                            Next
                            Dim pl As New Objects.Anypolygon(Mid(idx, 2), clr, clr.Alpha, obj.Points)
                            ' Element IDs restart at 0 in each zone.
                            pl.ID = k - n
                            obj.AnyPolygons.Add(pl)
                        End If
                        k += 1
                    End If
                Next
                ' The last zone has no following ZONE line, so it is added here under the same
                ' rule.
                If obj IsNot Nothing AndAlso obj.AnyPolygons.Count > 0 Then m_VOBJList.Add(obj)
                ' If no zone produced polygons, the result is an empty list, not Nothing.
                If m_VOBJList.Count > 0 Then
                    SetVOBJList(m_VOBJList)
                    SetDefaults(m_Defaults)
                    PostProcessing()
                    m_VOBJList = MyBase.VOBJList
                End If
            Else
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
