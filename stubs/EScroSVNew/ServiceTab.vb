' Stand-in for the framework library EScroSVNew (the maker's, not to be had): a service's results
' page -- the patient tree (grouping radio buttons above it; Debug / Force claim on its nodes),
' and beside it the summary that outputDisplay renders, with the report buttons below.
Namespace EScroSVNew

    Public Class ServiceTab
        Private ReadOnly page As TabPage
        Private ReadOnly tree As New TreeView
        Private ReadOnly groupPanel As New FlowLayoutPanel
        Private ReadOnly reportPanel As New FlowLayoutPanel
        Private ReadOnly outputPanel As New Panel
        Private ReadOnly hoverTip As New ToolTip
        Private WithEvents nodeMenu As New ContextMenuStrip
        Private WithEvents menuDebug As New ToolStripMenuItem("Debug patient")
        Private WithEvents menuForceClaim As New ToolStripMenuItem("Force claim")
        Private menuNode As TreeNode

        Public Sub New(ByVal serviceName As String, ByVal images As ImageList)
            page = New TabPage(serviceName)
            tree.Dock = DockStyle.Fill
            tree.ImageList = images
            tree.HideSelection = False
            tree.ContextMenuStrip = nodeMenu
            nodeMenu.Items.AddRange(New ToolStripItem() {menuDebug, menuForceClaim})
            AddHandler tree.NodeMouseHover, AddressOf ShowNodeTip
            For Each p As FlowLayoutPanel In New FlowLayoutPanel() {groupPanel, reportPanel}
                p.AutoSize = True
                p.WrapContents = True
            Next
            groupPanel.Dock = DockStyle.Top
            reportPanel.Dock = DockStyle.Bottom
            outputPanel.Dock = DockStyle.Fill
            outputPanel.AutoScroll = True
            Dim left As New Panel With {.Dock = DockStyle.Fill}
            left.Controls.Add(tree)
            left.Controls.Add(groupPanel)
            Dim right As New Panel With {.Dock = DockStyle.Right, .Width = 400}
            right.Controls.Add(outputPanel)
            right.Controls.Add(reportPanel)
            page.Controls.Add(left)
            page.Controls.Add(New Splitter With {.Dock = DockStyle.Right})
            page.Controls.Add(right)
        End Sub

        Public Function GetTab() As TabPage
            Return page
        End Function

        ''' <summary>Adds a root node (moved to the end when it is in the tree already).</summary>
        Public Sub addNode(ByVal node As TreeNode)
            If node.TreeView IsNot Nothing Then node.Remove()
            tree.Nodes.Add(node)
        End Sub

        Public Sub removeNode(ByVal node As TreeNode)
            If node.TreeView Is tree Then node.Remove()
        End Sub

        Public Sub clearTree()
            tree.Nodes.Clear()
        End Sub

        Public Sub AddReportButtons(ByVal ParamArray buttons() As Button)
            AddButtons(reportPanel, buttons)
        End Sub

        ''' <summary>The grouping radio buttons; the service handles their CheckedChanged.</summary>
        Public Sub AddGroupButtons(ByVal ParamArray buttons() As RadioButton)
            AddButtons(groupPanel, buttons)
        End Sub

        Private Shared Sub AddButtons(ByVal panel As FlowLayoutPanel, ByVal buttons() As Control)
            For Each b As Control In buttons
                b.AutoSize = True
            Next
            panel.Controls.AddRange(buttons)
        End Sub

        Friend ReadOnly Property Images() As ImageList
            Get
                Return tree.ImageList
            End Get
        End Property

        ''' <summary>Puts the rendered summary in place of the previous one.</summary>
        Friend Sub ShowOutput(ByVal output As Control)
            For Each old As Control In outputPanel.Controls
                old.Dispose()
            Next
            outputPanel.Controls.Clear()
            outputPanel.Controls.Add(output)
        End Sub

        ''' <summary>A node's hover text: its TreeInfo's title and text, else its own tooltip.</summary>
        Private Sub ShowNodeTip(ByVal sender As Object, ByVal e As TreeNodeMouseHoverEventArgs)
            Dim info As TreeInfo = TryCast(e.Node.Tag, TreeInfo)
            Dim text As String = If(info Is Nothing OrElse info.ToolTipText = "", e.Node.ToolTipText, info.ToolTipText)
            hoverTip.ToolTipTitle = If(info Is Nothing, "", info.ToolTipTitle)
            If text = "" Then
                hoverTip.Hide(tree)
            Else
                hoverTip.Show(text, tree, tree.PointToClient(Cursor.Position) + New Size(16, 16), 8000)
            End If
        End Sub

        Private Sub nodeMenu_Opening(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles nodeMenu.Opening
            menuNode = tree.GetNodeAt(tree.PointToClient(Cursor.Position))
            Dim info As TreeInfo = If(menuNode Is Nothing, Nothing, TryCast(menuNode.Tag, TreeInfo))
            menuDebug.Enabled = info IsNot Nothing AndAlso info.AllowDebug
            menuForceClaim.Enabled = info IsNot Nothing AndAlso info.AllowForceClaim
            e.Cancel = Not (menuDebug.Enabled Or menuForceClaim.Enabled)
        End Sub

        Private Sub menuDebug_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuDebug.Click
            SVToolMain.DebugTreeNode(CType(menuNode.Tag, TreeInfo))
        End Sub

        Private Sub menuForceClaim_Click(ByVal sender As Object, ByVal e As EventArgs) Handles menuForceClaim.Click
            SVToolMain.MainForm.forceClaim(menuNode)
        End Sub
    End Class

End Namespace
