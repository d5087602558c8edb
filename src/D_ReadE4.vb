''' <summary>
''' Builds the contact, receive-group, encryption and digital-alarm pages, and keeps the list
''' bookkeeping that all of them share. Each list keeps an order array (E4P, E5P and so on) of
''' storage slots, a slot-in-use array, and a count. 列表加入 and 列表移除 keep these three in step. Setup
''' routines clamp the requested row, select it with 选行 and set the add/delete buttons from the
''' count and its maximum, all with Forminit raised. Receive-group members are stored as 1-based
''' contact positions in list order, so they resolve through E4P.
''' </summary>
Module D_ReadE4
    ''' <summary>
    ''' 联系人页: BL 时重建表格 (序号, 名称, ID, 呼叫类型), 选中第 L 行
    ''' </summary>
    Public Sub AFE4setup(BL As Boolean, L As Integer)
        Dim K As Integer
        Forminit = True
        With AFE4联系人
            If BL Then
                .DGV.Rows.Clear()
                For I As Integer = 0 To E4num - 1
                    K = E4P(I)
                    ' The call-type column text is LangStr at offset 117 plus the stored type.
                    .DGV.Rows.Add(I + 1, E4Namebuf(K), E4ID(K), LangStr(117 + E4TY(K)))
                Next
            End If
            If L >= E4num Then L = E4num - 1
            E4DGV = L : 选行(.DGV, L)
            ' The call-type picker is refilled and hidden on every call, not only when BL is set.
            .LT呼叫类型.Visible = False : .LT呼叫类型.Items.Clear() : .LT呼叫类型.Items.AddRange(呼叫类型)
            .BNdel.Enabled = E4num > 1 : .BNAdd.Enabled = E4num < E4max
        End With
        Forminit = False
    End Sub
    ''' <summary>
    ''' 接收组页: BL 时重建组表格; 第 L 组的成员 (DGVU) 与可加入的联系人 (DGVM, E5UP = 联系人序号)
    ''' </summary>
    Public Sub AFE5setup(BL As Boolean, L As Integer)
        Dim K, M, N As Integer
        Forminit = True
        With AFE5接收组
            If BL Then
                .DGV.Rows.Clear()
                For I As Integer = 0 To E5num - 1
                    .DGV.Rows.Add(E5Namebuf(E5P(I)))
                Next
            End If
            If L >= E5num Then L = E5num - 1
            E5DGV = L : 选行(.DGV, L)
            .DGVU.Rows.Clear() : .DGVM.Rows.Clear()
            If L >= 0 Then
                K = E5P(L)
                For I As Integer = 0 To E5Mn(K) - 1
                    M = E5M(K, I)
                    ' A member value outside 1..E4num shows LangStr(1900) with a blank ID instead
                    ' of indexing past the contact list.
                    If M > 0 And M <= E4num Then .DGVU.Rows.Add(E4Namebuf(E4P(M - 1)), E4ID(E4P(M - 1))) Else .DGVU.Rows.Add(LangStr(1900), "")
                Next
                For I As Integer = 1 To E4num
                    ' When no member matches, the For loop leaves M equal to E5Mn(K), which the
                    ' next line uses as the not-found test.
                    For M = 0 To E5Mn(K) - 1
                        If E5M(K, M) = I Then Exit For
                    Next
                    If M < E5Mn(K) Then Continue For
                    ' E5UP maps each DGVM row to its contact number; N starts at 0 because it is
                    ' only declared.
                    E5UP(N) = I : N += 1
                    .DGVM.Rows.Add(E4Namebuf(E4P(I - 1)))
                Next
                .BN加入.Enabled = E5Mn(K) < E5mbmax And N > 0
                .BN移除.Enabled = E5Mn(K) > 0
            Else
                .BN加入.Enabled = False : .BN移除.Enabled = False
            End If
            .BNDel.Enabled = E5num > 1 : .BNAdd.Enabled = E5num < E5max
        End With
        Forminit = False
    End Sub
    ''' <summary>
    ''' 加密页: 类型, 名称, 密钥, 速率 (位); CK语音加密 = WW02(E7EncryptCfg) 67 开 / 66 关
    ''' </summary>
    Public Sub AFE7setup(L As Integer)
        Dim K As Integer
        Forminit = True
        With AFE7加密
            .DGV.Rows.Clear()
            For I As Integer = 0 To E7num - 1
                K = E7P(I)
                ' The last column is the key length in bits: hex digits times 4, for example type
                ' 2 gives 32 × 4 = 128.
                .DGV.Rows.Add(E7KTY(K), E7Namebuf(K), E7密钥List(K), E7密钥长度(E7KTY(K)) * 4)
            Next
            If L >= E7num Then L = E7num - 1
            E7DGV = L : 选行(.DGV, L)
            .LT加密类型.Visible = False
            语音加密开关 = WW02(E7EncryptCfg) = 67
            .CK语音加密.Checked = 语音加密开关
        End With
        ' Runs while Forminit is still raised.
        AFE7bnset()
        Forminit = False
    End Sub
    ''' <summary>
    ''' 数字告警页: 名称表格与报警跳转信道列表 (0 = 当前信道, 然后数字与模拟信道, 报警跳转信道List = 信道号)
    ''' </summary>
    Public Sub AFEMsetup_init()
        Forminit = True
        With AF5
            .DGV.Rows.Clear()
            For I As Integer = 0 To EMnum - 1
                .DGV.Rows.Add(EMNamebuf(EMP(I)))
            Next
            .CB报警跳转信道.Items.Clear()
            .CB报警跳转信道.Items.Add(LangStr(361))
            For I As Integer = 0 To CHDn + CHAn - 1
                报警跳转信道List(I + 1) = If(I < CHDn, CHDI(I), CHAI(I - CHDn))
                .CB报警跳转信道.Items.Add(CHname(报警跳转信道List(I + 1)))
            Next
        End With
        '模拟信道的报警系统列表 (AF6CHAsetup 按 CH 52 选择)
        ComboBox刷新1(AFCA.CB紧急报警系统, LangStr(1900), EMP, EMNamebuf, EMnum)
        Forminit = False
    End Sub
    ''' <summary>
    ''' 第 L 个报警系统: EMJCFG 位0-2 报警类型, 位4-5 报警模式
    ''' </summary>
    Public Sub AFEMsetup(L As Integer)
        Dim K As Integer
        Forminit = True
        With AF5
            If L >= EMnum Then L = EMnum - 1
            EMDGV = L : 选行(.DGV, L)
            .BNDel.Enabled = EMnum > 1 : .BNAdd.Enabled = EMnum < EMmax
            If L >= 0 Then
                K = EMP(L)
                Try
                    ' For example, EMJCFG = 37 gives type 37 And 7 = 5 and mode (37 \ 16) And 3 =
                    ' 2.
                    .CB报警类型.SelectedIndex = DataEM(K, EMJCFG) And 7
                    .CB报警模式.SelectedIndex = (DataEM(K, EMJCFG) \ 16) And 3
                    ' Searches only the entries the combo holds; a channel not found (-1) falls
                    ' back to 0, the current-channel entry.
                    .CB报警跳转信道.SelectedIndex = Math.Max(0, Array.IndexOf(报警跳转信道List, DDint(DataEM, K, EMJ跳转信道), 0, .CB报警跳转信道.Items.Count))
                    .UP礼貌发射次数.Value = DataEM(K, EMJ礼貌)
                    .UP不礼貌发射次数.Value = DataEM(K, EMJ不礼貌)
                    .UP热麦克持续时间.Value = DataEM(K, EMJ热麦克持续时间)
                    .UP接收持续时间.Value = DataEM(K, EMJ接收持续时间)
                Catch ex As Exception
                    运行记录(TVDebug, False, "AFEMsetup 第" & K & "列 " & ex.Message)
                End Try
            End If
        End With
        Forminit = False
    End Sub

    '密钥的十六进制位数 (类型 1..3)
    Public Function E7密钥长度(T As Integer) As Integer
        ' Choose gives Nothing for T outside 1..3, which converts to 0.
        Return Choose(T, 10, 32, 64)
    End Function
    Public Sub 选行(DGV As DataGridView, L As Integer)
        ' Out-of-range rows, including -1 from an empty list, leave the grid untouched.
        If L < 0 Or L >= DGV.Rows.Count Then Exit Sub
        Try
            DGV.CurrentCell = DGV.Rows(L).Cells(0)
        Catch ex As Exception
        End Try
        DGV.ClearSelection() : DGV.Rows(L).Selected = True
    End Sub
    Public Function 选中行(DGV As DataGridView) As Integer
        If DGV.SelectedRows.Count = 0 Then Return -1
        Return DGV.SelectedRows(0).Index
    End Function
    '列表顺序的名称
    Public Function 列表名称(EP() As Integer, Namebuf() As String, N As Integer) As String()
        ' The array has N+1 slots, and the last one stays Nothing.
        Dim D(N) As String
        For I As Integer = 0 To N - 1 : D(I) = Namebuf(EP(I)) : Next
        Return D
    End Function
    '名称检查: 非空, 长度, 不重复
    Public Function 名称可用(NS As String, EP() As Integer, Namebuf() As String, N As Integer) As Boolean
        Dim L As Integer
        ' The length check uses twice WorkAliasLength as its limit.
        If NS = "" OrElse Alias长度检查失败(NS, L, WorkAliasLength * 2, NS) Then Return False
        Return NSname_Check(列表名称(EP, Namebuf, N), NS, N)
    End Function
    '在列表末尾加入一项, 返回其存储号
    Public Function 列表加入(EP() As Integer, EZ() As Integer, ByRef N As Integer) As Integer
        Dim K As Integer = 1
        ' Finds the lowest free slot from 1 upward, so slot 0 is never handed out. For example,
        ' EZ(1)=1 and EZ(2)=0 gives 2.
        Do While EZ(K) = 1 : K += 1 : Loop
        EZ(K) = 1 : EP(N) = K : N += 1
        Return K
    End Function
    '移除列表第 R 行
    Public Sub 列表移除(EP() As Integer, EZ() As Integer, ByRef N As Integer, R As Integer)
        ' Frees the slot, then shifts later entries up one place to close the gap.
        EZ(EP(R)) = 0
        For I As Integer = R To N - 2 : EP(I) = EP(I + 1) : Next
        N -= 1
    End Sub
    '未用的最小联系人 ID
    Public Function E4新ID() As Integer
        Dim ID As Integer = 1
        For I As Integer = 0 To E4num - 1
            If E4ID(E4P(I)) = ID Then ID += 1 : I = -1
        Next
        Return ID
    End Function
    '删除第 R 个接收组, 信道的接收组 (50) 重新编号
    Public Sub E5删除(R As Integer)
        列表移除(E5P, E5z, E5num, R)
        ' Passes the 1-based position of the removed group.
        CHDvalueset(50, 2, R + 1, 0, 0, "")
    End Sub
    'CK无成员删除列表: 删除没有成员的接收组
    Public Sub E5空组删除()
        If Not AFE5接收组.CK无成员删除列表.Checked Then Exit Sub
        ' Walks backwards so the shift inside 列表移除 never skips a row.
        For R As Integer = E5num - 1 To 0 Step -1
            If E5Mn(E5P(R)) = 0 Then E5删除(R)
        Next
    End Sub
End Module
