''' <summary>
''' Writes the current language's strings into the captions, column headers, list entries and grid
''' cells of the program's forms, one routine per form. Most texts come from LangStr, which looks up
''' a numeric string index under the global LangCode, so a form is relabelled by calling its routine
''' again after LangCode changes. A few captions are hard-coded per language or stay fixed. AF_Lang
''' also fills shared values such as LangNone and CHname(0), which later routines write into lists
''' and grid cells. Some routines rebuild grid cells from stored channel, key and contact data (CH,
''' WWKL, E4TY) rather than only captions. Those routines raise the shared Forminit flag around
''' their list and cell writes, and AF数字信道_Lang does nothing while that flag is set.
''' </summary>
Module D_Lang
    ''' <summary>
    ''' Passes the global LangCode and the index p to LS, so the language used is whatever LangCode
    ''' holds at call time. Where a fixed language is needed, such as the none-text checks in
    ''' AFE1_Lang, LS is called directly with an explicit code instead.
    ''' </summary>
    Public Function LangStr(p As Integer) As String
        Return LS(LangCode, p)
    End Function
    Public Sub AF_Lang()
        With AF
            ' LangNone is shared state: AF数字信道_Lang, AFCHA_Lang and DGVnoneCheck write it into
            ' lists and grid cells. Those places show the new language's none text only after this
            ' line has run for that language.
            LangNone = LangStr(600)
            Lang当前信道 = LangStr(361)
            ' Slot 0 of CHname carries the current-channel text, string 361. AFE1_Lang puts the
            ' same string in the first DGVM row and in the first 回复信道 entry.
            CHname(0) = Lang当前信道
            ' The Model menu caption is fixed English and does not follow LangCode.
            .ModelMenuitem.Text = "Model"
            .FileMenu.Text = LangStr(1)
            .Setting.Text = LangStr(5)
            .MenuProg.Text = LangStr(4)
            .ToolMenu.Text = LangStr(9)
            .HelpMenu.Text = LangStr(6)
            .HELPToolStripMenuItem.Text = LangStr(7)
            .MenuItemAbout.Text = LangStr(6) & ".."

            ' 文件菜单: 新建/打开/保存
            .NewToolStripMenuItem.Text = LangStr(92)
            .OpenToolStripMenuItem.Text = LangStr(93)
            .SaveToolStripMenuItem.Text = LangStr(94)

            '设置菜单: 串口, 语言
            .ToolStripCOM.Text = LangStr(99)
            ' Strings 96 and 97 are reused as entries 2 and 1 of the voice-prompt combo in
            ' AF2_Lang, so the language menu and that combo show the same words.
            .LChinese.Text = LangStr(96)
            .LEnglish.Text = LangStr(97)
            .L韩文.Text = LangStr(98)

            Dim LangOk As String = LangStr(46)
            'Prog Menu 编程菜单
            .ISPMenu.Text = LangStr(133)
            .ClockMenu.Text = LangStr(430)
            .R读频.Text = LangStr(141)
            .W写频.Text = LangStr(142)
            AFcom.Text = LangStr(99)

            .CloseOTHERMenuItem.Text = LangStr(46)

            .CloseToolStripMenuItem.Text = LangStr(432)
            '工作条 主菜单
            .NewToolStrip.Text = LangStr(92)
            .OpenToolStripButton.Text = LangStr(93)
            .SaveToolStripButton.Text = LangStr(94)
            .ToolStrip读频.Text = LangStr(141)
            .ToolStrip写频.Text = LangStr(142)
        End With


        '各窗体语言
        AFISP.Text = LangStr(133)

        ' Tree nodes are addressed by fixed position, so adding, removing or reordering nodes
        ' shifts every caption below. Each node indexed here must exist or the assignment throws.
        With AF.TreeView1
            ' For ModelType 1 the root node keeps its existing text; every other type shows
            ' Modelname.
            If ModelType <> 1 Then
                .Nodes(0).Text = Modelname
            End If
            .Nodes(0).Nodes(0).Text = LangStr(11)
            .Nodes(0).Nodes(1).Text = LangStr(12)
            .Nodes(0).Nodes(1).Nodes(0).Text = LangStr(28)
            .Nodes(0).Nodes(1).Nodes(1).Text = LangStr(12)
            .Nodes(0).Nodes(1).Nodes(2).Text = LangStr(32)
            .Nodes(0).Nodes(2).Text = LangStr(13)
            .Nodes(0).Nodes(3).Text = LangStr(16)
            .Nodes(0).Nodes(4).Text = LangStr(14)
            .Nodes(0).Nodes(4).Nodes(0).Text = LangStr(18)
            .Nodes(0).Nodes(4).Nodes(1).Text = LangStr(17)
            .Nodes(0).Nodes(5).Text = LangStr(15)
            .Nodes(0).Nodes(5).Nodes(0).Text = LangStr(29)
            .Nodes(0).Nodes(5).Nodes(1).Text = LangStr(23)
            .Nodes(0).Nodes(5).Nodes(2).Text = LangStr(24)
            .Nodes(0).Nodes(5).Nodes(3).Text = LangStr(22)
            .Nodes(0).Nodes(5).Nodes(4).Text = LangStr(168)
            ' ModelType 9 leaves the sixth child of node 5 untouched. Every other type expects
            ' that node to exist and labels it with string 466.
            Select Case ModelType
                Case 9
                Case Else
                    .Nodes(0).Nodes(5).Nodes(5).Text = LangStr(466)
            End Select
        End With
        With AFAbout
            .Text = LangStr(6)
            ' The version label does not come from the string table: it is ProgVer and ProgDate
            ' joined by one space.
            .LB版本.Text = (ProgVer & " " & ProgDate)
        End With
    End Sub

    ''' <summary>
    ''' Label2 and LB硬件 both receive string 64.
    ''' </summary>
    Public Sub AF1_Lang()
        With AF1
            .GB1.Text = LangStr(11)
            .LB序列号.Text = LangStr(62)
            .LB机型名称.Text = LangStr(61)
            .LB频率范围.Text = LangStr(91)
            .LB固件.Text = LangStr(63)
            .Label2.Text = LangStr(64)
            .LB最后编程日期.Text = LangStr(65)
            .LBCPS软件版本.Text = LangStr(66)
            .LB对讲机类型.Text = LangStr(67)
            .LB数据文件名.Text = LangStr(49)
            .LB硬件.Text = LangStr(64)
        End With
    End Sub


    ''' <summary>
    ''' Relabels AF2A; several texts depend on LangCode or ModelTtype. Each combo is touched only
    ''' when it already holds enough entries.
    ''' </summary>
    Public Sub AF2_Lang()
        With AF2A
            '读写频
            .UG读写频密码.Text = LangStr(68)
            .CK读写频密码.Text = LangStr(68)
            .LB确认密码.Text = LangStr(69)
            '
            .UG倒放.Text = LangStr(72)
            .CK倒放.Text = LangStr(72)
            .LB倒放预警时间.Text = LangStr(74)
            .LB倒放延时.Text = LangStr(73)
            .LB倒放启动角度.Text = LangStr(75)
            '
            .UG单独工作.Text = LangStr(76)

            ' Only LangCode 0 and 1 are handled here; for any other code the checkbox keeps its
            ' previous text. Code 0 appends the Chinese word with no space, and code 1 appends a
            ' space and "Enable".
            If LangCode = 0 Then
                .CK单独工作.Text = LangStr(76) & "使能"
            End If
            If LangCode = 1 Then
                .CK单独工作.Text = LangStr(76) & " " & "Enable"
            End If


            .CK单独工作预警提示音.Text = LangStr(77)
            .LB单独工作响应时间.Text = LangStr(78)
            .LB单独工作预警时间.Text = LangStr(79)
            '
            .UG麦克风增益.Text = LangStr(80)
            .LB内置麦克风增益.Text = LangStr(81)
            .LB模拟麦克风增益.Text = LangStr(82)

            .LBMIC自动增益.Text = LangStr(499)
            ' If the combo has fewer than two items, the Try stops the writes silently. With
            ' exactly one item, item 0 is still relabelled.
            Try
                .CBMIC自动增益.Items.Item(0) = LangStr(157)
                .CBMIC自动增益.Items.Item(1) = LangStr(158)
            Catch ex As Exception
            End Try

            ' This combo and the ones below are relabelled only when they already hold at least as
            ' many entries as are written. Lists loaded with fewer items keep their old text
            ' instead of throwing.
            If .CB内置麦克风增益.Items.Count >= 3 Then
                .CB内置麦克风增益.Items.Item(0) = LangStr(83)
                .CB内置麦克风增益.Items.Item(1) = LangStr(84)
                .CB内置麦克风增益.Items.Item(2) = LangStr(85)
            End If
            '
            .UG声音.Text = LangStr(86)
            .LB静噪电平级别.Text = LangStr(87)
            .LB语音播报.Text = LangStr(88)
            ' Entry 0 shares string 157 with the first MIC auto-gain choice. Entries 1 and 2 reuse
            ' the English and Chinese language-menu names, 97 and 96.
            If .CB语音播报.Items.Count >= 3 Then
                .CB语音播报.Items.Item(0) = LangStr(157)
                .CB语音播报.Items.Item(1) = LangStr(97)
                .CB语音播报.Items.Item(2) = LangStr(96)
            End If
            .LB最大音量.Text = LangStr(89)
            .LB最小音量.Text = LangStr(90)
            '
            .UG电池省电.Text = LangStr(34)
            .LB省电模式.Text = LangStr(71)
            ' Two entries are required but only entry 0 is translated; the second keeps the text
            ' it was loaded with.
            If .CB省电模式.Items.Count >= 2 Then
                .CB省电模式.Items.Item(0) = LangStr(131)
            End If
            .LB省电比例.Text = LangStr(38)
            .lb延时时间.Text = LangStr(39)
            .LB更新密码请按Enter.Text = LangStr(522)
            '
            .UG灵敏度.Text = LangStr(490)
            .CKHighsensitivity.Text = LangStr(491)

            ' The channel-mode label and its three choices are relabelled only when ModelTtype is
            ' 7; for other types they keep their current text.
            If ModelTtype = 7 Then
                '短消息格式
                .LB信道模式.Text = LangStr(497)
                If .CB信道模式.Items.Count >= 3 Then
                    .CB信道模式.Items.Item(0) = LangStr(495)
                    .CB信道模式.Items.Item(1) = LangStr(494)
                    .CB信道模式.Items.Item(2) = LangStr(496)
                End If
            End If

            .LB灵敏度.Text = LangStr(490)
            If .CB灵敏度.Items.Count >= 2 Then
                .CB灵敏度.Items.Item(0) = LangStr(492)
                .CB灵敏度.Items.Item(1) = LangStr(493)
            End If
            .LB短消息格式.Text = LangStr(192)

            .UGCHmode.Text = LangStr(138)
            .UGbox1.Text = LangStr(138)
            .CKvox.Text = LangStr(138)
            .LBvoxLevel.Text = LangStr(139)
            ' The scan-mode label and combo are made visible on every call, whatever the model.
            .LB扫描方式.Visible = True
            .CB扫描方式.Visible = True

            .LB扫描方式.Text = LangStr(135)
            If .CB扫描方式.Items.Count >= 2 Then '时隙
                .CB扫描方式.Items.Item(0) = LangStr(137)
                .CB扫描方式.Items.Item(1) = LangStr(136)
            End If

            .CK发送结束提示音.Text = LangStr(298)
        End With
    End Sub
    Public Sub Lang_AF3按键()
        With AF3
            ' Each key combo is paired with its own byte array from SC. KeyLangSet turns every
            ' byte into a string index counted from 600.
            KeyLangSet(.CB短按SK1, SC.BSK1S)
            KeyLangSet(.CB长按SK1, SC.BSK1L)
            KeyLangSet(.CB短按SK2, SC.BSK2S)
            KeyLangSet(.CB长按SK2, SC.BSK2L)
            KeyLangSet(.CBTKL, SC.BTKL)
            KeyLangSet(.CBTKS, SC.BTKS)

            .UGBTK.Text = LangStr(156) '"发送键";
            .LB长按时间.Text = LangStr(150) '; "长按时间";
            .LBSK1.Text = LangStr(152) '; "侧键1";
            .LBSK2.Text = LangStr(153) '; "侧键2";


            .LB短按SK1.Text = LangStr(155) '; "短按";
            .LB短按SK2.Text = LangStr(155) '; "短按";
            .LB短按TK.Text = LangStr(155) '; "短按";

            .LB长按SK1.Text = LangStr(154) '; "长按";
            .LB长按SK2.Text = LangStr(154) '; "长按";
            .LB长按TK.Text = LangStr(154) '; "长按";

            .UGbox1.Text = LangStr(152) '; "侧键1";
            .UGbox2.Text = LangStr(153) '; "侧键2";

            ' This replaces the string 156 caption set above, so UGBTK ends up showing string 159.
            .UGBTK.Text = LangStr(159)

            .UGbox3.Text = LangStr(169)


            .Column序号.HeaderText = ""
            .Column模式.HeaderText = LangStr(161) '; "模式";
            .Column呼叫.HeaderText = LangStr(162) '; "呼叫";
            .Column呼叫类型.HeaderText = LangStr(163) '; "呼叫类型";
            .Column短信.HeaderText = LangStr(164) '; "短信";

            ' Forminit stays True from here until the final line of the routine, covering the list
            ' and grid rewrites below. While it is True, AF数字信道_Lang returns at once.
            Forminit = True
            If .LT模式.Items.Count = 2 Then
                .LT模式.Items.Item(0) = LangStr(246) '开关
                .LT模式.Items.Item(1) = LangStr(165) '; "呼叫";
            End If

            If .LT呼叫类型.Items.Count = 2 Then
                .LT呼叫类型.Items.Item(0) = LangStr(167) '; "单呼";
                .LT呼叫类型.Items.Item(1) = LangStr(168) '; "短信";
            End If
        End With
        Forminit = True
        With AF3.LT呼叫类型1
            ' The list is relabelled only when it holds exactly seven entries. Indices 2 to 6 map
            ' to strings 407 to 411, the same offset of 405 that the grid loop below applies.
            If .Items.Count = 7 Then '繁体中文有7种
                .Items.Item(0) = LangStr(167) '; "单呼";
                .Items.Item(1) = LangStr(168) '; "短信";
                .Items.Item(2) = LangStr(407) '; "组呼1";
                .Items.Item(3) = LangStr(408) '; "呼叫提示";
                .Items.Item(4) = LangStr(409)
                .Items.Item(5) = LangStr(410) '遥毙
                .Items.Item(6) = LangStr(411) '对讲机检查
            End If
        End With
        With AF3.DGV
            Dim Dcount As Integer = .Rows.Count
            ' The grid is refreshed only when it has exactly six rows, one per four-byte key
            ' record in WWKL.
            If Dcount = 6 Then

                For D = 0 To Dcount - 1
                    ' Key records start at offset 16 in WWKL and sit four bytes apart: row 0 reads
                    ' 16 and row 5 reads 36. Byte +0 is the mode and byte +2 the call type, so for
                    ' D = 2 the code reads WWKL(24) and WWKL(26).
                    P = 16 + D * 4
                    Dim Dmode As Integer = WWKL(P + 0)
                    Dim DT As String
                    '写按键行
                    If Dmode = 0 Then
                        DT = LangStr(246)
                        '开关 
                    Else
                        DT = LangStr(165)
                    End If

                    .Rows(D).Cells(1).Value = DT
                    ' Any mode other than 0 shows the call text in cell 1, but cell 3 is rewritten
                    ' only for mode 1. Mode 0 rows keep whatever call-type text they already had.
                    If Dmode = 1 Then
                        Dim TY1 As Object = WWKL(P + 2)
                        Select Case TY1
                            Case 0
                                DT = LangStr(167)
                            Case 1
                                DT = LangStr(168)
                            Case 2 To 6
                                ' Types 2 to 6 map to strings 407 to 411; for example, type 3
                                ' gives 405 + 3 = 408. Types above 6 or below 0 clear the cell.
                                DT = LangStr(405 + TY1)
                            Case Else
                                DT = ""
                        End Select
                        .Rows(D).Cells(3).Value = DT
                    End If
                Next
            End If
        End With
        Forminit = False
    End Sub
    ''' <summary>
    ''' Item j of the combo becomes LS(LangCode, 600 + D(j)); for example, D(4) = 12 gives string
    ''' 612. Any exception ends the loop silently, so earlier items stay relabelled and later ones
    ''' are unchanged.
    ''' </summary>
    Public Sub KeyLangSet(CBX As ComboBox, D() As Byte)
        Dim CBXmax As Integer = UBound(D)
        Try
            Dim Dcount As Integer = CBX.Items.Count
            For j As Integer = 0 To UBound(D)
                Dim DT As String
                If j = 19 Then
                    DT = ""
                End If

                If Dcount >= j Then
                    Dim k As Integer = D(j)
                    DT = LS(LangCode, 600 + k)
                    CBX.Items(j) = DT
                End If
            Next

        Catch ex As Exception

        End Try
    End Sub

    Public Sub AF4_Lang()
        With AF4
            ' AF4 group captions come first; the talk-permit combo is handled after the With
            ' block.
            .UGB提示音.Text = LangStr(32)
            .CK关闭所有提示音.Text = LangStr(100)
            .CK低电告警音.Text = LangStr(101)
            .CK信道空闲指示提示音.Text = LangStr(102)
            .LB通话允许提示音.Text = LangStr(103) '通话允许音
            '
            .UGB音量设置.Text = LangStr(108)
            .LB固定提示音音量等级.Text = LangStr(109)
            '
            .UGB单音.Text = LangStr(130)
            .CK遥毙.Text = LangStr(110)
            .CK激活.Text = LangStr(111)
            .CK错误操作警告.Text = LangStr(112)
            .CK遇忙禁发.Text = LangStr(113)
            .CK通话超时.Text = LangStr(114)
            .CK通话超时预提醒.Text = LangStr(115)
            .CK呼出.Text = LangStr(116)
            .CK单呼.Text = LangStr(117)
            .CK组呼.Text = LangStr(118)
            .CK全呼.Text = LangStr(119)
            .CK低电提醒.Text = LangStr(120)
            .CK空信道.Text = LangStr(121)
            .CK扫描列表为空.Text = LangStr(122)
            .CK联系人列表为空.Text = LangStr(123)
            .CK报警停留.Text = LangStr(124)
            .CK开机.Text = LangStr(125)
            .CK报警提示音.Text = LangStr(126)
            .CK呼叫提示.Text = LangStr(127)
            .CK优先信道提示音.Text = LangStr(128)
            .CK发送失败提示音.Text = LangStr(129)
        End With

        ' The four talk-permit tone choices are rewritten only when the combo holds at least four
        ' entries.
        If AF4.CB通话允许提示音.Items.Count >= 4 Then
            With AF4.CB通话允许提示音.Items
                .Item(0) = LangStr(104)
                .Item(1) = LangStr(105)
                .Item(2) = LangStr(106)
                .Item(3) = LangStr(107)
            End With
        End If
    End Sub

    Public Sub AF数字信道_Lang()

        '窗体初始化停止 数字->开关 引起 发射模块被重新载入
        If Forminit Then
            Exit Sub
        End If
        With AF6数字信道1
            '' 数字列表语言

            .Column0.HeaderText = LangStr(269)
            .ColumnAlias.HeaderText = LangStr(270)
            .ColumnRxFreq.HeaderText = LangStr(271)
            .ColumnTxFreq.HeaderText = LangStr(267)
            .ColumnPower.HeaderText = LangStr(272)
            .ColumnCC.HeaderText = LangStr(273)
            .ColumnSlot.HeaderText = LangStr(207)
            .ColumnTxContact.HeaderText = LangStr(230)
            .ColumnRxGroup.HeaderText = LangStr(275)
            .ColumnScan.HeaderText = LangStr(208)

            .BNAdd.Text = LangStr(307)
            .BNaddn.Text = LangStr(309)
            .BNdel.Text = LangStr(308)


            .LB信道编号.Text = LangStr(201)
            .LB信道别名.Text = LangStr(202)
            .LB色码.Text = LangStr(203)
            .CK只接收.Text = LangStr(205)

            ' Unlike AF2_Lang, code 1 here uses string 206 alone with no suffix; codes other than
            ' 0 and 1 leave the checkbox unchanged.
            If LangCode = 0 Then
                .CK脱网.Text = LangStr(206) & "使能"
            End If
            If LangCode = 1 Then
                .CK脱网.Text = LangStr(206)
            End If


            .LB时隙.Text = LangStr(259)
            .CK直通双时隙.Text = LangStr(204)
            .LB定时前导首选项.Text = LangStr(291)
            ' This combo requires exactly three entries, not at least three.
            If .CB定时前导首选项.Items.Count = 3 Then
                .CB定时前导首选项.Items.Item(0) = LangStr(248)
                .CB定时前导首选项.Items.Item(1) = LangStr(249)
                .CB定时前导首选项.Items.Item(2) = LangStr(250)
            End If


            .LB扫描列表.Text = LangStr(208)
            .CK自动开始扫描.Text = LangStr(209)
            .CK单独工作.Text = LangStr(211)

            .GB接收.Text = LangStr(215)
            .LB接收频率.Text = LangStr(216)
            .LB接收组列表.Text = LangStr(217)

            .CK紧急呼叫指示.Text = LangStr(218)
            .CK紧急警报指示.Text = LangStr(219)
            .CK紧急警报回复.Text = LangStr(220)

            .UG加密.Text = LangStr(221)
            .CK加密.Text = LangStr(222)
            .LB基本加密密钥.Text = LangStr(223)
            .CK随机密钥加密.Text = LangStr(282)
            .CK多密钥解密.Text = LangStr(283)

            .GB发射.Text = LangStr(227)
            .LB发射频率.Text = LangStr(228)
            .LB发射联系人.Text = LangStr(230)
            .LB发射允许条件.Text = LangStr(229)

            .LB功率级别.Text = LangStr(231)
            .LB紧急报警系统.Text = LangStr(232)

            .LB呼入接收过程发射时限.Text = LangStr(238)
            .CK个呼确认.Text = LangStr(240)

            .CB超时禁发时间.Items.Item(0) = LangStr(241)
            .LB超时禁发时间.Text = LangStr(234)
            .LB预告警时间.Text = LangStr(235)
            .LB再按键时间.Text = LangStr(236)

            ' The three transmit-permit choices use strings 241 to 243, the same set the
            ' mixed-channel and analog forms use.
            If .CB发射允许条件.Items.Count >= 3 Then
                .CB发射允许条件.Items.Item(0) = LangStr(241)
                .CB发射允许条件.Items.Item(1) = LangStr(242)
                .CB发射允许条件.Items.Item(2) = LangStr(243)
            End If

            ' Only entry 0 of the power combo and the LTpower list is translated, with string 245.
            If .CB功率级别.Items.Count >= 1 Then
                .CB功率级别.Items.Item(0) = LangStr(245)
            End If
            If .LTpower.Items.Count >= 1 Then
                .LTpower.Items.Item(0) = LangStr(245)
            End If

            If .CB呼入时发射时限.Items.Count >= 2 Then
                .CB呼入时发射时限.Items.Item(0) = LangStr(241)
                .CB呼入时发射时限.Items.Item(1) = LangStr(247)
            End If

            .CK频率同步.Text = LangStr(284)

            .LB偏移.Text = LangStr(286)
            .BNcopyR.Text = LangStr(287)
            .BNcopyT.Text = LangStr(288)
        End With

        功率表(0) = LangStr(244)
        功率表(1) = LangStr(245)

        时隙表(0) = "Slot1"
        时隙表(1) = "Slot2"

        ' The slot table above is fixed English in every language. 功率表 holds strings 244 and 245
        ' at indices 0 and 1.
        AF6数字信道1.LB紧急报警系统.Text = LangStr(232)
        ' Entry 0 of the alarm-system combo is the none choice, string 1900, the same value LTnone
        ' and OBnone write.
        AF6数字信道1.CB紧急报警系统.Items(0) = LangStr(1900)

        AF6数字信道1.UG加密.Text = LangStr(221)
        AF6数字信道1.CK加密.Text = LangStr(222)


        AF6数字信道1.CK短消息确认.Text = LangStr(191)
        AF6数字信道1.LB短消息格式.Text = LangStr(192)

        ' One Try covers all seven calls, so an exception in one skips the rest.
        Try
            LTnone(AF6数字信道1.LTTxContact)
            LTnone(AF6数字信道1.LTRxGroup)

            OBnone(AF6数字信道1.CB扫描列表)
            OBnone(AF6数字信道1.CB发射联系人)
            OBnone(AF6数字信道1.CB接收组列表)

            OBnone(AF6数字信道1.CB紧急报警系统)
            OBnone(AF6数字信道1.CB加密密钥)

        Catch ex As Exception

        End Try
        ' The Global Setting caption is hard-coded per language; codes other than 0 and 1 leave it
        ' unchanged.
        Select Case LangCode
            Case 0
                AF6数字信道1.GBGS.Text = "全局设置"
            Case 1
                AF6数字信道1.GBGS.Text = "Global Setting"
        End Select

        '数字告警编辑框

        Dim Dcount As Integer = AF6数字信道1.DGV1.Rows.Count
        If Dcount > 0 Then  '最后一行为空
            ' Forminit is held True only while the grid cells below are rewritten.
            Forminit = True
            For D = 0 To Dcount - 1
                ' CHDI maps the grid row to the channel index used in CH.
                Dim CHI As Integer = CHDI(D)
                ' Every row's power cell is set to string 245, whatever power the channel stores.
                AF6数字信道1.DGV1(DLTpower, D).Value = LangStr(245)

                ' LBcall is rewritten on every row. After the loop it is empty if the last row's
                ' contact is 0, and otherwise it shows string 117 + LBcallTY, for example 118 when
                ' LBcallTY is 1.
                Dim k As Integer = CH(CHI, 48) '发射联系人
                If k = 0 Then
                    AF6数字信道1.LBcall.Text = ""
                    ' Channels whose transmit contact (byte 48) is 0, and those whose receive group
                    ' (DDint at 50) is 0, show the none text in columns 7 and 8. Other cells are left as they are.
                    AF6数字信道1.DGV1(D发射联系人, D).Value = LangNone
                Else
                    AF6数字信道1.LBcall.Text = LangStr(117 + LBcallTY)
                End If
                ' The receive group is read through DDint at offset 50 of the same channel record.
                k = DDint(CH, CHI, 50)  '接收组
                If k = 0 Then
                    AF6数字信道1.DGV1(D接收组, D).Value = LangNone
                End If
            Next
            Forminit = False
        End If
    End Sub

    Public Sub AFCHMA_Lang()
    End Sub
    ''' <summary>
    ''' Only captions and fixed choices are relabelled here; no grid cells or none entries are
    ''' touched.
    ''' </summary>
    Public Sub AFCHMD_Lang()
        '数字->混合 扫描语言 没有无 不需要
        With AF6混合数字
            .LB信道编号.Text = LangStr(201)
            .LB信道别名.Text = LangStr(202)
            .LB色码.Text = LangStr(203)
            .CK只接收.Text = LangStr(205)
            .CK脱网.Text = LangStr(206)
            .LB扫描列表.Text = LangStr(208)
            .CK自动开始扫描.Text = LangStr(209)
            .CK单独工作.Text = LangStr(211)
            .LB接收频率.Text = LangStr(216)
            .LB发射频率.Text = LangStr(228)
            .GB发射.Text = LangStr(227)
            .GB接收.Text = LangStr(215)
            .LB数字发射允许条件.Text = LangStr(229)
            .LB模拟发射允许条件.Text = LangStr(229)
            .LB发射联系人.Text = LangStr(230)
            .LB接收组列表.Text = LangStr(217)
            .CK个呼确认.Text = LangStr(240)
            .CK加密.Text = LangStr(222)
            .LB基本加密密钥.Text = LangStr(223)
            .LB功率级别.Text = LangStr(231)
            .LB紧急报警系统.Text = LangStr(232)
            .LB超时禁发时间.Text = LangStr(234)
            .LB预告警时间.Text = LangStr(235)
            .LB再按键时间.Text = LangStr(236)
            .LB复位时间.Text = LangStr(237)
            .LB亚音解码.Text = LangStr(263)
            .LB亚音编码.Text = LangStr(264)

            .LB偏移.Text = LangStr(286)
            .LB信道间隔.Text = LangStr(253)
            ' Both power choices are translated here, 244 and 245, when the combo has at least two
            ' entries.
            If .CB功率级别.Items.Count >= 2 Then
                .CB功率级别.Items.Item(0) = LangStr(244)
                .CB功率级别.Items.Item(1) = LangStr(245)
            End If
        End With
        ' The digital and analog transmit-permit combos get the same three strings, 241 to 243,
        ' each only when it has at least three entries.
        With AF6混合数字.CB数字发射允许条件.Items
            If .Count >= 3 Then
                .Item(0) = LangStr(241)
                .Item(1) = LangStr(242)
                .Item(2) = LangStr(243)
            End If
        End With
        With AF6混合数字.CB模拟发射允许条件.Items
            If .Count >= 3 Then
                .Item(0) = LangStr(241)
                .Item(1) = LangStr(242)
                .Item(2) = LangStr(243)
            End If
        End With
    End Sub
    Public Sub AFCHA_Lang()
        With AFCA
            .Label2.Text = LangStr(149)
            .ColumnNo.HeaderText = LangStr(269)
            .ColumnAlias.HeaderText = LangStr(270)
            .ColumnRxFreq.HeaderText = LangStr(271)
            .ColumnTxFreq.HeaderText = LangStr(267)
            .ColumnPower.HeaderText = LangStr(272)
            .ColumnRxOnly.HeaderText = LangStr(205)
            .ColumnScan.HeaderText = LangStr(208)

            .LB信道编号.Text = LangStr(201)
            .LB信道别名.Text = LangStr(202)
            .LB信道间隔.Text = LangStr(253)
            .GroupBox1.Text = LangStr(297)
            .LB扫描漫游列表.Text = LangStr(208)
            ' Entry 0 of the scan list is the none choice, string 1900.
            .CB扫描列表A.Items.Item(0) = LangStr(1900)
            .CK自动开始扫描.Text = LangStr(209)
            .LB亚音频尾音消除.Text = LangStr(265)
            .CK尾音消除.Text = LangStr(266)
            .CK只接收.Text = LangStr(205)

            ' The receive-only choices use strings 514 and 513, the same pair as the BNno and
            ' BNyes captions in Lang_AFmsg. The grid loop below writes the same strings into each
            ' row.
            If .LTrxonly.Items.Count >= 2 Then
                .LTrxonly.Items.Item(0) = LangStr(514)
                .LTrxonly.Items.Item(1) = LangStr(513)
            End If
            .CK频率同步.Text = LangStr(284)
            .Ck亚音同步.Text = LangStr(285)
            .LB偏移.Text = LangStr(286)
            .BNcopyR.Text = LangStr(287)
            .BNcopyT.Text = LangStr(288)

            ' Code 0 appends the Chinese enable word; code 1 uses string 206 unchanged.
            If LangCode = 0 Then
                .CK脱网.Text = LangStr(206) & "使能"
            End If
            If LangCode = 1 Then
                .CK脱网.Text = LangStr(206) & ""
            End If
            .CK耳语.Text = LangStr(212)

            .LB接收频率.Text = LangStr(216)
            .LB发射频率.Text = LangStr(230)

            .LB亚音解码.Text = LangStr(263)
            .LB亚音编码.Text = LangStr(264)
            .LB接收静噪模式.Text = LangStr(262)
            ' The squelch-mode combo is relabelled only when it holds at least two entries.
            If .CB接收静噪模式.Items.Count >= 2 Then
                .CB接收静噪模式.Items.Item(0) = LangStr(277)
                .CB接收静噪模式.Items.Item(1) = LangStr(278)
            End If

            .LB发射频率.Text = LangStr(228)
            .LB发射允许条件.Text = LangStr(229)
            Try
                If .CB发射允许条件.Items.Count >= 2 Then
                    .CB发射允许条件.Items.Item(0) = LangStr(241)
                    .CB发射允许条件.Items.Item(1) = LangStr(242)
                    .CB发射允许条件.Items.Item(2) = LangStr(281)
                End If
            Catch ex As Exception
            End Try
            .LB功率级别.Text = LangStr(231)

            If .CB功率级别A.Items.Count >= 1 Then
                .CB功率级别A.Items.Item(0) = LangStr(245)
            End If
            If .LTpower.Items.Count >= 1 Then
                .LTpower.Items.Item(0) = LangStr(245)
            End If
            .LB紧急报警系统.Text = LangStr(232)
            .CB紧急报警系统.Items.Item(0) = LangStr(1900)

            .CB超时禁发时间.Items.Item(0) = LangStr(241)
            .LB超时禁发时间.Text = LangStr(234)
            .LB预告警时间.Text = LangStr(235)
            .LB再按键时间.Text = LangStr(236)
            .LB复位时间.Text = LangStr(237)


            .GB1.Text = LangStr(215)
            .GB2.Text = LangStr(227)

            .BNadd.Text = LangStr(307)
            .BNdel.Text = LangStr(308)

            ' Forminit is lowered after the Try, so it returns to False even when a list write
            ' throws. A throw does skip the remaining none entries.
            Try
                Forminit = True
                .LTScan.Items.Item(0) = LangNone
                .CB亚音解码.Items.Item(0) = LangNone
                .CB亚音编码.Items.Item(0) = LangNone
                .LTRxtone.Items.Item(0) = LangNone
                .LTTxtone.Items.Item(0) = LangNone
            Catch ex As Exception
            End Try
            Forminit = False

            Select Case LangCode
                Case 0
                    .GBGS.Text = "全局设置"
                Case 1
                    .GBGS.Text = "Global Setting"
            End Select
        End With
        ' DGV1 信道设置 数字告警 更新
        Dim Dcount As Integer = AFCA.DGV.Rows.Count
        If Dcount > 0 Then
            For D = 0 To Dcount - 1 '33 35 37
                ' CHAI maps the grid row to the channel index in CH.
                Dim CHI As Integer = CHAI(D)
                '低两位 = 功率级别
                Dim CHTY As Object = CH(CHI, 33) And 3

                AFCA.DGV(JA功率, D).Value = LangStr(245) '发射功率行 直接改语言文件不好

                ' Columns 6, 7 and 8 hold the none text when a channel has no setting.
                ' DGVnoneCheck swaps either language's none text for the current one and leaves
                ' real values alone.
                Try
                    '无亚音 缺位 
                    DGVnoneCheck(8, D)
                    DGVnoneCheck(6, D)
                    DGVnoneCheck(7, D) '接收组
                Catch ex As Exception
                End Try
                CHTY = CH(CHI, 33) '只收
                ' Bit 6 of byte 33 is the receive-only flag. For a byte of 69 (64 + 5), 69 And 64
                ' = 64 and 64 \ 64 = 1, so the row shows string 513; with the bit clear it shows
                ' 514.
                Dim k As Object = (CHTY And 64) \ 64
                Dim RxOnlyText As String = LangStr(514)
                If k = 1 Then
                    RxOnlyText = LangStr(513)
                End If
                AFCA.DGV(JArxonly, D).Value = RxOnlyText
            Next
        End If
    End Sub
    ''' <summary>
    ''' Compares cell (j, L) of the AFCA grid with the stored Chinese and English none texts and
    ''' replaces only an exact match with LangNone. Any error, such as an index outside the grid, is
    ''' swallowed and the cell is left as it was.
    ''' </summary>
    Public Sub DGVnoneCheck(j As Integer, L As Integer)
        With AFCA
            Try
                Dim DV = .DGV(j, L).Value
                If DV = LangNoneCN OrElse DV = LangNoneEN Then
                    .DGV(j, L).Value = LangNone
                End If
            Catch ex As Exception
            End Try
        End With
    End Sub
    Public Sub AFML_Lang()

        With AFML
            .BNAdd.Text = LangStr(307)
            .BNdel.Text = LangStr(308)
            .Column1.HeaderText = LangStr(168)
        End With
    End Sub
    Public Sub AFE0_Lang()
        With AFE0区域
            .BNAdd.Text = LangStr(307)
            .BNdel.Text = LangStr(308)

            .Column1.HeaderText = LangStr(368)
            .Column3.HeaderText = LangStr(351) '备用
            .ColumnU.HeaderText = LangStr(363) '用户名
            ' The insert and move tooltips use strings 369 and 370, shared with the scan form.
            .ToolTip1.SetToolTip(.BNIns, LangStr(369))
            .ToolTip1.SetToolTip(.BNMove, LangStr(370))
        End With
    End Sub
    Public Sub AFE1_Lang()
        With AFE1扫描
            .GB1.Text = LangStr(16)
            .BNAdd.Text = LangStr(307)
            .BNdel.Text = LangStr(308)

            .Column1.HeaderText = LangStr(368)
            .Column3.HeaderText = LangStr(351) '备用
            .ColumnU.HeaderText = LangStr(363) '用户名

            .GB优先信道.Text = LangStr(354) '"优先信道";
            .LBRevertChannel.Text = LangStr(357) ': "返回信道";

            .LBDesignatedChannel.Text = LangStr(358) ': "指定信道2";


            .LBHangTime.Text = LangStr(359)
            .LBPrioritySweepTimers.Text = LangStr(360)
            .CKTalkBack.Text = LangStr(364) '回讲

            .CKNuisanceDelete.Text = LangStr(365)
            .CKScanLED.Text = LangStr(366)
            .ToolTip1.SetToolTip(.BNIns, LangStr(369))
            .ToolTip1.SetToolTip(.BNMove, LangStr(370))
        End With
        With AFE1扫描
            ' The integer is appended as text, so the buttons read string 279 followed by 1 or 2.
            .BNPriority1.Text = LangStr(279) & 1
            .BNPriority2.Text = LangStr(279) & 2
            .LBPriority1.Text = LangStr(296) & 1
            .LBPriority2.Text = LangStr(296) & 2

            ' The priority-channel label is replaced only while it is empty or shows the none text
            ' of code 0 or 1, read with a fixed code through LS. A real channel name is left
            ' alone.
            Select Case .LBPCH1.Text
                Case LS(0, 600), LS(1, 600), ""
                    .LBPCH1.Text = LangStr(600) ' "无";
                Case Else

            End Select
            Select Case .LBPCH2.Text
                Case LS(0, 600), LS(1, 600), ""
                    .LBPCH2.Text = LangStr(600) ' "无";
                Case Else

            End Select
            ' The first DGVM row carries the current-channel text, matching CHname(0) set in
            ' AF_Lang.
            If .DGVM.Rows.Count > 0 Then
                .DGVM.Rows(0).Cells(1).Value = LangStr(361)
            End If

        End With

        '回复信道
        With AFE1扫描.CB回复信道.Items
            ' The three reply-channel choices are written only when the combo holds at least three
            ' entries.
            If .Count >= 3 Then
                .Item(0) = LangStr(361) '"当前信道"
                .Item(1) = LangStr(358) '"指定信道2"
                .Item(2) = LangStr(362) '"发射信道"
            End If
        End With

    End Sub
    Public Sub AFE4_Lang()

        呼叫类型(0) = LangStr(117) ' "单呼";
        呼叫类型(1) = LangStr(118) '; "组呼";
        呼叫类型(2) = LangStr(119) '; "全呼";

        ' 呼叫类型 above holds strings 117 to 119, so a call type of 0, 1 or 2 gives the same text
        ' through the table or through LangStr(117 + type).
        With AFE4联系人
            .BNAdd.Text = LangStr(307)
            .BNdel.Text = LangStr(308)
            .BN关闭.Text = LangStr(44)

            .ColumnName.HeaderText = LangStr(380) ' "名称";
            .ColumnID.HeaderText = LangStr(381) '; "ID";
            .ColumnTY.HeaderText = LangStr(382) '; "呼叫类型";
        End With

        ' Forminit is True while cell 3 of every contact row is rewritten, and it is lowered once
        ' the loop ends.
        Forminit = True
        ' AF4通讯录语言包更新  
        With AFE4联系人
            Dim Dcount As Integer = .DGV.Rows.Count
            If Dcount > 0 Then
                For D = 0 To Dcount - 1
                    ' E4P maps the grid row to a contact index and E4TY gives that contact's call
                    ' type; for example, type 2 gives 117 + 2 = 119, the same text as 呼叫类型(2).
                    .DGV.Rows(D).Cells(3).Value = LangStr(117 + E4TY(E4P(D)))
                Next
            End If
        End With
        Forminit = False
    End Sub
    Public Sub AFE5_Lang()
        With AFE5接收组
            .GB接收组列表.Text = LangStr(24)
            .BNAdd.Text = LangStr(307)
            .BNDel.Text = LangStr(308)

            .Column1.HeaderText = LangStr(368) '"名称(Alias)";
            .ColumnM.HeaderText = LangStr(351) '; "保留";
            .ColumnU.HeaderText = LangStr(294) '"用户名";
            .ColumnID.HeaderText = LangStr(381)
            .CK无成员删除列表.Text = LangStr(386)

        End With
    End Sub
    Public Sub AFE7_Lang()
        With AFE7加密
            .BNAdd.Text = LangStr(307)
            .BNDel.Text = LangStr(308)
            .BN关闭.Text = LangStr(44)

            .Column1.HeaderText = LangStr(390) '"加密类型";
            .Column2.HeaderText = LangStr(391) '"全名";
            .Column3.HeaderText = LangStr(392) '"密钥";
            .Column4.HeaderText = LangStr(393) '"速率";
            .Column5.HeaderText = LangStr(394) '"用户名";


            .CK语音加密.Text = LangStr(395)
        End With
    End Sub

    ''' <summary>
    ''' The decode checkboxes reuse strings 408 to 411, which AF3's call-type list shows as entries
    ''' 3 to 6.
    ''' </summary>
    Public Sub Lang_AFADMR基本设置()
        With AFA
            .LB本机ID数字.Text = LangStr(401)
            .LB组呼保持时间.Text = LangStr(402)
            .LB个呼保持时间.Text = LangStr(403)
            .LB优先信道保持时间.Text = LangStr(404)
            .LB远程监听持续时间.Text = LangStr(405)

            .LB遥死解码源ID.Text = LangStr(406)

            .CK遥晕激活解码.Text = LangStr(414)
            .CK呼叫提示解码.Text = LangStr(408)
            .CK远程监听解码.Text = LangStr(409)
            .CK遥毙解码.Text = LangStr(410)
            .CK对讲机检查解码.Text = LangStr(411)

            .UGB数字解码.Text = LangStr(412)
            .LB头帧.Text = LangStr(413)
        End With
    End Sub

    Public Sub Lang_AF5数字告警()
        With AF5
            .BNAdd.Text = LangStr(307)
            .BNDel.Text = LangStr(308)

            .Column1.HeaderText = LangStr(450) '"报警名称";
            .LB报警系统列名.Text = LangStr(450)
            .LB报警类型.Text = LangStr(451)
            .LB报警跳转信道.Text = LangStr(452)
            .LB报警模式.Text = LangStr(453)
            .LB礼貌发射次数.Text = LangStr(454)
            .LB不礼貌发射次数.Text = LangStr(455)
            .LB热麦克持续时间.Text = LangStr(456)
            .LB接收持续时间.Text = LangStr(457)

            ' The five alarm types, 458 to 462, are written only when the combo holds at least
            ' five entries.
            If .CB报警类型.Items.Count >= 5 Then
                .CB报警类型.Items.Item(0) = LangStr(458)
                .CB报警类型.Items.Item(1) = LangStr(459)
                .CB报警类型.Items.Item(2) = LangStr(460)
                .CB报警类型.Items.Item(3) = LangStr(461)
                .CB报警类型.Items.Item(4) = LangStr(462)
            End If

            If .CB报警跳转信道.Items.Count >= 1 Then
                ' Entry 0 of the jump-channel list is the current-channel text, string 361.
                .CB报警跳转信道.Items.Item(0) = LangStr(361)
            End If

            If .CB报警模式.Items.Count >= 3 Then
                .CB报警模式.Items.Item(0) = LangStr(463)
                .CB报警模式.Items.Item(1) = LangStr(464)
                .CB报警模式.Items.Item(2) = LangStr(465)
            End If

        End With
    End Sub
    ''' <summary>
    ''' Strings 512 to 515 label the message-box buttons. 513 and 514 are also the receive-only
    ''' texts written in AFCHA_Lang.
    ''' </summary>
    Public Sub Lang_AFmsg()
        With AFmsg
            .Button1.Text = LangStr(512)
            .BNyes.Text = LangStr(513)
            .BNno.Text = LangStr(514)
            .BNcancel.Text = LangStr(515)
            .BNyes4.Text = LangStr(513)
        End With
    End Sub
    ''' <summary>
    ''' The read dialog uses 171 and 173 for its OK and close captions, while the write dialog uses
    ''' 145 and 146.
    ''' </summary>
    Public Sub Lang_AF读频()
        With AF读频
            .Text = LangStr(141) '"读频";
            .BNok.Text = LangStr(171) '; "确定";
            .BNcancel.Text = LangStr(173) '; "关闭";

            .CK读取前保存数据.Text = LangStr(176)
            .CK结束后离开.Text = LangStr(175)
            .CK结束提示.Text = LangStr(186)
        End With
    End Sub
    Public Sub Lang_AF写频()
        With AF写频
            .Text = LangStr(142) ' "写频";
            .BNok.Text = LangStr(145) ', "确定";
            .BNcancel.Text = LangStr(146) ', "关闭";

            .CK结束后离开.Text = LangStr(175)
            .CK结束提示.Text = LangStr(186)
            .CKID自动增1.Text = LangStr(143)
            .LB本机ID.Text = LangStr(144)
            .CK时钟同步.Text = LangStr(147)
            .BNCodedone.Text = LangStr(171)

            .LB密码.Text = LangStr(69)

        End With
    End Sub

    ''' <summary>
    ''' Lang_ISP and AFISP_lang set the same three AFISP captions to the same strings.
    ''' </summary>
    Public Sub Lang_ISP()

        With AFISP
            .BN升级.Text = LangStr(134)
            .CK结束提示.Text = LangStr(186) '完成时提示
            .CK结束后离开.Text = LangStr(175)
        End With
    End Sub

    ''' <summary>
    ''' The OK caption uses string 512, like AFmsg.Button1 and AFMA. The close caption, 146, is
    ''' shared with the write and password dialogs.
    ''' </summary>
    Public Sub AFcom_Lang()
        With AFcom
            .Text = LangStr(99) ' "Comm Port";
            .BNok.Text = LangStr(512) ', "确定";
            .BNcancel.Text = LangStr(146) ', "关闭";
            .Button1.Text = LangStr(295)
        End With
    End Sub
    Public Sub AFISP_lang()
        With AFISP
            .BN升级.Text = LangStr(134)
            .CK结束后离开.Text = LangStr(175)
            .CK结束提示.Text = LangStr(186)
        End With
    End Sub
    ''' <summary>
    ''' String 69 serves as both title and label here. It is the same string as the confirm-password
    ''' label in AF2_Lang and the write dialog's password label.
    ''' </summary>
    Public Sub AFMA_Lang()
        With AFMA
            .Text = LangStr(69)
            .LB密码.Text = LangStr(69)
            .BNok.Text = LangStr(512)
            .BNcancel.Text = LangStr(146) ', "关闭";
        End With
    End Sub
    ''' <summary>
    ''' Entry 0 of the list is its none choice and gets string 1900; an empty list is left
    ''' untouched.
    ''' </summary>
    Public Sub LTnone(ob As ListBox)
        '列表第0行是 "无" 
        If ob.Items.Count > 0 Then
            ob.Items.Item(0) = LangStr(1900)
        End If
    End Sub
    ''' <summary>
    ''' Works like LTnone but takes Object, so Items is reached by late binding and any control with
    ''' an indexed Items collection works. A control without Items throws to the caller.
    ''' </summary>
    Public Sub OBnone(ob As Object)
        '首行是 "无"
        If ob.Items.Count > 0 Then
            ob.Items.Item(0) = LangStr(1900)
        End If
    End Sub
End Module
