''' <summary>
''' These tests check the state the program has after start: Setting.ini exists and the tree and
''' channel names come from the default data. They also open every page from the tree and close the
''' pages again through the tab menu.
''' </summary>
Public Class StartTests
    '程序启动: 主窗口载入时建立 Setting.ini, 读入语言表与默认数据文件
    <Fact>
    Public Sub StartLoadsDefaultCodeplug()
        UI(Sub()
               Dim F As AF = Begin()
               Assert.True(System.IO.File.Exists(Application.StartupPath & "\Setting.ini"))
               Assert.Equal("VR-400", F.TreeView1.Nodes(0).Text)
               Assert.Equal(LangStr(11), F.TreeView1.Nodes(0).Nodes(0).Text)
               Assert.Equal("DChannel 1", CHname(CHDI(0)))
               Assert.Equal("AChannel 1", CHname(CHAI(0)))
           End Sub)
    End Sub

    '每个树节点在标签页中打开其页面 (已打开时选中); 标签菜单关闭本页或其他页
    <Fact>
    Public Sub TreeNodesOpenPagesAndTabMenuClosesThem()
        UI(Sub()
               Dim F As AF = Begin()
               ' Pages left by earlier tests are cleared: Items(1) closes the other pages and
               ' Items(0) closes the selected one.
               If F.TC.TabPages.Count > 0 Then F.TabContextMenu.Items(1).PerformClick() : F.TabContextMenu.Items(0).PerformClick()
               Assert.Equal(0, F.TC.TabPages.Count)
               Dim Nodes As New List(Of TreeNode)
               For Each N As TreeNode In F.TreeView1.Nodes(0).Nodes
                   ' Gathers the leaf children of the root, the child at index 1 even though it
                   ' has children, and every grandchild.
                   If N.Nodes.Count = 0 Or N.Index = 1 Then Nodes.Add(N)
                   For Each C As TreeNode In N.Nodes
                       Nodes.Add(C)
                   Next
               Next
               For Each N As TreeNode In Nodes
                   F.NodeOpen(N)
                   ' TCTPcheck must find a tab with the selected tab's text, so each node opened a
                   ' real tab.
                   Assert.NotEqual(-1, F.TCTPcheck(F.TC.SelectedTab.Text))
               Next
               Assert.Equal(14, F.TC.TabPages.Count)
               ' Opening the first node again selects its tab at index 0 instead of adding a
               ' fifteenth tab.
               F.NodeOpen(Nodes(0))
               Assert.Equal(0, F.TC.SelectedIndex)
               ' 14 pages become 1, and then 0 after Items(0).
               F.TabContextMenu.Items(1).PerformClick()
               Assert.Equal(1, F.TC.TabPages.Count)
               F.TabContextMenu.Items(0).PerformClick()
               Assert.Equal(0, F.TC.TabPages.Count)
           End Sub)
    End Sub
End Class
