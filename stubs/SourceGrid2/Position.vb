' Stand-in for SourceGrid2 (a WinForms grid library that cannot be had here), written for this
' project from its callers in SampleApp (VOBJRawEdit*.vb): cell positions and the event
' arguments and delegates of the grid's events.

Namespace SourceGrid2

    ''' <summary>A cell position: Row 0 is the first row of the grid, fixed (header) rows included.</summary>
    Public Structure Position
        Private ReadOnly m_Row As Integer
        Private ReadOnly m_Column As Integer

        Public Sub New(ByVal row As Integer, ByVal column As Integer)
            m_Row = row
            m_Column = column
        End Sub

        Public ReadOnly Property Row As Integer
            Get
                Return m_Row
            End Get
        End Property

        Public ReadOnly Property Column As Integer
            Get
                Return m_Column
            End Get
        End Property
    End Structure

    Public Class PositionEventArgs
        Inherits EventArgs

        Private ReadOnly m_Position As Position
        Private ReadOnly m_Grid As Grid

        Public Sub New(ByVal position As Position, ByVal grid As Grid)
            m_Position = position
            m_Grid = grid
        End Sub

        Public ReadOnly Property Position As Position
            Get
                Return m_Position
            End Get
        End Property

        Public ReadOnly Property Grid As Grid
            Get
                Return m_Grid
            End Get
        End Property
    End Class

    Public Class PositionCancelEventArgs
        Inherits PositionEventArgs

        Public Sub New(ByVal position As Position, ByVal grid As Grid)
            MyBase.New(position, grid)
        End Sub

        Public Property Cancel As Boolean
    End Class

    Public Delegate Sub PositionEventHandler(ByVal sender As Object, ByVal e As PositionEventArgs)
    Public Delegate Sub PositionCancelEventHandler(ByVal sender As Object, ByVal e As PositionCancelEventArgs)

End Namespace
