Imports System
Imports System.ComponentModel
Imports VOBJClasses.Lists
<ToolboxBitmap("C:\Documents\VisualStudioProjects\MyControls\MyControls\Resources\ColorList.bmp")> _
Public Class ColorListControl
    Inherits System.Windows.Forms.UserControl
    Dim m_ListColors As New List(Of Color)()
    Dim m_ListID As New List(Of Integer)()
    Dim m_List As New List(Of ColorLli)()

    Public Class ColorLli
        Dim m_col As New Label()
        Dim m_id As New Label()
        Dim m_rgbstr As New Label()
        Public Property col() As Label
            Get
                Return m_col
            End Get
            Set(ByVal value As Label)
                m_col = value
            End Set
        End Property

        Public Property id() As Label
            Get
                Return m_id
            End Get
            Set(ByVal value As Label)
                m_id = value
            End Set
        End Property

        Public Property rgbstr() As Label
            Get
                Return m_rgbstr
            End Get
            Set(ByVal value As Label)
                m_rgbstr = value
            End Set
        End Property

        Public Sub New()
        End Sub

        Public Sub New(ByRef c As Label, ByRef id As Label, ByRef rgb As Label)
            m_col = c
            m_id = id
            m_rgbstr = rgb
        End Sub
    End Class


    ''' <summary>
    ''' Counts rows in m_List, which ClearList empties along with the other lists.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return m_List.Count()
        End Get
    End Property
    ''' <summary>
    ''' Load fixes the width at 200. The three lists keep the rows added before Load (the colour
    ''' list is filled before it is first shown), so ClearList can remove them again.
    ''' </summary>
    Private Sub loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'if the form is loadinh
        'Hide the Button
        'not allowing control and panel to scroll
        'sets width and height

        Me.Button1.Visible = False
        Me.AutoScroll = False
        Me.Width = 200
        Me.Panel1.AutoScroll = False
        Me.Panel1.Top = 1
        Me.Panel1.Left = 1
        Me.Panel1.Width = Me.Width
        Me.Panel1.Height = Me.Height

    End Sub
    <CLSCompliant(False)> _
    Public Sub LoadColorList(Optional ByVal voColorList As ColorList = Nothing)
        'check if the list is not empty
        'LOOP for each item in the colorlist

        If Not voColorList Is Nothing Then

            For jj As Integer = 0 To voColorList.Count - 1
                Me.AddNew(voColorList(jj).ID, CType(voColorList(jj), VOBJClasses.Base.Color).R, CType(voColorList(jj), VOBJClasses.Base.Color).G, CType(voColorList(jj), VOBJClasses.Base.Color).B)
            Next jj
        End If
        ' Rows are appended to any already shown. Nothing is cleared first. A Nothing argument
        ' only re-lays out the existing rows.
        Me.RenderList()
        refresh()

    End Sub
    ''' <summary>
    ''' Rows are only stacked in the panel; positions are set by RenderList, so call it after adding
    ''' rows.
    ''' </summary>
    Public Sub AddNew(ByVal iD As Integer, ByVal r As Integer, ByVal g As Integer, ByVal b As Integer)
        'create a new label for the color
        'give the Colored Label a name
        'turn off autosize
        'make the height of the label and the width of the label
        'make the it fixed signle border

        Dim Col As Color = Color.FromArgb(255, r, g, b)
        ' Color.FromArgb throws for values outside 0-255 before anything is added, so these lists
        ' and m_List stay the same length and share indexes.
        m_ListColors.Add(Col)
        m_ListID.Add(iD)
        Dim colLbl As New Label()
        ' The name uses the count after adding, so it is 1-based. It restarts at 1 after
        ' ClearList.
        colLbl.Name = "collbl" + CType(m_ListID.Count(), String)
        colLbl.Text = " "
        colLbl.AutoSize = False
        colLbl.Height = 20
        colLbl.Width = 20
        colLbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        colLbl.BackColor = Col
        Me.Panel1.Controls.Add(colLbl)
        AddHandler colLbl.TextChanged, AddressOf labelchange

        'create a new Lable for the ID  to the panel
        'give it a name
        'set "id"
        'allign text to center
        'set autosize to false
        'set the height and the width of the label
        'set font and size
        'make it fixed signle border

        Dim idLbl As New Label()
        idLbl.Name = "idlbl" + CType(m_ListID.Count(), String)
        idLbl.Text = CType(iD, String)
        idLbl.TextAlign = ContentAlignment.MiddleCenter
        idLbl.AutoSize = False
        idLbl.Height = 20
        idLbl.Width = 30
        idLbl.Font = New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        idLbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(idLbl)
        AddHandler idLbl.TextChanged, AddressOf labelchange
        'create a new Lable for the Colorstring  to the panel
        'give it a name
        'set "RGB"
        'set autosize to false
        'set the height and the width of the label
        ' set border style
        'set font and size

        Dim rgbLbl As New Label()
        rgbLbl.Name = "rgblbl" + CType(m_ListID.Count(), String)
        rgbLbl.Text = "  " + CType(r, String) + " , " + CType(g, String) + " , " + CType(b, String)
        rgbLbl.AutoSize = False
        rgbLbl.Height = 20
        rgbLbl.Width = 150
        rgbLbl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        rgbLbl.Font = New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Panel1.Controls.Add(rgbLbl)
        AddHandler rgbLbl.TextChanged, AddressOf labelchange
        'create new ColorLli(colLbl, idLbl, rgbLbl)
        m_List.Add(New ColorLli(colLbl, idLbl, rgbLbl))
        Me.Panel1.Refresh()
    End Sub
    Private Sub labelchange(ByVal sender As Object, ByVal e As System.EventArgs)
        ' This is a late-bound call on sender, which compiles only with Option Strict Off.
        sender.refresh()
    End Sub

    Public Sub RenderList()
        'change the control size based on the count of the list
        'if the list is larger than 15 based on height

        If (Me.m_List.Count() = 0) Then
            ' An empty list shrinks the control to 1x1 rather than 0x0.
            Me.Height = 1
            Me.Width = 1
        Else
            Me.Width = 200
            Dim iHeightpane As Integer
            If (Me.m_List.Count() > 15) Then
                ' This equals the height of exactly 15 rows (300 - 15 + 3), so a 16th row makes
                ' the panel scroll instead of growing.
                iHeightpane = 288
                Me.Panel1.AutoScroll = True
            Else
                ' Rows are 20 px high but overlap by 1 px, plus 3 px of margin. For example, 4
                ' rows give 20*4 - 4 + 3 = 79.
                iHeightpane = (20 * Me.m_List.Count()) - Me.m_List.Count() + 3
                Me.Panel1.AutoScroll = False
            End If
            Me.Panel1.Height = iHeightpane
            Me.Height = iHeightpane

            Dim iTopdash As Integer = 0
            For i As Integer = 0 To Me.m_List.Count() - 1
                Me.m_List(i).col.Left = 0
                Me.m_List(i).col.Top = iTopdash
                ' The -1 makes each label's FixedSingle border overlap its neighbour's, so
                ' adjacent cells share one line. The row step below does the same vertically.
                Me.m_List(i).id.Left = Me.m_List(i).col.Left + Me.m_List(i).col.Width - 1
                Me.m_List(i).id.Top = iTopdash
                Me.m_List(i).rgbstr.Left = Me.m_List(i).id.Left + Me.m_List(i).id.Width - 1
                Me.m_List(i).rgbstr.Top = iTopdash
                iTopdash = iTopdash + Me.m_List(i).col.Height - 1
            Next i
        End If
        Me.Panel1.Refresh()
        Me.Refresh()

    End Sub
    Public Sub ClearList()
        Me.m_ListColors.Clear()
        Me.m_ListID.Clear()
        If (Me.m_List.Count() > 0) Then
            For i As Integer = 0 To Me.m_List.Count() - 1
                Me.Panel1.Controls.Remove(Me.m_List(i).col)
                Me.Panel1.Controls.Remove(Me.m_List(i).id)
                Me.Panel1.Controls.Remove(Me.m_List(i).rgbstr)
                ' Labels are disposed after removal from the panel, and m_List is cleared below,
                ' so no row is left pointing at them.
                Dim idFont As System.Drawing.Font = Me.m_List(i).id.Font
                Dim rgbFont As System.Drawing.Font = Me.m_List(i).rgbstr.Font
                Me.m_List(i).col.Dispose()
                Me.m_List(i).id.Dispose()
                Me.m_List(i).rgbstr.Dispose()
                idFont.Dispose()
                rgbFont.Dispose()
            Next
        End If
        Me.m_List.Clear()
        MyBase.Refresh()
        Me.Refresh()
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click, Panel1.Click
    End Sub
    Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
    End Sub
End Class
