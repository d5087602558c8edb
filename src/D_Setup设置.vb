''' <summary>
''' Copies codeplug bytes into the controls of the settings pages. AF2setup reads the general bytes
''' of WW02, WW0A and WW05, AF3setup the key functions and the one-touch table in WWKL, AF4setup the
''' tone bytes of WW0A, and AFAsetup the DMR bytes of WW03. AF4提示音 and AFA解码位 pair each check box
''' with the byte or bit it shows, so the loaders can loop over them instead of naming every
''' control. KL移除 keeps the table's contact and message numbers pointing at the right entries after
''' a deletion. The setup routines set Forminit before filling the controls, and AF2setup, AF4setup
''' and AFAsetup clear it again at the end.
''' </summary>
Module D_Setup设置
    ''' <summary>
    ''' 常规设置: WW02 (D2/P2), 倒放 WW0A (PA), 单独工作 WW05 (D5)
    ''' </summary>
    Public Sub AF2setup()
        Forminit = True
        With AF2A
            .UP最大音量.Value = WW02(D2最大音量)
            .UP最小音量.Value = WW02(D2最小音量)
            .UP静噪电平级别.Value = WW02(D2SqlLevel)
            .CB扫描方式.SelectedIndex = WW02(D2ScanMode)
            .CKvox.Checked = WW02(D2Vox) > 0
            ' One VOX byte serves as both switch and level, and 0 means off. The level shown never
            ' drops below 1, so a byte of 0 gives an unchecked box with level 1, and a byte of 3
            ' gives a checked box with level 3.
            .UPvoxLevel.Value = Math.Max(1, WW02(D2Vox))
            .UPvoxLevel.Enabled = .CKvox.Checked
            .CK发送结束提示音.Checked = VBL(WW02(D2发送结束提示音))
            ' 信道模式的文字只为 ModelTtype 7 写入 (AF2_Lang)
            .UGCHmode.Visible = ModelTtype = 7 : .LB信道模式.Visible = ModelTtype = 7 : .CB信道模式.Visible = ModelTtype = 7
            .CB信道模式.SelectedIndex = WW02(D2MachineMode)
            .CB灵敏度.SelectedIndex = WW02(D2高灵敏度)
            .CKHighsensitivity.Checked = VBL(WW02(D2高灵敏度))
            .CB省电模式.SelectedIndex = WW02(D2省电模式)
            .CB语音播报.SelectedIndex = WW02(D2语音播报)
            .CB内置麦克风增益.SelectedIndex = WW02(P内置麦克风增益)
            .CBMIC自动增益.SelectedIndex = WW02(PMIC自动增益)
            .CB模拟麦克风增益.Items.Clear()
            ' The analog gain list is refilled from the built-in gain list, so both offer the same
            ' choices before its index is set.
            For Each S As Object In .CB内置麦克风增益.Items : .CB模拟麦克风增益.Items.Add(S) : Next
            .CB模拟麦克风增益.SelectedIndex = WW02(P模拟麦克风增益)
            ' Only bit 0 of the enable byte is tested, so a value of 3 still reads as enabled.
            .CK读写频密码.Checked = (WW02(P2PwdEn) And 1) = 1
            ' The password field covers 8 bytes and ends early at the first byte that is not
            ' printable ASCII.
            .TT读写频密码.Text = Data_Chr(WW02, P2RWPwd, P2RWPwd + 7)
            .TT确认密码.Text = .TT读写频密码.Text
            .CK倒放.Checked = VBL(WW0A(PA倒放))
            .UP倒放预警时间.Value = WW0A(PA倒放预警报警时间)
            .UP倒放延时.Value = WW0A(PA倒放延时)
            .UP倒放启动角度.Value = WW0A(PA倒放启动角度)
            .CK单独工作.Checked = (WW05(D5独立工作设置) And 1) = 1
            ' Bit 0 of the stand-alone byte switches the feature and bit 1 switches its warning
            ' tone. A value of 3 checks both boxes, and 2 checks only the tone box.
            .CK单独工作预警提示音.Checked = (WW05(D5独立工作设置) And 2) = 2
            .UP单独工作响应时间.Value = WW05(D5独立工作响应时间)
            .UP单独工作预警时间.Value = WW05(D5独立工作预警时间)
        End With
        Forminit = False
    End Sub
    ''' <summary>
    ''' 按键: 长按时间, 六个按键功能 (表中功能码的位置即列表序号), 一键通表 WWKL 16 + 行 x 4: 模式, 呼叫 (联系人序号, 0 无), 呼叫类型, 短信序号
    ''' </summary>
    Public Sub AF3setup()
        Forminit = True
        With AF3
            .UP长按时间.Value = WW02(P2长按时间)
            ' The SC arrays list function codes in combo order, so a code's position is its list
            ' index. A code that is not in the array gives -1, which leaves the combo with no
            ' selection.
            .CBTKS.SelectedIndex = Array.IndexOf(SC.BTKS, WW02(JP2TKS))
            .CBTKL.SelectedIndex = Array.IndexOf(SC.BTKL, WW02(JP2TKL))
            .CB短按SK1.SelectedIndex = Array.IndexOf(SC.BSK1S, WW02(JP2SK1S))
            .CB长按SK1.SelectedIndex = Array.IndexOf(SC.BSK1L, WW02(JP2SK1L))
            .CB短按SK2.SelectedIndex = Array.IndexOf(SC.BSK2S, WW02(JP2SK2S))
            .CB长按SK2.SelectedIndex = Array.IndexOf(SC.BSK2L, WW02(JP2SK2L))
            If .DGV.Rows.Count <> 6 Then .DGV.Rows.Clear() : .DGV.Rows.Add(6)
            For D As Integer = 0 To 5
                ' Rows are 4 bytes each from offset 16, so row 0 spans 16..19 and row 5 spans
                ' 36..39.
                P = 16 + D * 4
                .DGV.Rows(D).Cells(0).Value = D + 1
                ' The contact number at P+1 counts from 1 and 0 means none. A value of 3 shows
                ' E4Namebuf(E4P(2)).
                .DGV.Rows(D).Cells(2).Value = If(WWKL(P + 1) = 0, LangNone, E4Namebuf(E4P(WWKL(P + 1) - 1)))
                .DGV.Rows(D).Cells(3).Value = ""
                ' The message number at P+3 follows the same rule through EMLP and EMLNamebuf.
                .DGV.Rows(D).Cells(4).Value = If(WWKL(P + 3) = 0, LangNone, EMLNamebuf(EMLP(WWKL(P + 3) - 1)))
            Next
            .LT模式.Visible = False : .LT呼叫类型.Visible = False : .LT呼叫类型1.Visible = False
        End With
        Lang_AF3按键()
    End Sub
    ''' <summary>
    ''' 一键通表删除联系人 (O = 1) 或短信 (O = 3) 后: 指向被删者的键改为无 (0), 指向其后的减一
    ''' </summary>
    Public Sub KL移除(O As Integer, DelSN As Integer)
        ' Starting at 16+O with step 4 visits the same field in all six rows, ending at offset
        ' 36+O. If DelSN is 2, a field holding 2 becomes 0, a field holding 5 becomes 4, and a
        ' field holding 1 stays 1.
        For P As Integer = 16 + O To 39 Step 4
            If WWKL(P) = DelSN Then WWKL(P) = 0 Else If WWKL(P) > DelSN Then WWKL(P) -= 1
        Next
    End Sub
    ''' <summary>
    ''' 提示音: WW0A 的 PA 字节 (0/1), 固定提示音音量等级, 通话允许提示音 (WW0A 17)
    ''' </summary>
    Public Sub AF4setup()
        Forminit = True
        With AF4
            For Each K As KeyValuePair(Of CheckBox, Integer) In AF4提示音
                K.Key.Checked = VBL(WW0A(K.Value))
            Next
            ' The master box is checked only when every tone byte in the table is 0.
            .CK关闭所有提示音.Checked = AF4提示音.All(Function(K) WW0A(K.Value) = 0)
            .UP固定提示音音量等级.Value = WW0A(PA固定提示音音量等级)
            .CB通话允许提示音.SelectedIndex = WW0A(PA通话允许提示音)
            .CK低电告警音.Enabled = False : .CK信道空闲指示提示音.Enabled = False
        End With
        Forminit = False
    End Sub
    Public Const PA通话允许提示音 As Integer = 17
    ''' <summary>
    ''' AF4 的单音复选框与其 PA 字节
    ''' </summary>
    Public Function AF4提示音() As Dictionary(Of CheckBox, Integer)
        With AF4
            ' A new dictionary is built on every call, so it always refers to the current AF4
            ' controls.
            Return New Dictionary(Of CheckBox, Integer) From {{ .CK遥毙, PA遥毙}, { .CK激活, PA激活}, { .CK错误操作警告, PA错误操作警告},
                { .CK遇忙禁发, PA遇忙禁发}, { .CK通话超时, PA通话超时}, { .CK通话超时预提醒, PA通话超时预提醒}, { .CK呼出, PA呼出}, { .CK单呼, PA单呼},
                { .CK组呼, PA组呼}, { .CK全呼, PA全呼}, { .CK低电提醒, PA低电提醒}, { .CK空信道, PA空信道}, { .CK扫描列表为空, PA扫描列表为空},
                { .CK联系人列表为空, PA联系人列表为空}, { .CK报警停留, PA报警停留}, { .CK开机, PA开机}, { .CK报警提示音, PA报警提示音},
                { .CK呼叫提示, PA呼叫提示}, { .CK优先信道提示音, PA优先信道提示音}, { .CK发送失败提示音, PA发送失败提示音}}
        End With
    End Function
    ''' <summary>
    ''' DMR 基本设置: WW03 (P3)
    ''' </summary>
    Public Sub AFAsetup()
        Forminit = True
        With AFA
            ' WWtoID reads the ID as 4 BCD bytes, with the low byte first.
            .UP本机ID数字.Value = WWtoID(WW03, P3本机ID数字)
            .UP遥死解码源ID.Value = WWtoID(WW03, P3遥毙解码源ID)
            .UP头帧.Value = WW03(P3头帧)
            .UP组呼保持时间.Value = WW03(P3组呼保持时间)
            .UP个呼保持时间.Value = WW03(P3个呼保持时间)
            .UP远程监听持续时间.Value = WW03(P3远程监听持续时间)
            .UP优先信道保持时间.Value = WW03(P3优先信道保持时间)
            For Each K As KeyValuePair(Of CheckBox, Integer) In AFA解码位
                ' Values 0..7 select a bit of P3DecodeCfg. Values from 8 select bit (value Mod 8)
                ' of P3DecodeCfg2, so 8 is bit 0 of the second byte.
                K.Key.Checked = (WW03(IIf(K.Value < 8, P3DecodeCfg, P3DecodeCfg2)) And (1 << (K.Value Mod 8))) <> 0
            Next
        End With
        Forminit = False
    End Sub
    ''' <summary>
    ''' AFA 的解码复选框与其位: 0..7 为 P3DecodeCfg 的位, 8.. 为 P3DecodeCfg2 的位
    ''' </summary>
    Public Function AFA解码位() As Dictionary(Of CheckBox, Integer)
        With AFA
            ' The remote-kill box uses 8, which places it in the second configuration byte.
            Return New Dictionary(Of CheckBox, Integer) From {{ .CK呼叫提示解码, 0}, { .CK远程监听解码, 1}, { .CK对讲机检查解码, 2}, { .CK遥晕激活解码, 3}, { .CK遥毙解码, 8}}
        End With
    End Function
End Module
