Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Windows.Forms
Imports VOBJClasses.Base
Imports VOBJClasses.Enums
Imports VOBJClasses.Lists
Imports VOBJClasses.Support
Imports VOBJClasses.Import.Imports
Imports VOBJClasses.Import.Definitions
Imports VOBJClasses.Outputs

Namespace Objects

   '
   ' VOBJ Class
   ' Description:
   ' This class takes a string array (as arrives from the vobj php/txt file)
   ' parses it through some methods (as needed) and then populates the subsequent attributes.
   '
   <Serializable()> Public Class VOBJ
      Implements ICloneable

      ''' <summary>
      ''' Marked Serializable because Clone copies the whole object through BinaryFormatter. Any
      ''' field type added here must be serializable too.
      ''' </summary>
      Private m_FX As String = "Vector"   '  Type of Object (FX=Vector or FX=3DBall currently supported.... so for now, that's all we'll allow)
      Private m_Name As String = "VOBJ"   '  Name of the Object

      Private m_Key As String = ""        '  Hash-Key for quick Identification

      Private m_Colors As New ColorList      '  Color palette
      Private m_Points As New PointList      '  Points List
      Private m_Polygons As New PolyList   '  List of Polygons/Surfaces definitions
      Private m_Edges As New EdgeList   '  List of Edges definitions

      Private m_Animations As New AnimList   ' List of Animations (READ ONLY!)
      Private m_AnimX As New AnimXList       '  List of X-Animations
      Private m_AnimY As New AnimYList ' List of Y-Animations
      Private m_AnimZ As New AnimZList ' List of Z-Animations

      Private m_AnyPolygons As New AnyPolygonList ' List of Any Polygons (Points > 4)

      Private m_NoComments As Boolean = False   ' Should comments be printed upon output?
      Private iOutExists As OverwriteOptions = OverwriteOptions.Overwrite ' When the output file exists, what should we do? Overwrite, s'thing else?

      Private m_FileName As String    ' Source Filename.

      Private debugClassName As String = "VOBJ"
      Private debugName As String = ""
      Private debugType As String = ""

      Private m_visible As Boolean = True  ' Visibility Flag, if false, this object would be excluded from Exports/Merges etc

      Private m_VOBJOrigin As VOBJOrigin = VOBJOrigin.Unknown_Origin  ' This describes how the VOBJ was created (cloned/imported/merged)
      Private m_Modified As Boolean = False  ' An Object becomes "modified" after any transformation of colors/data/polydefinitions takes place

      Private m_NoInfoMessages As Boolean = False   ' Suppress Info Messages

      Private m_AutoDeDupe As Boolean = True ' Automatically remove & renumber Duplicate Data upon creation/loading?
      Private m_AutoUpdate As Boolean = True ' Automatically calculate Info on the fly when Attributes are changes/added etc

      Private m_MeshCompleted As Boolean = False   ' Flag to indicate wether a Mesh is completed (prevents animations being added)

      Private eventshandlers As New ArrayList
      Private VOBJObjectChangeeventshandlers As New ArrayList

#Region "Attributes / Properties"
      Public Property FX() As String
         Get
            Return m_FX
         End Get
         Set(ByVal value As String)
            ' The comparison ignores case, but the value is stored as given, so "vector" stays
            ' lower case in output. An invalid value leaves FX unchanged.
            If StrComp(value, "Vector", CompareMethod.Text) = 0 Or StrComp(value, "3DBall", CompareMethod.Text) = 0 Then
               m_FX = value
            Else
               sysMessages.AddError(String.Format("Invalid Object Type '{0}', only FX = Vector and FX = 3DBall are supported", value))
            End If
         End Set
      End Property

      Public Property Name() As String
         Get
            Return m_Name
         End Get
         Set(ByVal value As String)
            m_Name = value
         End Set
      End Property
      Public Property FileName() As String
         Get
            Return m_FileName
         End Get
         Set(ByVal value As String)
            m_FileName = value
         End Set
      End Property
      Public Property VOBJOrigin() As VOBJOrigin
         Get
            Return m_VOBJOrigin
         End Get
         Set(ByVal value As VOBJOrigin)
            m_VOBJOrigin = value
         End Set
      End Property

      Public ReadOnly Property Key() As String
         Get
            Return m_Key
         End Get
      End Property
      Public Property Modified() As Boolean
         Get
            Return m_Modified
         End Get
         Set(ByVal value As Boolean)
            m_Modified = value
         End Set
      End Property
      Public Property NoInfoMessages() As Boolean
         Get
            Return m_NoInfoMessages
         End Get
         Set(ByVal value As Boolean)
            m_NoInfoMessages = value
         End Set
      End Property
      Public Property OutPutExists() As OverwriteOptions
         Get
            Return iOutExists
         End Get
         Set(ByVal value As OverwriteOptions)
            ' Values outside 0 to 4 are ignored without a message, which keeps the -1 "not given"
            ' marker of the Output overloads out of the stored setting.
            If value >= 0 And value <= 4 Then
               iOutExists = value
            End If
         End Set
      End Property

      Public Property visible() As Boolean
         Get
            Return m_visible
         End Get
         Set(ByVal Value As Boolean)
            ' VisibilityChanged is raised only when the value actually changes.
            Dim bChanged As Boolean = False
            If m_visible <> Value Then
               bChanged = True
            End If
            m_visible = Value
            If bChanged Then
               RaiseEvent VisibilityChanged(Me, m_visible)
            End If
         End Set
      End Property
      Public Property NoComments() As Boolean
         Get
            Return m_NoComments
         End Get
         Set(ByVal value As Boolean)
            m_NoComments = value
         End Set
      End Property

      Public ReadOnly Property BriefSummary() As String
         Get
            ' Example: 3 colours, 8 points, 6 polygons and no animations give "3-8-6-0/0/0".
            BriefSummary = ColorCount & "-" & DataCount & "-" & PolyCount & "-" & AnimXCount & "/" & AnimYCount & "/" & AnimZCount
         End Get
      End Property

      Public Property AutoDeDupe() As Boolean
         Get
            Return m_AutoDeDupe
         End Get
         Set(ByVal value As Boolean)
            ' Colours are not included here; ColorsAutoDedupe controls them separately. Values are
            ' pushed only on a change.
            If m_AutoDeDupe <> value Then
               m_AutoDeDupe = value
               m_Points.AutoDeDupe = value
               m_Polygons.AutoDeDupe = value
               m_AnyPolygons.AutoDeDupe = value
               m_AnimX.AutoDeDupe = value
               m_AnimY.AutoDeDupe = value
               m_AnimZ.AutoDeDupe = value
               m_Edges.AutoDeDupe = value
            End If
         End Set
      End Property

      Public Property AutoUpdate() As Boolean
         Get
            Return m_AutoUpdate
         End Get
         Set(ByVal value As Boolean)
            ' m_Animations is not included here.
            If m_AutoUpdate <> value Then
               m_AutoUpdate = value
               m_Points.AutoUpdate = value
               m_Polygons.AutoUpdate = value
               m_AnyPolygons.AutoUpdate = value
               m_Colors.AutoUpdate = value
               m_AnimX.AutoUpdate = value
               m_AnimY.AutoUpdate = value
               m_AnimZ.AutoUpdate = value
               m_Edges.AutoUpdate = value
            End If
         End Set
      End Property
      Public Property MeshCompleted() As Boolean
         Get
            Return m_MeshCompleted
         End Get
         Set(ByVal value As Boolean)
            m_MeshCompleted = value
         End Set
      End Property

      Public ReadOnly Property Hash() As String
         Get
            Return m_Key
         End Get
      End Property

      ' Stuff About Colors
      Public ReadOnly Property ColorCount() As Integer
         Get
            Return m_Colors.Count
         End Get
      End Property

      ' Stuff about Vector Coordinates (usually called Data..)
      Public ReadOnly Property DataCount() As Integer
         Get
            Return m_Points.Count
         End Get
      End Property
      ' Stuff About YPolygons (Polygon Definitions)
      Public ReadOnly Property PolyCount() As Integer
         Get
            Return m_Polygons.Count
         End Get
      End Property
      ' Stuff About X-Animations
      Public ReadOnly Property AnimXCount() As Integer
         Get
            Return m_AnimX.Count
         End Get
      End Property
      ' Stuff About Y-Animations
      Public ReadOnly Property AnimYCount() As Integer
         Get
            Return m_AnimY.Count
         End Get
      End Property
      ' Stuff About Z-Animations
      Public ReadOnly Property AnimZCount() As Integer
         Get
            Return m_AnimZ.Count
         End Get
      End Property
      ' Stuff about Animations
      Public ReadOnly Property AnimCount() As Integer
         Get
            Return m_Animations.Count
         End Get
      End Property
      ' Stuff About Edges
      Public ReadOnly Property EdgeCount() As Integer
         Get
            Return m_Edges.Count
         End Get
      End Property
      ' Stuff About Irregular/Unsupported Polygons 
      Public ReadOnly Property AnyPolygonCount() As Integer
         Get
            Return m_AnyPolygons.Count
         End Get
      End Property

      ' Stuff About Animated Points 
      Public ReadOnly Property AnimatedCount() As Integer
         Get
            Return m_Points.NumAnimated
         End Get
      End Property


      ' Stuff about Polygons/Surfaces that might be produced and triangulated (when Outputting 3DSMAX for example)
      Public ReadOnly Property Numtriangles() As Integer
         Get
            Return m_Polygons.Numtriangles
         End Get
      End Property
      ' Shortcuts to Boundary Info
      Public ReadOnly Property SizeX() As Double
         Get
            Return m_Points.SizeX()
         End Get
      End Property
      Public ReadOnly Property SizeY() As Double
         Get
            Return m_Points.SizeY()
         End Get
      End Property
      Public ReadOnly Property SizeZ() As Double
         Get
            Return m_Points.SizeZ()
         End Get
      End Property
      Public ReadOnly Property SizeV() As Vertex
         Get
            Return m_Points.SizeV()
         End Get
      End Property
      Public ReadOnly Property MinX() As Double
         Get
            Return m_Points.MinX
         End Get
      End Property
      Public ReadOnly Property MinY() As Double
         Get
            Return m_Points.MinY
         End Get
      End Property
      Public ReadOnly Property MinZ() As Double
         Get
            Return m_Points.MinZ
         End Get
      End Property
      Public ReadOnly Property MinV() As Vertex
         Get
            Return m_Points.MinV
         End Get
      End Property

      Public ReadOnly Property MaxX() As Double
         Get
            Return m_Points.MaxX
         End Get
      End Property
      Public ReadOnly Property MaxY() As Double
         Get
            Return m_Points.MaxY
         End Get
      End Property
      Public ReadOnly Property MaxZ() As Double
         Get
            Return m_Points.MaxZ
         End Get
      End Property
      Public ReadOnly Property MaxV() As Vertex
         Get
            Return m_Points.MaxV
         End Get
      End Property

      Public ReadOnly Property CenterOffX() As Double
         Get
            Return m_Points.CenterOffX
         End Get
      End Property
      Public ReadOnly Property CenterOffY() As Double
         Get
            Return m_Points.CenterOffY
         End Get
      End Property
      Public ReadOnly Property CenterOffZ() As Double
         Get
            Return m_Points.CenterOffZ
         End Get
      End Property
      Public ReadOnly Property CenterOff() As Vertex
         Get
            Return m_Points.CenterOff
         End Get
      End Property

      Public ReadOnly Property MaxSize() As Double
         Get
            Return m_Points.MaxSize
         End Get
      End Property
      Public ReadOnly Property MinSize() As Double
         Get
            Return m_Points.MinSize
         End Get
      End Property

      ' Color Properties (Except: Counts, done above, and Copies that renumber the data)
      Public Property Colors() As ColorList
         Get
            Return m_Colors
         End Get
         Set(ByVal value As ColorList)
            m_Colors = value
         End Set
      End Property

      ' Surface Requirements
      Public Property Surfaces() As PolyList
         Get
            Return m_Polygons
         End Get
         Set(ByVal value As PolyList)
            m_Polygons = value
         End Set
      End Property

      ' Any Polygon Requirements
      Public Property AnyPolygons() As AnyPolygonList
         Get
            Return m_AnyPolygons
         End Get
         Set(ByVal value As AnyPolygonList)
            m_AnyPolygons = value
         End Set
      End Property


      ' Point Requirements
      Public Property Points() As PointList
         Get
            Return m_Points
         End Get
         Set(ByVal value As PointList)
            m_Points = value
         End Set
      End Property

      ' Edge Requirements
      Public Property Edges() As EdgeList
         Get
            Return m_Edges
         End Get
         Set(ByVal value As EdgeList)
            m_Edges = value
         End Set
      End Property

      ' AnimX Requirements
      Public Property AnimX() As AnimXList
         Get
            Return m_AnimX
         End Get
         Set(ByVal value As AnimXList)
            m_AnimX = value
         End Set
      End Property

      ' AnimY Requirements
      Public Property AnimY() As AnimYList
         Get
            Return m_AnimY
         End Get
         Set(ByVal value As AnimYList)
            m_AnimY = value
         End Set
      End Property

      ' AnimZ Requirements
      Public Property AnimZ() As AnimZList
         Get
            Return m_AnimZ
         End Get
         Set(ByVal value As AnimZList)
            m_AnimZ = value
         End Set
      End Property

      ' Welded Animations
      Public Property Animations() As AnimList
         Get
            Return m_Animations
         End Get
         Set(ByVal value As AnimList)
            m_Animations = value
         End Set
      End Property
      ' Special ColorList Specific Handling
      Public Property ColorsAutoDedupe() As Boolean
         Get
            Return m_Colors.AutoDeDupe()
         End Get
         Set(ByVal value As Boolean)
            m_Colors.AutoDeDupe = value
         End Set
      End Property

      ' Routines to deal with Duplicates: colors/data/polys
      Public ReadOnly Property NumColDupes() As Integer
         Get
            Return m_Colors.NumDupes()
         End Get
      End Property
      Public ReadOnly Property NumDataDupes() As Integer
         Get
            Return m_Points.NumDupes()
         End Get
      End Property
      Public ReadOnly Property NumPolyDupes() As Integer
         Get
            Return m_Polygons.NumDupes()
         End Get
      End Property
      Public ReadOnly Property NumAnimXDupes() As Integer
         Get
            Return m_AnimX.NumDupes()
         End Get
      End Property
      Public ReadOnly Property NumAnimYDupes() As Integer
         Get
            Return m_AnimY.NumDupes()
         End Get
      End Property
      Public ReadOnly Property NumAnimZDupes() As Integer
         Get
            Return m_AnimZ.NumDupes()
         End Get
      End Property
      Public ReadOnly Property NumEdgeDupes() As Integer
         Get
            Return m_Edges.NumDupes()
         End Get
      End Property
      Public ReadOnly Property NumAnyPolygonDupes() As Integer
         Get
            Return m_AnyPolygons.NumDupes()
         End Get
      End Property

#End Region

#Region " Init/Building/Destroy "
      Public Sub New()
         '
         ' New VOBJ Just Initialize...
         '
         Init()
      End Sub
      Public Sub New(ByVal filename As String, Optional ByVal Source As VOBJOrigin = VOBJOrigin.From_VOBJ_File)
         '  Just Initialize and Import from File...
         Init()
         ' When the file is missing, an error is logged and the object stays empty, with
         ' Unknown_Origin and no file name.
         If File.Exists(filename) Then
            m_FileName = filename
            ImportVOBJ(StringFn.ReadFile(filename, m_NoInfoMessages), False)
            m_VOBJOrigin = Source
            m_visible = True
         Else
            sysMessages.AddError(String.Format("Input File '{0}' does not exist.", filename))
         End If
      End Sub
      Public Sub New(ByVal str() As String, Optional ByVal Source As VOBJOrigin = VOBJOrigin.Unknown_Origin)
         '  Initialize and Import from a String Array
         Init()
         ImportVOBJ(str, False)
         m_VOBJOrigin = Source
         m_visible = True
      End Sub
      Public Sub New(ByRef oV As VOBJ, Optional ByVal Source As VOBJOrigin = VOBJOrigin.Unknown_Origin)
         '
         ' Creating a Full Clone of an Existing Object
         '
         ReplaceMe(oV)
         ' ReplaceMe takes over the source's lists themselves, so they are copied here, all in one
         ' pass: the copied polygons, edges and animations then use the copied points and colours.
         Dim ms As New MemoryStream
         Dim bf As New BinaryFormatter
         bf.Serialize(ms, New Object() {m_Colors, m_Points, m_Polygons, m_Edges, m_AnimX, m_AnimY, m_AnimZ, m_Animations, m_AnyPolygons})
         ms.Position = 0
         Dim l() As Object = CType(bf.Deserialize(ms), Object())
         m_Colors = CType(l(0), ColorList) : m_Points = CType(l(1), PointList) : m_Polygons = CType(l(2), PolyList)
         m_Edges = CType(l(3), EdgeList) : m_AnimX = CType(l(4), AnimXList) : m_AnimY = CType(l(5), AnimYList)
         m_AnimZ = CType(l(6), AnimZList) : m_Animations = CType(l(7), AnimList) : m_AnyPolygons = CType(l(8), AnyPolygonList)
         ' And pass over settings
         If oV.VOBJOrigin <> VOBJOrigin.Unknown_Origin And Source = VOBJOrigin.Unknown_Origin Then
            ' The source's origin is kept only when the caller passed Unknown_Origin; any explicit
            ' Source wins. Example: a file-loaded object cloned with no Source stays
            ' From_VOBJ_File.
            m_VOBJOrigin = oV.VOBJOrigin
         Else
            m_VOBJOrigin = Source
         End If
         m_visible = oV.visible
         m_FileName = oV.FileName
      End Sub

      Public Sub ResetDupeCounts()
         m_Polygons.ResetDupeCount()
         m_Points.ResetDupeCount()
         m_Colors.ResetDupeCount()
         m_AnimX.ResetDupeCount()
         m_AnimY.ResetDupeCount()
         m_AnimZ.ResetDupeCount()
         m_Edges.ResetDupeCount()
         m_Animations.ResetDupeCount()
      End Sub

      Public Sub ReplaceMe(ByVal oV As VOBJ)

         ' Initialize/Reset Everything
         Init()

         ' Simple Attributes
         FX = oV.FX
         ' Values go through the property setters, so FX is validated and the other values follow
         ' the same rules as outside callers.
         Name = oV.Name
         FileName = oV.FileName
         VOBJOrigin = oV.VOBJOrigin
         ' A replaced object always counts as modified, whatever the source's flag.
         Modified = True
         NoInfoMessages = oV.NoInfoMessages
         OutPutExists = oV.OutPutExists
         MeshCompleted = oV.MeshCompleted
         NoComments = oV.NoComments
         ' These setters push their values into the lists Init just created. The lists assigned
         ' below replace those, so the flags in effect afterwards are the ones the source's lists
         ' carry.
         AutoDeDupe = oV.AutoDeDupe
         AutoUpdate = oV.AutoUpdate

         ' Set Specific Attribute Values
         Colors = oV.Colors
         Points = oV.Points
         Surfaces = oV.Surfaces
         Edges = oV.Edges
         AnimX = oV.AnimX
         AnimY = oV.AnimY
         AnimZ = oV.AnimZ
         m_Animations = oV.m_Animations

         AnyPolygons = oV.AnyPolygons
         ' Raise Event
         If Me.visible <> oV.visible Then
            Me.visible = oV.visible
            RaiseEvent VisibilityChanged(Me, Me.visible)
         End If
         ' One last Try
         If Not oV.MeshCompleted Then MeshInputCompleted()

         ' Make sure that we register a change to this object by raising the event
         RaiseEvent VOBJObjectChanged(Me, True)
      End Sub

      ''' <summary>
      ''' This leaves the lists Nothing, so most members throw afterwards until ReplaceMe rebuilds
      ''' the object through Init.
      ''' </summary>
      Public Sub DestroyObject()
         m_FX = "Vector"
         m_Name = ""
         m_Colors = Nothing
         m_Points = Nothing
         m_Polygons = Nothing
         m_Edges = Nothing
         m_AnimX = Nothing
         m_AnimY = Nothing
         m_AnyPolygons = Nothing
         m_Animations = Nothing
         m_VOBJOrigin = VOBJOrigin.Unknown_Origin
      End Sub


      ''' <summary>
      ''' Resets every list and flag and creates a new Key, so ReplaceMe and every constructor give
      ''' the object a key of its own.
      ''' </summary>
      Private Sub Init()
         '
         ' Create SysMessages Object if it doesn't exist
         '
         If sysMessages Is Nothing Then sysMessages = New Messages

         ' Init Data Structure(s)
         '
         m_AutoDeDupe = False ' Auto Remove Duplicates (on Import/Merges mostly...)
         ' This overrides the field default of True. Points, edges and animation lists start
         ' without dedupe, while colours, polygons and AnyPolygons are set to dedupe regardless of
         ' m_AutoDeDupe.
         m_AutoUpdate = True

         ' Display Lists
         m_Colors = New ColorList
         m_Colors.AutoUpdate = m_AutoUpdate
         m_Colors.AutoDeDupe = True

         m_Points = New PointList
         m_Points.AutoUpdate = m_AutoUpdate
         m_Points.AutoDeDupe = m_AutoDeDupe

         m_Polygons = New PolyList
         m_Polygons.AutoUpdate = m_AutoUpdate
         m_Polygons.AutoDeDupe = True


         m_Edges = New EdgeList
         m_Edges.AutoUpdate = m_AutoUpdate
         m_Edges.AutoDeDupe = m_AutoDeDupe
         ' Edges are tied to this PointList instance. The Points setter does not call SetPointList
         ' again.
         m_Edges.SetPointList(m_Points)

         m_AnyPolygons = New AnyPolygonList
         m_AnyPolygons.AutoUpdate = m_AutoUpdate
         m_AnyPolygons.AutoDeDupe = True

         ' Animations
         m_AnimX = New AnimXList
         m_AnimX.AutoUpdate = m_AutoUpdate
         m_AnimX.AutoDeDupe = m_AutoDeDupe

         m_AnimY = New AnimYList
         m_AnimY.AutoUpdate = m_AutoUpdate
         m_AnimY.AutoDeDupe = m_AutoDeDupe

         m_AnimZ = New AnimZList
         m_AnimZ.AutoUpdate = m_AutoUpdate
         m_AnimZ.AutoDeDupe = m_AutoDeDupe

         ' Completed Animations Class
         m_Animations = New AnimList
         m_Animations.AutoUpdate = m_AutoUpdate
         m_Animations.AutoDeDupe = m_AutoDeDupe

         ' Mesh Completed Flag
         m_MeshCompleted = False

         ' Link the Edge List with the Polygon List so that the event fires
         m_Polygons.addEdgeList(m_Edges)

         ' Set Unique Key for this object
         m_Key = StringFn.GetUniqueKey()

      End Sub

      ''' <summary>
      ''' This runs at most once per Init. Once the flag is set, later imports and Add calls leave
      ''' m_Animations as it was first built. The welded list is built only when AnimationsEnabled
      ''' allows it.
      ''' </summary>
      Public Sub MeshInputCompleted()
         If Not m_MeshCompleted Then
            If AnimationsEnabled Then
               m_Animations = New AnimList(m_Points, m_AnimX, m_AnimY, m_AnimZ)
            End If
            ' We can now clear a few things
            m_Points.ClearSourceReferenceList()
            m_Colors.ClearSourceReferenceList()

            m_MeshCompleted = True
         End If
      End Sub
#End Region

      Public Sub Add(ByVal filename As String)
         If File.Exists(filename) Then
            ' Unlike the string-array overload, this does not set Modified, raise
            ' VOBJObjectChanged or change the origin. The file name is taken only if none was set.
            ImportVOBJ(StringFn.ReadFile(filename, m_NoInfoMessages), True) ' Adding a file

            If m_FileName = "" Then m_FileName = filename
         Else
            sysMessages.AddError(String.Format("Input File [b]'{0}'[/b] does not exist.", filename))
         End If
      End Sub
      Public Sub Add(ByVal str() As String)
         '
         '  Add Object Parts from a String Array
         '
         ImportVOBJ(str, True)
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         ' An object becomes Merged_Object only while its origin is still unknown; a known origin
         ' is kept.
         If m_VOBJOrigin = VOBJOrigin.Unknown_Origin Then
            m_VOBJOrigin = VOBJOrigin.Merged_Object
         End If
      End Sub

      '
      ' Apply Transformations to contained Model
      '
      ' Order: Rotate/resize + Translate/Shift
      Public Sub transform(ByVal xrot As Integer, ByVal yrot As Integer, ByVal zrot As Integer, _
                           ByVal xscale As Double, ByVal yscale As Double, ByVal zscale As Double, _
                           ByVal xshift As Double, ByVal yshift As Double, ByVal zshift As Double)
         '
         ' Transform All Points
         '
         m_Points.Transform(xrot, yrot, zrot, xscale, yscale, zscale, xshift, yshift, zshift)
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Transformed[/i] Rotation (X/Y/Z): [b]{0}[/b]/[b]{1}[/b]/[b]{2}[/b] degrees, Scale (X/Y/Z): [b]{3}[/b]/[b]{4}[/b]/[b]{5}[/b], Translate (X/Y/Z): [b]{6}[/b]/[b]{7}[/b]/[b]{8}[/b] ", xrot.ToString, yrot.ToString, zrot.ToString, xscale.ToString, yscale.ToString, zscale.ToString, xshift.ToString, yshift.ToString, zshift.ToString))
      End Sub
      '
      ' Rotate All Points in Object by Integer or Double amount
      '
      Public Sub Rotate(ByVal xrot As Integer, ByVal yrot As Integer, ByVal zrot As Integer)
         m_Points.Rotate(xrot, yrot, zrot)
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Rotated by[/i]: [b]{0}[/b] degrees on the [b]X-Axis[/b], [b]{1}[/b] degrees on the [b]Y-Axis[/b] and [b]{2}[/b] degrees on the [b]Z-Axis[/b]", xrot.ToString, yrot.ToString, zrot.ToString))
      End Sub
      ''' <summary>
      ''' The overload follows the argument types. Rotate(90, 0, 0) uses the Integer version, while
      ''' a single Double argument, as in Rotate(90, 0, 0.5), widens all three and uses this one.
      ''' </summary>
      Public Sub Rotate(ByVal xrot As Double, ByVal yrot As Double, ByVal zrot As Double)
         m_Points.Rotate(xrot, yrot, zrot)
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Rotated by[/i]: [b]{0}[/b] radians on the [b]X-Axis[/b], [b]{1}[/b] degrees on the [b]Y-Axis[/b] and [b]{2}[/b] degrees on the [b]Z-Axis[/b]", xrot.ToString, yrot.ToString, zrot.ToString))
      End Sub
      '
      '  Shift All Points in Object
      '
      Public Sub Translate(Optional ByVal xshift As Double = 0, Optional ByVal yshift As Double = 0, Optional ByVal zshift As Double = 0)
         ' Called with no arguments, this still marks the object Modified and raises the event.
         m_Points.Translate(xshift, yshift, zshift)
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Shifted by[/i] following amounts:  X-Axis: [b]{0}[/b] Y-Axis: [b]{1}[/b] Z-Axis: [b]{2}[/b]", xshift.ToString, yshift.ToString, zshift.ToString))
      End Sub
      '
      ' Re-scale All Points in Object
      '
      Public Sub Scale(Optional ByVal xscale As Double = 1, Optional ByVal yscale As Double = 1, Optional ByVal zscale As Double = 1)
         m_Points.Scale(xscale, yscale, zscale)
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Scaled by[/i] X,Y and Z Factors X: [b]{0}[/b] Y: [b]{1}[/b] Z: [b]{2}[/b]", xscale.ToString, yscale.ToString, zscale.ToString))
      End Sub
      '
      ' Reduce Accuracy of Data Point Coordinates (to save space, this changes the XYZ[,col,alpha] values of the data definitions)
      '
      Public Sub Precision(Optional ByVal prec As Integer = -1)
         ' The default of -1 means no change: nothing is rounded, Modified stays as it was, and no
         ' event is raised.
         If prec > -1 Then
            m_Points.Precision(prec)
            m_Modified = True
            RaiseEvent VOBJObjectChanged(Me, True)
            If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object Data Point Coordinates [i]rounded[/i] to [b]{0} digits[/b] after the decimal point.", prec.ToString))
         End If
      End Sub
      '
      ' Center All Points on the X-Axis
      '
      Public Sub CenterX()
         m_Points.CenterX()
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Centered[/i] on the [b]X-Axis[/b]"))
      End Sub
      '
      '  Center All Points on the Y-Axis
      '
      Public Sub CenterY()
         m_Points.CenterY()
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Centered[/i] on the [b]Y-Axis[/b]"))
      End Sub
      '
      ' Center All Points on the Z-Axis
      '
      Public Sub CenterZ()
         m_Points.CenterZ()
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Centered[/i] on the [b]Z-Axis[/b]"))
      End Sub
      '
      '  Center All Points an all 3 axis
      '
      Public Sub CenterAll()
         m_Points.CenterAll()
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Centered[/i] on [b]all 3 Axis[/b]"))
      End Sub
      ' Flip All Points on the X-Axis
      Public Sub Flipx()
         m_Points.Flipx()
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Flipped[/i] on the [b]X-Axis[/b]"))
      End Sub
      '
      '  Flip All Points on the Y-Axis
      '
      Public Sub Flipy()
         m_Points.Flipy()
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Flipped[/i] on the [b]Y-Axis[/b]"))
      End Sub
      '
      ' Flip All Points on the Z-Axis
      '
      Public Sub Flipz()
         m_Points.Flipz()
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Flipped[/i] on the [b]Z-Axis[/b]"))
      End Sub
      '
      '   AutoScale Sub
      '
      Public Sub AutoScale()
         m_Points.AutoScale()
         m_Modified = True
         RaiseEvent VOBJObjectChanged(Me, True)
         If Not m_NoInfoMessages Then sysMessages.AddInfo(String.Format("Object [i]Auto-Scales[/i]"))
      End Sub
      '
      ' Create Full Data Clone of the VOBJ
      '
      Public Function CloneMe() As VOBJ ' Creates a full Clone of the Object
         ' Returns Nothing when Clone fails, since CType of Nothing gives Nothing.
         Dim oV As New VOBJ
         oV = CType(Clone(), VOBJ)
         Return oV
      End Function

      Public Function Clone() As Object Implements System.ICloneable.Clone
         '
         ' Full Clone of Object
         '
         Dim ms As New MemoryStream
         Dim bf As New BinaryFormatter
         Dim o As Object = Nothing

         debugName = "Clone"
         debugType = "Method"
         Try
            ' BinaryFormatter writes every field, including m_Key and both handler lists. The
            ' clone therefore carries the same Key and Hash as the source. Every subscribed
            ' delegate's target must be serializable; otherwise Serialize throws and Clone returns
            ' Nothing.
            bf.Serialize(ms, Me)
            Dim stm0 As String = bf.ToString()
            Dim stm1 As String = bf.GetHashCode().ToString()
            ' Rewind so Deserialize reads from the start of what was just written.
            ms.Position = 0
            o = bf.Deserialize(ms)
            ms.Close()
         Catch ex As Exception
            StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
            Return Nothing
         End Try
         Return o
      End Function


      '
      ' Clone/Replicate Object, including renumbering Defined Colors/Data
      ' 
      Public Sub Duplicate(ByVal xShift As Double, ByVal yShift As Double, ByVal zShift As Double, Optional ByVal xscale As Double = 1, Optional ByVal yScale As Double = 1, Optional ByVal zScale As Double = 1)
         ' Duplicates an entire object, shifted and scaled.
         ' ColorID, PointID and Polygon ID's need to be shifted by number of old data/polys entries...
         '
         ' Start with points as these are referenced by color and polygons
         Dim l As Integer = m_Points.Count
         ' With no points there is nothing to offset, so nothing is copied and Modified stays as
         ' it was.
         If l = 0 Then
            sysMessages.AddError(String.Format("There is nothing to clone here."))
            Exit Sub
         End If
         Dim d As Integer = 0
         Dim np As Integer = m_Points.Count
         Dim np1 As VVertex
         Dim np2 As Polygon
         Dim npA As AnimX
         Dim npAY As AnimY
         Dim npAZ As AnimZ
         ' All counts are taken before any copy is appended. The loops must run over these
         ' snapshots, because AddByRef grows the same lists they read from.
         Dim c As Integer = m_Polygons.Count
         Dim ca As Integer = m_AnimX.Count
         Dim ca1 As Integer = m_AnimY.Count
         Dim ca2 As Integer = m_AnimZ.Count
         If np > 0 Then
            Try
               For d = 0 To np - 1
                  ' Each copy gets ID l + d, placing it after all original points. Example: with 8
                  ' points, the copy of point 0 becomes point 8.
                  np1 = New VVertex(l + d, m_Points(d, False).X, m_Points(d, False).Y, m_Points(d, False).Z, m_Points(d, False).Ball, m_Points(d, False).Size, m_Points(d, False).Alpha, "clone")
                  ' Translate runs before Scale on each copy. Swapping the two calls changes where
                  ' the copies land whenever both are non-identity.
                  np1.Translate(xShift, yShift, zShift)
                  np1.Scale(xscale, yScale, zScale)
                  m_Points.AddByRef(np1)
                  ' DoEvents lets queued window messages run between iterations, including
                  ' handlers that may reach this object while the lists are only partly extended.
                  Application.DoEvents()
               Next
            Catch ex As Exception
               sysMessages.AddError(String.Format("Error. Unable to Clone Data Points"))
            End Try
         End If

         If StrComp(FX, "Vector", CompareMethod.Text) = 0 And c > 0 Then
            Try
               For d = 0 To c - 1
                  ' We need to find the original defined surface and duplicate the code here
                  np2 = New Polygon(c + d, m_Points(m_Polygons(d).P1 + l, False), m_Points(m_Polygons(d).P2 + l, False), m_Points(m_Polygons(d).P3 + l, False), m_Points(m_Polygons(d).P4 + l, False), m_Colors(m_Polygons(d).ColorID - 1, False), m_Polygons(d).Alpha, m_Polygons(d).Shadow, "clone")
                  m_Polygons.AddByRef(np2)
                  Application.DoEvents()
               Next
            Catch ex As Exception
               sysMessages.AddError(String.Format("Error. Unable to Clone Polygon Definitions"))
            End Try
         End If
         If m_AnimX.Count > 0 Then
            Try
               For d = 0 To ca - 1
                  ' Copied animations are attached to the copied points by shifting their point ID
                  ' by l.
                  npA = New AnimX(m_AnimX(d).ID + l, m_Points(m_AnimX(d).ID + l, True), m_AnimX(d).Size, m_AnimX(d).Add, m_AnimX(d).Start, m_AnimX(d).Type, "Clone")
                  m_AnimX.AddByRef(npA)
                  Application.DoEvents()
               Next
            Catch ex As Exception
               sysMessages.AddError(String.Format("Error. Unable to Clone AnimX Definitions"))
            End Try
         End If
         If m_AnimY.Count > 0 Then
            Try
               For d = 0 To ca1 - 1
                  npAY = New AnimY(m_AnimY(d).ID + l, m_Points(m_AnimY(d).ID + l, True), m_AnimY(d).Size, m_AnimY(d).Add, m_AnimY(d).Start, m_AnimY(d).Type, "Clone")
                  m_AnimY.AddByRef(npAY)
                  Application.DoEvents()
               Next
            Catch ex As Exception
               sysMessages.AddError(String.Format("Error. Unable to Clone AnimY Definitions"))
            End Try
         End If
         If m_AnimZ.Count > 0 Then
            Try
               For d = 0 To ca2 - 1
                  npAZ = New AnimZ(m_AnimZ(d).ID + l, m_Points(m_AnimZ(d).ID + l, True), m_AnimZ(d).Size, m_AnimZ(d).Add, m_AnimZ(d).Start, m_AnimZ(d).Type, "Clone")
                  m_AnimZ.AddByRef(npAZ)
                  Application.DoEvents()
               Next
            Catch ex As Exception
               sysMessages.AddError(String.Format("Error. Unable to Clone AnimZ Definitions"))
            End Try
         End If
         ' Only Modified is set here; no VOBJObjectChanged event is raised, unlike the transform
         ' methods.
         m_Modified = True
         If Not m_NoInfoMessages Then
            sysMessages.AddInfo(String.Format("Object Cloned with Setting: X-Shift: {0} Y-Shift: {1} Z-Shift: {2} X-Scale: {3} Y-Scale: {4} Z-Scale: {5}", xShift.ToString, yShift.ToString, zShift.ToString, xscale.ToString, yScale.ToString, zScale.ToString))
         End If
      End Sub
      '
      ' Automatic File Type Recognition for Import Formats
      '
      ' Options Restriction Mask:
      ' 1 - No Vector only 
      ' 2 - No VectorBall Only
      ' 4 - No Gridded Only
      ' 8 - No Points Only
      ' Add: 1+8 = No Vector Points only (use Add the Restriction Codes)
      ' Standard Result = 0 (All Types)
      '
      Public Function AutoLoad(ByVal sFile As String, Optional ByVal restriction As Integer = 0) As ImportBase
         '
         '  Import Sub utilizing Automatic Format detection
         '  
         Dim mDef As New ImportDefaults
         mDef.ImportFileName = sFile
         ' Restriction flags are summed; for example, 9 = 1 + 8.
         Return AutoLoad(mDef, Nothing, restriction)

      End Function
      '
      ' Automatic File Type Recognition for Import Formats with Import Defaults 
      '
      ' Options Restriction Mask:
      ' 1 - No Vector only 
      ' 2 - No VectorBall Only
      ' 4 - No Gridded Only
      ' 8 - No Points Only
      ' Add: 1+8 = No Vector Points only (use Add the Restriction Codes)
      ' Standard Result = 0 (All Types)
      '
      Public Function AutoLoad(ByVal oDef As ImportDefaults, Optional ByRef VOBJL As VOBJList = Nothing, Optional ByVal restriction As Integer = 0) As ImportBase
         '
         '  Import Sub utilizing Automatic Format detection
         Dim v As New ImportBase
         Dim oIFL As New ImportFormatsList
         Dim i As Integer
         Try
            ' The ByRef list is created when the caller passes none, so the results always have
            ' somewhere to go and the caller sees the new list.
            If VOBJL Is Nothing Then
               VOBJL = New VOBJList
            End If
            If File.Exists(oDef.ImportFileName) Then
               oDef.isBinary = Not StringFn.isTextFile(oDef.ImportFileName) ' AutoFill Binary Formatstatus
               ' A preset ImportData is used as it is, and the file is read only when ImportData
               ' is empty. The file must still exist either way.
               If oDef.ImportData = "" Then
                  oDef.ImportData = Join(StringFn.ReadFile(oDef.ImportFileName, m_NoInfoMessages), vbCrLf)
               End If
               ' Only text is cleaned; binary data is left untouched.
               If Not oDef.isBinary Then oDef.ImportData = StringFn.GeneralCleanUp(oDef.ImportData)
               v = New ImportBase
               ' The extension is passed without its dot; for example, ".obj" becomes "obj".
               oIFL.SetExt(Replace(Path.GetExtension(oDef.ImportFileName), ".", "", , , CompareMethod.Text))

               v = oIFL.TestFormat(oDef, False, restriction, m_NoInfoMessages)
               ' Exit Function returns the function's own default, Nothing, not v.
               If v Is Nothing Then Exit Function
               ' Fill in VOBJL from the ImportBase
               If v.VOBJList.Count > 0 And Not VOBJL Is Nothing Then

                  For i = 0 To v.VOBJList.Count - 1
                     v.VOBJList(i).FileName = oDef.ImportFileName
                     Try

                        ' A failure while finishing one mesh is ignored, and that object is still
                        ' added to the list.
                        If Not v.VOBJList(i).MeshCompleted Then v.VOBJList(i).MeshInputCompleted()
                     Catch ex As Exception
                     End Try
                     VOBJL.Add(v.VOBJList(i))
                  Next
               End If
            Else
               ' A missing file returns an empty ImportBase, not Nothing.
               sysMessages.AddError("Import File not specified or does not exist.")
            End If
         Catch ex As Exception
            sysMessages.AddError("Error during autoload")
         End Try
         ' After an error, the partly filled ImportBase is still returned.
         Return v
      End Function

      ' Internal Import Routines
      Private Sub ImportVOBJ(ByVal strA() As String, Optional ByVal adding As Boolean = False)
         '
         Dim VOBJText() As String = New String() {"FX", "Name", "Color", "Data", "Poly", "AnimX", "AnimY", "AnimZ"}
         Dim VOBJSubText() As String = New String() {"Colors", "Surfaces", "AnimPoints", "Points"}
         Dim VOBJLine As String = ""
         Dim VOBJImportErrors As Integer = 0
         Dim VOBJErrorsColor As Integer = 0
         Dim VOBJErrorsData As Integer = 0
         Dim VOBJErrorsPoly As Integer = 0
         Dim VOBJErrorsAnim As Integer = 0
         Dim VOBJValue As String = ""
         Dim VOBJNewColId As Integer = 0
         Dim VOBJNewDId As Integer = 0

         Dim i As Integer = 0
         Dim j As Integer = 0
         Dim bin As Boolean = False
         Dim pp As Integer

         ' When adding, clear the reference lists of the existing points/colors first,
         ' and offset the new references by the number of existing points/colors
         If adding Then
            m_Points.ClearSourceReferenceList()
            m_Colors.ClearSourceReferenceList()
         End If
         ' Both offsets are captured once, before the loop, so they stay fixed while the loop adds
         ' points and colours of its own.
         VOBJNewDId = m_Points.Count
         VOBJNewColId = m_Colors.Count

         For Each VOBJLine In strA

            i = -1
            bin = False
            ' Lines starting with Colors, Surfaces, AnimPoints or Points are the count headers
            ' that Output writes. They are skipped before keyword matching because "Colors=5"
            ' would otherwise match the "Color" keyword below and be parsed as a colour
            ' definition.
            For j = 0 To UBound(VOBJSubText) ' loop only outputs we do not want to output
               If StrComp(Left(VOBJLine, Len(VOBJSubText(j))), VOBJSubText(j), CompareMethod.Text) = 0 Then
                  bin = True
                  Exit For
               End If
            Next j

            If Not bin Then

               ' loop through the wanted keywords (exact start of line, case insensitive)
               For pp = 0 To UBound(VOBJText)
                  If StrComp(Left(VOBJLine, Len(VOBJText(pp))), VOBJText(pp), CompareMethod.Text) = 0 Then
                     i = pp
                     Exit For
                  End If
               Next pp
               ' i=-1 when it is not a keyword, >=0 if it is....
            End If
            If i <> -1 Then
               '
               ' Now come the actual function of doing stuff to importing the related object line....
               '
               Select Case i
                  Case 0
                     VOBJValue = ParseValue(VOBJLine, "FX")
                     ' Aliases map onto the two supported names. Any other value that is not
                     ' 3DBall falls back to Vector, so an unknown FX value never fails the import.
                     VOBJValue = Replace(VOBJValue, "3DVector", "Vector", , -1, CompareMethod.Text)
                     VOBJValue = Replace(VOBJValue, "3DBobs", "3DBall", , -1, CompareMethod.Text)
                     VOBJValue = Replace(VOBJValue, "3DBalls", "3DBall", , -1, CompareMethod.Text)
                     If StrComp(VOBJValue, "3DBall", CompareMethod.Text) <> 0 Then ' unknown object
                        VOBJValue = "Vector"
                     End If
                     ' This stops the whole import at the FX line. Lines read before it stay
                     ' added, and both MeshInputCompleted and the error summary at the end are
                     ' skipped.
                     If adding And (Not StrComp(VOBJValue, FX, CompareMethod.Text) = 0) Then
                        sysMessages.AddError(String.Format("Cannot Merge Objects of Diffent Type ('{0}' with '{1}')", VOBJValue, FX))
                        Exit Sub
                     End If
                     If StrComp(VOBJValue, "3DBall", CompareMethod.Text) = 0 Then
                        m_Points.isVectorBall = True
                        VOBJValue = "3DBall"
                     End If
                     FX = VOBJValue
                  Case 1
                     If Not adding Then
                        Name = ParseValue(VOBJLine, "Name")
                     Else
                        ' Merged names are joined with a comma and capped at 48 characters.
                        ' Example: a 40-character name plus "," plus a 10-character name gives 51
                        ' characters, so the first 45 are kept and "..." brings the total to 48.
                        If (m_Name.Length <= 48) And (m_Name + "," + ParseValue(VOBJLine, "Name")).Length <= 48 Then
                           Name = m_Name + "," + ParseValue(VOBJLine, "Name")
                        Else
                           Name = CStr(m_Name + "," + ParseValue(VOBJLine, "Name")).Substring(0, 45) + "..."
                        End If
                     End If
                  Case 2
                     ' Color Declaration
                     Try
                        Dim iColDef = New VColor(VOBJLine, ",", "Color", VOBJNewColId)
                        sysMessages.AddDebug("Color " & iColDef.ID & "," & iColDef.R & "," & iColDef.B & "," & iColDef.G)
                        m_Colors.AddByRef(iColDef)
                     Catch ex As Exception
                        sysMessages.AddDebug("Error Adding New Color Def '" & VOBJLine & "' to ColorList")
                        VOBJImportErrors = VOBJImportErrors + 1
                        VOBJErrorsColor = VOBJErrorsColor + 1
                     End Try
                  Case 3
                     Try
                        Dim id1 = New VVertex(VOBJLine, 0, ",", "Data")
                        m_Points.AddByRef(id1)
                     Catch ex As Exception
                        sysMessages.AddDebug("Error Adding New Data Point Def '" & VOBJLine & "' to PointList")
                        VOBJImportErrors = VOBJImportErrors + 1
                        VOBJErrorsData = VOBJErrorsData + 1
                     End Try
                  Case 4
                     '
                     ' Polygon Definition
                     '
                     Dim iPo As New Polygon(0, 0, 0, 0, 0, 1, 255, 10, "")
                     Dim iPo2 As Polygon = Nothing
                     Dim iP1 As New VVertex(0, 0, 0, 0, "")
                     Dim iP2 As New VVertex(0, 0, 0, 0, "")
                     Dim iP3 As New VVertex(0, 0, 0, 0, "")
                     Dim iP4 As New VVertex(0, 0, 0, 0, "")
                     Dim iplp1 As Integer = 0
                     Dim iplp2 As Integer = 0
                     Dim iplp3 As Integer = 0
                     Dim iplp4 As Integer = 0
                     Dim iC As New VColor(1, 255, 255, 255, "")
                     Dim iPss As Boolean = False

                     Try
                        iPo = New Polygon(VOBJLine, ",", "Poly")

                        ' When merging, point indices in the new text are shifted past the points
                        ' that existed before this import. Example: with 8 existing points, a Poly
                        ' line naming point 2 uses index 10.
                        iplp1 = iPo.P1 + VOBJNewDId
                        iplp2 = iPo.P2 + VOBJNewDId
                        iplp3 = iPo.P3 + VOBJNewDId
                        iplp4 = iPo.P4 + VOBJNewDId
                     Catch ex As Exception
                        iPo = Nothing
                        sysMessages.AddDebug("Err Parsing Poly Def '" & VOBJLine & "' ")
                        VOBJImportErrors = VOBJImportErrors + 1
                        VOBJErrorsPoly = VOBJErrorsPoly + 1
                     End Try


                     ' Each stage runs only when the previous one produced an object, so a bad
                     ' Poly line adds at most one to the error counts.
                     Try
                        If Not iPo Is Nothing And Not iPss Then
                           ' References are resolved at the moment a Poly line is read, so the
                           ' points and colour it names must come from earlier lines. A forward
                           ' reference fails here and counts as a polygon error.
                           iPo2 = New Polygon(iPo.ID, m_Points(iplp1, True), m_Points(iplp2, True), m_Points(iplp3, True), m_Points(iplp4, True), m_Colors(iPo.ColorID + VOBJNewColId, True), iPo.Alpha, iPo.Shadow, iPo.Comment)
                           sysMessages.AddDebug("Poly: " & iPo.ID & ", Points: " & iplp1 & "," & iplp2 & "," & iplp3 & "," & iplp4 & ", Color: " & iPo.ColorID + VOBJNewColId & ", Alpha: " & iPo.Alpha & ", Shadow: " & iPo.Shadow)
                        End If
                     Catch ex As Exception
                        sysMessages.AddDebug("Err Creating Poly byRef. " & VOBJLine)
                        VOBJImportErrors = VOBJImportErrors + 1
                        VOBJErrorsPoly = VOBJErrorsPoly + 1
                     End Try
                     Try
                        If Not iPo2 Is Nothing Then
                           m_Polygons.AddByRef(iPo2)
                        End If
                     Catch ex As Exception
                        sysMessages.AddDebug("Err Adding Poly to PolyList. " & VOBJLine)
                        VOBJImportErrors = VOBJImportErrors + 1
                        VOBJErrorsPoly = VOBJErrorsPoly + 1
                     End Try

                  Case 5
                     Try
                        Dim iAX As New AnimX(VOBJLine, ",", "AnimX")
                        ' The point is looked up by the ID given on the line itself, so that point
                        ' must already have been imported by an earlier line.
                        Dim id4 = New AnimX(iAX.ID, m_Points(iAX.ID, True), iAX.Size, iAX.Add, iAX.Start, iAX.Type, iAX.Comment)
                        m_AnimX.AddByRef(id4)
                     Catch ex As Exception
                        sysMessages.AddDebug("Error Adding New AnimX Def '" & VOBJLine & "' to AnimXList")
                        VOBJImportErrors = VOBJImportErrors + 1
                        VOBJErrorsAnim = VOBJErrorsAnim + 1
                     End Try
                  Case 6
                     Try
                        Dim iAY As New AnimY(VOBJLine, ",", "AnimY")
                        Dim id5 = New AnimY(iAY.ID, m_Points(iAY.ID, True), iAY.Size, iAY.Add, iAY.Start, iAY.Type, iAY.Comment)
                        m_AnimY.AddByRef(id5)
                     Catch ex As Exception
                        sysMessages.AddDebug("Error Adding New AnimY Def '" & VOBJLine & "' to AnimYList")
                        VOBJImportErrors = VOBJImportErrors + 1
                        VOBJErrorsAnim = VOBJErrorsAnim + 1
                     End Try
                  Case 7
                     Try
                        Dim iAZ As New AnimZ(VOBJLine, ",", "AnimZ")
                        Dim id6 = New AnimZ(iAZ.ID, m_Points(iAZ.ID, True), iAZ.Size, iAZ.Add, iAZ.Start, iAZ.Type, iAZ.Comment)
                        m_AnimZ.AddByRef(id6)
                     Catch ex As Exception
                        sysMessages.AddDebug("Error Adding New AnimZ Def '" & VOBJLine & "' to AnimZList")
                        VOBJImportErrors = VOBJImportErrors + 1
                        VOBJErrorsAnim = VOBJErrorsAnim + 1
                     End Try
               End Select
            End If
            ' Check For Next Message 
            Application.DoEvents()
         Next

         '
         ' Call the MeshInputCompleted functions
         '
         Try
            ' A failure here is swallowed so the import error summary below is still reported.
            Call MeshInputCompleted()
         Catch ex As Exception
         End Try


         If VOBJImportErrors > 0 Then
            sysMessages.AddError(VOBJImportErrors & " Errors Occured During Import! C: " & VOBJErrorsColor & ", V: " & VOBJErrorsData & ", P: " & VOBJErrorsPoly & ", A: " & VOBJErrorsAnim)
         End If
      End Sub

      '
      ' Build Edge List (polys can share edges)
      '
      Public Sub BuildEdgeList()
         ' This will update the Edge List with all the edges of the vector...

         If StrComp(FX, "3DBall", CompareMethod.Text) = 0 Then
            sysMessages.AddError("Cannot Build an Edge List for 3DBall Objects, because they do not have Edges.")
            Exit Sub
         End If

         Dim i, j As Integer
         Try
            ' This setting stays on afterwards. Sides shared by neighbouring polygons are offered
            ' once per polygon, and this setting is what keeps them from being listed twice.
            ' Existing edges are not cleared first.
            m_Edges.AutoDeDupe = True
            For i = 0 To Surfaces.Count() - 1
               For j = 0 To Surfaces.Items(i).EdgeItems().Count() - 1
                  m_Edges.Add(Surfaces.Items(i).EdgeItems(j))
               Next
            Next
         Catch ex As Exception
            sysMessages.AddInfo("Error During Edge Build")
         End Try

         If Not m_NoInfoMessages Then
            sysMessages.AddInfo(String.Format("Edge List Build. Number of Edges: {0}.", m_Edges.Count))
         End If
      End Sub
      Public Sub BuildEdgeList2(Optional ByRef m_polys As PolyList = Nothing)
         '
         ' Build Edge List: given a list of polys, we need to find unique edges (and link to resp polys)
         ' remove duplicates, renumber.
         '
         ' Current Version: does not recognize T-Point Mid-Edge Vertexes.
         '

         If StrComp(FX, "3DBall", CompareMethod.Text) = 0 Then
            sysMessages.AddError("Cannot Build an Edge List for 3DBall Objects, because they do not have Edges.")
            Exit Sub
         End If

         ' m_polys is ByRef, so a caller that passes a Nothing variable gets m_Polygons back in
         ' it.
         If m_polys Is Nothing Then
            ' This variable option allows passing a different polylist
            m_polys = m_Polygons
         End If

         ' First remove all Edges in the list
         m_Edges.Clear()
         m_Edges.AutoDeDupe = True
         Dim i, j, k As Integer
         Dim o1, o2 As Integer
         Dim iE As New Edge
         Dim sE As New Edge
         Try
            For i = 0 To m_polys.Count() - 1
               iE = New Edge

               k = m_polys(i).Items.Count() - 1
               For j = 0 To k
                  ' The next vertex wraps around to close the polygon. Example: a quad has k = 3
                  ' and pairs 0-1, 1-2, 2-3 and 3-0; a triangle ends with 2-0.
                  o1 = (j + 1) Mod (k + 1)
                  ' If the count is unchanged after the add, the edge was not stored. The polygon
                  ' is then linked to the edge already in the list, so neighbouring polygons share
                  ' one Edge object.
                  o2 = m_Edges.Count()
                  Try
                     ' New edges take the current count as their ID, so IDs run 0, 1, 2 and so on
                     ' in the order they are first met.
                     iE = New Edge(m_Edges.Count(), m_Points(m_polys(i).Items(j).ID, True), m_Points(m_polys(i).Items(o1).ID, True), "")
                     m_Edges.AddByRef(iE)
                  Catch ex As Exception
                     sysMessages.AddInfo("Error During Edge Build")
                  End Try
                  If o2 = m_Edges.Count Then
                     ' Already Exists, so get the link we need
                     sE = New Edge
                     sE = m_Edges.FindByPoints(iE.P1, iE.P2)
                     If Not sE Is Nothing Then iE = sE
                  End If
                  ' Only the first four sides are linked back to the polygon. Sides of larger
                  ' polygons still enter m_Edges.
                  Select Case j
                     Case 0
                        m_polys(i).E1V = iE
                     Case 1
                        m_polys(i).E2V = iE
                     Case 2
                        m_polys(i).E3V = iE
                     Case 3
                        m_polys(i).E4V = iE
                  End Select

               Next
            Next
            If Not m_NoInfoMessages Then
               sysMessages.AddInfo(String.Format("Edge List Build. Number of Edges: {0}.", m_Edges.Count))
            End If
         Catch ex As Exception
            sysMessages.AddError("Error: VOBJ . Build Edges")
         End Try

      End Sub

      Public Sub RemoveUnusedColors()
         '
         ' Does not apply to 3DBalls (as they are intended to be used without a palette
         '
         If StrComp(FX, "3DBall", CompareMethod.Text) = 0 Then
            sysMessages.AddError("Cannot Remove Unused Colors from 3DBall Objects, because they do not have Color Definitions.")
            Exit Sub
         End If

         Try
            Dim iC As VColor
            Dim i As Integer = 0
            Dim j As Integer = 0
            ' The loop walks backwards so a removal never shifts an entry not yet visited.
            For i = m_Colors.Count() - 1 To 0 Step -1
               iC = m_Colors(i + 1, True)
               ' Only colours that no polygon uses are removed. Remove renumbers the colours
               ' behind it.
               If iC.PolyUsage = 0 Then
                  If Not m_NoInfoMessages Then
                     sysMessages.AddInfo(String.Format("Unused {0} Removed.", iC.VOBJColorDef(True)))
                  End If
                  m_Colors.Remove(iC)
                  j = j + 1
               End If
            Next
            If Not m_NoInfoMessages Then
               sysMessages.AddInfo(String.Format("Removal of Unused Colors Completed. {0} Color Definitions removed from Object.", j.ToString))
            End If
         Catch ex As Exception
            sysMessages.AddError("Error: VOBJ Remove Unused Colors")
         End Try

      End Sub
      Public Sub RemoveUnusedDataPoints()
         '
         ' 3DBall Objects by definition use every data point
         '
         If StrComp(FX, "3DBall", CompareMethod.Text) = 0 Then
            sysMessages.AddError("Method Cannot be used for 3DBall Objects, because every data point that was defined is automatically in use.")
            Exit Sub
         End If

         Dim iP As VVertex
         Dim i As Integer = 0
         Dim j As Integer = 0
         ' Backwards for the same reason. A point is kept while any polygon or animation uses it.
         ' Unlike RemoveUnusedColors there is no Try here, so a failure reaches the caller.
         For i = m_Points.Count() - 1 To 0 Step -1
            iP = m_Points(i, False)
            If iP.PolyUsage = 0 And iP.AnimUsage = 0 Then
               If Not m_NoInfoMessages Then
                  sysMessages.AddInfo(String.Format("Unused {0} Removed.", iP.VOBJDataDef(True)))
               End If
               m_Points.RemoveAt(i)
               j = j + 1
            End If
         Next
         If Not m_NoInfoMessages Then
            sysMessages.AddInfo(String.Format("Removal of Unused Data Points Completed. {0} Data Definitions removed from Object.", j.ToString))
         End If
      End Sub

      '
      '  Renumbering Property to renumber Colors in consecutive order upwards
      '
      Public Sub RenumberColors()
         ' We need to create an array conversion table
         Dim i As Integer
         ' Old IDs index this table directly, so every colour ID must lie between 0 and 200; a
         ' larger ID throws.
         Dim r(200) As Integer
         For i = 0 To m_Colors.Count - 1
            ' Each old ID is mapped to its new ID i + 1, and the colour is marked with a negative
            ' ID. Example: IDs 3 and 7 at positions 0 and 1 give r(3) = 1, r(7) = 2 and temporary
            ' IDs -1 and -2.
            r(m_Colors(i, False).ID) = i + 1
            m_Colors(i, False).ID(True) = -1 * (i + 1)
         Next
         ' Now we need to adjust the polygon colors, but not clear the usage count (renumbering only
         For i = 0 To m_Polygons.Count - 1
            ' A polygon colour already showing a negative ID is left alone. One with a
            ' non-negative old ID is pointed at the list entry at position r(old) - 1; for
            ' example, old ID 7 goes to position 1.
            If m_Polygons(i).Color.ID >= 0 Then
               m_Polygons(i).Color = m_Colors(r(m_Polygons(i).Color.ID) - 1, False)
            End If
         Next
         ' Signs are flipped back so IDs end as 1 to Count in list order.
         For i = 0 To m_Colors.Count - 1
            With m_Colors(i, False)
               .ID = .ID * -1
            End With
         Next

      End Sub

      '
      ' Private routine for parsing XXX=YYY;ZZZ commands in data strings
      '
      Private Function ParseValue(ByVal str As String, ByVal keyw As String) As String
         str = StringFn.StrInputPrep(str, keyw, "=", ";")

         ' Only one leading "=" is removed.
         If Left(str, 1) = "=" Then
            str = Right(str, Len(str) - 1)
         End If
         ParseValue = str
      End Function


      Public Function Output() As String
         '
         ' Build Entire String of Object for Output (is not written to file
         '
         Dim out As String = ""
         Dim i, j As String
         i = ""
         j = ""
         ' This builds the text only. The count headers written here are exactly the lines
         ' ImportVOBJ skips, so an exported file reads back without them turning into definitions.
         ' Colours and polygons are written only for Vector objects, points use the ball format
         ' otherwise, and animations are written for both types.
         out = "FX=" & m_FX & vbCrLf
         out = out & "Name=" & m_Name & vbCrLf
         out = out + vbCrLf
         If StrComp(FX, "Vector", CompareMethod.Text) = 0 Then
            out = out & "Colors=" & m_Colors.Count & vbCrLf
         End If
         out = out & "Points=" & m_Points.Count & vbCrLf
         If StrComp(FX, "Vector", CompareMethod.Text) = 0 Then
            out = out & "Surfaces=" & m_Polygons.Count & vbCrLf
         End If
         out = out & "AnimPoints=" & m_Points.NumAnimated & vbCrLf
         out = out + vbCrLf

         Dim sCol As VColor
         If StrComp(FX, "Vector", CompareMethod.Text) = 0 Then

            For Each sCol In m_Colors.Items
               out += sCol.VOBJColorDef(m_NoComments) & vbCrLf
               Application.DoEvents()
            Next
            Application.DoEvents()
         End If

         out = out + vbCrLf
         Dim sPV As VVertex
         For Each sPV In m_Points.Items
            If StrComp(FX, "Vector", CompareMethod.Text) = 0 Then
               out += sPV.VOBJDataDef(m_NoComments) & vbCrLf
            Else
               out += sPV.VOBJBallDef(m_NoComments) & vbCrLf
            End If
            Application.DoEvents()
         Next

         Dim sP As Polygon
         If StrComp(FX, "Vector", CompareMethod.Text) = 0 Then
            out = out + vbCrLf
            For Each sP In m_Polygons.Items
               out += sP.VOBJPolyDef(m_NoComments) & vbCrLf
               Application.DoEvents()
            Next
         End If

         out = out + vbCrLf
         Dim sAX As AnimX
         For Each sAX In m_AnimX.Items
            out += sAX.VOBJAnimDef(m_NoComments) & vbCrLf
            Application.DoEvents()
         Next

         out = out + vbCrLf
         Dim sAY As AnimY
         For Each sAY In m_AnimY.Items
            out += sAY.VOBJAnimDef(m_NoComments) & vbCrLf
            Application.DoEvents()
         Next

         out = out + vbCrLf
         Dim sAZ As AnimZ
         For Each sAZ In m_AnimZ.Items
            out += sAZ.VOBJAnimDef(m_NoComments) & vbCrLf
            Application.DoEvents()
         Next
         out = out + vbCrLf
         i = out
         Return i
      End Function

      Public Function Output(ByVal filename As String, Optional ByVal overw As OverwriteOptions = CType(-1, OverwriteOptions)) As String
         ' Does Not Support traditional FileFormat
         Dim OutFInfo(3) As String
         Dim oOut As String
         oOut = Output()
         ' -1 is the "not given" marker for overw. OutPutExists refuses values outside 0 to 4, so
         ' the marker can never become the stored default.
         If overw = -1 Then
            overw = iOutExists
         End If
         If oOut <> "" Then OutFInfo = StringFn.WriteFile(filename, oOut, False, overw, m_NoInfoMessages, False)
         Try
            ' Any status other than these three codes is treated as a written file. The object
            ' then takes the written name, clears Modified and counts as loaded from a VOBJ file.
            If (OutFInfo(0) <> "-4") And (OutFInfo(0) <> "5") And (OutFInfo(0) <> "3") Then
               m_FileName = OutFInfo(1)
               m_Modified = False
               m_VOBJOrigin = VOBJOrigin.From_VOBJ_File
            End If
         Catch ex As Exception
         End Try
         ' Always returns an empty string; the outcome is reported through sysMessages and the
         ' fields above.
         Return ""
      End Function


      '
      ' Methods to call the VOBJOuput library
      '

      Public Function Output(ByVal filename As String, ByVal filetype As String, Optional ByVal overw As OverwriteOptions = CType(-1, OverwriteOptions)) As String
         ' Formats support: local only, only return something if there was a problem within this function itself, sub-exports should be handled downstream....
         Dim OutFInfo() As String = Nothing
         Dim oOut, oOutM As String
         oOut = ""
         oOutM = ""
         If overw = -1 Then
            overw = iOutExists
         End If
         ' Only the "vobj" route could handle ball points, and it is refused here too, so nothing
         ' is written for 3DBall objects.
         If StrComp(FX, "3DBall", CompareMethod.Text) = 0 Then
            sysMessages.AddError("Alternative Output Formats are not supported for 3DBall Objects")
            Return ""
         Else
            Dim mtlfile As String
            Dim wfo As Wavefront
            Dim rfo As Renderware
            Dim goo As Geomview
            Dim fo1 As VRML
            Dim fo2 As VRML2
            Dim plyAscii As PolygonFileFormat_ASCII
            Dim plyBytes() As Byte
            Dim plyBinary As PolygonFileFormat_BIN

            ' Format names are matched in lower case. An unknown name writes nothing and still
            ' returns "".
            Select Case LCase(filetype)
               Case "vobj" ' Export in VOBJ Format (Ascii only 
                  oOut = Output(filename, overw)
               Case "obj" ' Export in Wavefront OBJ Format (Ascii only)

                  wfo = New Wavefront(m_Polygons, m_Points)
                  oOutM = wfo.Material
                  ' The material file sits beside the OBJ file with the same base name, and the
                  ' OBJ refers to it by file name only, so the two must stay in one directory.
                  ' Example: "models\cube.txt" gives "models\cube.mtl" and "models\cube.obj".
                  mtlfile = Path.Combine(Path.GetDirectoryName(filename), Path.GetFileNameWithoutExtension(filename) + ".mtl")
                  If oOutM <> "" Then
                     OutFInfo = StringFn.WriteFile(mtlfile, oOutM, False, overw, m_NoInfoMessages, False)
                  End If
                  oOut = wfo(Path.GetFileName(mtlfile), m_Name)
                  If oOut <> "" Then
                     OutFInfo = StringFn.WriteFile(Path.Combine(Path.GetDirectoryName(filename), Path.GetFileNameWithoutExtension(filename) + ".obj"), oOut, False, overw, m_NoInfoMessages, False)
                  End If
               Case "rwx" ' Export in Renderware (RWX Format) (Ascii only)
                  rfo = New Renderware(m_Polygons, m_Points)
                  oOut = rfo(m_Name)
                  If oOut <> "" Then
                     OutFInfo = StringFn.WriteFile(Path.Combine(Path.GetDirectoryName(filename), Path.GetFileNameWithoutExtension(filename) + ".rwx"), oOut, False, overw, m_NoInfoMessages, False)
                  End If
               Case "off" ' Export in Geomview OFF Format (Ascii)
                  ' The Geomview writer is given the edge count. BuildEdgeList adds to the
                  ' existing list rather than rebuilding it.
                  BuildEdgeList()
                  goo = New Geomview(m_Polygons, m_Points, m_Edges.Count)
                  oOut = goo(m_Name)
                  If oOut <> "" Then
                     OutFInfo = StringFn.WriteFile(Path.Combine(Path.GetDirectoryName(filename), Path.GetFileNameWithoutExtension(filename) + ".off"), oOut, False, overw, m_NoInfoMessages, False)
                  End If
               Case "wrl"
                  fo1 = New VRML(m_Polygons, m_Points)
                  oOut = fo1(m_Name)
                  If oOut <> "" Then
                     OutFInfo = StringFn.WriteFile(Path.Combine(Path.GetDirectoryName(filename), Path.GetFileNameWithoutExtension(filename) + ".wrl"), oOut, False, overw, m_NoInfoMessages, False)
                  End If
               Case "wrl2"
                  fo2 = New VRML2(m_Polygons, m_Points)
                  oOut = fo2(m_Name)
                  If oOut <> "" Then
                     ' "wrl2" also writes a ".wrl" file, so exporting both VRML kinds to one base
                     ' name is governed by the overwrite setting.
                     OutFInfo = StringFn.WriteFile(Path.Combine(Path.GetDirectoryName(filename), Path.GetFileNameWithoutExtension(filename) + ".wrl"), oOut, False, overw, m_NoInfoMessages, False)
                  End If
               Case "ply"
                  plyAscii = New PolygonFileFormat_ASCII(m_Polygons, m_Points, 0)
                  oOut = plyAscii(m_Name)
                  If oOut <> "" Then
                     OutFInfo = StringFn.WriteFile(Path.Combine(Path.GetDirectoryName(filename), Path.GetFileNameWithoutExtension(filename) + ".ply"), oOut, False, overw, m_NoInfoMessages, False)
                  End If
               Case "plyb"
                  plyBinary = New PolygonFileFormat_BIN(m_Polygons, m_Points, 0, m_Name)
                  plyBytes = plyBinary("object")
                  If plyBytes.Length > 0 Then
                     ' "plyb" writes to the same ".ply" name as "ply".
                     OutFInfo = StringFn.WriteFile(Path.Combine(Path.GetDirectoryName(filename), Path.GetFileNameWithoutExtension(filename) + ".ply"), plyBytes, False, overw, m_NoInfoMessages, True)
                  End If
            End Select
            Return ""
         End If
      End Function

      Public Function CreateVectorUsageList() As List(Of Structures.VectorUsageList)
         '
         ' Calculates which polygons use what vectors (which vectors are used by what polygon)
         ' And determines what animations and which edges are using the vectors,
         ' Returns a list of VectorUsageList containing all important vector information
         '
         Dim VectInfo As New List(Of Structures.VectorUsageList) ' resulting vector info list
         ' There is one slot per point. Polygon, animation and edge point references are used as
         ' direct indices into these arrays, so each must be a 0-based index below the point
         ' count.
         Dim PolyList(m_Points.Count - 1) As String ' array that will contain a list of polygon IDs that a vector is in
         Dim AxList(m_Points.Count - 1) As String ' "Animation X ways" containing IDs of AnimX ways that a vector is in
         Dim AyList(m_Points.Count - 1) As String ' "Animation Y ways" containing IDs of AnimY ways that a vector is in
         Dim AzList(m_Points.Count - 1) As String ' "Animation Z ways" containing IDs of AnimZ ways that a vector is in
         Dim EgList(m_Points.Count - 1) As String ' Containing IDs of Edges of which a vector is a startpoint or endpoint
         Dim PIDs As String ' temporary variable used to execute string manipulations for PolyList, AxList, AyList, AzList
         Dim oVI As Structures.VectorUsageList ' handles on the Vector Info that will be send back with a list

         Dim i As Integer   ' used in loop
         Dim j As Integer   ' used in loop
         Dim k As Integer   ' used in loop
         Dim l As Integer   ' used in loop
         Dim m As Integer   ' used in loop

         Dim polyIDArray() As String
         Dim iColor As Base.Color
         Dim iTrans As Integer
         Dim x As Integer
         Dim iEdgeLen As Double
         Dim iTotalEdgeLen As Double
         Dim EdgeIDs() As String

         ' this loop finds out what polygon(s) the vectors are contained in and number polygons that a vector is in
         For i = 0 To m_Polygons.Count - 1
            ' A polygon naming the same point twice, for example P3 = P4, lists its ID twice for
            ' that point, and NumPolys counts both.
            PolyList(m_Polygons(i).P1) &= CStr(i) & ","
            PolyList(m_Polygons(i).P2) &= CStr(i) & ","
            PolyList(m_Polygons(i).P3) &= CStr(i) & ","
            PolyList(m_Polygons(i).P4) &= CStr(i) & ","
         Next

         ' this loop finds out what animations are used by what vectors and records that in the AnimLists
         For j = 0 To m_AnimX.Count - 1
            AxList(m_AnimX(j).Point.ID) &= CStr(j) & ","
         Next
         For k = 0 To m_AnimY.Count - 1
            AyList(m_AnimY(k).Point.ID) &= CStr(k) & ","
         Next
         For l = 0 To m_AnimZ.Count - 1
            AzList(m_AnimZ(l).Point.ID) &= CStr(l) & ","
         Next

         ' The vectors that form an edge are not necessarily next to each other in the vectorlist,
         ' therefore BuildEdgeList is called when there are no edges yet
         If m_Edges.Count = 0 Then
            ' For 3DBall objects BuildEdgeList logs an error and adds nothing, so every point then
            ' has NumEdges = 0.
            BuildEdgeList()
         End If

         ' this loop finds out what edges use a point
         For m = 0 To m_Edges.Count - 1
            EgList(m_Edges(m).P1) &= CStr(m) & ","
            EgList(m_Edges(m).P2) &= CStr(m) & ","
         Next

         ' this loop creates and uses VectorUsageList to fill the VectorInfo list. This information can be used for other calculations
         For x = 0 To m_Points.Count - 1
            oVI = New Structures.VectorUsageList
            oVI.ID = x
            ' save in VectorUsageList which (parts of) polygons attach to this vector
            PIDs = PolyList(x)
            If Right(PIDs, 1) = "," Then PIDs = Left(PIDs, Len(PIDs) - 1)
            oVI.PolyIDs = PIDs
            ' The empty check is needed because Split of an empty string returns one empty
            ' element, which would otherwise count as 1.
            oVI.NumPolys = If(PIDs = "", 0, Split(PIDs, ",").Length)
            ' save in VectorUsageList which AnimX ways use this point
            PIDs = AxList(x)
            If Right(PIDs, 1) = "," Then PIDs = Left(PIDs, Len(PIDs) - 1)
            oVI.AnimXIDs = PIDs
            oVI.NumAnimX = If(PIDs = "", 0, Split(PIDs, ",").Length)
            ' save in VectorUsageList which AnimY ways use this point
            PIDs = AyList(x)
            If Right(PIDs, 1) = "," Then PIDs = Left(PIDs, Len(PIDs) - 1)
            oVI.AnimYIDs = PIDs
            oVI.NumAnimY = If(PIDs = "", 0, Split(PIDs, ",").Length)
            ' save in VectorUsageList which AnimZ ways use this point
            PIDs = AzList(x)
            If Right(PIDs, 1) = "," Then PIDs = Left(PIDs, Len(PIDs) - 1)
            oVI.AnimZIDs = PIDs
            oVI.NumAnimZ = If(PIDs = "", 0, Split(PIDs, ",").Length)
            ' save in VectorUsageList which actual edges (part of Surfaces/Polys) use this point
            PIDs = EgList(x)
            If Right(PIDs, 1) = "," Then PIDs = Left(PIDs, Len(PIDs) - 1)
            oVI.EdgeIDs = PIDs
            oVI.NumEdges = If(PIDs = "", 0, Split(PIDs, ",").Length)

            ' if there are polygons attached to this vector then calculate the average trans and average color
            If oVI.NumPolys > 0 Then
               polyIDArray = Split(oVI.PolyIDs, ",")
               iColor = Nothing
               iTrans = 0
               For i = 0 To polyIDArray.Length - 1
                  If i = 0 Then
                     iColor = New Base.Color(CInt(m_Polygons(CInt(polyIDArray(i))).Color.R), CInt(m_Polygons(CInt(polyIDArray(i))).Color.G), CInt(m_Polygons(CInt(polyIDArray(i))).Color.B), 255)
                  Else
                     iColor.Average(m_Polygons(CInt(polyIDArray(i))).Color)
                  End If
                  iTrans += m_Polygons(CInt(polyIDArray(i))).Alpha
               Next i
               oVI.AverageColor = iColor
               ' CInt rounds halves to even. Alphas 100 and 101 average 100.5, stored as 100;
               ' alphas 101 and 102 average 101.5, stored as 102.
               oVI.AvgTrans = CInt(iTrans / polyIDArray.Length)
            End If
            ' if there are edges attached to this vector then calculate the average distance and min / max distance to next vector
            If oVI.NumEdges > 0 Then
               EdgeIDs = Split(oVI.EdgeIDs, ",")
               iTotalEdgeLen = 0
               For j = 0 To EdgeIDs.Length - 1
                  iEdgeLen = 0
                  iTotalEdgeLen += m_Edges(CInt(EdgeIDs(j))).Length
                  If j = 0 Then
                     oVI.MinDistNextVector = m_Edges(CInt(EdgeIDs(j))).Length
                     oVI.MaxDistNextVector = m_Edges(CInt(EdgeIDs(j))).Length
                  Else
                     iEdgeLen = m_Edges(CInt(EdgeIDs(j))).Length
                     If iEdgeLen < oVI.MinDistNextVector Then
                        oVI.MinDistNextVector = iEdgeLen
                     End If
                     If iEdgeLen > oVI.MaxDistNextVector Then
                        oVI.MaxDistNextVector = iEdgeLen
                     End If
                  End If
               Next j
               ' Example: edges of length 1, 2 and 3 give a minimum of 1, a maximum of 3 and an
               ' average of 2.
               oVI.AvgDistNextVector = iTotalEdgeLen / EdgeIDs.Length
            End If
            ' add the VectorUsageList to the List(Of VectorUsageList)...
            VectInfo.Add(oVI)
         Next

         ' return the info
         Return VectInfo
      End Function

#Region " Events "
      Public Custom Event VisibilityChanged As VisibilityChange
         AddHandler(ByVal value As VisibilityChange)
            ' The same delegate added twice is called twice, and each RemoveHandler call removes
            ' only one occurrence.
            eventshandlers.Add(value)
         End AddHandler
         RemoveHandler(ByVal value As VisibilityChange)
            eventshandlers.Remove(value)
         End RemoveHandler
         RaiseEvent(ByVal myself As Object, ByVal bChecked As Boolean)
            Dim handler As VisibilityChange
            ' Handlers must not add or remove handlers while being called, because changing an
            ' ArrayList during For Each throws.
            For Each handler In eventshandlers
               ' Handlers always receive Me and the current m_visible; the arguments given to
               ' RaiseEvent are ignored.
               handler.Invoke(Me, m_visible)
            Next
         End RaiseEvent
      End Event

      Public Custom Event VOBJObjectChanged As VOBJObjectChange
         AddHandler(ByVal value As VOBJObjectChange)
            VOBJObjectChangeeventshandlers.Add(value)
         End AddHandler
         RemoveHandler(ByVal value As VOBJObjectChange)
            VOBJObjectChangeeventshandlers.Remove(value)
         End RemoveHandler
         RaiseEvent(ByVal myself As Object, ByVal e As Boolean)
            Dim handler As VOBJObjectChange
            For Each handler In VOBJObjectChangeeventshandlers
               handler.Invoke(Me, e)
            Next
         End RaiseEvent
      End Event

      Public Delegate Sub VOBJObjectChange(ByVal myself As Object, ByVal e As Boolean)
      Public Delegate Sub VisibilityChange(ByVal myself As Object, ByVal bvisible As Boolean)
#End Region

   End Class

End Namespace
