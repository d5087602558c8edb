''' <summary>
''' Main window of the programming tool. The constructor builds the menu and tool bars, a page tree
''' on the left, a tab control that fills the rest, and a hidden message box at the bottom. A click
''' on a tree node becomes a path of child indexes, and NodeOpen maps that path to a page form and a
''' LangStr title index. PageOpen then embeds that form in a new tab, or selects its tab if it is
''' already open. Menu handlers open modal dialogs or call the codeplug and language routines. The
''' Load handler fixes the order of start-up initialisation.
''' </summary>
Public Class AF
    Inherits Form
    Friend WithEvents MenuStrip1 As New MenuStrip, ToolStrip1 As New ToolStrip
    Friend WithEvents FileMenu As New ToolStripMenuItem, NewToolStripMenuItem As New ToolStripMenuItem, OpenToolStripMenuItem As New ToolStripMenuItem
    Friend WithEvents SaveToolStripMenuItem As New ToolStripMenuItem, CloseToolStripMenuItem As New ToolStripMenuItem, CloseOTHERMenuItem As New ToolStripMenuItem
    Friend WithEvents Setting As New ToolStripMenuItem, ToolStripCOM As New ToolStripMenuItem
    Friend WithEvents LChinese As New ToolStripMenuItem, LEnglish As New ToolStripMenuItem, L韩文 As New ToolStripMenuItem
    Friend WithEvents MenuProg As New ToolStripMenuItem, R读频 As New ToolStripMenuItem, W写频 As New ToolStripMenuItem
    Friend WithEvents ISPMenu As New ToolStripMenuItem, ClockMenu As New ToolStripMenuItem
    Friend WithEvents ToolMenu As New ToolStripMenuItem, Toolchinese As New ToolStripMenuItem, ToolEnglish As New ToolStripMenuItem
    Friend WithEvents ModelMenuitem As New ToolStripMenuItem
    Friend WithEvents HelpMenu As New ToolStripMenuItem, HELPToolStripMenuItem As New ToolStripMenuItem, MenuItemAbout As New ToolStripMenuItem
    Friend WithEvents NewToolStrip As New ToolStripButton, OpenToolStripButton As New ToolStripButton, SaveToolStripButton As New ToolStripButton
    Friend WithEvents ToolStrip读频 As New ToolStripButton, ToolStrip写频 As New ToolStripButton
    Friend WithEvents TreeView1 As New TreeView, TC As New TabControl, ToolRunMess As New TextBox
    Friend WithEvents TabContextMenu As New ContextMenuStrip
    Friend WithEvents SerialPort1 As New System.IO.Ports.SerialPort

    Public Sub New()
        Text = "Valredex"
        ClientSize = New Size(1220, 760)
        ' Each drop-down menu is filled here, and the top-level items are attached to MenuStrip1
        ' afterwards in the order they appear on screen.
        FileMenu.DropDownItems.AddRange({NewToolStripMenuItem, OpenToolStripMenuItem, SaveToolStripMenuItem, CloseToolStripMenuItem, CloseOTHERMenuItem})
        Setting.DropDownItems.AddRange({ToolStripCOM, LChinese, LEnglish, L韩文})
        MenuProg.DropDownItems.AddRange({R读频, W写频, ISPMenu, ClockMenu})
        ToolMenu.DropDownItems.AddRange({Toolchinese, ToolEnglish})
        HelpMenu.DropDownItems.AddRange({HELPToolStripMenuItem, MenuItemAbout})
        MenuStrip1.Items.AddRange({FileMenu, Setting, MenuProg, ToolMenu, ModelMenuitem, HelpMenu})
        ToolStrip1.Items.AddRange({NewToolStrip, OpenToolStripButton, SaveToolStripButton, ToolStrip读频, ToolStrip写频})
        Toolchinese.Text = "中文" : ToolEnglish.Text = "English"
        ' Items.Add returns the new item, so its Click can be wired on the spot; the first context
        ' item closes the current tab and the second closes all the others.
        AddHandler TabContextMenu.Items.Add("").Click, AddressOf TabClose
        AddHandler TabContextMenu.Items.Add("").Click, AddressOf TabCloseOther
        TC.ContextMenuStrip = TabContextMenu
        TreeView1.Dock = DockStyle.Left : TreeView1.Width = 200
        TC.Dock = DockStyle.Fill
        ToolRunMess.Multiline = True : ToolRunMess.ScrollBars = ScrollBars.Vertical
        ' The run-message box starts hidden, so at start-up only the tree and the tabs share the
        ' space under the bars.
        ToolRunMess.Dock = DockStyle.Bottom : ToolRunMess.Height = 120 : ToolRunMess.Visible = False
        ' Node texts start empty; the shape is what matters: a root with six children, where child
        ' 1 has three children, child 4 has two and child 5 has six. The paths tested in NodeOpen
        ' depend on exactly this shape.
        Dim N As TreeNode = TreeView1.Nodes.Add("")
        For I As Integer = 0 To 5
            N.Nodes.Add("")
        Next
        For I As Integer = 0 To 2 : N.Nodes(1).Nodes.Add("") : Next
        For I As Integer = 0 To 1 : N.Nodes(4).Nodes.Add("") : Next
        For I As Integer = 0 To 5 : N.Nodes(5).Nodes.Add("") : Next
        ' Docking is applied from the end of the collection backwards, so the menu docks first at
        ' the top, then the tool strip, the message box at the bottom and the tree on the left,
        ' and TC, which comes first, fills whatever space is left.
        Controls.AddRange({TC, TreeView1, ToolRunMess, ToolStrip1, MenuStrip1})
        MainMenuStrip = MenuStrip1
    End Sub

    ''' <summary>
    ''' 标签页标题对应的 LangStr 序号, 不是页面时为 -1
    ''' </summary>
    Public Function TCTPcheck(S As String) As Integer
        ' The title is compared with the current LangStr text of each index, so a match depends on
        ' the language that is loaded; the first matching index wins.
        For Each J As Integer In TCJJ
            If LangStr(J) = S Then Return J
        Next
        ' The title matches no page index.
        Return -1
    End Function

    ''' <summary>
    ''' 在标签页中打开页面 F, 标题 LangStr(J); 已打开时选中
    ''' </summary>
    Public Sub PageOpen(F As Form, J As Integer)
        ' A negative index means no tab was found with this page's current title, so a tab has to
        ' be created.
        Dim I As Integer = TCcheck(LangStr(J))
        If I < 0 Then
            EUfreq_CREAT() : Lang全部刷新()      '关闭后重建的页面
            Dim T As New TabPage(LangStr(J))
            ' A Form can only be placed inside another control once TopLevel is False; without a
            ' border and with Fill docking it fills the whole tab.
            F.TopLevel = False : F.FormBorderStyle = FormBorderStyle.None : F.Dock = DockStyle.Fill
            T.Controls.Add(F)
            TC.TabPages.Add(T)
            F.Show()
            ' The new tab is always appended, so its index is the last one.
            I = TC.TabPages.Count - 1
        End If
        ' Selecting a tab that is already selected raises no SelectedIndexChanged, so the refresh
        ' on the next line also covers that case.
        TC.SelectedIndex = I
        Read后界面更新()
    End Sub

    Private Sub TreeView1_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TreeView1.NodeMouseClick
        TreeView1.SelectedNode = e.Node
        NodeOpen(e.Node)
    End Sub
    '树节点对应的页面
    Public Sub NodeOpen(N As TreeNode)
        Dim Path As String = ""
        ' Each level's Index is put in front of the path and the loop stops at the root, so the
        ' root's own index is never included. For example, the third child of root child 1 gives
        ' "12", and the root gives "".
        Do While N.Parent IsNot Nothing
            Path = N.Index & Path : N = N.Parent
        Loop
        ' Paths not listed here, such as the root "" or the group nodes "4" and "5", open nothing;
        ' "1" and "11" both open the same page.
        Select Case Path
            Case "0" : PageOpen(AF1, 11)
            Case "1", "11" : PageOpen(AF2A, 12)
            Case "10" : PageOpen(AF3, 28)
            Case "12" : PageOpen(AF4, 32)
            Case "2" : PageOpen(AFE0区域, 13)
            Case "3" : PageOpen(AFE1扫描, 16)
            Case "40" : PageOpen(AFCA, 18)
            Case "41" : PageOpen(AF6数字信道1, 17)
            Case "50" : PageOpen(AFA, 45)
            Case "51" : PageOpen(AFE4联系人, 23)
            Case "52" : PageOpen(AFE5接收组, 24)
            Case "53" : PageOpen(AFE7加密, 22)
            Case "54" : PageOpen(AFML, 190)
            Case "55" : PageOpen(AF5, 466)
        End Select
    End Sub

    Private Sub TabClose(sender As Object, e As EventArgs) Handles CloseToolStripMenuItem.Click
        ' With no tab selected there is nothing to close.
        If TC.SelectedIndex < 0 Then Exit Sub
        ' The tab title is turned back into its LangStr index, which is -1 when the title is not a
        ' page title.
        TCremove(TC.SelectedIndex, TCTPcheck(TC.SelectedTab.Text))
    End Sub
    Private Sub TabCloseOther(sender As Object, e As EventArgs) Handles CloseOTHERMenuItem.Click
        Dim K As TabPage = TC.SelectedTab
        ' The loop runs backwards so that removing a tab does not shift the indexes of tabs not
        ' yet visited.
        For I As Integer = TC.TabPages.Count - 1 To 0 Step -1
            If TC.TabPages(I) IsNot K Then TCremove(I, TCTPcheck(TC.TabPages(I).Text))
        Next
    End Sub
    Private Sub TC_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TC.SelectedIndexChanged
        ' While Forminit is set, tab changes made during setup do not trigger a refresh.
        If Not Forminit Then Read后界面更新()
    End Sub

    Private Sub R读频_Click(sender As Object, e As EventArgs) Handles R读频.Click, ToolStrip读频.Click
        AF读频.ShowDialog()
    End Sub
    Private Sub W写频_Click(sender As Object, e As EventArgs) Handles W写频.Click, ToolStrip写频.Click
        AF写频.ShowDialog()
    End Sub
    Private Sub ISPMenu_Click(sender As Object, e As EventArgs) Handles ISPMenu.Click
        ' The text box is filled before the dialog is shown, so it opens with the current value.
        AFISP.TextBox1.Text = UpDataLoad
        AFISP.ShowDialog()
    End Sub
    Private Sub ToolStripCOM_Click(sender As Object, e As EventArgs) Handles ToolStripCOM.Click
        AFcom.ShowDialog()
    End Sub
    Private Sub MenuItemAbout_Click(sender As Object, e As EventArgs) Handles MenuItemAbout.Click
        ' The About label shows the version and date that the Load handler set.
        AFAbout.LB版本.Text = ProgVer & " " & ProgDate
        AFAbout.ShowDialog()
    End Sub
    Private Sub LChinese_Click(sender As Object, e As EventArgs) Handles LChinese.Click, Toolchinese.Click
        ' The language index passed to LLang刷新 is 0 for Chinese, 1 for English and 2 for Korean;
        ' TC is redrawn afterwards so its tabs show the new texts.
        Langss = "Chinese" : LLang刷新(0, True, 1) : TC.Refresh()
    End Sub
    Private Sub LEnglish_Click(sender As Object, e As EventArgs) Handles LEnglish.Click, ToolEnglish.Click
        Langss = "English" : LLang刷新(1, True, 1) : TC.Refresh()
    End Sub
    Private Sub AF_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The default version and date are set first, and the current values are copied from them.
        ' AF1setup later uses ProgDateDF and MCUDateDF as fallbacks in DateCheck.
        ProgVerDF = "V1.0" : ProgVer = ProgVerDF : ProgDateDF = "2026/12/15" : ProgDate = ProgDateDF
        MCUversionDF = "1.0.0.0" : MCUDateDF = "2026/12/01"
        LangLoad()
        SettingINI()
        ' The band index is reset to its default after the settings are read, and the frequency
        ' range is derived from it on the next line (end value passed first).
        BandIndex = BandIndexDF
        SC_FREQ.Freqrange(F终止频率, F起始频率)
        EUfreq_CREAT()
        RRclear(False)
        Com端口初始化("")
        ' A port name is applied only when the settings supplied a non-empty one.
        If ComportINI <> "" Then Comname_set(ComportINI)
        Lang全部刷新()
        If LogonLoad Then CodeplugNew()
        ' The current model name goes into slot 0 of ModelList before the model menu is built from
        ' that list.
        ModelList(0) = Modelname
        ModelMenu_set()
        TreeView1.ExpandAll()
    End Sub
    Private Sub New_Click(sender As Object, e As EventArgs) Handles NewToolStripMenuItem.Click, NewToolStrip.Click
        CodeplugNew()
    End Sub
    Private Sub Open_Click(sender As Object, e As EventArgs) Handles OpenToolStripMenuItem.Click, OpenToolStripButton.Click
        CodeplugOpenAs()
    End Sub
    Private Sub Save_Click(sender As Object, e As EventArgs) Handles SaveToolStripMenuItem.Click, SaveToolStripButton.Click
        CodeplugSaveAs()
    End Sub
    Private Sub ClockMenu_Click(sender As Object, e As EventArgs) Handles ClockMenu.Click
        ' The confirmation box appears only when 时钟同步 returns True.
        If 时钟同步() Then MsgBox.FormMsgBox(LangStr(500), 213, LangStr(430) & " OK")
    End Sub
    Private Sub L韩文_Click(sender As Object, e As EventArgs) Handles L韩文.Click
        Langss = "Korean" : LLang刷新(2, True, 1) : TC.Refresh()
    End Sub
End Class
