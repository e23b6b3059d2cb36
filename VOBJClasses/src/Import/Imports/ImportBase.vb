' Provides the shared state and the post-import pipeline for format importers: a definition
' object, the list of imported objects and the import options. Format subclasses override the
' identity properties, isFormat and Import, fill m_VOBJList, then pass the list and options back
' through SetVOBJList and SetDefaults before calling PostProcessing. PostProcessing runs in a
' fixed order: it triangulates every object's polygons, optionally merges all objects into the
' first, then scales, centres, rounds and cleans up each object, logging every step through
' sysMessages. The base Import parses nothing; it returns the current list only when the format
' flag is already set, and Nothing otherwise.
Imports VOBJClasses.Structures
Imports VOBJClasses.Enums
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Support
Imports VOBJClasses.VOBJEnumerations

Namespace Import.Imports
''' <summary>
''' Import for  Objects into VMS. Import 
''' </summary>
''' <remarks></remarks>

<Serializable()> _
Partial Public Class ImportBase

    ''' <summary>
    ''' Default input format definition that the constructor assigns to ObjDev; it adds nothing to
    ''' InputFormatDefinition.
    ''' </summary>
    <Serializable()> _
       <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Public Class Definition
        Inherits InputFormatDefinition

        Public Sub New()
            MyBase.New()

        End Sub

    End Class
    ''' <summary>
    ''' Backing field shared by both ObjectDefinition and ObjDev, so setting either property changes
    ''' what the other returns.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_ObjDev As InputFormatDefinition
    ''' <summary>
    ''' Holds the objects produced by an import; it is protected friend so subclasses fill it
    ''' directly and PostProcessing works on that same instance.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Protected Friend m_VOBJList As VOBJClasses.Lists.VOBJList


    ''' <summary>
    ''' Records a positive format match; isFormat called with an empty argument reports it, and
    ''' Import keeps the list only while it is True.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_isFormat As Boolean = False


    ''' <summary>Name of Import Format</summary>
    Public Overridable ReadOnly Property FormatName() As String
        Get
            Return "Format Name"
        End Get
    End Property

    Public Overridable ReadOnly Property Extensions() As String
        Get
            Return "EXT"
        End Get
    End Property
    Overridable ReadOnly Property Myself() As ImportBase
        Get
            Myself = Me
        End Get
    End Property

    Public Overridable ReadOnly Property VOBJList() As VOBJClasses.Lists.VOBJList
        Get
            Return m_VOBJList
        End Get
    End Property
    Public Sub SetVOBJList(ByRef VOBJL As VOBJClasses.Lists.VOBJList)
        m_VOBJList = VOBJL
    End Sub


    Public Overridable Sub SetDefaults(ByRef Def As VOBJClasses.Import.Definitions.ImportDefaults)
        m_Defaults = Def
    End Sub


    Public Overridable Property ObjectDefinition() As InputFormatDefinition
        Set(ByVal value As InputFormatDefinition)
            m_ObjDev = value
        End Set
        Get
            Return m_ObjDev
        End Get
    End Property


    Public Overridable Property ObjDev() As InputFormatDefinition
        Set(ByVal value As InputFormatDefinition)
            m_ObjDev = value
        End Set
        Get
            Return m_ObjDev
        End Get
    End Property

    Public Overridable ReadOnly Property isBinary() As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overridable ReadOnly Property is3DBall() As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overridable ReadOnly Property Priority() As Integer
        Get
            Return 100
        End Get
    End Property

    ''' <summary>
    ''' Base detection never inspects the text. A non-empty str returns Nothing, and an empty str
    ''' returns FormatName only when m_isFormat was already set, so callers compare the result
    ''' against Nothing rather than a Boolean.
    ''' </summary>
    Public Overridable ReadOnly Property isFormat(Optional ByVal str As String = "") As Object
        Get
            Dim result As Boolean = False
            Dim retval As String = FormatName
            If str = "" Then
                result = m_isFormat
            End If

            If result Then
                m_isFormat = True
                Return retval
            End If

            Return Nothing
        End Get
    End Property
    ''' <summary>
    ''' Import options read by PostProcessing; a subclass that declares its own private field of
    ''' this name must pass its options in through SetDefaults.
    ''' </summary>
    <System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
    Private m_Defaults As Definitions.ImportDefaults
    ''' <summary>
    ''' Stores the options and tests ImportData. Because the base isFormat returns Nothing for any
    ''' non-empty text, the list survives only if m_isFormat was set earlier; otherwise the call
    ''' returns Nothing.
    ''' </summary>
    Public Overridable Function Import(ByVal Def As VOBJClasses.Import.Definitions.ImportDefaults) As VOBJClasses.Lists.VOBJList
        m_Defaults = Def
        If Me.isFormat(m_Defaults.ImportData) IsNot Nothing Then
            m_isFormat = True
        End If
        If m_isFormat Then

        Else
            m_VOBJList = Nothing
        End If

        Return m_VOBJList
    End Function

    ''' <summary>
    ''' Every field starts non-null, so the property getters and PostProcessing can run before any
    ''' import; subclasses may replace the definition and the list.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        m_ObjDev = New Definition()
        m_VOBJList = New VOBJClasses.Lists.VOBJList
        m_Defaults = New Definitions.ImportDefaults
    End Sub
    ''' <summary>
    ''' Requires m_VOBJList and m_Defaults to be set first. Each stage logs its progress, and the
    ''' Application.DoEvents calls after each polygon or object let a UI message loop keep running
    ''' during long imports.
    ''' </summary>
    Public Sub PostProcessing()
        m_VOBJList.AutoDeDupe = m_Defaults.AutoDeDupe
        m_VOBJList.AutoUpdate = m_Defaults.AutoUpdate
        sysMessages.AddInfo("[i]" & m_VOBJList.Count & "[/i] Objects. Start Triangulating N-Polygons.")
        For i As Integer = 0 To m_VOBJList.Count - 1
            Try

                Dim Record As String = "Object [i]" & i & "[/i]. [b]"
                ' Objects that have no finished polygons yet report their raw AnyPolygon count
                ' instead.
                If m_VOBJList.Item(i).PolyCount = 0 Then
                    Record &= m_VOBJList.Item(i).AnyPolygonCount.ToString
                Else
                    Record &= m_VOBJList.Item(i).PolyCount.ToString
                End If
                Record &= "[/b] Polys, [b]" & m_VOBJList.Item(i).DataCount & "[/b] Points."
                sysMessages.AddInfo(Record)

                ' Each AnyPolygon is split into surfaces of its owning object, using its own color
                ' and alpha plus the Shadow option. An exception skips the rest of that object's
                ' polygons, but the outer loop moves on to the next object.
                For j As Integer = 0 To m_VOBJList.Item(i).AnyPolygons.Count - 1
                    Dim VOBJ As Objects.Anypolygon = m_VOBJList.Item(i).AnyPolygons.Item(j, False)

                    m_VOBJList.Item(i).AnyPolygons.Item(j, False).Triangulate(m_VOBJList.Item(i).Surfaces, m_VOBJList.Item(i).Points, VOBJ.Color, VOBJ.Alpha, m_Defaults.Shadow)
                    Application.DoEvents()
                Next
            Catch ex As Exception
                sysMessages.AddError("Error During Conversion of AnyPolygons to Quads and Triangles (via Triangulation)")
            End Try
        Next

        ' Merging walks from the last object down to index 1, so RemoveAt never shifts an index
        ' that is still to be visited. Each object's Output text is split into lines and fed to
        ' object 0; with three objects, index 2 and then index 1 are merged and removed, leaving
        ' one.
        If m_Defaults.MergeObjects And m_VOBJList.Count > 1 Then
            m_VOBJList(0).MeshCompleted = True
            For Count As Integer = m_VOBJList.Count - 1 To 1 Step -1
                Try
                    ' Each successful RemoveAt shortens the list, so Count equals the last index
                    ' on every pass and MeshCompleted is reset before each merge;
                    ' MeshInputCompleted then runs once after all merges.
                    If Count = m_VOBJList.Count - 1 Then
                        m_VOBJList(0).MeshCompleted = False
                    End If
                    sysMessages.AddInfo("Merging [i]" & m_VOBJList(Count).Name & "[/i]")
                    m_VOBJList(0).Add(Split(m_VOBJList(Count).Output, vbNewLine))
                    m_VOBJList.RemoveAt(Count)
                    Application.DoEvents()
                Catch ex As Exception
                    sysMessages.AddError("Error During Automatic Merges of Objects Collection to a Single Object")
                End Try
            Next
            m_VOBJList(0).MeshInputCompleted()
        End If

        ' Neutral values, a factor of 1 and a zero offset, which are used only when the matching
        ' option is on.
        Dim USF As Double = 1
        Dim UCOX As Double = 0
        Dim UCOY As Double = 0
        Dim UCOZ As Double = 0

        If m_Defaults.Autoscale Or m_Defaults.Center Then
            m_VOBJList.RecalculateUniversalTransf()
            ' The universal factor is multiplied by 20 before it is applied; for example, a
            ' UniScaleFactor of 0.5 scales every axis of every object by 10.
            USF = m_VOBJList.UniScaleFactor * 20
            UCOX = m_VOBJList.UniCenterOffV.X
            UCOY = m_VOBJList.UniCenterOffV.Y
            UCOZ = m_VOBJList.UniCenterOffV.Z
            sysMessages.AddInfo("Uni Scale Factor: [b]" & USF & " * 20[/b] = [i]" & (USF * 20) & "[/i], Uni Center Offset X/Y/Z: [b]" & UCOX & "," & UCOY & "," & UCOZ & "[/b]")
        End If

        For i As Integer = 0 To m_VOBJList.Count - 1

            If m_Defaults.Autoscale Then
                Try
                    sysMessages.AddInfo("Autoscale Object [b]" & (i + 1) & "[/b]: [i]" & m_VOBJList(i).Name & "[/i]")
                    m_VOBJList(i).Scale(USF, USF, USF)
                    Application.DoEvents()
                Catch ex As Exception
                    sysMessages.AddError("Error during Auto-Scaling of imported Object")
                End Try
            End If
            If m_Defaults.Center Then
                Try
                    sysMessages.AddInfo("Center Object [b]" & (i + 1) & "[/b]: [i]" & m_VOBJList(i).Name & "[/i]")
                    ' The offset was measured before auto-scaling, so it is scaled with the points.
                    Dim f As Double = If(m_Defaults.Autoscale, USF, 1)
                    ' For example, with Autoscale on, a USF of 10 and a UniCenterOffV.X of 2 move
                    ' each point by 20 along X; with Autoscale off, the move is 2.
                    m_VOBJList(i).Translate(UCOX * f, UCOY * f, UCOZ * f)
                    Application.DoEvents()
                Catch ex As Exception
                    sysMessages.AddError("Error during Centering of imported Object")
                End Try
            End If
            ' A Precision of -1 leaves the coordinates unrounded; any other value is passed on as
            ' the number of decimals.
            If Not m_Defaults.Precision = -1 Then
                Try
                    sysMessages.AddInfo("Round Object [b]" & (i + 1) & "[/b]: [i]" & m_VOBJList(i).Name & "[/i], [i]" & m_Defaults.Precision & "[/i] decimals")
                    m_VOBJList(i).Precision(m_Defaults.Precision)
                    Application.DoEvents()
                Catch ex As Exception
                    sysMessages.AddError(String.Format("Error during rounding of Data Point Values of imported Object to {0}.", m_Defaults.Precision))
                End Try
            End If
            ' The two cleanup stages have no Try block, so an exception from them propagates to
            ' the caller of PostProcessing.
            If m_Defaults.RemUnusedColors Then
                sysMessages.AddInfo("Remove Unused Colors from Object [b]" & (i + 1) & "[/b]: [i]" & m_VOBJList(i).Name & "[/i]")
                m_VOBJList(i).RemoveUnusedColors()
                Application.DoEvents()
            End If

            If m_Defaults.RemUnusedDataPoints Then
                sysMessages.AddInfo("Remove Unused Data Points from Object [b]" & (i + 1) & "[/b]: [i]" & m_VOBJList(i).Name & "[/i]")
                m_VOBJList(i).RemoveUnusedDataPoints()
                Application.DoEvents()
            End If


            ' The extension is appended to whatever FileName already holds, once per
            ' PostProcessing call.
            m_VOBJList(i).FileName &= ".vobj"
            sysMessages.AddInfo("Object Completed: [i]" & m_VOBJList(i).Name & "[/i]. Points: [b]" & CStr(m_VOBJList(i).DataCount) & "[/b], Polys: [b]" & CStr(m_VOBJList(i).PolyCount) & "[/b], Colors: [b]" & CStr(m_VOBJList(i).ColorCount) & "[/b]")
        Next


    End Sub

End Class
End Namespace
