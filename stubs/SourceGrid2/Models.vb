' Stand-in for SourceGrid2 (a WinForms grid library that cannot be had here), written for this
' project from its callers in SampleApp (VOBJRawEdit*.vb): the behaviour and visual models a
' cell can carry. A cell with the Button behaviour is shown as a button; a cell with the Header
' visual model is shown in the header colour; Common's focus colours are the cell's selection colours.

Namespace SourceGrid2.BehaviorModels

    Public Interface IBehaviorModel
    End Interface

    ''' <summary>Makes a cell a push button (shown as a DataGridView button cell).</summary>
    Public Class Button
        Implements IBehaviorModel

        Private Shared ReadOnly s_Default As New Button()

        Public Shared ReadOnly Property [Default] As Button
            Get
                Return s_Default
            End Get
        End Property
    End Class

End Namespace

Namespace SourceGrid2.VisualModels

    Public Interface IVisualModel
    End Interface

    ''' <summary>Colours of a cell while it is selected.</summary>
    Public Class Common
        Implements IVisualModel

        Public Property FocusBackColor As Color = Color.Empty
        Public Property FocusForeColor As Color = Color.Empty
    End Class

    ''' <summary>Draws a cell like a header (header background colour).</summary>
    Public Class Header
        Inherits Common

        Private Shared ReadOnly s_Default As New Header()

        Public Shared ReadOnly Property [Default] As Header
            Get
                Return s_Default
            End Get
        End Property
    End Class

End Namespace
