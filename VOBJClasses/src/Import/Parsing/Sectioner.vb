Imports System.Text.RegularExpressions
Namespace Import.Parsing
    'Class that cleans the string input and then parses it out 
    '   into sections based on prescribed section parsers passed to it. 
    '   it's give a matches to identify Sections matches 
    <Serializable(), System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
    Public Class Sectioner
        'A collection of methods to identify and parse a section
        'The assumption is that you give me a big string something like the whole object and 
        'I'll go through and create the appropriate tree based on sections defined by the contributing section parsers
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_SectionBegin As Matches
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_SectionEnd As Matches
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_tree As New System.Windows.Forms.TreeView
        <System.ComponentModel.EditorBrowsableAttribute(System.ComponentModel.EditorBrowsableState.Never)> _
        Private m_cleaners As Cleaners

        Public Sub New()
            m_SectionBegin = New Matches()
            m_SectionEnd = New Matches()
            m_cleaners = New Cleaners
        End Sub

        Public Property SectionBegin() As Matches
            Get
                Return m_SectionBegin
            End Get
            Set(ByVal value As Matches)
                m_SectionBegin = value
            End Set
        End Property

        Public Property SectionEnd() As Matches
            Get
                Return m_SectionEnd
            End Get
            Set(ByVal value As Matches)
                m_SectionEnd = value
            End Set
        End Property

        Public ReadOnly Property Tree() As System.Windows.Forms.TreeView
            Get
                Return m_tree
            End Get
        End Property

        Public ReadOnly Property NodeCount() As Integer
            Get
                Return m_tree.GetNodeCount(True)
            End Get
        End Property

        Public Property Cleaners() As Cleaners
            Get
                Return m_cleaners
            End Get
            Set(ByVal value As Cleaners)
                m_cleaners = value
            End Set
        End Property
        'this function will cycle through the the Obj and build the tree based on sections
        Sub BuildTree(ByVal str As String, Optional ByVal PreCleanedData As Boolean = True)
            ' Lines are split on CRLF only, so text using bare LF stays as one line and is matched
            ' as a whole. Empty lines are skipped. Lines after the last begin or end match stay in
            ' the buffer and are never written to a node.
            Dim tmp() As String
            Dim iLevel As Integer = -1
            Dim ResultCount As Integer
            Dim bNested As Boolean = False
            Dim node As System.Windows.Forms.TreeNode
            Dim ParserID As Integer = -1
            Dim buffer2 As List(Of String)
            Dim CurName As String = ""

            ' PreCleanedData defaults to True, so GeneralCleanUp runs only when a caller passes
            ' False. The Cleaners still run whenever any are set.
            If PreCleanedData = False Then
                'early section elimination
                str = VOBJClasses.Support.StringFn.GeneralCleanUp(str)
            End If
            'clean it
            If m_cleaners.count > 0 Then
                str = m_cleaners.clean(str)
            End If
            'put all the lines into an array
            tmp = Split(str, vbCrLf)
            m_tree.ResetText()
            m_tree.SuspendLayout()
            ' A failure while clearing is ignored, and Root is then added beside whatever nodes
            ' remain.
            Try
                SmartClearNodes(m_tree)
            Catch ex As Exception
                'no need
            End Try

            CurName = "Root"
            m_tree.Nodes.Add(CurName)
            node = m_tree.Nodes(0)
            node.Name = CurName
            ' A node's Text holds its buffered body lines and its Name holds the section name. Tag
            ' holds the level, and -1 marks a closed section.
            node.Tag = 1
            buffer2 = New List(Of String)
            Dim n As Integer

            For n = 0 To UBound(tmp)
                If tmp(n) <> "" Then
                    'look for an end item that matches the current level or higher
                    'Try to find a match for the sectionend Matches
                    ParserID = m_SectionEnd.CheckMatches(tmp(n))
                    ' The end test runs before the begin test, so one line can close the current
                    ' section and also open a new one.
                    If ParserID <> -1 Then
                        'it's a match so we can drop down level in the tree
                        'check for a previously non parsed element
                        If buffer2.Count > 0 Then
                            node.Text = Join(buffer2.ToArray, vbCrLf)
                            buffer2 = New List(Of String)
                        End If
                        node.Tag = -1
                        Dim rIDX As Integer = -1
                        Dim delItem As System.Windows.Forms.TreeNode = Nothing
                        ' An empty, childless section is dropped. Its parent is taken before
                        ' Remove, because a removed node no longer has a Parent.
                        If node.Text = "" And node.GetNodeCount(False) = 0 And node.Parent IsNot Nothing Then
                            delItem = node
                            rIDX = node.Index
                        End If
                        If node.Parent IsNot Nothing Then
                            node = node.Parent
                        End If
                        If rIDX > -1 Then
                            delItem.Remove()
                        End If
                        CurName = node.Name
                        'check for nested item...if the level we now are at is a repeating item 
                        ' then we need to add a new node at the same tree level as the parent.
                        If IsNumeric(node.Tag) Then
                            ' A kept child may close under an open, non-root parent that has its
                            ' own text. Then a sibling of that parent with the same name is
                            ' opened, so repeated items each get a node. Example: a parent with
                            ' Tag 1 gives a sibling with Tag 2.
                            If CInt(node.Tag) <> -1 And node.Level > 0 And rIDX = -1 And node.Text.Length > 0 Then
                                'we must be currently on a node that isn't -1 and it's level > 1 
                                iLevel = CInt(node.Tag) + 1
                                Dim newNode As System.Windows.Forms.TreeNode
                                newNode = node.Parent
                                node = newNode.Nodes.Add(CurName)
                                node.Name = CurName
                                node.Tag = iLevel
                                node.Text = ""
                            End If
                        End If
                        ' Marks the end line as consumed so it is not added to the body buffer.
                        bNested = True
                    End If
                    ParserID = m_SectionBegin.CheckMatches(tmp(n))

                    If ParserID <> -1 Then
                        'it's the a beginning of a nested item 
                        'check for a previously non parsed element
                        If buffer2.Count > 0 Then
                            node.Text = Join(buffer2.ToArray, vbCrLf)
                            buffer2 = New List(Of String)
                        End If
                        'parse the item so we can get the appropriate object
                        ResultCount = m_SectionBegin.Parse(tmp(n), ParserID)
                        ' The first parse result names the node. Without a result the name falls
                        ' back to "item".
                        If ResultCount <> -1 And m_SectionBegin.ParseResults.Count > 0 Then
                            CurName = m_SectionBegin.ParseResults(0).ToString
                        Else
                            CurName = ""
                        End If
                        If CurName = "" Then
                            CurName = "item"
                        End If
                        ' Every begin node gets Tag 1, whatever its depth.
                        iLevel = 1
                        node = node.Nodes.Add(CurName)
                        node.Name = CurName
                        node.Tag = iLevel
                        node.Text = ""
                        bNested = True
                    End If
                    ' A line that matched begin or end is not kept as body text.
                    If bNested = True Then
                        bNested = False
                    Else
                        buffer2.Add(tmp(n))
                    End If
                End If
            Next
            'the node is set to current node, the tag is set to the level...
            m_tree.ResumeLayout()
        End Sub
        'this function will cycle through the the Obj and build the tree based on sections
        Sub BuildTree2(ByVal str As String, Optional ByVal PreCleanedData As Boolean = True)
            ' Builds the tree from bracket tokens instead of lines. Cleaners are not applied here,
            ' so the text is matched as passed.
            Dim RootNode As New System.Windows.Forms.TreeNode
            Dim CNode As New System.Windows.Forms.TreeNode
            Dim nCNode As Boolean = True
            Dim i As Integer = 0
            Dim CurStart As Integer = 0
            Dim CurEnd As Integer = 0
            Dim Pat2 As String = ""
            Dim mm As Match
            Dim iLevel As Integer = -1
            Dim Tmp2 As String = ""
            Dim tmp As String = ""
            Dim itmp As Integer = 0
            Dim ilvl As Integer = 0
            Dim bFirstPass As Boolean = True

            Dim opt As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Multiline

            ' Alternation binds loosest, so the \r\n prefix applies only to the "[" opener and "{"
            ' openers match anywhere. Group 0 holds the whole token including the name, e.g. "mesh
            ' {".
            Dim Rx As New Regex("(?:\r\n)([#a-zA-Z0-9 ]+\[)|([#a-zA-Z0-9 ]+\{)|(})|(\])", opt)

            mm = Rx.Match(str)
            m_tree.ResetText()
            m_tree.SuspendLayout()
            Try
                SmartClearNodes(m_tree)
            Catch ex As Exception
                'no need
            End Try
            'had add an earlier step to add a root node...to handle everthing in the obj in a heirarchical tree
            tmp = "Root"
            m_tree.Nodes.Add(tmp)
            RootNode = m_tree.Nodes(0)
            RootNode.Name = "Root"
            ' Root gets Tag 0 here, unlike BuildTree, and first-level openers also get Tag 0.
            RootNode.Tag = 0

            While mm.Success
                i += 1
                If mm.Groups.Count > 0 Then
                    Dim grp As Group = mm.Groups(0)
                    Tmp2 = grp.ToString
                    If Tmp2 = "}" Or Tmp2 = "]" Then
                        CurEnd = grp.Index
                        If CurEnd > CurStart Then
                            'the text between ends and starts...
                            If CurStart = 0 Then
                                ' Mid is 1-based and throws for a start below 1, so a start of 0
                                ' is moved to 1.
                                CurStart = 1
                            End If
                            ' VB Trim removes only spaces, so a leading CRLF can survive and is
                            ' stripped next.
                            Pat2 = Trim(Mid(str, CurStart, CurEnd - CurStart + 1))
                            If Pat2 <> "" Then
                                If Left(Pat2, 2) = vbCrLf Then
                                    Pat2 = Pat2.Substring(2, Pat2.Length - 2)
                                End If
                                If Trim(Pat2) <> "" Then
                                    ' Each assignment replaces Text, so a node keeps only the last
                                    ' non-empty run of text set on it.
                                    RootNode.Text = Pat2
                                End If
                            End If

                        End If
                        ilvl = ilvl - 1
                        ' grp.Index is 0-based and Mid is 1-based, so adding 1 after the token end
                        ' gives the 1-based position of the next character. Example: "a{" at index
                        ' 0 gives CurStart 3.
                        CurStart = grp.Index + grp.Length + 1
                        nCNode = True
                        ' At Root an extra closer leaves the current node unchanged but still
                        ' lowers ilvl. Later nodes then get lower, possibly negative, Tags.
                        If RootNode.Parent IsNot Nothing Then
                            RootNode = RootNode.Parent
                        End If
                    Else
                        CurEnd = grp.Index
                        ' Text before an opener is stored only when the previous token was also an
                        ' opener. Text between a closer and the next opener is dropped.
                        If nCNode = False Then

                            If CurEnd > CurStart Then
                                'the text between ends and starts...
                                If CurStart = 0 Then
                                    CurStart = 1
                                End If
                                Pat2 = Trim(Mid(str, CurStart, CurEnd - CurStart + 1))
                                If Pat2 <> "" Then
                                    If Left(Pat2, 2) = vbCrLf Then
                                        Pat2 = Pat2.Substring(2, Pat2.Length - 2)
                                    End If
                                End If
                                If Pat2 <> Tmp2 And Trim(Pat2) <> "" Then
                                    RootNode.Text = Pat2
                                End If
                            End If

                        End If
                        itmp += 1
                        ' An opener is at least two characters long, so Substring(0, 2) cannot
                        ' throw. Only "[" openers carry the CRLF prefix.
                        If Tmp2.Substring(0, 2) = vbCrLf Then
                            Tmp2 = Tmp2.Substring(2, Tmp2.Length - 2)
                        End If

                        CNode = New System.Windows.Forms.TreeNode
                        CNode.ForeColor = System.Drawing.Color.Black
                        ' Tag is the depth before this opener: 0 under Root, 1 one level further
                        ' down.
                        CNode.Tag = ilvl
                        CNode.Text = Tmp2
                        ' Name drops the trailing bracket while Text keeps it. Spaces before the
                        ' bracket stay in the Name.
                        CNode.Name = Tmp2.Substring(0, Tmp2.Length - 1)

                        RootNode.Nodes.Add(CNode)
                        RootNode = CNode
                        CurStart = grp.Index + grp.Length + 1
                        ilvl += 1
                        Pat2 = ""
                        nCNode = False
                    End If
                End If

                mm = mm.NextMatch()
            End While
            'the node is set to current node, the tag is set to the level...
            m_tree.ResumeLayout()

        End Sub

        Private Sub SmartClearNodes(ByVal tree As System.Windows.Forms.TreeView)
            ' EndUpdate sits in Finally so painting resumes even if clearing throws.
            tree.BeginUpdate()
            Try
                tree.SelectedNode = Nothing
                tree.Nodes.Clear()
            Finally
                tree.EndUpdate()
            End Try
        End Sub


    End Class

End Namespace
