' Holds one four-corner face; a triangle is stored as a quad whose fourth corner repeats the
' first. Alongside the corners it keeps four edges, a colour, alpha, shadow and comment. Every
' constructor runs Init first, so the corner and edge lists always hold four entries, then places
' the corners and calls UpdatePoly. The corner and edge setters, PointSwap and RebuildEdges also
' call UpdatePoly, which lets SwapPoly move a repeated corner to the first and fourth places,
' copies the corners into the list and recomputes the bounding box. When
' Main.SelfIntersectPolyCheck is on it also untangles crossing edges, and it raises TriQuadChanged
' when the triangle flag flips. The string constructor reads the same "Poly
' p1,p2,p3,p4,colour,alpha,shadow;comment" line that VOBJPolyDef writes, and shared vertices and
' colours gain usages when attached and lose them when replaced or on Destroy.
Option Explicit On

Imports System.Runtime.Serialization.Formatters.Binary
Imports System.IO
Imports System.Drawing

Imports VOBJClasses.Support
Imports VOBJClasses.Enums
Imports VOBJClasses.Lists
Imports VOBJClasses.Base
Imports VOBJClasses.Import.Parsing

Namespace Objects
    ''' <summary>
    ''' Serializable so that Hash can pass the whole object through BinaryFormatter; DefaultMember
    ''' names VOBJPolyDef, the text line for this face.
    ''' </summary>
    <Serializable()> <System.Reflection.DefaultMember("VOBJPolyDef")> Public Class Polygon
        ''' <summary>
        ''' These three strings only build the label passed to StringFn.HandleException. Each method
        ''' that calls HandleException sets them first, so a label names whichever method last set
        ''' them, which after a nested call such as Init or UpdatePoly is the inner one.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugClassName As String = "Polygon"
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugName As String = ""
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private debugType As String = ""

        ''' <summary>
        ''' Kept at 0 or more; the ID setter and the constructors ignore negative values.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_ID As Integer = 0
        ''' <summary>
        ''' Corner vertices in order. P1.ID = P4.ID marks a triangle, and SwapPoly arranges the
        ''' corners that way when it finds a repeated pair.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_P1 As VVertex
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_P2 As VVertex
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_P3 As VVertex
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_P4 As VVertex
        ''' <summary>
        ''' Edges between consecutive corners, as the constructors and RebuildEdges set them: m_e1
        ''' runs P1 to P2, m_e2 P2 to P3, m_e3 P3 to P4 and m_e4 P4 back to P1.
        ''' </summary>
        Private m_e1 As Edge

        Private m_e2 As Edge
        Private m_e3 As Edge
        Private m_e4 As Edge
        ''' <summary>
        ''' The default colour is white with ID 1. The Color and ColorID setters and the integer
        ''' constructors accept only colour IDs 1 to 99.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Color As New VColor(1, 255, 255, 255)
        ''' <summary>
        ''' Alpha 1 to 255; the Alpha setter and the constructors turn a requested 0 into 255, that
        ''' is, opaque.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Alpha As Integer = 255
        ''' <summary>
        ''' Shadow kept within 0 to 100 by the setter and the constructors, default 10.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Shadow As Integer = 10
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Comment As String = ""
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Intersect As Integer = -1
        ''' <summary>
        ''' Bounding box corners, replaced with new Vertex objects by CalcMinMax on every
        ''' UpdatePoly; they stay Nothing until the first UpdatePoly.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Max As Vertex
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private m_Min As Vertex

        ''' <summary>
        ''' After Init it always holds four entries that mirror m_P1 to m_P4 in order. UpdatePoly
        ''' rewrites it from the fields, and FixIntersect may reorder it and then copy the result
        ''' back into the fields.
        ''' </summary>
        Private m_polypoints As New List(Of VVertex)
        ''' <summary>
        ''' Four edges mirroring m_e1 to m_e4, rewritten by the constructors and RebuildEdges.
        ''' </summary>
        Private m_edgelist As New List(Of Edge)
        ''' <summary>
        ''' Regex rule and parser for the Poly line, created by InitMatches, which only the string
        ''' constructor calls.
        ''' </summary>
        Private m_PolyMatches As Matches
        ''' <summary>
        ''' Triangle flag from the last UpdatePoly; TriQuadChanged fires only when a fresh check
        ''' differs from this value.
        ''' </summary>
        Private m_isTriangle As Boolean
        Public Property ID() As Integer
            Get
                Return m_ID
            End Get
            Set(ByVal value As Integer)
                ' A negative ID is ignored and the previous value is kept.
                If value >= 0 Then m_ID = value

            End Set
        End Property

        Public Property E1V() As Edge
            Get
                Return m_e1

            End Get
            Set(ByVal value As Edge)
                ' Needs an edge with ID 0 or more; a Nothing value throws on value.ID. An edge
                ' that EdgeCompare finds equal to the current one is ignored, so UpdatePoly runs
                ' only on a real change.
                If value.ID >= 0 Then
                    If m_e1 Is Nothing Then
                        m_e1 = value
                        UpdatePoly()
                    ElseIf m_e1 Is Nothing = False Then
                        If (New EdgeList.EdgeCompare).Equals(m_e1, value) = False Then
                            m_e1 = value
                            UpdatePoly()

                        End If

                    End If

                End If

            End Set
        End Property
        Public Property E2V() As Edge
            Get

                Return m_e2

            End Get
            Set(ByVal value As Edge)
                ' Same rules as E1V, for the second edge.
                If value.ID >= 0 Then
                    If m_e2 Is Nothing Then
                        m_e2 = value
                        UpdatePoly()
                    ElseIf m_e2 Is Nothing = False Then
                        If (New EdgeList.EdgeCompare).Equals(m_e2, value) = False Then
                            m_e2 = value
                            UpdatePoly()

                        End If

                    End If

                End If

            End Set
        End Property
        Public Property E3V() As Edge
            Get

                Return m_e3

            End Get
            Set(ByVal value As Edge)
                ' Same rules as E1V, for the third edge.
                If value.ID >= 0 Then
                    If m_e3 Is Nothing Then
                        m_e3 = value
                        UpdatePoly()
                    ElseIf m_e3 Is Nothing = False Then
                        If (New EdgeList.EdgeCompare).Equals(m_e3, value) = False Then
                            m_e3 = value
                            UpdatePoly()

                        End If

                    End If

                End If

            End Set
        End Property
        Public Property E4V() As Edge
            Get

                Return m_e4

            End Get
            Set(ByVal value As Edge)
                ' Same rules as E1V, for the fourth edge.
                If value.ID >= 0 Then
                    If m_e4 Is Nothing Then
                        m_e4 = value
                        UpdatePoly()
                    ElseIf m_e4 Is Nothing = False Then
                        If (New EdgeList.EdgeCompare).Equals(m_e4, value) = False Then
                            m_e4 = value
                            UpdatePoly()

                        End If

                    End If

                End If

            End Set
        End Property
        Public Property e1() As Integer
            Get

                Return m_e1.ID

            End Get
            Set(ByVal value As Integer)
                ' With no edge yet, a new Edge takes the value without a range check. Otherwise
                ' the held edge's ID is changed in place, only for a different non-negative value,
                ' and the same Edge object is kept.
                If m_e1 Is Nothing Then
                    m_e1 = New Edge
                    m_e1.ID = value
                    UpdatePoly()

                ElseIf value >= 0 And m_e1.ID <> value Then
                    m_e1.ID = value
                    UpdatePoly()
                End If

            End Set
        End Property
        Public Property e2() As Integer
            Get

                Return m_e2.ID

            End Get
            Set(ByVal value As Integer)
                ' Same behaviour as e1, for the second edge.
                If m_e2 Is Nothing Then
                    m_e2 = New Edge
                    m_e2.ID = value
                    UpdatePoly()

                ElseIf value >= 0 And m_e2.ID <> value Then
                    m_e2.ID = value
                    UpdatePoly()
                End If

            End Set
        End Property
        Public Property e3() As Integer
            Get

                Return m_e3.ID

            End Get
            Set(ByVal value As Integer)
                ' Same behaviour as e1, for the third edge.
                If m_e3 Is Nothing Then
                    m_e3 = New Edge
                    m_e3.ID = value
                    UpdatePoly()

                ElseIf value >= 0 And m_e3.ID <> value Then
                    m_e3.ID = value
                    UpdatePoly()
                End If

            End Set
        End Property
        Public Property e4() As Integer
            Get

                Return m_e4.ID

            End Get
            Set(ByVal value As Integer)
                ' Same behaviour as e1, for the fourth edge.
                If m_e4 Is Nothing Then
                    m_e4 = New Edge
                    m_e4.ID = value
                    UpdatePoly()

                ElseIf value >= 0 And m_e4.ID <> value Then
                    m_e4.ID = value
                    UpdatePoly()
                End If

            End Set
        End Property
        Public Property P1V() As VVertex
            Get

                Return m_P1

            End Get
            Set(ByVal value As VVertex)
                ' Needs a vertex with ID 0 or more. On replacement the old vertex loses a polygon
                ' usage and the new one gains one. A vertex that VertexCompare finds equal to the
                ' current one changes nothing.
                If value.ID >= 0 Then
                    If m_P1 Is Nothing Then
                        m_P1 = New VVertex
                        m_P1 = value
                        m_P1.AddPolyUsage()
                        UpdatePoly()

                    ElseIf m_P1 Is Nothing = False Then
                        If (New PointList.VertexCompare).Equals(m_P1, value) = False Then
                            m_P1.RemovePolyUsage()
                            m_P1 = value
                            m_P1.AddPolyUsage()
                            UpdatePoly()

                        End If

                    End If

                End If

            End Set
        End Property

        Public Property P2V() As VVertex
            Get

                Return m_P2

            End Get
            Set(ByVal value As VVertex)
                ' Same rules as P1V, for the second corner.
                If value.ID >= 0 Then
                    If m_P2 Is Nothing Then
                        m_P2 = New VVertex
                        m_P2 = value
                        m_P2.AddPolyUsage()
                        UpdatePoly()
                    ElseIf m_P2 Is Nothing = False Then
                        If (New PointList.VertexCompare).Equals(m_P2, value) = False Then
                            m_P2.RemovePolyUsage()
                            m_P2 = value
                            m_P2.AddPolyUsage()
                            UpdatePoly()

                        End If

                    End If

                End If

            End Set
        End Property
        Public Property P3V() As VVertex
            Get

                Return m_P3

            End Get
            Set(ByVal value As VVertex)
                ' Same rules as P1V, for the third corner.
                If value.ID >= 0 Then
                    If m_P3 Is Nothing Then
                        m_P3 = New VVertex
                        m_P3 = value
                        m_P3.AddPolyUsage()
                        UpdatePoly()

                    ElseIf m_P3 Is Nothing = False Then
                        If (New PointList.VertexCompare).Equals(m_P3, value) = False Then
                            m_P3.RemovePolyUsage()
                            m_P3 = value
                            m_P3.AddPolyUsage()
                            UpdatePoly()

                        End If

                    End If

                End If

            End Set
        End Property
        Public Property P4V() As VVertex
            Get

                Return m_P4

            End Get
            Set(ByVal value As VVertex)
                ' Same rules as P1V, for the fourth corner.
                If value.ID >= 0 Then
                    If m_P4 Is Nothing Then
                        m_P4 = New VVertex
                        m_P4 = value
                        m_P4.AddPolyUsage()
                        UpdatePoly()

                    ElseIf m_P4 Is Nothing = False Then
                        If (New PointList.VertexCompare).Equals(m_P4, value) = False Then
                            m_P4.RemovePolyUsage()
                            m_P4 = value
                            m_P4.AddPolyUsage()
                            UpdatePoly()

                        End If

                    End If

                End If

            End Set
        End Property
        Public Property P1() As Integer
            Get

                ' -1 stands for "no corner object"; the setters keep real corner IDs at 0 or more.
                If m_P1 Is Nothing Then
                    Return -1
                Else
                    Return m_P1.ID

                End If

            End Get
            Set(ByVal value As Integer)
                ' With no corner yet, a new vertex at the origin takes the value without a range
                ' check. Otherwise the held vertex object is renamed in place for a different
                ' non-negative value; no other vertex is picked up and usage counts are left as
                ' they are.
                If m_P1 Is Nothing Then
                    m_P1 = New VVertex(0, 0, 0, 0)
                    m_P1.ID = value
                    UpdatePoly()

                ElseIf value >= 0 And m_P1.ID <> value Then
                    m_P1.ID = value
                    UpdatePoly()

                End If

            End Set
        End Property
        Public Property P2() As Integer
            Get
                If m_P2 Is Nothing Then
                    Return -1
                Else
                    Return m_P2.ID

                End If

            End Get
            Set(ByVal value As Integer)
                ' Same behaviour as P1, for the second corner.
                If m_P2 Is Nothing Then
                    m_P2 = New VVertex(0, 0, 0, 0)
                    m_P2.ID = value
                    UpdatePoly()

                ElseIf value >= 0 And m_P2.ID <> value Then
                    m_P2.ID = value
                    UpdatePoly()

                End If

            End Set
        End Property
        Public Property P3() As Integer
            Get

                If m_P3 Is Nothing Then
                    Return -1
                Else
                    Return m_P3.ID

                End If

            End Get
            Set(ByVal value As Integer)
                ' Same behaviour as P1, for the third corner.
                If m_P3 Is Nothing Then
                    m_P3 = New VVertex(0, 0, 0, 0)
                    m_P3.ID = value
                    UpdatePoly()

                ElseIf value >= 0 And m_P3.ID <> value Then
                    m_P3.ID = value
                    UpdatePoly()

                End If

            End Set
        End Property
        Public Property P4() As Integer
            Get

                If m_P4 Is Nothing Then
                    Return -1
                Else
                    Return m_P4.ID

                End If

            End Get
            Set(ByVal value As Integer)
                ' Same behaviour as P1, for the fourth corner.
                If m_P4 Is Nothing Then
                    m_P4 = New VVertex(0, 0, 0, 0)
                    m_P4.ID = value
                    UpdatePoly()

                ElseIf value >= 0 And m_P4.ID <> value Then
                    m_P4.ID = value
                    UpdatePoly()

                End If

            End Set
        End Property
        Public Property Color() As VColor
            Get
                ' A missing colour reads as a fresh white colour with ID 1, which is not stored.
                If m_Color Is Nothing = True Then
                    Return New VColor(1, 255, 255, 255)
                Else : Return m_Color
                End If

            End Get
            Set(ByVal value As VColor)
                ' Replacement happens only when ColorCompare says the colours differ. The current
                ' colour's usage is released at that point, and the new colour is stored and gains
                ' a usage if its ID is 1 to 99.
                If m_Color Is Nothing = True Then
                    m_Color = New VColor(1, 255, 255, 255)
                    If value.ID >= 1 And value.ID <= 99 Then
                        m_Color = value
                        m_Color.AddUsage()
                    End If

                Else
                    If (New ColorList.ColorCompare).Equals(m_Color, value) = False Then
                        m_Color.RemoveUsage()
                        If value.ID >= 1 And value.ID <= 99 Then
                            m_Color = value
                            m_Color.AddUsage()

                        End If

                    End If

                End If

            End Set
        End Property
        Public Property ColorID() As Integer
            Get

                ' 0 here means no colour object is held.
                If m_Color Is Nothing Then
                    Return 0
                Else
                    Return m_Color.ID

                End If

            End Get
            Set(ByVal value As Integer)
                If m_Color Is Nothing = True Then
                    m_Color = New VColor(1, 255, 255, 255)

                End If

                ' Renames the held colour object in place rather than choosing another colour;
                ' values outside 1 to 99 are ignored, and usage counts do not change.
                If value >= 1 And value <= 99 Then
                    m_Color.ID = value

                End If

            End Set
        End Property
        Public Property Alpha() As Integer
            Get
                Return m_Alpha

            End Get
            Set(ByVal value As Integer)
                ' Example: 0 stores 255, 128 stores 128, and 300 or -1 leave the old value.
                If value >= 0 And value <= 255 Then
                    If value = 0 Then
                        m_Alpha = 255
                    Else : m_Alpha = value
                    End If
                End If
            End Set
        End Property
        Public Property Shadow() As Integer
            Get
                Return m_Shadow
            End Get
            Set(ByVal value As Integer)
                ' Values outside 0 to 100 are ignored.
                If value >= 0 And value <= 100 Then m_Shadow = value

            End Set
        End Property
        Public Property Comment() As String
            Get
                Return m_Comment
            End Get
            Set(ByVal value As String)
                m_Comment = value
            End Set
        End Property
        ''' <summary>
        ''' The smallest X, Y and Z over the four corners, each taken separately from the last
        ''' CalcMinMax, so it need not be one of the corners; Max works the same way with the
        ''' largest values.
        ''' </summary>
        Public ReadOnly Property Min() As Vertex
            Get
                Return m_Min
            End Get
        End Property
        Public ReadOnly Property Max() As Vertex
            Get
                Return m_Max
            End Get
        End Property
        ''' <summary>
        ''' Writes the line that the string constructor reads: the corner IDs in stored order (which
        ''' SwapPoly or FixIntersect may have changed), then colour ID, alpha and shadow. Example:
        ''' corners 3,4,5,3, colour 2, alpha 255, shadow 10 and comment roof give "Poly
        ''' 3,4,5,3,2,255,10;roof". NoComments True, or an empty comment, drops the ";comment" part.
        ''' </summary>
        Public ReadOnly Property VOBJPolyDef(Optional ByVal NoComments As Boolean = False) As String

            Get
                If m_Comment <> "" And NoComments = False Then

                    Return "Poly " & m_P1.ID & "," & m_P2.ID & "," & m_P3.ID & "," & m_P4.ID & "," & m_Color.ID _
                    & "," & m_Alpha & "," & m_Shadow & ";" & m_Comment & ""
                Else

                    Return "Poly " & m_P1.ID & "," & m_P2.ID & "," & m_P3.ID & "," & m_P4.ID & "," & m_Color.ID _
                    & "," & m_Alpha & "," & m_Shadow & ""

                End If
            End Get
        End Property

        ''' <summary>
        ''' True when P4 repeats P1 after the last UpdatePoly.
        ''' </summary>
        Public ReadOnly Property isTriangle() As Boolean
            Get
                Return m_isTriangle
            End Get
        End Property

        ''' <summary>
        ''' Returns the signed XY area from fn_isPolyClockWise, not a Boolean; its sign gives the
        ''' winding in the XY plane, and Z is ignored.
        ''' </summary>
        Public ReadOnly Property isPolyClockwise() As Double
            Get
                Return fn_isPolyClockWise()

            End Get
        End Property

        Public ReadOnly Property Dups() As String
            Get
                Return fn_DupPoints()

            End Get
        End Property

        Public ReadOnly Property Intersect() As Integer
            Get
                Return m_Intersect
            End Get

        End Property

        Public ReadOnly Property FaceNormal() As Vertex
            Get

                Return fn_FaceNormal()

            End Get
        End Property

        Public Property WindowsColor() As System.Drawing.Color
            Get

                ' Joins the stored alpha with the colour's R, G and B, so it needs m_Color to be
                ' set.
                Return System.Drawing.Color.FromArgb(m_Alpha, m_Color.R, m_Color.G, m_Color.B)

            End Get
            Set(ByVal value As System.Drawing.Color)
                Try
                    ' A named or empty colour prints its name, not its fields: take its ARGB value.
                    value = System.Drawing.Color.FromArgb(value.ToArgb())
                    ' For an unnamed colour, ToString gives "Color [A=a, R=r, G=g, B=b]", so the
                    ' four comma pieces hold A, R, G and B in that order. colredstr gets alpha,
                    ' colgrnstr red, colbluestr green, and colalphastr gets blue plus the closing
                    ' bracket, which the next line trims.
                    Dim colredstr As String = Split(Split(value.ToString, ",")(0), "=")(1)
                    Dim colgrnstr As String = Split(Split(value.ToString, ",")(1), "=")(1)

                    Dim colbluestr As String = Split(Split(value.ToString, ",")(2), "=")(1)
                    Dim colalphastr As String = Split(Split(value.ToString, ",")(3), "=")(1)
                    colalphastr = Left(colalphastr, Len(colalphastr) - 1)

                    ' Example: FromArgb(128, 10, 20, 30) stores R 10, G 20, B 30 and alpha 128.
                    ' Alpha is written directly, so 0 stays 0 rather than becoming 255 as in the
                    ' Alpha setter, and any exception is swallowed.
                    m_Color.R = CInt(colgrnstr)
                    m_Color.G = CInt(colbluestr)
                    m_Color.B = CInt(colalphastr)
                    m_Alpha = CInt(colredstr)

                Catch ex As Exception

                End Try

            End Set
        End Property

        ''' <summary>
        ''' Hands the corners, as plain vertices from toVertexList, to VectorMath.isPolyFlat.
        ''' </summary>
        Public ReadOnly Property isFlat() As Boolean
            Get
                Return VectorMath.isPolyFlat(toVertexList)

            End Get
        End Property

        ''' <summary>
        ''' idx 0 to 3 indexes m_polypoints. Setting replaces only the list entry, not P1 to P4, and
        ''' the next UpdatePoly copies those fields back over the list.
        ''' </summary>
        Public Property item(ByVal idx As Integer) As VVertex

            Get

                Return m_polypoints.Item(idx)
            End Get
            Set(ByVal Val As VVertex)
                m_polypoints.Item(idx) = Val

            End Set
        End Property

        ''' <summary>
        ''' Returns the live list rather than a copy, so callers see later reorderings and can
        ''' change entries.
        ''' </summary>
        Public ReadOnly Property Items() As List(Of VVertex)
            Get
                Return m_polypoints

            End Get
        End Property

        Public ReadOnly Property EdgeItems() As List(Of Edge)
            Get
                Return m_edgelist

            End Get
        End Property
        Public ReadOnly Property Hash() As String
            Get
                ' debugName and debugType are part of the serialized bytes; setting them here
                ' first means repeated calls on an unchanged polygon serialize the same values.
                debugName = "GetHash"
                debugType = "Property"

                Dim memstr As New MemoryStream
                Dim BF As New BinaryFormatter
                Dim hashstr As String = ""
                Try
                    ' BinaryFormatter writes every field of this object and the objects they
                    ' reference, including the corners, colour, edges and the event handler list.
                    ' Anything that cannot be serialized throws, and the catch reports it and
                    ' returns Nothing.
                    BF.Serialize(memstr, Me)

                    ' SHA-256 gives 32 bytes; BitConverter.ToString writes them as 32
                    ' dash-separated hex pairs such as "3F-A0-...", 95 characters in all.
                    hashstr = BitConverter.ToString(System.Security.Cryptography.SHA256.Create().ComputeHash(memstr.ToArray()))

                Catch ex As Exception
                    StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
                    Return Nothing

                End Try
                Return hashstr

            End Get
        End Property

        ''' <summary>
        ''' Returns this polygon when any entry of m_polypoints has the given ID and Nothing
        ''' otherwise, so it serves as a match test when searching many polygons.
        ''' </summary>
        Public Function FindByVertexID(ByVal ID As Integer) As Polygon

            Dim x As Integer = 0
            Dim found As Boolean = False

            For x = 0 To m_polypoints.Count - 1
                If m_polypoints.Item(x).ID = ID Then
                    found = True
                    Exit For

                End If
            Next


            If found = False Then
                Return Nothing
            Else : Return Me
            End If

        End Function
        ''' <summary>
        ''' Same test as FindByVertexID, over the IDs in m_edgelist.
        ''' </summary>
        Public Function FindByEdgeID(ByVal ID As Integer) As Polygon

            Dim x As Integer = 0
            Dim found As Boolean = False

            For x = 0 To m_edgelist.Count - 1
                If m_edgelist.Item(x).ID = ID Then
                    found = True
                    Exit For

                End If
            Next


            If found = False Then
                Return Nothing
            Else : Return Me
            End If

        End Function

        ''' <summary>
        ''' For each corner it builds an edge to the next corner, using the vertices that
        ''' pointlst.Item gives for their IDs, then stores the four results in m_e1 to m_e4 and
        ''' m_edgelist and reruns UpdatePoly.
        ''' </summary>
        Public Sub RebuildEdges(ByRef edgeslst As EdgeList, ByRef pointlst As PointList)
            Dim e As Edge

            For x As Integer = 0 To m_polypoints.Count - 1
                ' Wraps the last corner to the first: with four corners, x = 3 gives o = 0.
                Dim o As Integer = (x + 1) Mod (m_polypoints.Count)
                Dim ecount As Integer = edgeslst.Count

                e = New Edge(0, pointlst.Item(m_polypoints.Item(x).ID), pointlst.Item(m_polypoints.Item(o).ID))

                ' If AddByRef leaves the count unchanged, the list did not take the new edge. The
                ' edge already stored for the same two points is then used, so neighbouring
                ' polygons share one Edge object; if none is found, the new edge that was not
                ' stored is kept.
                edgeslst.AddByRef(e)

                If ecount = edgeslst.Count Then

                    Dim fe As Edge = edgeslst.FindByPoints(e.P1, e.P2)
                    If Not fe Is Nothing Then
                        e = fe


                    End If


                End If

                ' m_polypoints always has four entries, so x runs 0 to 3 and every edge field is
                ' replaced.
                Select Case x
                    Case 0
                        m_e1 = e
                    Case 1
                        m_e2 = e
                    Case 2
                        m_e3 = e
                    Case 3
                        m_e4 = e

                End Select

            Next
            m_edgelist.Item(0) = m_e1
            m_edgelist.Item(1) = m_e2
            m_edgelist.Item(2) = m_e3
            m_edgelist.Item(3) = m_e4

            UpdatePoly()

        End Sub
        ''' <summary>
        ''' PSA and PSB are 1-based corner numbers. Both points are read before either assignment,
        ''' so the second assignment still uses the original point. Both corners are written to
        ''' the fields first and UpdatePoly runs once afterwards, so SwapPoly never reorders a
        ''' half-done swap. A swap keeps every usage count, except that a triangle's P4 follows a
        ''' swapped P1 through P4V.
        ''' </summary>
        Public Sub PointSwap(ByVal PSA As Integer, ByVal PSB As Integer)

            Dim PSA_Point As VVertex = m_polypoints.Item(PSA - 1)
            Dim PSB_Point As VVertex = m_polypoints.Item(PSB - 1)

            'swap the first point with the second
            Select Case PSB
                ' Example: PointSwap(2, 3) on corners 4,6,7,9 reads 6 and 7, sets m_P3 to 6 and
                ' m_P2 to 7, and leaves 4,7,6,9 for UpdatePoly.
                Case 1
                    m_P1 = PSA_Point

                Case 2
                    m_P2 = PSA_Point

                Case 3
                    m_P3 = PSA_Point

                Case 4
                    m_P4 = PSA_Point


            End Select

            Select Case PSA
                Case 1
                    m_P1 = PSB_Point

                Case 2
                    m_P2 = PSB_Point

                Case 3
                    m_P3 = PSB_Point

                Case 4
                    m_P4 = PSB_Point


            End Select

            If m_isTriangle = True And (PSA = 1 Or PSB = 1) Then P4V = m_P1
            UpdatePoly()

        End Sub
        Public Function PolySurface(Optional ByVal precise As Boolean = False) As Double
            Dim s As Double = 0
            Dim a, b, c, d As Double
            a = 0
            b = 0
            c = 0
            d = 0
            Dim e, f As Double
            e = 0
            f = 0
            ' a, b, c and d are the sides P1P2, P2P3, P3P4 and P4P1. For a triangle P4 equals P1,
            ' so d is 0 and c is the closing side P3P1.
            a = VectorMath.VectorLength(m_P1, m_P2)
            b = VectorMath.VectorLength(m_P2, m_P3)
            c = VectorMath.VectorLength(m_P3, m_P4)
            d = VectorMath.VectorLength(m_P4, m_P1)

            If precise = True Then

                e = VectorMath.VectorLength(m_P1, m_P3)
                f = VectorMath.VectorLength(m_P2, m_P4)


                ' Bretschneider's formula with the diagonals e and f gives the area of a planar
                ' quadrilateral. For a triangle, e and f become the sides P1P3 and P2P1, and it
                ' reduces to Heron's formula. Example: a 4 by 3 rectangle has diagonals 5, giving
                ' 0.25 * sqrt(2500 - 196) = 12.
                s = 0.25 * Math.Sqrt(4 * Math.Pow(e, 2) * Math.Pow(f, 2) - Math.Pow((Math.Pow(b, 2) + Math.Pow(d, 2) - Math.Pow(a, 2) - Math.Pow(c, 2)), 2))

            Else
                ' Multiplies the averages of opposite sides. This is exact for rectangles, for
                ' example (4+4)/2 * (3+3)/2 = 12, and only an estimate for other shapes.
                s = (a + c) / 2 * ((b + d) / 2)

            End If
            Return s
        End Function

        Public Function PolyCenter() As VVertex
            Dim pc As New VVertex(0, 0, 0, 0)

            ' A triangle averages only the first three corners, because P4 repeats P1 and a
            ' four-way average would pull the centre toward P1. Example: (0,0,0), (3,0,0) and
            ' (0,3,0) give (1,1,0).
            If isTriangle = True Then

                pc.X = (m_P1.X + m_P2.X + m_P3.X) / 3
                pc.Y = (m_P1.Y + m_P2.Y + m_P3.Y) / 3
                pc.Z = (m_P1.Z + m_P2.Z + m_P3.Z) / 3
            Else
                pc.X = (m_P1.X + m_P2.X + m_P3.X + m_P4.X) / 4
                pc.Y = (m_P1.Y + m_P2.Y + m_P3.Y + m_P4.Y) / 4
                pc.Z = (m_P1.Z + m_P2.Z + m_P3.Z + m_P4.Z) / 4
            End If

            Return pc

        End Function
        Public Function FindByCoords(ByVal X As Double, ByVal Y As Double, ByVal Z As Double) As Polygon


            Dim x2 As Integer = 0
            Dim found As Boolean = False
            For x2 = 0 To m_polypoints.Count - 1
                ' Uses exact floating-point equality on all three coordinates, so a corner that
                ' differs only by rounding does not match.
                If m_polypoints.Item(x2).X = X And m_polypoints.Item(x2).Y = Y _
                    And m_polypoints.Item(x2).Z = Z Then
                    found = True
                    Exit For

                End If
            Next


            If found = False Then
                Return Nothing
            Else : Return Me
            End If

        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private Sub InitMatches()
            m_PolyMatches = New Matches
            Dim m As New Matches.Match

            ' Accepts exactly seven comma-separated whole numbers: four corner IDs of any length,
            ' a colour 1 to 99 with no leading zero, an alpha 0 to 255, and a shadow of up to
            ' three digits whose three-digit forms run 100 to 199. Example: "3,4,5,6,2,200,15"
            ' matches, while a colour of 0 or 100, or an alpha of 256, does not.
            m.q = "^(\d+),(\d+),(\d+),(\d+),([1-9]\d{0,1}),((2[5][0-5]|2[0-4]\d|1\d{2}|1\d{2}|\d{2}|\d)),((100)|(1\d\d)|(\d\d)|(\d))$"

            m.MatchType = MatchTypes.RegEx
            m_PolyMatches.Add(m)
            Dim sp As New Matches.Parser

            ' Pulls out each run of digits as an unsigned whole number; the constructor then
            ' requires exactly seven results, in field order.
            sp.r = "(\d+)"
            sp.ParserType = ParserTypes.RegEx
            sp.OutputFormat = CheckTypes.UnsignedInt
            sp.SubParser = Nothing
            m_PolyMatches.AddParser(sp)

        End Sub

        Public Sub New(Optional ByVal ID As Integer = 0, Optional ByVal P1 As Integer = 0, _
            Optional ByVal P2 As Integer = 0, Optional ByVal P3 As Integer = 0, _
            Optional ByVal P4 As Integer = 0, Optional ByVal Color As Integer = 1, _
            Optional ByVal Alpha As Integer = 255, Optional ByVal Shadow As Integer = 10, _
            Optional ByVal Comment As String = "")

            debugName = "New(1)"
            debugType = "Method"

            ' Init must come first, because it creates the placeholder corners, edges and the
            ' four-entry lists that the index writes below need.
            Init()

            Try
                If ID >= 0 Then

                    m_ID = ID

                End If

                ' A negative corner ID leaves the placeholder ID at 0.
                If P1 >= 0 Then

                    m_P1.ID = P1

                End If

                If P2 >= 0 Then

                    m_P2.ID = P2

                End If

                If P3 >= 0 Then

                    m_P3.ID = P3

                End If

                If P4 >= 0 Then

                    m_P4.ID = P4

                End If
                m_polypoints.Item(0) = m_P1
                m_polypoints.Item(1) = m_P2
                m_polypoints.Item(2) = m_P3
                m_polypoints.Item(3) = m_P4

                ' Runs once the corners are in place, and may rotate or reorder m_P1 to m_P4.
                UpdatePoly()

                ' A colour outside 1 to 99 keeps ID 1 of the default colour. Alpha 0 becomes 255,
                ' and any other out-of-range alpha or shadow keeps the defaults 255 and 10.
                If Color >= 1 And Color <= 99 Then m_Color.ID = Color
                If Alpha > 0 And Alpha <= 255 Then m_Alpha = Alpha
                If Alpha = 0 Then m_Alpha = 255

                If Shadow >= 0 And Shadow <= 100 Then m_Shadow = Shadow

                m_Comment = Comment

                ' Edge endpoints are set from the argument IDs, pairing each corner with the next
                ' and the fourth with the first.
                m_e1.P1 = P1
                m_e1.P2 = P2
                m_e2.P1 = P2
                m_e2.P2 = P3
                m_e3.P1 = P3
                m_e3.P2 = P4
                m_e4.P1 = P4
                m_e4.P2 = P1

                m_edgelist.Item(0) = m_e1
                m_edgelist.Item(1) = m_e2
                m_edgelist.Item(2) = m_e3
                m_edgelist.Item(3) = m_e4


            Catch ex As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

        End Sub


        Public Sub New(ByVal str As String, Optional ByVal sep As String = ",", Optional ByVal keyw As String = "Poly")

            debugName = "New(2)"
            debugType = "Method"
            Init()


            Try
                ' The comment is taken from the text after ";" before StrInputPrep prepares the
                ' rest using keyw and sep.
                m_Comment = StringFn.ParseComment(str, ";")
                str = StringFn.StrInputPrep(str, keyw, sep, ";")

                ' StrInputPrep reports problems as text starting with "ERROR!". That text is
                ' logged as a warning and the polygon keeps the defaults: corners 0, colour 1,
                ' alpha 255 and shadow 10. Returning here skips UpdatePoly, so Min and Max stay
                ' Nothing and isTriangle stays False even though all four corners are 0.
                If Left(str, 6) = "ERROR!" Then
                    Main.sysMessages.AddWarning(str)
                    m_P1.ID = 0
                    m_P2.ID = 0
                    m_P3.ID = 0
                    m_P4.ID = 0
                    m_Color.ID = 1
                    m_Alpha = 255
                    m_Shadow = 10

                    Return

                End If
                InitMatches()

                Dim p1i As Integer = 0
                Dim p2i As Integer = 0
                Dim p3i As Integer = 0
                Dim p4i As Integer = 0
                ' These defaults stay in force when the line does not match or does not yield
                ' exactly seven values.
                Dim ci As Integer = 1
                Dim ai As Integer = 255
                Dim si As Integer = 10

                Dim ParseResult As Integer
                ' -1 from CheckMatches or Parse is treated as failure, and only a Parse result of
                ' 7 fills the values.
                Dim matchi As Integer = m_PolyMatches.CheckMatches(str)

                If matchi <> -1 Then


                    ParseResult = m_PolyMatches.Parse(str, matchi)

                    If ParseResult <> -1 Then

                        If ParseResult = 7 Then

                            ' Values arrive in field order: "3,4,5,6,2,200,15" gives corners 3 to
                            ' 6, colour 2, alpha 200 and shadow 15. A corner ID too long for
                            ' Integer makes CInt throw, and the catch reports it.
                            p1i = CInt(m_PolyMatches.ParseResults.Item(0).value)
                            p2i = CInt(m_PolyMatches.ParseResults.Item(1).value)
                            p3i = CInt(m_PolyMatches.ParseResults.Item(2).value)
                            p4i = CInt(m_PolyMatches.ParseResults.Item(3).value)
                            ci = CInt(m_PolyMatches.ParseResults.Item(4).value)
                            ai = CInt(m_PolyMatches.ParseResults.Item(5).value)
                            si = CInt(m_PolyMatches.ParseResults.Item(6).value)


                        End If
                    End If


                End If

                If ID >= 0 Then m_ID = ID

                m_P1.ID = p1i
                If m_P1.ID < 0 Then m_P1.ID = 0

                m_P2.ID = p2i
                If m_P2.ID < 0 Then m_P2.ID = 0

                m_P3.ID = p3i
                If m_P3.ID < 0 Then m_P3.ID = 0
                m_P4.ID = p4i
                If m_P4.ID < 0 Then m_P4.ID = 0

                m_polypoints.Item(0) = m_P1
                m_polypoints.Item(1) = m_P2
                m_polypoints.Item(2) = m_P3
                m_polypoints.Item(3) = m_P4

                UpdatePoly()

                ' Values come from the regex or the defaults, so the parsed values that reach
                ' these fallbacks are an alpha of 0, which becomes 255, and shadows 101 to 199,
                ' which become 10.
                m_Color.ID = ci
                If m_Color.ID < 0 Or m_Color.ID > 99 Then m_Color.ID = 1
                m_Alpha = ai
                If m_Alpha <= 0 Or m_Alpha > 255 Then m_Alpha = 255
                m_Shadow = si
                If m_Shadow < 0 Or m_Shadow > 100 Then m_Shadow = 10

                m_e1.P1 = p1i
                m_e1.P2 = p2i
                m_e2.P1 = p2i
                m_e2.P2 = p3i
                m_e3.P1 = p3i
                m_e3.P2 = p4i
                m_e4.P1 = p4i
                m_e4.P2 = p1i

                m_edgelist.Item(0) = m_e1
                m_edgelist.Item(1) = m_e2
                m_edgelist.Item(2) = m_e3
                m_edgelist.Item(3) = m_e4

            Catch ex As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

        End Sub

        Public Sub New(ByVal ID As Integer, ByRef P1V As VVertex, ByRef P2V As VVertex, ByRef P3V As VVertex, ByRef P4V As VVertex, ByRef Color As VColor, _
     Optional ByVal Alpha As Integer = 255, Optional ByVal Shadow As Integer = 10, Optional ByVal Comment As String = "")

            debugName = "New(3)"
            debugType = "Method"

            Init()

            Try
                If ID >= 0 Then

                    m_ID = ID

                End If

                ' The caller's vertex and colour objects are stored themselves, not copied, and
                ' each gains a usage. A Nothing argument throws on the usage call, and the catch
                ' reports it.
                m_P1 = P1V
                P1V.AddPolyUsage()
                m_P2 = P2V
                P2V.AddPolyUsage()

                m_P3 = P3V
                P3V.AddPolyUsage()

                m_P4 = P4V
                P4V.AddPolyUsage()

                m_Color = Color
                Color.AddUsage()

                m_polypoints.Item(0) = m_P1
                m_polypoints.Item(1) = m_P2
                m_polypoints.Item(2) = m_P3
                m_polypoints.Item(3) = m_P4

                UpdatePoly()

                If Alpha > 0 And Alpha <= 255 Then m_Alpha = Alpha
                If Alpha = 0 Then m_Alpha = 255

                If Shadow >= 0 And Shadow <= 100 Then m_Shadow = Shadow

                m_Comment = Comment

                m_e1.P1 = P1V.ID
                m_e1.P2 = P2V.ID
                m_e2.P1 = P2V.ID
                m_e2.P2 = P3V.ID
                m_e3.P1 = P3V.ID
                m_e3.P2 = P4V.ID
                m_e4.P1 = P4V.ID
                m_e4.P2 = P1V.ID

                m_edgelist.Item(0) = m_e1
                m_edgelist.Item(1) = m_e2
                m_edgelist.Item(2) = m_e3
                m_edgelist.Item(3) = m_e4


            Catch ex As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

        End Sub


        Public Sub New(ByVal ID As Integer, ByVal P1 As VVertex, ByVal P2 As VVertex, ByVal P3 As VVertex, ByVal P4 As VVertex, _
            Optional ByVal Color As VOBJClasses.Base.Color = Nothing, _
            Optional ByVal ColorID As Integer = 0, _
            Optional ByVal Alpha As Integer = 255, Optional ByVal Shadow As Integer = 10, Optional ByVal Comment As String = "")

            debugName = "New(4)"
            debugType = "Method"

            Init()

            Try
                If ID >= 0 Then

                    m_ID = ID

                End If

                m_P1 = P1
                P1.AddPolyUsage()
                m_P2 = P2
                P2.AddPolyUsage()
                m_P3 = P3
                P3.AddPolyUsage()
                m_P4 = P4
                P4.AddPolyUsage()
                ' Without a colour, a fresh default white is used and no usage is added.
                If Color Is Nothing = False Then
                    m_Color = Color
                    m_Color.AddUsage()
                Else
                    m_Color = New VColor(1, 255, 255, 255)

                End If


                m_polypoints.Item(0) = m_P1
                m_polypoints.Item(1) = m_P2
                m_polypoints.Item(2) = m_P3
                m_polypoints.Item(3) = m_P4

                UpdatePoly()

                ' A ColorID of 1 to 99 renames whichever colour is held, including one passed in
                ' by the caller.
                If ColorID >= 1 And ColorID <= 99 Then m_Color.ID = ColorID
                If Alpha > 0 And Alpha <= 255 Then m_Alpha = Alpha
                If Alpha = 0 Then m_Alpha = 255

                If Shadow >= 0 And Shadow <= 100 Then m_Shadow = Shadow

                m_Comment = Comment

                m_e1.P1 = P1.ID
                m_e1.P2 = P2.ID
                m_e2.P1 = P2.ID
                m_e2.P2 = P3.ID
                m_e3.P1 = P3.ID
                m_e3.P2 = P4.ID
                m_e4.P1 = P4.ID
                m_e4.P2 = P1.ID

                m_edgelist.Item(0) = m_e1
                m_edgelist.Item(1) = m_e2
                m_edgelist.Item(2) = m_e3
                m_edgelist.Item(3) = m_e4


            Catch ex As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private Sub Init()

            debugName = "Init"
            debugType = "Method"

            Try
                ' Creates the shared message list if none exists yet, because the string
                ' constructor, UpdatePoly and FixIntersect write to Main.sysMessages.
                If Main.sysMessages Is Nothing = True Then Main.sysMessages = New Support.Messages

                m_P1 = New VVertex(0, 0, 0, 0)
                m_P2 = New VVertex(0, 0, 0, 0)
                m_P3 = New VVertex(0, 0, 0, 0)
                m_P4 = New VVertex(0, 0, 0, 0)

                m_e1 = New Edge
                m_e2 = New Edge
                m_e3 = New Edge
                m_e4 = New Edge


                ' Both lists are rebuilt with exactly four entries, the same objects as the
                ' fields; the constructors and UpdatePoly assign by index 0 to 3 and would throw
                ' on shorter lists.
                m_polypoints = New List(Of VVertex)
                m_polypoints.Add(m_P1)
                m_polypoints.Add(m_P2)
                m_polypoints.Add(m_P3)
                m_polypoints.Add(m_P4)

                m_edgelist = New List(Of Edge)
                m_edgelist.Add(m_e1)
                m_edgelist.Add(m_e2)
                m_edgelist.Add(m_e3)
                m_edgelist.Add(m_e4)

            Catch ex As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private Sub CalcMinMax()
            ' Both boxes start at the first corner and widen per axis. Example: X values 2, -1, 5,
            ' -1 give Min.X -1 and Max.X 5. New Vertex objects are made each time, so a box
            ' returned earlier by Min or Max keeps its old values.
            m_Max = New Vertex(m_polypoints.Item(0).X, m_polypoints.Item(0).Y, m_polypoints.Item(0).Z)
            m_Min = New Vertex(m_polypoints.Item(0).X, m_polypoints.Item(0).Y, m_polypoints.Item(0).Z)

            debugName = "CalcMinMax"
            debugType = "Method"

            Try

                For x As Integer = 1 To m_polypoints.Count - 1

                    If m_polypoints.Item(x).X < m_Min.X Then m_Min.X = m_polypoints.Item(x).X
                    If m_polypoints.Item(x).Y < m_Min.Y Then m_Min.Y = m_polypoints.Item(x).Y
                    If m_polypoints.Item(x).Z < m_Min.Z Then m_Min.Z = m_polypoints.Item(x).Z

                    If m_polypoints.Item(x).X > m_Max.X Then m_Max.X = m_polypoints.Item(x).X
                    If m_polypoints.Item(x).Y > m_Max.Y Then m_Max.Y = m_polypoints.Item(x).Y
                    If m_polypoints.Item(x).Z > m_Max.Z Then m_Max.Z = m_polypoints.Item(x).Z

                Next

            Catch ex As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private Function fn_isPolyClockWise() As Double
            Dim t As Double

            ' The shoelace formula over P1, P2, P3, P4 and back to P1 in the XY plane, halved,
            ' giving the signed area. Example: (0,0), (1,0), (1,1), (0,1) give 1, and the reverse
            ' order gives -1. For a triangle P4 equals P1, so the last pair adds zero.
            t = (m_P1.X * m_P2.Y - m_P2.X * m_P1.Y + m_P2.X * m_P3.Y - m_P3.X * m_P2.Y + m_P3.X * m_P4.Y - m_P4.X * m_P3.Y + m_P4.X * m_P1.Y - m_P1.X * m_P4.Y) * 0.5

            Return t
        End Function

        ''' <summary>
        ''' Sums, over consecutive corner pairs and the last corner with the first, the product
        ''' of coordinate differences and coordinate sums, then scales the result to unit length.
        ''' Only the direction is meaningful. If an error occurs, the partial sum is still
        ''' normalized and returned.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private Function fn_FaceNormal() As Vertex

            Dim FN As New Vertex(0, 0, 0)
            Dim po(3) As VVertex


            debugName = "fn_FaceNormal"
            debugType = "Private Function"

            Try

                po(0) = m_P1
                po(1) = m_P2
                po(2) = m_P3
                po(3) = m_P4
                Dim I As Integer, J As Integer, JJ As Integer
                I = UBound(po)

                For J = 0 To I
                    ' JJ wraps so the last corner pairs with the first. This is Newell's method;
                    ' for a triangle the P4-to-P1 pair has zero differences and adds nothing.
                    JJ = (J + 1) Mod (I + 1)


                    FN.X = FN.X + (po(J).Y - po(JJ).Y) * (po(J).Z + po(JJ).Z)
                    FN.Y = FN.Y + (po(J).Z - po(JJ).Z) * (po(J).X + po(JJ).X)
                    FN.Z = FN.Z + (po(J).X - po(JJ).X) * (po(J).Y + po(JJ).Y)


                Next

            Catch ex As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

            Return FN.Normalized

        End Function

        Public Function CrossProduct(ByVal A1 As Double, ByVal A2 As Double, ByVal A3 As Double, ByVal B1 As Double, ByVal B2 As Double, ByVal B3 As Double) As Double
            'Cross product V1 x V2
            Dim b As Double
            ' Treats A1 to A3 and B1 to B3 as two coordinates of three points and returns the
            ' out-of-plane component of (second minus first) × (third minus second). Example: A
            ' 0,1,1 and B 0,0,1 give 1*1 - 0*0 = 1; the sign shows the turn direction.
            b = (A2 - A1) * (B3 - B2) - (B2 - B1) * (A3 - A2)
            Return b
        End Function


        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private Function fn_DupPoints() As String
            Dim s As String
            Dim d1, d2, d3, d4 As Integer

            debugName = "fn_DupPoints"
            debugType = "Private Function"

            Try

                d1 = 0
                d2 = 0
                d3 = 0
                d4 = 0


                ' Each digit belongs to one corner, P1 to P4, and holds the number of the earlier
                ' corner it repeats, or 0, so the first digit stays 0. Example: IDs 5,7,7,9 give
                ' "0020" and 5,7,8,5 give "0001".
                If m_P1.ID = m_P2.ID Then
                    d2 = 1

                End If
                If m_P1.ID = m_P3.ID Then
                    d3 = 1

                End If
                If m_P1.ID = m_P4.ID Then
                    d4 = 1

                End If
                'end p1 comparisions

                If d2 = 0 Then

                    ' P2 is compared only when it is not already a copy of P1, so each repeat is
                    ' credited to the earliest corner.
                    If m_P2.ID = m_P3.ID Then
                        d3 = 2

                    End If
                    If m_P2.ID = m_P4.ID Then
                        d4 = 2

                    End If

                End If

                ' Likewise, P3 is not compared with P4 when P3 already repeats an earlier corner,
                ' since that corner's checks already covered P4.
                If d3 = 0 Then

                    If m_P3.ID = m_P4.ID Then
                        d4 = 3

                    End If

                End If

            Catch ex As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

            s = CStr(d1) & CStr(d2) & CStr(d3) & CStr(d4)
            Return s

        End Function
        Friend Function SortedPointsStr() As String
            Dim pts(3) As Integer
            Dim c As String = ""
            debugName = "SortedPointsStr"
            debugType = "Private Function"

            Try
                pts(0) = m_P1.ID
                pts(1) = m_P2.ID
                pts(2) = m_P3.ID
                pts(3) = m_P4.ID
                ' Sorting puts equal IDs side by side, so comparing neighbours drops repeats.
                ' Example: IDs 7,3,7,5 sort to 3,5,7,7 and give "3-5-7", and any order or winding
                ' of the same set gives the same text.
                System.Array.Sort(pts)
                c = CStr(pts(0))
                If pts(1) <> pts(0) Then
                    c += "-" & pts(1)

                End If
                If pts(2) <> pts(1) Then
                    c += "-" & pts(2)

                End If
                If pts(3) <> pts(2) Then
                    c += "-" & pts(3)

                End If


            Catch ex As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try
            Return c
        End Function

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private Sub SwapPoly()
            Dim strSwapped As Boolean
            Dim sP1 As VVertex = Nothing
            Dim sP2 As VVertex = Nothing
            Dim sP3 As VVertex = Nothing
            Dim sP4 As VVertex = Nothing

            debugName = "SwapPoly"
            debugType = "Private Sub"

            strSwapped = False

            Try

                ' All four corners share one ID, so there is nothing to arrange.
                If m_P1.ID = m_P2.ID And m_P1.ID = m_P3.ID And m_P1.ID = m_P4.ID Then Return

                ' Each check reads the unchanged fields, and a later match overwrites an earlier
                ' one, so the last repeated pair found decides the order. Every arrangement puts
                ' the repeated ID first and last so that P1.ID = P4.ID marks the triangle.
                ' Example: 5,5,7,8 becomes 5,7,8,5, and 4,6,6,8 becomes 6,8,4,6.
                If m_P1.ID = m_P2.ID Then

                    sP1 = m_P2
                    sP2 = m_P3
                    sP3 = m_P4
                    sP4 = m_P1
                    strSwapped = True

                End If
                If m_P2.ID = m_P3.ID Then
                    sP1 = m_P3
                    sP2 = m_P4
                    sP3 = m_P1
                    sP4 = m_P2
                    strSwapped = True

                End If
                ' P2 and P4 are not neighbours; trading P1 and P2 brings the repeat to the ends,
                ' so 4,6,7,6 becomes 6,4,7,6.
                If m_P2.ID = m_P4.ID Then
                    sP1 = m_P2
                    sP2 = m_P1
                    sP3 = m_P3
                    sP4 = m_P4
                    strSwapped = True

                End If

                ' Example: 4,6,8,8 becomes 8,4,6,8.
                If m_P3.ID = m_P4.ID Then
                    sP1 = m_P4
                    sP2 = m_P1
                    sP3 = m_P2
                    sP4 = m_P3
                    strSwapped = True

                End If

                ' Only the fields are reordered here; UpdatePoly copies them into m_polypoints.
                If strSwapped = True Then '---test for a swap>

                    m_P1 = sP1
                    m_P2 = sP2
                    m_P3 = sP3
                    m_P4 = sP4


                Else : Return
                End If
            Catch ex As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

        End Sub

        ''' <summary>
        ''' Untangles a quad whose edges cross. It first swaps the second and third entries; if the
        ''' shape still crosses, it also swaps the third and fourth. An order that no longer crosses
        ''' is copied into the fields and logged at debug level; otherwise the list goes back to
        ''' the fields' order.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private Sub FixIntersect()

            Dim blnResult As Boolean = False

            debugName = "FixIntersect"
            debugType = "Private Sub"
            Dim swapPoint As VVertex
            Try
                ' Runs only when the first and fourth entries differ, that is, for quads;
                ' triangles are left as they are.
                If m_polypoints.Item(0).ID <> m_polypoints.Item(3).ID Then
                    If VectorMath.QuadPolyIntersects(m_polypoints) = True Then
                        swapPoint = m_polypoints.Item(1)
                        m_polypoints.Item(1) = m_polypoints.Item(2)
                        m_polypoints.Item(2) = swapPoint
                        If VectorMath.QuadPolyIntersects(m_polypoints) = True Then
                            swapPoint = m_polypoints.Item(2)
                            m_polypoints.Item(2) = m_polypoints.Item(3)
                            m_polypoints.Item(3) = swapPoint

                        End If
                        If VectorMath.QuadPolyIntersects(m_polypoints) = True Then
                            m_polypoints.Item(0) = m_P1
                            m_polypoints.Item(1) = m_P2
                            m_polypoints.Item(2) = m_P3
                            m_polypoints.Item(3) = m_P4
                        Else
                            m_P1 = m_polypoints.Item(0)
                            m_P2 = m_polypoints.Item(1)
                            m_P3 = m_polypoints.Item(2)
                            m_P4 = m_polypoints.Item(3)

                            Main.sysMessages.AddDebug(String.Format("Self Intersecting Polygon Fixed. New Poly: {0}, {1}, {2}, {3}", m_polypoints.Item(0).ID, m_polypoints.Item(1).ID, m_polypoints.Item(2).ID, m_polypoints.Item(3).ID))
                        End If
                    End If


                End If
            Catch ex As Exception
                StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")

            End Try

        End Sub

        Public Function toVertexList() As Vertex()

            Dim tempverlist(m_polypoints.Count) As Vertex
            For x As Integer = 0 To m_polypoints.Count - 1
                ' Copies the coordinates into new plain Vertex objects, so changing the result
                ' does not touch the corners.
                tempverlist(x) = New Vertex(m_polypoints.Item(x).X, m_polypoints.Item(x).Y, m_polypoints.Item(x).Z)

            Next
            Return tempverlist
        End Function

        ''' <summary>
        ''' Releases one polygon usage on each of the four corners and one usage on the colour, the
        ''' counterpart of the usages added when they were attached. Each call lowers the counts
        ''' again.
        ''' </summary>
        Public Sub Destroy()

            P1V.RemovePolyUsage()
            P2V.RemovePolyUsage()
            P3V.RemovePolyUsage()
            P4V.RemovePolyUsage()

            Color.RemoveUsage()

        End Sub

        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private Sub UpdatePoly()

            Dim blnIsTriangle As Boolean


            Try
                ' SwapPoly runs first so that the list, the box and the triangle test all see the
                ' rearranged corners; a failure here is logged and the update continues.
                SwapPoly()

            Catch ex As Exception
                Main.sysMessages.AddError("Error Poly: Swap")

            End Try

            ' The corner list follows the corners, so Items, PointSwap, CalcMinMax and RebuildEdges
            ' see them as they are now.
            m_polypoints.Item(0) = m_P1
            m_polypoints.Item(1) = m_P2
            m_polypoints.Item(2) = m_P3
            m_polypoints.Item(3) = m_P4

            Try
                CalcMinMax()


            Catch ex As Exception
                Main.sysMessages.AddError("Error Poly: Calc Min Max")
            End Try

            ' Untangling runs only while the global Main.SelfIntersectPolyCheck is on. A failure
            ' is logged as an error, and the triangle test still runs.
            If Main.SelfIntersectPolyCheck = True Then

                Try
                    FixIntersect()

                Catch ex As Exception
                    Main.sysMessages.AddError("Error Poly: Fix Intersect")
                End Try
            End If


            ' A triangle is a corner order whose fourth ID repeats the first, which SwapPoly has
            ' set up when it found a repeated pair.
            If m_P1.ID = m_P4.ID Then
                blnIsTriangle = True

            Else : blnIsTriangle = False
            End If


            ' The event fires only on a change, so turning one quad into another raises nothing.
            ' The flag starts False, so a constructor that makes a triangle flips it, at a time
            ' when no handler can yet be attached.
            If blnIsTriangle <> m_isTriangle Then
                m_isTriangle = blnIsTriangle
                RaiseEvent TriQuadChanged(Me, blnIsTriangle)
            End If

        End Sub
        ''' <summary>
        ''' Handler signature for TriQuadChanged: the polygon and its new triangle flag.
        ''' </summary>
        <Serializable()> Public Delegate Sub TriQuadChange(ByVal myself As Object, _
ByVal bIsTriangle As Boolean)

        ''' <summary>
        ''' Handlers are kept in an ordinary field, so BinaryFormatter writes them along with the
        ''' polygon when Hash runs.
        ''' </summary>
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> Private eventshandlers As New System.Collections.ArrayList


        Public Custom Event TriQuadChanged As TriQuadChange
            AddHandler(ByVal value As TriQuadChange)
                eventshandlers.Add(value)
            End AddHandler
            RemoveHandler(ByVal value As TriQuadChange)
                eventshandlers.Remove(value)

            End RemoveHandler
            RaiseEvent(ByVal myself As Object, ByVal bIsTriangle As Boolean)
                Dim eHandler As TriQuadChange
                For Each eHandler In eventshandlers
                    ' Each handler receives Me regardless of the myself argument given to
                    ' RaiseEvent, and handlers run in the order they were added.
                    eHandler.Invoke(Me, bIsTriangle)
                Next
            End RaiseEvent
        End Event


    End Class
End Namespace
