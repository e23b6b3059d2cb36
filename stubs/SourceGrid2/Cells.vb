' Stand-in for SourceGrid2 (a WinForms grid library that cannot be had here), written for this
' project from its callers in SampleApp (VOBJRawEdit*.vb): the cells. A cell holds a value, its
' colours, font, alignment and tooltip, and a data model (editor); a grid shows the cells placed in
' it and redraws a cell when any of these change. Cell and Button live in SourceGrid2.Cells;
' ColumnHeader lives in SourceGrid2.Cells.Real, which has no Cell of its own, so files that import
' both namespaces still see one Cell.

Imports SourceGrid2.DataModels

Namespace SourceGrid2.Cells

    Public Class Cell

        Private m_Value As Object
        Private ReadOnly m_ValueType As Type
        Private m_DataModel As IDataModel
        Private m_BackColor As Color = Color.Empty
        Private m_ForeColor As Color = Color.Empty
        Private m_Font As Font
        Private m_TextAlignment As ContentAlignment = ContentAlignment.MiddleLeft
        Private m_ToolTipText As String = ""
        Private m_VisualModel As VisualModels.IVisualModel
        Private ReadOnly m_Behaviors As New List(Of BehaviorModels.IBehaviorModel)

        ' Where the cell is shown; kept up to date by the grid.
        Friend m_Grid As Grid
        Friend m_Row As Integer
        Friend m_Col As Integer

        ''' <summary>A read-only cell showing value.</summary>
        Public Sub New(ByVal value As Object)
            m_Value = value
        End Sub

        ''' <summary>An editable cell for values of valueType (a text editor of that type).</summary>
        Public Sub New(ByVal value As Object, ByVal valueType As Type)
            m_ValueType = valueType
            If valueType IsNot Nothing Then
                m_DataModel = Utility.CreateDataModel(valueType)
                DataModelBase.TryConvert(value, valueType, value)
            End If
            m_Value = value
        End Sub

        ''' <summary>A cell edited by the given data model (for example an EditorComboBox).</summary>
        Public Sub New(ByVal value As Object, ByVal dataModel As IDataModel)
            m_DataModel = dataModel
            Dim model As DataModelBase = TryCast(dataModel, DataModelBase)
            If model IsNot Nothing Then m_ValueType = model.ValueType
            If m_ValueType IsNot Nothing Then DataModelBase.TryConvert(value, m_ValueType, value)
            m_Value = value
        End Sub

        Public Property Value As Object
            Get
                Return m_Value
            End Get
            Set(ByVal v As Object)
                m_Value = v
                Changed()
            End Set
        End Property

        ''' <summary>The editor; Nothing makes the cell read-only.</summary>
        Public Property DataModel As IDataModel
            Get
                Return m_DataModel
            End Get
            Set(ByVal v As IDataModel)
                m_DataModel = v
                Changed()
            End Set
        End Property

        Public Property BackColor As Color
            Get
                Return m_BackColor
            End Get
            Set(ByVal v As Color)
                m_BackColor = v
                Changed()
            End Set
        End Property

        Public Property ForeColor As Color
            Get
                Return m_ForeColor
            End Get
            Set(ByVal v As Color)
                m_ForeColor = v
                Changed()
            End Set
        End Property

        Public Property Font As Font
            Get
                Return m_Font
            End Get
            Set(ByVal v As Font)
                m_Font = v
                Changed()
            End Set
        End Property

        Public Property TextAlignment As ContentAlignment
            Get
                Return m_TextAlignment
            End Get
            Set(ByVal v As ContentAlignment)
                m_TextAlignment = v
                Changed()
            End Set
        End Property

        Public Property ToolTipText As String
            Get
                Return m_ToolTipText
            End Get
            Set(ByVal v As String)
                m_ToolTipText = If(v, "")
                Changed()
            End Set
        End Property

        Public Property VisualModel As VisualModels.IVisualModel
            Get
                Return m_VisualModel
            End Get
            Set(ByVal v As VisualModels.IVisualModel)
                m_VisualModel = v
                Changed()
            End Set
        End Property

        ''' <summary>Behaviours of the cell; BehaviorModels.Button makes it a button.</summary>
        Public ReadOnly Property Behaviors As List(Of BehaviorModels.IBehaviorModel)
            Get
                Return m_Behaviors
            End Get
        End Property

        ''' <summary>The grid the cell is placed in, or Nothing.</summary>
        Public ReadOnly Property Grid As Grid
            Get
                Return m_Grid
            End Get
        End Property

        ''' <summary>Adds 1 to the value (Nothing counts as 0), keeping the cell's value type.</summary>
        Public Sub IncrementValue()
            Dim v As Object = m_Value
            If v Is Nothing OrElse TypeOf v Is DBNull Then v = 0
            Dim nv As Object = v + 1
            If m_ValueType IsNot Nothing Then DataModelBase.TryConvert(nv, m_ValueType, nv)
            Value = nv
        End Sub

        ''' <summary>Called by the grid when the user clicks the cell.</summary>
        Public Overridable Sub OnClick(ByVal e As PositionEventArgs)
        End Sub

#Region "Used by the grid"
        Friend ReadOnly Property ValueType As Type
            Get
                Return m_ValueType
            End Get
        End Property

        Friend ReadOnly Property IsButton As Boolean
            Get
                For Each b As BehaviorModels.IBehaviorModel In m_Behaviors
                    If TypeOf b Is BehaviorModels.Button Then Return True
                Next
                Return False
            End Get
        End Property

        ''' <summary>The text the grid shows for the value.</summary>
        Friend Function DisplayText() As String
            Dim model As DataModelBase = TryCast(m_DataModel, DataModelBase)
            If model IsNot Nothing Then Return model.DisplayText(m_Value)
            Return DataModelBase.FormatValue(m_Value)
        End Function

        ''' <summary>Sets the value from an edit in the grid, which redraws the cell itself.</summary>
        Friend Sub SetValueFromEdit(ByVal v As Object)
            m_Value = v
        End Sub

        Private Sub Changed()
            If m_Grid IsNot Nothing Then m_Grid.RefreshCell(m_Row, m_Col)
        End Sub
#End Region

    End Class

    ''' <summary>A push-button cell (read-only; a click calls OnClick).</summary>
    Public Class Button
        Inherits Cell

        Public Sub New(ByVal value As Object)
            MyBase.New(value)
            TextAlignment = ContentAlignment.MiddleCenter
            Behaviors.Add(BehaviorModels.Button.Default)
        End Sub
    End Class

End Namespace

Namespace SourceGrid2.Cells.Real

    ''' <summary>
    ''' A column header cell. Placed in a fixed (header) row, its text becomes the column's header.
    ''' </summary>
    Public Class ColumnHeader
        Inherits Cell

        Public Sub New(ByVal text As String)
            MyBase.New(text)
            VisualModel = VisualModels.Header.Default
        End Sub

        ''' <summary>Kept; the stand-in grid never sorts.</summary>
        Public Property EnableSort As Boolean = True
    End Class

End Namespace
