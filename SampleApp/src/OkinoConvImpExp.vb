#Region "Okino imp/exp"

''' <summary>
''' Contains all Okino import Export filters in a parsed format.
''' </summary>
<Serializable()> Public Class OkinoConvImpExporters

    ''' <summary>
    ''' Filters in the order added; ext holds the merged distinct extension list used for the
    ''' dialog strings.
    ''' </summary>
    Private m As New List(Of OkinoConvImpExp)

#Region "Properties"

    ''' <summary>
    ''' Count of formats
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return m.Count
        End Get
    End Property

    ''' <summary>
    ''' Gets a list of valid extensions supported by the dlls.
    ''' </summary>
    Public ReadOnly Property Extensions(Optional ByVal fordialog As Boolean = True) As String
        Get
            ' Sorts ext in place, so later reads also see it sorted. The dialog form starts
            ' with "|" so it can be appended to another filter string; OBJ and 3DS end in
            ' |*.3DS;*.OBJ;*.3ds;*.obj, the lower-case patterns for file dialogs that match case.
            ext.Sort()
            If fordialog Then
                Dim patterns As String = Join(ext.GetRange(0, ext.Count).ToArray, ";*.")
                Return "|Okino PolyTrans Supported Formats|*." & patterns & ";*." & LCase(patterns)
            Else
                Return Join(ext.GetRange(0, ext.Count).ToArray, "|")
            End If

        End Get
    End Property

    ''' <summary>
    ''' One description and pattern pair per extension of each filter, all joined by "|" with no
    ''' leading separator. A filter named X with extensions A|B gives two pairs, one ending in
    ''' |*.A and one in |*.B.
    ''' </summary>
    Public ReadOnly Property saveaslist() As String
        Get
            Dim out As String = ""
            Dim t() As String
            For i As Integer = 0 To m.Count - 1
                If InStr(m(i).Extensions, "|", CompareMethod.Text) > 0 Then
                    t = Split(m(i).Extensions, "|")
                    For ii As Integer = 0 To UBound(t)
                        out &= m(i).Name & " (using Okino)|*." & t(ii)
                        If ii < UBound(t) Then out &= "|"
                    Next
                Else
                    out &= m(i).Name & " (using Okino)|*." & m(i).Extensions
                End If
                If i < m.Count - 1 Then out &= "|"
            Next
            Return out
        End Get
    End Property
    ''' <summary>
    ''' Setting an entry adds its extensions to ext; the replaced entry's extensions remain
    ''' there.
    ''' </summary>
    Default Public Property item(ByVal index As Integer) As OkinoConvImpExp
        Get
            Return m.Item(index)
        End Get
        Set(ByVal value As OkinoConvImpExp)
            m.Item(index) = value
            BuildExtensions(value.Extensions)
        End Set
    End Property

    ''' <summary>
    ''' Replacing the list here does not touch ext.
    ''' </summary>
    Public Property items() As List(Of OkinoConvImpExp)
        Get
            Return m
        End Get
        Set(ByVal value As List(Of OkinoConvImpExp))
            m = value
        End Set
    End Property

#End Region

    Public Sub Add(ByRef o As OkinoConvImpExp)
        m.Add(o)
        BuildExtensions(o.Extensions)
    End Sub

    ''' <summary>
    ''' Returns the first match, or Nothing.
    ''' </summary>
    Public Function GetByID(ByVal ID As Integer) As OkinoConvImpExp
        Dim o As OkinoConvImpExp = Nothing
        For i As Integer = 0 To m.Count - 1
            If m(i).ID = ID Then
                o = m(i)
                Exit For
            End If
        Next
        Return o
    End Function

    ''' <summary>
    ''' Compared case-insensitively; returns the first match, or Nothing.
    ''' </summary>
    Public Function GetByGuid(ByVal g As String) As OkinoConvImpExp
        Dim o As OkinoConvImpExp = Nothing
        For i As Integer = 0 To m.Count - 1
            If LCase(m(i).Guid) = LCase(g) Then
                o = m(i)
                Exit For
            End If
        Next
        Return o
    End Function

    Public Function GetByExt(ByVal e As String) As List(Of OkinoConvImpExp)
        Dim L As New List(Of OkinoConvImpExp)
        For i As Integer = 0 To m.Count - 1
            ' Pipes around both sides let only whole tokens match, so "3D" does not match
            ' "3DS". e must be a bare extension without dot or asterisk, since stored ones
            ' have those removed.
            If InStr("|" & LCase(m(i).Extensions) & "|", "|" & LCase(e) & "|", CompareMethod.Text) > 0 Then
                L.Add(m(i))
            End If
        Next
        Return L
    End Function

#Region "Private methods"

    ''' <summary>
    ''' Only Add and the indexed setter add to ext, and nothing removes from it. Every stored
    ''' extension is uppercased by CleanupExt, so the case-sensitive Contains still drops
    ''' duplicates.
    ''' </summary>
    Private ext As New List(Of String)

    Private Sub BuildExtensions(ByVal ex As String)
        If InStr(ex, "|", CompareMethod.Text) > 0 Then
            Dim T() As String = Split(ex, "|")
            For i As Integer = 0 To UBound(T)
                ' Empty tokens from doubled separators are skipped.
                If T(i) <> "" And Not ext.Contains(T(i)) Then
                    ext.Add(T(i))
                End If
            Next
        Else
            If ex <> "" And Not ext.Contains(ex) Then
                ext.Add(ex)
            End If
        End If
    End Sub

#End Region

End Class

''' <summary>
''' holds a single imp/export filter entry.
''' </summary>

<Serializable()> Public Class OkinoConvImpExp

    ''' <summary>
    ''' The obj slots are fixed: 0 ID, 1 Name, 2 extensions, 3 Guid, 4 DLL, 5 option flag. A "|"
    ''' in the name becomes "/" so it cannot split the dialog filter pairs built from it.
    ''' </summary>
    Sub New(Optional ByVal ID As Integer = -1, Optional ByVal Name As String = "", Optional ByVal ext As String = "", Optional ByVal Guid As String = "", Optional ByVal dll As String = "", Optional ByVal hasOption As Integer = 0)
        obj(0) = ID
        obj(1) = Replace(Name, "|", "/", Compare:=CompareMethod.Text)
        obj(2) = CleanupExt(ext)
        obj(3) = Guid
        obj(4) = dll
        obj(5) = hasOption
    End Sub

#Region "Props"

    ''' <summary>
    ''' Gets or sets the Okino ID of the object
    ''' </summary>
    Public Property ID() As Integer
        Get
            Return CInt(obj(0))
        End Get
        Set(ByVal Value As Integer)
            obj(0) = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the program Name
    ''' </summary>
    Public Property Name() As String
        Get
            Return CStr(obj(1))
        End Get
        Set(ByVal Value As String)
            obj(1) = Replace(Value, "|", "/", Compare:=CompareMethod.Text)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the program's character delimited extension list
    ''' </summary>
    Public Property Extensions() As String
        Get
            Return CStr(obj(2))
        End Get
        Set(ByVal Value As String)
            obj(2) = CleanupExt(Value)
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Guid of the Okino dll
    ''' </summary>
    Public Property Guid() As String
        Get
            Return CStr(obj(3))
        End Get
        Set(ByVal Value As String)
            obj(3) = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the name of the DLL
    ''' </summary>
    Public Property DLL() As String
        Get
            Return CStr(obj(4))
        End Get
        Set(ByVal Value As String)
            obj(4) = Value
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets if the filter has options
    ''' </summary>
    ''' <value>Boolean</value>
    ''' <returns>Boolean</returns>
    ''' <remarks>Options are notaccessible though the Okino A-Test dll is used to create options.
    ''' check if the options are present to avoid heaps of error-trapping code.
    ''' Errors when no options are present have proven to corrupt SampleApp and usually end up causing the entire program
    ''' to hang or freeze.</remarks>
    Public Property hasOption() As Boolean
        Get
            ' Only a stored 1 reads as True; any other hasOption value given to the
            ' constructor reads False.
            If obj(5) = 1 Then
                Return True
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            If Value Then obj(5) = 1 Else obj(5) = 0
        End Set
    End Property

    ''' <summary>
    ''' Raw slot array. A replacement must keep the same order and at least six entries, because
    ''' the typed properties cast slots 0 to 5.
    ''' </summary>
    Public Property items() As Object()
        Get
            Return obj
        End Get
        Set(ByVal value As Object())
            obj = value
        End Set
    End Property

    Public Property item(ByVal index As Integer) As Object
        Get
            Return obj(index)
        End Get
        Set(ByVal value As Object)
            obj(index) = value
        End Set
    End Property


#End Region


    Private obj(5) As Object

    ''' <summary>
    ''' Turns ";" and "," into "|", removes dots, spaces and asterisks, then uppercases: "*.obj;
    ''' *.3ds,.LWO" becomes "OBJ|3DS|LWO".
    ''' </summary>
    Private Function CleanupExt(ByVal s As String) As String
        s = Replace(s, ";", "|", Compare:=CompareMethod.Text)
        s = Replace(s, ",", "|", Compare:=CompareMethod.Text)
        s = Replace(s, ".", "", Compare:=CompareMethod.Text)
        s = Replace(s, " ", "", Compare:=CompareMethod.Text)
        s = Replace(s, "*", "", Compare:=CompareMethod.Text)
        Return UCase(s)
    End Function

End Class

#End Region
