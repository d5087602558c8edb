''' <summary>
''' 数字信道页: 如人操作, 改字段, 增删信道, 表格内编辑; 保存后新建再打开, 改动仍在
''' </summary>
Public Class DigitalChannelTests
    ''' <summary>
    ''' Starts each test from CodeplugNew with the digital channel page open, and returns the
    ''' My.Forms default instance that the assertions use.
    ''' </summary>
    Function Page() As AF6数字信道1
        CodeplugNew()
        Begin().PageOpen(Global.Valredex.My.MyProject.Forms.AF6数字信道1, 17)
        Return Global.Valredex.My.MyProject.Forms.AF6数字信道1
    End Function
    ''' <summary>
    ''' Asserting CHDn is 1 between CodeplugNew and CodeplugOpen proves that every value checked
    ''' afterwards was read back from the saved file.
    ''' </summary>
    Sub SaveNewOpen()
        Dim F As String = System.IO.Path.GetTempFileName()
        Assert.True(CodeplugSave(F)) : CodeplugNew() : Assert.Equal(1, CHDn) : Assert.True(CodeplugOpen(F))
    End Sub
    '如人输入别名: 全选, 逐键输入, 按 Enter
    Sub Type(D As AF6数字信道1, S As String)
        D.TT信道别名.SelectAll()
        For Each C As Char In S : D.TT信道别名.SelectedText = C : Next
        GetType(AF6数字信道1).GetMethod("TT信道别名_Leave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(D, {D.TT信道别名, New KeyEventArgs(Keys.Enter)})
    End Sub

    '页面显示默认数据; 表格内编辑控件隐藏; 第一个空位是 3 (1 数字, 2 模拟)
    <Fact>
    Public Sub ShowsDefaultCodeplug()
        UI(Sub()
               Dim D = Page()
               Assert.Equal("DChannel 1", D.DGV1(1, 0).Value) : Assert.Equal("DChannel 1", D.TT信道别名.Text)
               Assert.Equal("446.00625", D.CB接收频率.Text) : Assert.Equal("Group 1", D.CB发射联系人.Text)
               Assert.Equal("GroupList 1", D.CB接收组列表.Text) : Assert.Equal("Scan 1", D.CB扫描列表.Text)
               Assert.Equal("DigiSys1", D.CB紧急报警系统.Text) : Assert.Equal("1", D.CB色码.Text)
               Assert.Equal(3, D.ListBox1.Items.Count)
               Assert.False(D.LTTxContact.Visible Or D.UPDrxfreq.Visible)
               Assert.Equal(3, CH空位())
           End Sub)
    End Sub

    '新增一个信道, 改其各字段, 保存, 新建, 打开: 改动仍在
    <Fact>
    Public Sub AddedAndChangedChannelSurvivesSaveAndOpen()
        UI(Sub()
               Dim D = Page()
               D.BNAdd.PerformClick()
               ' The new channel takes position 3, the first free position of the default
               ' codeplug.
               Assert.Equal(2, CHDn) : Assert.Equal(3, CHDI(1)) : Assert.Equal("DChannel 2", D.TT信道别名.Text)
               Type(D, "DChannel 1") '重名不取, 文本框显示所存别名
               ' The refused alias leaves the name store, the grid cell and the text box all at
               ' DChannel 2.
               Assert.Equal({"DChannel 2", "DChannel 2", "DChannel 2"}, {CHname(3), D.DGV1(1, 1).Value, D.TT信道别名.Text})
               Type(D, "Ops")
               D.CB接收频率.SelectedIndex = 3 : D.CB色码.SelectedIndex = 7 : D.CB时隙.SelectedIndex = 1 : D.CK个呼确认.Checked = True
               D.CB发射允许条件.SelectedIndex = 2 : D.CK只接收.Checked = True
               D.CB超时禁发时间.SelectedIndex = 5 : D.UP预告警时间.Value = 4 : D.UP再按键时间.Value = 30
               D.CB发射联系人.SelectedIndex = 2 : D.CB接收组列表.SelectedIndex = 1 : D.CB扫描列表.SelectedIndex = 1
               D.CK自动开始扫描.Checked = True : D.CK单独工作.Checked = True
               D.CB紧急报警系统.SelectedIndex = 1 : D.CK紧急警报指示.Checked = True : D.CK紧急警报回复.Checked = True : D.CK紧急呼叫指示.Checked = True
               D.CB加密密钥.SelectedIndex = 1
               ' CK随机密钥加密 must be enabled once CB加密密钥 is at index 1, before it can be checked.
               Assert.True(D.CK随机密钥加密.Enabled)
               D.CK随机密钥加密.Checked = True
               D.CK短消息确认.Checked = True : D.CB短消息格式.SelectedIndex = 2 : D.CK直通双时隙.Checked = True : D.CB定时前导首选项.SelectedIndex = 1
               Assert.Equal(LangStr(117), D.LBcall.Text)
               ' Only CB接收频率 was set, yet CB发射频率 shows 446.04375: index 3 in a table stepping
               ' 0.0125 MHz from 446.00625, and the reload expects both at index 3.
               Assert.Equal("Ops", D.DGV1(1, 1).Value) : Assert.Equal("446.04375", D.CB发射频率.Text)
               SaveNewOpen()
               Assert.Equal(2, CHDn)
               D.CB信道编号.SelectedIndex = 1
               Assert.Equal("Ops", D.TT信道别名.Text) : Assert.Equal("Ops", D.DGV1(1, 1).Value) : Assert.Equal(2, D.DGV1(6, 1).Value) : Assert.Equal(LangStr(117), D.LBcall.Text)
               Assert.Equal({3, 3, 7, 1, 2}, {D.CB接收频率.SelectedIndex, D.CB发射频率.SelectedIndex, D.CB色码.SelectedIndex, D.CB时隙.SelectedIndex, D.CB发射允许条件.SelectedIndex})
               ' CB短消息格式 was set to index 2; subtracting 1 lets it sit in the row of expected 1s.
               Assert.Equal({5, 4, 30, 2, 1, 1, 1, 1, 1, 1}, {D.CB超时禁发时间.SelectedIndex, D.UP预告警时间.Value, D.UP再按键时间.Value, D.CB发射联系人.SelectedIndex, D.CB接收组列表.SelectedIndex,
                            D.CB扫描列表.SelectedIndex, D.CB紧急报警系统.SelectedIndex, D.CB加密密钥.SelectedIndex, D.CB短消息格式.SelectedIndex - 1, D.CB定时前导首选项.SelectedIndex})
               ' Each box becomes 1 when checked, so the string is ten 1s only if every box
               ' survived the reload.
               Assert.Equal("1111111111", String.Join("", {D.CK个呼确认, D.CK只接收, D.CK自动开始扫描, D.CK单独工作, D.CK紧急警报指示, D.CK紧急警报回复, D.CK紧急呼叫指示, D.CK随机密钥加密, D.CK短消息确认, D.CK直通双时隙}.Select(Function(C) If(C.Checked, "1", "0"))))
               ' The CB色码 index 7 is found at offset 44 of the record at position 3.
               Assert.Equal(7, CH(3, 44))
               D.CB信道编号.SelectedIndex = 0
               ' Channel 0 keeps its own alias and an unchecked CK只接收, so the edits stayed on
               ' channel 1.
               Assert.Equal("DChannel 1", D.TT信道别名.Text) : Assert.False(D.CK只接收.Checked)
           End Sub)
    End Sub

    '逐键输入的长别名取前 16 个字符; 频率同步选中时偏移与复制按钮不可用, 取消后可用
    <Fact>
    Public Sub LongAliasCutAndFrequencySync()
        UI(Sub()
               Dim D = Page()
               ' Twenty-two characters are typed; only the first 16 are kept, in the text box and
               ' in the grid.
               Type(D, "ABCDEFGHIJKLMNOPQRSTUV")
               Assert.Equal({"ABCDEFGHIJKLMNOP", "ABCDEFGHIJKLMNOP"}, {D.TT信道别名.Text, D.DGV1(1, 0).Value})
               D.CK频率同步.Checked = True
               ' Or and And on Booleans evaluate every operand, so all three controls are checked
               ' each time.
               Assert.False(D.BNcopyR.Enabled Or D.BNcopyT.Enabled Or D.LB偏移.Enabled)
               D.CK频率同步.Checked = False
               Assert.True(D.BNcopyR.Enabled And D.BNcopyT.Enabled And D.LB偏移.Enabled)
               SaveNewOpen()
               Assert.Equal("ABCDEFGHIJKLMNOP", D.TT信道别名.Text)
           End Sub)
    End Sub

    '唯一的数字信道不能删; 删除后保存打开, 顺序不变; 加满 256 个位置后不能再加
    <Fact>
    Public Sub AddSeveralUpTo256AndDeleteNotTheLast()
        UI(Sub()
               Dim D = Page()
               ' PerformClick does nothing on a disabled button, so the lone digital channel
               ' remains.
               Assert.False(D.BNdel.Enabled) : D.BNdel.PerformClick() : Assert.Equal(1, CHDn)
               D.BNAdd.PerformClick() : D.BNAdd.PerformClick()
               D.CB信道编号.SelectedIndex = 1 : D.BNdel.PerformClick()
               ' The two adds take positions 3 and 4; deleting the one at index 1 leaves positions
               ' 1 and 4, and the editors show DChannel 3.
               Assert.Equal({1, 4}, {CHDI(0), CHDI(1)}) : Assert.Equal("DChannel 3", D.TT信道别名.Text)
               SaveNewOpen()
               Assert.Equal({"DChannel 1", "DChannel 3"}, {CHname(CHDI(0)), CHname(CHDI(1))})
               ' With 1 analog and 2 digital channels among 256 positions, 253 remain, the count
               ' BNaddn then adds.
               Assert.Equal(253, D.UPADDn.Value)
               D.BNaddn.PerformClick()
               ' 2 + 253 gives 255 digital channels, which with the analog one fill all 256
               ' positions and disable BNAdd.
               Assert.Equal(255, CHDn) : Assert.Equal(256, CHDn + CHAn) : Assert.False(D.BNAdd.Enabled)
               D.BNAdd.PerformClick()
               Assert.Equal(255, CHDn) : Assert.Equal(0, CH空位())
               CodeplugNew()
           End Sub)
    End Sub

    '表格内编辑: 双击联系人单元格打开列表, 选定后回存并隐藏; 双击接收频率打开微调
    <Fact>
    Public Sub InGridEditorsStoreAndHide()
        UI(Sub()
               Dim D = Page()
               ' OnCellDoubleClick is protected, so it is invoked by reflection on row 0 at column
               ' C.
               Dim DoubleClick = Sub(C As Integer) GetType(DataGridView).GetMethod("OnCellDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(D.DGV1, {New DataGridViewCellEventArgs(C, 0)})
               DoubleClick(7)
               Assert.True(D.LTTxContact.Visible, "LT") : Assert.Equal("Group 1", D.LTTxContact.SelectedItem)
               D.LTTxContact.SelectedIndex = 2
               Assert.False(D.LTTxContact.Visible) : Assert.Equal(2, DDint(CH, 1, 48)) : Assert.Equal("Private 1", D.DGV1(7, 0).Value)
               DoubleClick(2)
               Assert.True(D.UPDrxfreq.Visible, "UPD")
               D.UPDrxfreq.Value = 446.19375D
               Assert.Equal(446.19375, CHFreqMHz(1, 36)) : Assert.Equal(446.19375, D.DGV1(3, 0).Value)
               AF6_Setup.DGV1控件visible(False)
               Assert.False(D.UPDrxfreq.Visible)
               SaveNewOpen()
               ' 446.19375 is index 15 in the same 0.0125 MHz table, so the reload shows it in
               ' CB接收频率.
               Assert.Equal("Private 1", D.DGV1(7, 0).Value) : Assert.Equal(15, D.CB接收频率.SelectedIndex)
           End Sub)
    End Sub

    '新增并改动的信道经替身对讲机写频, 新建后读频, 改动仍在
    <Fact>
    Public Sub AddedChannelSurvivesWriteAndRead()
        ' A folder name built from Now.Ticks has not been used before, so no files from earlier
        ' runs are found there.
        RadioStart(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "radio" & Now.Ticks))
        UI(Sub()
               Dim D = Page(), M = Global.Valredex.My.MyProject.Forms
               D.BNAdd.PerformClick() : Type(D, "Ops") : D.CB色码.SelectedIndex = 7
               Try
                   AutoClose() : M.AF写频.Show() : M.AF写频.BNok.PerformClick()
                   ' CHDn at 1 after CodeplugNew means the second channel can only come back
                   ' through the read.
                   CodeplugNew() : Assert.Equal(1, CHDn)
                   M.AF读频.Show() : M.AF读频.BNok.PerformClick()
               Finally
                   ' RadioStop is in Finally so the radio is stopped even when writing or reading
                   ' throws.
                   RadioStop()
               End Try
               M.AF写频.Hide() : M.AF读频.Hide()
               Assert.Equal(2, CHDn) : D.CB信道编号.SelectedIndex = 1
               Assert.Equal("Ops", D.TT信道别名.Text) : Assert.Equal(7, D.CB色码.SelectedIndex)
               CodeplugNew()
           End Sub)
    End Sub
End Class
