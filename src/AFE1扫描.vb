''' <summary>
''' Edits scan lists, where each list has a name, a member array E1M whose row 0 stands for the
''' current channel, and settings kept in Scan(K, field). E1P maps grid rows to slots: DGV selects
''' the list, DGVM shows its members and DGV3 the channels that can be inserted. A rename is pushed
''' into the digital channel grid and into AFCA's grid. Deleting a list renumbers the scan list
''' numbers of digital and analog channels. Handlers exit while Forminit is set, and each change
''' ends with AFE1setup, usually followed by E1BN控件状态更新.
''' </summary>
Public Class AFE1扫描
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNIns As New Button
    Friend WithEvents BNMove As New Button
    Friend WithEvents BNPriority1 As New Button
    Friend WithEvents BNPriority2 As New Button
    Friend WithEvents BNdel As New Button
    Friend WithEvents CB回复信道 As New ComboBox
    Friend WithEvents CB指定信道 As New ComboBox
    Friend WithEvents CKNuisanceDelete As New CheckBox
    Friend WithEvents CKScanLED As New CheckBox
    Friend WithEvents CKTalkBack As New CheckBox
    Friend WithEvents Column1 As New DataGridViewTextBoxColumn
    Friend WithEvents Column3 As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnNo As New DataGridViewTextBoxColumn With {.FillWeight = 25}
    Friend WithEvents ColumnU As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView
    Friend WithEvents DGVM As New DataGridView
    Friend WithEvents DGV3 As New DataGridView
    Friend WithEvents GB1 As New GroupBox
    Friend WithEvents GB优先信道 As New GroupBox
    Friend WithEvents LBDesignatedChannel As New Label
    Friend WithEvents LBHangTime As New Label
    Friend WithEvents LBPCH1 As New Label
    Friend WithEvents LBPCH2 As New Label
    Friend WithEvents LBPriority1 As New Label
    Friend WithEvents LBPriority2 As New Label
    Friend WithEvents LBPrioritySweepTimers As New Label
    Friend WithEvents LBRevertChannel As New Label
    Friend WithEvents ToolTip1 As New ToolTip
    Friend WithEvents UPHangTime As New NumericUpDown With {.Maximum = 65535}
    Friend WithEvents UPSweepTime As New NumericUpDown With {.Maximum = 65535}

    Public Sub New()
        DGV.Columns.Add(Column1) : DGVM.Columns.AddRange(ColumnNo, ColumnU) : DGV3.Columns.Add(Column3)
        控件布局(Me, DGV, DGVM, DGV3, BNAdd, BNdel, GB1, LBRevertChannel, CB回复信道, LBDesignatedChannel, CB指定信道, LBHangTime, UPHangTime, LBPrioritySweepTimers, UPSweepTime, CKTalkBack, CKNuisanceDelete, CKScanLED, GB优先信道, LBPriority1, LBPCH1, BNPriority1, LBPriority2, LBPCH2, BNPriority2)
        列表布局(Me, DGV, DGVM, DGV3, BNIns, BNMove)
        列表项(CB回复信道, 3)
        ' Stacks the priority controls in one column at x = 338, 28 pixels apart, with tops 256,
        ' 284 and so on up to 424 for the seventh control.
        Dim Y As Integer = 256
        For Each C As Control In {GB优先信道, LBPriority1, LBPCH1, BNPriority1, LBPriority2, LBPCH2, BNPriority2}
            C.Left = 338 : C.Top = Y : Y += 28
        Next
    End Sub

    '列表表: 选中列表, 改名 (表格中编辑名称, 信道表中同名一并更改)
    Private Sub DGV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV.SelectionChanged
        If Forminit Or DGV.CurrentRow Is Nothing Then Exit Sub
        AFE1setup(False, DGV.CurrentRow.Index) : E1BN控件状态更新(E1mbmax)
    End Sub
    Private Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If Forminit Then Exit Sub
        ' OLD is read before the rename so the two grids below can find cells that still hold the
        ' previous name.
        Dim K As Integer = E1P(e.RowIndex), OLD As String = E1Namebuf(K)
        E1Namebuf(K) = 列表改名(DGV, e.RowIndex, OLD, E1Namebuf, E1P, E1num)
        DGVnamechange(AF6数字信道1.DGV1, DSCAN, OLD, E1Namebuf(K))
        DGVnamechange(AFCA.DGV, JAscan, OLD, E1Namebuf(K))
    End Sub
    Private Sub BNAdd_Click(sender As Object, e As EventArgs) Handles BNAdd.Click
        If Forminit Then Exit Sub
        Dim NS As String = NewName_CheckCH(E1max, E1Namebuf, E1Title, E1z)
        Dim K As Integer = 列表加入(E1P, E1z, E1num)
        E1Namebuf(K) = NS : E1Mn(K) = 1 : E1M(K, 0) = 0
        ' A new list has every setting from D6Pri to D6ScanCfg zeroed, then gets defaults of 2 for
        ' sweep time and 5 for hang time.
        For M As Integer = D6Pri To D6ScanCfg : Scan(K, M) = 0 : Next
        Scan(K, D6PriSweepTime) = 2 : Scan(K, D6HangTime) = 5
        AFE1setup(True, E1num - 1) : E1BN控件状态更新(E1mbmax)
    End Sub
    '删除列表: 信道的扫描列表号 (数字 58, 模拟 54) 随之重排, 指向被删列表的改为无
    Private Sub BNdel_Click(sender As Object, e As EventArgs) Handles BNdel.Click
        If Forminit Then Exit Sub
        列表移除(E1P, E1z, E1num, E1DGV)
        CHDvalueset(CHD扫描列表序号, 1, E1DGV + 1, 0, 0, LangNone)
        CHAvalueset(CHA扫描列表序号, 1, E1DGV + 1, 0, 0, LangNone)
        Forminit = False
        AFE1setup(True, E1DGV) : E1BN控件状态更新(E1mbmax)
    End Sub
    '插入: 选中的可用信道加为成员; 移动: 移除选中的成员 (第 0 行当前信道除外)
    Private Sub BNIns_Click(sender As Object, e As EventArgs) Handles BNIns.Click
        If Forminit Or DGV3.CurrentRow Is Nothing Then Exit Sub
        Dim K As Integer = E1P(E1DGV)
        E1M(K, E1Mn(K)) = Scan_GetCHno(2, DGV3.CurrentRow.Cells(0).Value)
        E1Mn(K) += 1
        AFE1setup(False, E1DGV) : E1BN控件状态更新(E1mbmax)
    End Sub
    Private Sub BNMove_Click(sender As Object, e As EventArgs) Handles BNMove.Click
        If Forminit OrElse DGVM.CurrentRow Is Nothing OrElse DGVM.CurrentRow.Index = 0 Then Exit Sub
        ' Z is the channel being removed, read before Data上移 changes the member array.
        Dim K As Integer = E1P(E1DGV), Z As Integer = E1M(K, DGVM.CurrentRow.Index)
        Data上移(E1M, K, DGVM.CurrentRow.Index, E1Mn)
        ' Any of priority 1, priority 2 or designated TX that held the removed channel is set back
        ' to 0; removing member 12 while priority 1 is 12 leaves priority 1 as 0.
        For Each P As Integer In {D6PriChannel1, D6PriChannel2, D6DesigndTXChannel}
            If DDint(Scan, K, P) = Z Then IntToDD(Scan, K, P, 0)
        Next
        AFE1setup(False, E1DGV) : E1BN控件状态更新(E1mbmax)
    End Sub
    '优先信道: 选中的成员 (第 0 行为无)
    Private Sub BNPriority_Click(sender As Object, e As EventArgs) Handles BNPriority1.Click, BNPriority2.Click
        If Forminit OrElse DGVM.CurrentRow Is Nothing Then Exit Sub
        Dim K As Integer = E1P(E1DGV)
        ' One handler serves both buttons, and the sender picks the field; picking row 0 stores
        ' that row's value, which stands for none.
        IntToDD(Scan, K, If(sender Is BNPriority1, D6PriChannel1, D6PriChannel2), E1M(K, DGVM.CurrentRow.Index))
        AFE1setup(False, E1DGV)
    End Sub
    Private Sub CB回复信道_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB回复信道.SelectedIndexChanged
        If Forminit Then Exit Sub
        Scan(E1P(E1DGV), D6RevertChannel) = CB回复信道.SelectedIndex
    End Sub
    Private Sub CB指定信道_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB指定信道.SelectedIndexChanged
        If Forminit Then Exit Sub
        ' The combo's index is used directly as a member row, so its items are taken to follow the
        ' member order of the current list.
        IntToDD(Scan, E1P(E1DGV), D6DesigndTXChannel, E1M(E1P(E1DGV), CB指定信道.SelectedIndex))
    End Sub
    Private Sub UP_ValueChanged(sender As Object, e As EventArgs) Handles UPHangTime.ValueChanged, UPSweepTime.ValueChanged
        If Forminit Then Exit Sub
        ' Both fields are rewritten whenever either control changes.
        IntToDD(Scan, E1P(E1DGV), D6HangTime, UPHangTime.Value)
        IntToDD(Scan, E1P(E1DGV), D6PriSweepTime, UPSweepTime.Value)
    End Sub
    Private Sub CK_CheckedChanged(sender As Object, e As EventArgs) Handles CKTalkBack.CheckedChanged, CKNuisanceDelete.CheckedChanged, CKScanLED.CheckedChanged
        If Forminit Then Exit Sub
        ' Keeps bits 3 to 7 and rebuilds bits 0 to 2 from the check boxes (talk back 1, nuisance
        ' delete 2, LED 4); &HFF with talk back and LED checked gives &HFD.
        Scan(E1P(E1DGV), D6ScanCfg) = (Scan(E1P(E1DGV), D6ScanCfg) And &HF8) Or IIf(CKTalkBack.Checked, 1, 0) Or IIf(CKNuisanceDelete.Checked, 2, 0) Or IIf(CKScanLED.Checked, 4, 0)
    End Sub
End Class
