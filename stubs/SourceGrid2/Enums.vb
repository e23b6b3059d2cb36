' Stand-in for SourceGrid2 (a WinForms grid library that cannot be had here), written for this
' project from its callers in SampleApp (VOBJRawEdit*.vb). The enums hold only the members
' that the callers name.

Namespace SourceGrid2

    ''' <summary>Which context menu the grid shows (kept; the stand-in shows none).</summary>
    Public Enum ContextMenuStyle
        None = 0
    End Enum

    ''' <summary>How the grid takes focus (kept; the stand-in leaves it to the DataGridView).</summary>
    Public Enum FocusStyle
        None = 0
    End Enum

    ''' <summary>Keys the grid handles itself (kept; the DataGridView handles these keys).</summary>
    <Flags()>
    Public Enum GridSpecialKeys
        Ctrl_C = 1
        Ctrl_V = 2
        Ctrl_X = 4
        Delete = 8
        Arrows = 16
        Tab = 32
        PageDownUp = 64
        Enter = 128
        Escape = 256
    End Enum

    ''' <summary>Whether AutoSizeAll sizes a column to its contents.</summary>
    Public Enum AutoSizeMode
        None = 0
        EnableAutoSize = 1
    End Enum

    ''' <summary>What a mouse click selects: the cell, the whole row or the whole column.</summary>
    Public Enum GridSelectionMode
        Cell = 0
        Col = 1
        Row = 2
    End Enum

End Namespace
