''' <summary>
''' Drives the analog channel form from A() the way a user would, and checks grid cells, editor
''' controls and stored channel values against each other. Each test starts with CodeplugNew and the
''' page open, and each test that changes data calls CodeplugNew again at the end so the next one
''' starts from defaults. Round trips through CodeplugSave, CodeplugNew and CodeplugOpen show that
''' edits are read back from the file. Grid clicks go through reflection because DataGridView's
''' OnCellClick is protected.
''' </summary>
Public Class AnalogChannelTests
    ''' <summary>
    ''' My.Forms returns the same default instance on each call while the form is alive, so every
    ''' A() in a test refers to one form.
    ''' </summary>
    Private Function A() As AFCA
        Return Global.Valredex.My.MyProject.Forms.AFCA
    End Function

    '页面显示默认数据文件的模拟信道
    <Fact>
    Public Sub PageShowsDefaultChannel()
        UI(Sub()
               CodeplugNew()
               Begin().PageOpen(A(), 18)
               With A()
                   Assert.Equal("AChannel 1", .DGV(1, 0).Value)
                   Assert.Equal(446.01875, CDbl(.DGV(2, 0).Value))
                   Assert.Equal("67.0", .CB亚音解码.Text)
                   Assert.Equal("67.0", .CB亚音编码.Text)
                   Assert.Equal("Scan 1", .CB扫描列表A.Text)
                   Assert.Equal(446.01875D, .UP接收频率.Value)
                   ' Or on Booleans evaluates all three operands, so this holds only if none of
                   ' the in-grid editors is visible.
                   Assert.False(.TextBoxD.Visible Or .LTRxtone.Visible Or .LTScan.Visible)
               End With
           End Sub)
    End Sub

    '添加信道, 改亚音 (亚音同步), 扫描列表, 只接收; 存档, 新建, 打开后仍在; 删除
    <Fact>
    Public Sub AddedChannelEditsSurviveSaveAndOpen()
        UI(Sub()
               CodeplugNew()
               Begin().PageOpen(A(), 18)
               Dim Path As String = System.IO.Path.GetTempFileName()
               With A()
                   .BNadd.PerformClick()
                   Assert.Equal(2, CHAn)
                   Assert.Equal("AChannel 2", .TT信道别名.Text)
                   Assert.False(Forminit)
                   ' The decode choice at index 3 is made while Ck亚音同步 is checked, which is why
                   ' the reload expects CB亚音编码 to show 71.9 as well.
                   .Ck亚音同步.Checked = True
                   .CB亚音解码.SelectedIndex = 3
                   .CB扫描列表A.SelectedIndex = 1
                   .CK只接收.Checked = True
                   .Ck亚音同步.Checked = False
                   Assert.True(CodeplugSave(Path))
                   CodeplugNew()
                   ' CHAn back at 1 shows the added channel is gone, so what follows can only come
                   ' from the file.
                   Assert.Equal(1, CHAn)
                   Assert.True(CodeplugOpen(Path))
                   .CB信道编号.SelectedIndex = 1
                   Assert.Equal("AChannel 2", .TT信道别名.Text)
                   Assert.Equal("71.9", .CB亚音解码.Text)
                   Assert.Equal("71.9", .CB亚音编码.Text)
                   Assert.Equal("Scan 1", .DGV(8, 1).Value)
                   Assert.True(.CK只接收.Checked)
                   ' Deleting the selected second channel leaves one row and moves the editors
                   ' back to AChannel 1.
                   .BNdel.PerformClick()
                   Assert.Equal(1, CHAn)
                   Assert.Equal(1, .DGV.Rows.Count)
                   Assert.Equal("AChannel 1", .TT信道别名.Text)
               End With
               CodeplugNew()
           End Sub)
    End Sub

    '本页收发同频: 选发射或接收频率, 两列与两个微调同为所选频率; 频率表外的频率不取
    <Fact>
    Public Sub FrequencyChosenIsBothAndOutsideTableRefused()
        UI(Sub()
               CodeplugNew()
               Begin().PageOpen(A(), 18)
               With A()
                   .BNadd.PerformClick()
                   .CB信道编号.SelectedIndex = 0
                   ' Transmit index 6 is 446.08125, and the reload expects that value at record
                   ' offsets 36 and 40 and in grid columns 2 and 3.
                   .CB发射频率.SelectedIndex = 6
                   .CB信道编号.SelectedIndex = 1
                   ' Table entries step by 0.0125 MHz from 446.00625, so 446.05625 is index 4;
                   ' 520.5 is not in the table and is refused, leaving both updowns at 446.05625.
                   .UP接收频率.Value = 446.05625D
                   .UP接收频率.Value = 520.5D
                   Assert.Equal({446.05625D, 446.05625D, 4}, { .UP接收频率.Value, .UP发射频率.Value, .CB接收频率.SelectedIndex})
                   Dim F As String = System.IO.Path.GetTempFileName()
                   Assert.True(CodeplugSave(F)) : CodeplugNew() : Assert.True(CodeplugOpen(F))
                   Assert.Equal({446.08125, 446.08125, 446.05625, 446.05625}, {CHFreqMHz(CHAI(0), 36), CHFreqMHz(CHAI(0), 40), CHFreqMHz(CHAI(1), 36), CHFreqMHz(CHAI(1), 40)})
                   Assert.Equal({446.08125, 446.08125, 446.05625, 446.05625}, { .DGV(2, 0).Value, .DGV(3, 0).Value, .DGV(2, 1).Value, .DGV(3, 1).Value})
               End With
               CodeplugNew()
           End Sub)
    End Sub

    '表格内的编辑控件: 单击单元格打开, 选定后回存并隐藏
    <Fact>
    Public Sub GridEditorsStoreAndHide()
        UI(Sub()
               CodeplugNew()
               Begin().PageOpen(A(), 18)
               With A()
                   Dim Click = Sub(C As Integer) GetType(DataGridView).GetMethod("OnCellClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(.DGV, {New DataGridViewCellEventArgs(C, 0)})
                   Click(7)
                   Assert.True(.LTTxtone.Visible)
                   .LTTxtone.SelectedIndex = 0
                   ' Choosing the first entry stores 255 at offset 60 of the record and shows
                   ' LangNone in column 7.
                   Assert.Equal(255, CH(CHAI(0), 60)) : Assert.Equal(LangNone, .DGV(7, 0).Value)
                   Click(8)
                   .LTScan.SelectedIndex = 0
                   Assert.Equal(0, CH(CHAI(0), 54))
                   Click(2)
                   .UPDrxfreq.Value = 446.19375D
                   ' The updown opened by clicking column 2 writes both the record at offset 36
                   ' and the grid cell.
                   Assert.Equal(446.19375, CHFreqMHz(CHAI(0), 36)) : Assert.Equal(446.19375, .DGV(2, 0).Value)
                   Assert.False(.LTTxtone.Visible Or .LTScan.Visible)
               End With
               CodeplugNew()
           End Sub)
    End Sub
End Class
