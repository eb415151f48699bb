''' <summary>
''' One test per job of the caldeza control. Run under Xvfb; the drag test moves the real X pointer with xdotool.
''' </summary>
Public Class CaldezaTests
    ' Indexed (column, record): node code, text, data value, parent code ("-1" = root). The parent 99 does not exist.
    Private ReadOnly codes(,) As String = {
        {"1", "2", "3", "4", "5", "6"},
        {"Root A", "Child A1", "Child A2", "Grandchild A1x", "Root B", "Orphan"},
        {"a", "a1", "a2", "a1x", "b", "o"},
        {"-1", "1", "1", "2", "-1", "99"}}

    Private Shared Function Texts(ByVal nodes As IEnumerable) As String
        Return String.Join(",", nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
    End Function

    <Fact>
    Public Sub SetNodeBuildsTreeAndGetAllNodesListsItDepthFirst()
        Dim tree As New caldeZa.caldeza
        tree.setNode(codes, New Integer() {0, 1, 2, 3})
        Assert.Equal("Root A,Root B", Texts(tree.Nodes))
        Dim all = tree.GetAllNodes()
        Assert.Equal("Root A,Child A1,Grandchild A1x,Child A2,Root B", Texts(all))
        Assert.Equal("a,a1,a1x,a2,b", String.Join(",", all.Cast(Of caldeZa.caldeza.TreeNodeEx).Select(Function(n) n.NodeKey)))
        Assert.Equal("Grandchild A1x", tree.Nodes(0).Nodes(0).Nodes(0).Text)
    End Sub

    <Fact>
    Public Sub ExpandAndCollapseSwitchImagePairAndRaiseEvents()
        Dim tree As New caldeZa.caldeza
        tree.setNode(codes, New Integer() {0, 1, 2, 3})
        Dim node = CType(tree.Nodes(0), caldeZa.caldeza.TreeNodeEx)
        Dim raised As New List(Of String)
        AddHandler node.Expanded, Sub(s, e) raised.Add("Expanded")
        AddHandler node.Collapsed, Sub(s, e) raised.Add("Collapsed")
        Dim plain As TreeNode = node
        Assert.Equal({0, 1}, {plain.ImageIndex, plain.SelectedImageIndex})
        node.Expand()
        Assert.Equal({2, 3}, {plain.ImageIndex, plain.SelectedImageIndex})
        node.Collapse()
        Assert.Equal({0, 1}, {plain.ImageIndex, plain.SelectedImageIndex})
        Assert.Equal("Expanded,Collapsed", String.Join(",", raised))
    End Sub

    ''' <summary>Presses the left button on source, moves onto target and releases, pumping messages meanwhile.</summary>
    Private Shared Sub MouseDrag(ByVal source As TreeNode, ByVal target As TreeNode)
        Dim tree = source.TreeView
        Dim sourcePoint = tree.PointToScreen(New Point(source.Bounds.X + 5, source.Bounds.Y + 5))
        Dim targetPoint = tree.PointToScreen(New Point(target.Bounds.X + 5, target.Bounds.Y + 5))
        Dim args = String.Format("mousemove {0} {1} sleep 0.2 mousedown 1 sleep 0.2 mousemove {0} {2} sleep 0.2 " &
                                 "mousemove {3} {4} sleep 0.2 mousemove {5} {6} sleep 0.5 mouseup 1 sleep 1",
                                 sourcePoint.X, sourcePoint.Y, sourcePoint.Y + 12, (sourcePoint.X + targetPoint.X) \ 2, (sourcePoint.Y + targetPoint.Y) \ 2, targetPoint.X, targetPoint.Y)
        Using xdo = Diagnostics.Process.Start("xdotool", args)
            Do Until xdo.HasExited
                Application.DoEvents()
                Threading.Thread.Sleep(10)
            Loop
        End Using
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub DraggedNodeMovesInFrontOfTargetAndIsSelected()
        ' Runs on its own thread so that a hanging drop fails the test instead of blocking the run.
        Dim failure As Exception = Nothing
        Dim ui As New Threading.Thread(Sub()
                                           Try
                                               DragTwice()
                                               DragOntoLaterSiblingAndDescendant()
                                           Catch ex As Exception
                                               failure = ex
                                           End Try
                                       End Sub) With {.IsBackground = True}
        ui.Start()
        Assert.True(ui.Join(60000), "the drag did not finish within 60 s")
        If failure IsNot Nothing Then Throw failure
    End Sub

    ''' <summary>The expanded tree, shown in a form away from the top left corner, where windows of other test runs on the same display appear.</summary>
    Private Function ShowTree() As caldeZa.caldeza
        Dim tree As New caldeZa.caldeza With {.Dock = DockStyle.Fill, .AllowDrop = True}
        Dim form As New Form With {.ClientSize = New Size(300, 200), .StartPosition = FormStartPosition.Manual, .Location = New Point(900, 700)}
        form.Controls.Add(tree)
        tree.setNode(codes)
        tree.ExpandAll()
        form.Show()
        Application.DoEvents()
        Return tree
    End Function

    Private Sub DragTwice()
        Dim tree As caldeZa.caldeza = ShowTree()
        Using form As Form = tree.FindForm()
            ' A child dropped on a top-level node.
            MouseDrag(tree.Nodes(0).Nodes(1), tree.Nodes(0))
            Assert.Equal("Child A2,Root A,Root B", Texts(tree.Nodes))
            Assert.Equal("Child A1", Texts(tree.Nodes(1).Nodes))
            Assert.Same(tree.Nodes(0), tree.SelectedNode)
            ' A top-level node dropped on a child.
            MouseDrag(tree.Nodes(2), tree.Nodes(1).Nodes(0))
            Assert.Equal("Child A2,Root A", Texts(tree.Nodes))
            Assert.Equal("Root B,Child A1", Texts(tree.Nodes(1).Nodes))
            Assert.Equal("Root B", tree.SelectedNode.Text)
        End Using
    End Sub

    Private Sub DragOntoLaterSiblingAndDescendant()
        Dim tree As caldeZa.caldeza = ShowTree()
        Using form As Form = tree.FindForm()
            ' A node dropped on the sibling after it lands in front of that sibling, where it already was.
            MouseDrag(tree.Nodes(0).Nodes(0), tree.Nodes(0).Nodes(1))
            Assert.Equal("Child A1,Child A2", Texts(tree.Nodes(0).Nodes))
            ' A node dropped on its own grandchild stays where it is, with its branch.
            MouseDrag(tree.Nodes(0), tree.Nodes(0).Nodes(0).Nodes(0))
            Assert.Equal("Root A,Child A1,Grandchild A1x,Child A2,Root B", Texts(tree.GetAllNodes()))
        End Using
    End Sub
End Class
