''' <summary>
''' Builds the zone page and the scan-list page from in-memory list data, and shares helpers for
''' both. Each list has an order array (E0P, E1P) that maps a display row to a storage slot, and
''' per-slot member counts and member tables. The setup routines refill the grids with Forminit
''' raised, then clamp the requested row and show that row's members and the channels that can still
''' be added. The button-state routines read E0DGV or E1DGV, so they give the right result only
''' after the matching setup has run.
''' </summary>
Module D_ReadE0
    ''' <summary>
    ''' 区域页: BL 时重建区域表; 显示第 L 行区域的成员 (DGVU) 与可加入的信道 (DGV3)
    ''' </summary>
    Public Sub AFE0setup(BL As Boolean, L As Integer)
        Forminit = True
        With AFE0区域
            If BL Then
                .DGV.Rows.Clear()
                For I As Integer = 0 To E0num - 1
                    .DGV.Rows.Add(E0Namebuf(E0P(I)))
                Next
            End If
            ' Clamps the row to the last list, for example L=5 with E0num=3 gives 2; with no lists
            ' it becomes -1 and the member grids stay empty.
            If L > E0num - 1 Then L = E0num - 1
            E0DGV = L
            .DGVU.Rows.Clear()
            .DGV3.Rows.Clear()
            If L >= 0 Then
                .DGV.CurrentCell = .DGV(0, L)
                Dim K As Integer = E0P(L)
                For I As Integer = 0 To E0Mn(K) - 1
                    .DGVU.Rows.Add(CHname(E0M(K, I)))
                Next
                可加信道(.DGV3, E0M, K, E0Mn(K))
            End If
        End With
        Forminit = False
    End Sub
    Public Sub AFE0bnset()
        With AFE0区域
            .BNdel.Enabled = E0num > 1
            .BNAdd.Enabled = E0num < E0max
            ' AndAlso matters here: when E0num is 0, E0DGV may be -1, and the member count lookup
            ' is never reached.
            .BNIns.Enabled = E0num > 0 AndAlso E0Mn(E0P(E0DGV)) < E0mbmax AndAlso .DGV3.Rows.Count > 0
            .BNMove.Enabled = E0num > 0 AndAlso E0Mn(E0P(E0DGV)) > 1
        End With
    End Sub

    '不是区域 K 成员 (M(K, 0..N-1)) 的信道, 先数字后模拟
    Public Sub 可加信道(G As DataGridView, M(,) As Integer, K As Integer, N As Integer)
        ' Walks every digital channel and then every analog one, for example CHDn=2 and I=3 gives
        ' CHAI(1).
        For I As Integer = 0 To CHDn + CHAn - 1
            Dim Z As Integer = If(I < CHDn, CHDI(I), CHAI(I - CHDn))
            Dim J As Integer = 0
            ' Linear search of the member row; J reaches N only when Z is absent, so with N=0
            ' every channel is listed.
            Do While J < N AndAlso M(K, J) <> Z : J += 1 : Loop
            If J = N Then G.Rows.Add(CHname(Z))
        Next
    End Sub
    ''' <summary>
    ''' 表格第 R 行改的名称: 名称不可用 (空, 过长, 重名) 时恢复 OLD; 返回存用的名称
    ''' </summary>
    Public Function 列表改名(G As DataGridView, R As Integer, OLD As String, Namebuf() As String, EP() As Integer, N As Integer) As String
        ' Concatenating "" turns an empty cell value into a string before Trim.
        Dim NS As String = Trim(G(0, R).Value & "")
        If Not 名称可用(NS, EP, Namebuf, N) Then NS = OLD
        ' The write-back is wrapped in Forminit so the rejected or trimmed name replaces what was
        ' typed.
        Forminit = True : G(0, R).Value = NS : Forminit = False
        Return NS
    End Function
    ''' <summary>
    ''' 区域页与扫描页共用的布局: 列表表, 成员表, 可加信道表并排, 插入/移动键在后两者之间
    ''' </summary>
    Public Sub 列表布局(F As Form, G1 As DataGridView, GM As DataGridView, G3 As DataGridView, B1 As Button, B2 As Button)
        F.Controls.AddRange({B1, B2})
        G1.ReadOnly = False
        CType(G1.Columns(0), DataGridViewTextBoxColumn).MaxInputLength = WorkAliasLength
        G1.SetBounds(8, 8, 240, 240) : GM.SetBounds(256, 8, 300, 240) : G3.SetBounds(620, 8, 300, 240)
        B1.SetBounds(564, 90, 48, 28) : B2.SetBounds(564, 130, 48, 28)
        B1.Text = "<<" : B2.Text = ">>"
        For Each G As DataGridView In {G1, GM, G3}
            G.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        Next
    End Sub
End Module
Module D_ReadE1
    ''' <summary>
    ''' 扫描页: BL 时重建列表表; 显示第 L 行列表的成员 (DGVM, 第 0 行为当前信道), 可加信道与 Scan 的 D6 设置
    ''' </summary>
    Public Function AFE1setup(BL As Boolean, L As Integer) As Boolean
        Forminit = True
        With AFE1扫描
            If BL Then
                .DGV.Rows.Clear()
                For I As Integer = 0 To E1num - 1
                    .DGV.Rows.Add(E1Namebuf(E1P(I)))
                Next
            End If
            If L > E1num - 1 Then L = E1num - 1
            E1DGV = L
            .DGVM.Rows.Clear()
            .DGV3.Rows.Clear()
            .CB指定信道.Items.Clear()
            ' With no lists, returns False after resetting Forminit, leaving the member, addable
            ' and designated-channel lists empty.
            If L < 0 Then Forminit = False : Return False
            .DGV.CurrentCell = .DGV(0, L)
            Dim K As Integer = E1P(L)
            For I As Integer = 0 To E1Mn(K) - 1
                ' Member 0 always shows the current-channel text, whatever E1M(K, 0) holds.
                Dim NS As String = If(I = 0, Lang当前信道, CHname(E1M(K, I)))
                .DGVM.Rows.Add(I + 1, NS)
                .CB指定信道.Items.Add(NS)
            Next
            可加信道(.DGV3, E1M, K, E1Mn(K))
            ' A stored priority channel of 0 shows the LangStr(600) text instead of a channel
            ' name.
            .LBPCH1.Text = If(DDint(Scan, K, D6PriChannel1) = 0, LangStr(600), CHname(DDint(Scan, K, D6PriChannel1)))
            .LBPCH2.Text = If(DDint(Scan, K, D6PriChannel2) = 0, LangStr(600), CHname(DDint(Scan, K, D6PriChannel2)))
            ' An out-of-range revert value is ignored and leaves the previous selection.
            Try
                .CB回复信道.SelectedIndex = Scan(K, D6RevertChannel)
            Catch ex As Exception
            End Try
            Dim J As Integer = E1Mn(K) - 1
            ' Searches from the end and stops at 0, so a designated TX channel that is not a
            ' member selects row 0. For example, with 4 members and a match at E1M(K, 2), J=2.
            Do While J > 0 AndAlso E1M(K, J) <> DDint(Scan, K, D6DesigndTXChannel) : J -= 1 : Loop
            .CB指定信道.SelectedIndex = J
            .UPHangTime.Value = DDint(Scan, K, D6HangTime)
            .UPSweepTime.Value = DDint(Scan, K, D6PriSweepTime)
            ' Bits 0, 1 and 2 of D6ScanCfg drive the three check boxes.
            .CKTalkBack.Checked = VBL(Scan(K, D6ScanCfg) And 1)
            .CKNuisanceDelete.Checked = VBL(Scan(K, D6ScanCfg) And 2)
            .CKScanLED.Checked = VBL(Scan(K, D6ScanCfg) And 4)
        End With
        Forminit = False
        Return True
    End Function
    ''' <summary>
    ''' N: 列表成员数的上限
    ''' </summary>
    Public Sub E1BN控件状态更新(N As Integer)
        With AFE1扫描
            ' Uses 0 members when there are no lists, so E1DGV is not used to index.
            Dim M As Integer = If(E1num > 0, E1Mn(E1P(E1DGV)), 0)
            .BNdel.Enabled = E1num > 1
            .BNAdd.Enabled = E1num < E1max
            .BNIns.Enabled = M > 0 AndAlso M < N AndAlso .DGV3.Rows.Count > 0
            .BNMove.Enabled = M > 1
            .BNPriority1.Enabled = M > 0
            .BNPriority2.Enabled = M > 0
        End With
    End Sub
End Module
