' Models a line segment between two vertex objects and caches its axis-aligned bounding box and
' its Euclidean length. Assigning a new endpoint through P1V or P2V, or using the string or vertex
' constructors, calls UpdateEdge, which recomputes Min/Max and then Length from the endpoints' X,
' Y and Z. The ID-only constructors leave Length at -1 and Min/Max at zero. Changing an endpoint
' ID through P1 or P2 recomputes nothing. Length has a public setter, so it matches the true
' distance only after the latest UpdateEdge.
Imports VOBJClasses.Lists.PointList
Imports VOBJClasses.Support
Imports VOBJClasses.Base
Namespace Objects
<Serializable()> _
Public Class Edge
	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
	Private debugClassName As String = "Edge"
	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
	Private debugName As String = ""
	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
	Private debugType As String = ""

	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
	Private m_ID As Integer = 0
	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
	Private m_P1 As New VVertex(0, 0, 0, 0, "")
	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
	Private m_P2 As New VVertex(0, 0, 0, 0, "")
	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
	Private m_Min As New Vertex(0, 0, 0)
	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
	Private m_Max As New Vertex(0, 0, 0)
	''' <summary>
	''' -1 means the length has not been computed yet; CalcLength always replaces it with a
	''' non-negative distance.
	''' </summary>
	Private m_length As Double = -1

	Private m_Attr As String

	Public Property ID() As Integer
		Get
			Return m_ID
		End Get
		Set(ByVal value As Integer)
			If value >= 0 Then m_ID = value
		End Set
	End Property

	Public Property attr() As String
		Get
			Return m_Attr
		End Get
		Set(ByVal value As String)
			m_Attr = value
		End Set
	End Property

	Public Property P1V() As VVertex
		Get
			Return m_P1
		End Get
		Set(ByVal value As VVertex)
			' A vertex with a negative ID is ignored. A vertex that VertexCompare judges equal to
			' the current endpoint is also skipped, so no recalculation happens.
			If value.ID >= 0 Then
				Dim vc As New VertexCompare
				If vc.Equals(m_P1, value) = False Then
					m_P1 = value
					UpdateEdge()
				End If
			End If
		End Set
	End Property
	Public Property Length() As Double
		Get
			Return m_length
		End Get
		Set(ByVal value As Double)
			m_length = value
		End Set
	End Property
	Public Property P2V() As VVertex
		Get
			Return m_P2
		End Get
		Set(ByVal value As VVertex)
			If value.ID >= 0 Then
				Dim vc As New VertexCompare
				If vc.Equals(m_P2, value) = False Then
					m_P2 = value
					UpdateEdge()
				End If
			End If
		End Set
	End Property
	Public Property P1() As Integer
		Get
			Return m_P1.ID
		End Get
		Set(ByVal value As Integer)
			' Zero and negative IDs are rejected here, although the ID-based constructor accepts
			' 0.
			If value > 0 Then m_P1.ID = value
		End Set
	End Property
	Public Property P2() As Integer
		Get
			Return m_P2.ID
		End Get
		Set(ByVal value As Integer)
			If value > 0 Then m_P2.ID = value
		End Set
	End Property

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

	Public ReadOnly Property MinVZ() As Double
		Get
			' Compares Vz rather than the Z used by CalcMinMax; on a tie, P2's value is returned.
			If m_P1.Vz < m_P2.Vz Then Return m_P1.Vz Else Return m_P2.Vz
		End Get
	End Property
	''' <summary>
	''' Initiate Edge object
	''' </summary>
	Public Sub New()
		debugName = "New(0)"
		debugType = "Method"
		m_Min = New Vertex(0, 0, 0)
		m_Max = New Vertex(0, 0, 0)
		m_ID = 0
		m_P1.ID = 0
		m_P2.ID = 0
		If sysMessages Is Nothing Then sysMessages = New Messages

		m_Attr = ""
		m_length = -1
	End Sub

	Public Sub New(ByVal ID As Integer, ByVal P1 As Integer, ByVal P2 As Integer, ByVal attr As String)
		debugName = "New(1)"
		debugType = "Method"
		m_Min = New Vertex(0, 0, 0)
		m_Max = New Vertex(0, 0, 0)
		If ID >= 0 Then m_ID = ID
		If P1 >= 0 Then m_P1.ID = P1
		If P2 >= 0 Then m_P2.ID = P2
		If sysMessages Is Nothing Then sysMessages = New Messages

		m_Attr = attr
		m_length = -1
	End Sub

	Public Sub New(ByVal str As String, Optional ByVal ID As Integer = 0, Optional ByVal sep As String = ",", Optional ByVal keyw As String = "")
		debugName = "New(2)"
		debugType = "Method"
		Try
			If sysMessages Is Nothing Then sysMessages = New Messages
			m_Min = New Vertex(0, 0, 0)
			m_Max = New Vertex(0, 0, 0)
			' The first two integers parsed from the prepared string become the endpoint IDs, and
			' negative IDs are clamped to 0. Any exception is passed to HandleException instead of
			' propagating, which can leave the edge partly initialized.
			str = StrInputPrep(str, keyw, sep, ";")
			m_ID = ID
			If m_ID < 0 Then m_ID = 0
			m_P1.ID = MakeIArray(str, ",")(0)
			If m_P1.ID < 0 Then m_P1.ID = 0
			m_P2.ID = MakeIArray(str, ",")(1)
			If m_P2.ID < 0 Then m_P2.ID = 0
			m_length = -1
			' Only the IDs were set, so Min, Max and Length come from the endpoints' default
			' coordinates.
			UpdateEdge()
		Catch ex As Exception
			StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
		End Try
	End Sub
	Public Sub New(ByVal ID As Integer, ByRef P1V As VVertex, ByRef P2V As VVertex, Optional ByVal attr As String = "")
		debugName = "New(3)"
		debugType = "Method"
		Try
			If sysMessages Is Nothing Then sysMessages = New Messages
			m_Min = New Vertex(0, 0, 0)
			m_Max = New Vertex(0, 0, 0)
			If ID >= 0 Then m_ID = ID
			m_P1 = P1V
			m_P2 = P2V
			m_length = -1
			m_Attr = attr
			' Unlike the ID-based constructor, this one fills Min, Max and Length immediately from
			' the supplied vertices.
			UpdateEdge()
		Catch ex As Exception
			StringFn.HandleException("Class: " & debugClassName & "." & debugName & " {" & debugType & ")", ex, "")
		End Try
	End Sub

	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
	Private Sub CalcMinMax()
		debugName = "CalcMinMax"
		debugType = "Method"
		' Each axis is handled independently, and on a tie P2 goes to Min. For example, P1=(3,1,5)
		' and P2=(1,4,5) give Min (1,1,5) and Max (3,4,5).
		If m_P1.X < m_P2.X Then
			m_Min.X = m_P1.X
			m_Max.X = m_P2.X
		Else
			m_Min.X = m_P2.X
			m_Max.X = m_P1.X
		End If
		If m_P1.Y < m_P2.Y Then
			m_Min.Y = m_P1.Y
			m_Max.Y = m_P2.Y
		Else
			m_Min.Y = m_P2.Y
			m_Max.Y = m_P1.Y
		End If
		If m_P1.Z < m_P2.Z Then
			m_Min.Z = m_P1.Z
			m_Max.Z = m_P2.Z
		Else
			m_Min.Z = m_P2.Z
			m_Max.Z = m_P1.Z
		End If
	End Sub
	Private Sub CalcLength()
		' For example, P1=(0,0,0) and P2=(3,4,0) give sqrt(9+16+0) = 5.
		m_length = Math.Sqrt((m_P2.X - m_P1.X) ^ 2 + (m_P2.Y - m_P1.Y) ^ 2 + (m_P2.Z - m_P1.Z) ^ 2)
	End Sub

	<System.ComponentModel.EditorBrowsable(ComponentModel.EditorBrowsableState.Never)> _
	Private Sub UpdateEdge()
		' This recomputes both caches together, so any new path that changes endpoint coordinates
		' should call it to keep Min, Max and Length consistent.
		CalcMinMax()
		CalcLength()
	End Sub

End Class
End Namespace
