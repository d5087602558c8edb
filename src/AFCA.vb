Public Class AFCA
    Inherits Form
    Friend WithEvents ColumnTxtone As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnRxtone As New DataGridViewTextBoxColumn
    Friend WithEvents BNadd As New Button
    Friend WithEvents BNcopyR As New Button
    Friend WithEvents BNcopyT As New Button
    Friend WithEvents BNdel As New Button
    Friend WithEvents CBTailHZ As New ComboBox
    Friend WithEvents CB亚音编码 As New ComboBox
    Friend WithEvents CB亚音解码 As New ComboBox
    Friend WithEvents CB亚音频尾音消除 As New ComboBox
    Friend WithEvents CB信道编号 As New ComboBox
    Friend WithEvents CB信道间隔 As New ComboBox
    Friend WithEvents CB功率级别A As New ComboBox
    Friend WithEvents CB发射允许条件 As New ComboBox
    Friend WithEvents CB发射频率 As New ComboBox
    Friend WithEvents CB扫描列表A As New ComboBox
    Friend WithEvents CB接收静噪模式 As New ComboBox
    Friend WithEvents CB接收频率 As New ComboBox
    Friend WithEvents CB紧急报警系统 As New ComboBox
    Friend WithEvents CB超时禁发时间 As New ComboBox
    Friend WithEvents CK只接收 As New CheckBox
    Friend WithEvents CK尾音消除 As New CheckBox
    Friend WithEvents CK耳语 As New CheckBox
    Friend WithEvents CK脱网 As New CheckBox
    Friend WithEvents CK自动开始扫描 As New CheckBox
    Friend WithEvents CK频率同步 As New CheckBox
    Friend WithEvents Ck亚音同步 As New CheckBox
    Friend WithEvents ColumnNo As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnPower As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnRxFreq As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnRxOnly As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnScan As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnTxFreq As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnAlias As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView
    Friend WithEvents GB1 As New GroupBox
    Friend WithEvents GB2 As New GroupBox
    Friend WithEvents GBGS As New GroupBox
    Friend WithEvents GroupBox1 As New GroupBox
    Friend WithEvents LB亚音编码 As New Label
    Friend WithEvents LB亚音解码 As New Label
    Friend WithEvents LB亚音频尾音消除 As New Label
    Friend WithEvents LB信道别名 As New Label
    Friend WithEvents LB信道编号 As New Label
    Friend WithEvents LB信道间隔 As New Label
    Friend WithEvents LB偏移 As New Label
    Friend WithEvents LB再按键时间 As New Label
    Friend WithEvents LB功率级别 As New Label
    Friend WithEvents LB发射允许条件 As New Label
    Friend WithEvents LB发射频率 As New Label
    Friend WithEvents LB复位时间 As New Label
    Friend WithEvents LB扫描漫游列表 As New Label
    Friend WithEvents LB接收静噪模式 As New Label
    Friend WithEvents LB接收频率 As New Label
    Friend WithEvents LB紧急报警系统 As New Label
    Friend WithEvents LB超时禁发时间 As New Label
    Friend WithEvents LB预告警时间 As New Label
    Friend WithEvents LTRxtone As New ListBox
    Friend WithEvents LTScan As New ListBox
    Friend WithEvents LTTxtone As New ListBox
    Friend WithEvents LTpower As New ListBox
    Friend WithEvents LTrxonly As New ListBox
    Friend WithEvents LT发射频率 As New ListBox
    Friend WithEvents LT接收频率 As New ListBox
    Friend WithEvents Label2 As New Label
    Friend WithEvents Panel2 As New Panel
    Friend WithEvents TT信道别名 As New TextBox
    Friend WithEvents TextBoxD As New TextBox
    Friend WithEvents ToolTip1 As New ToolTip
    Friend WithEvents UPDTxfreq As New NumericUpDown
    Friend WithEvents UPDrxfreq As New NumericUpDown
    Friend WithEvents UP再按键时间 As New NumericUpDown
    Friend WithEvents UP发射频率 As New NumericUpDown
    Friend WithEvents UP复位时间 As New NumericUpDown
    Friend WithEvents UP接收频率 As New NumericUpDown
    Friend WithEvents UP预告警时间 As New NumericUpDown

    Public Sub New()
        DGV.Columns.AddRange(ColumnNo, ColumnAlias, ColumnRxFreq, ColumnTxFreq, ColumnPower, ColumnRxOnly, ColumnRxtone, ColumnTxtone, ColumnScan)
        控件布局(Me, DGV, GroupBox1, LB信道编号, CB信道编号, LB信道别名, TT信道别名, LB信道间隔, CB信道间隔, CK只接收, CK脱网, CK耳语, LB扫描漫游列表, CB扫描列表A, CK自动开始扫描, GBGS, BNadd, BNdel, Panel2,
            GB1, LB接收频率, CB接收频率, UP接收频率, LB亚音解码, CB亚音解码, LB接收静噪模式, CB接收静噪模式, CK尾音消除, LB亚音频尾音消除, CB亚音频尾音消除, CBTailHZ, CK频率同步, Ck亚音同步, LB偏移, BNcopyR, BNcopyT,
            GB2, LB发射频率, CB发射频率, UP发射频率, LB亚音编码, CB亚音编码, LB功率级别, CB功率级别A, LB发射允许条件, CB发射允许条件,
            LB紧急报警系统, CB紧急报警系统, LB超时禁发时间, CB超时禁发时间, LB预告警时间, UP预告警时间, LB再按键时间, UP再按键时间, LB复位时间, UP复位时间,
            Label2, TextBoxD, UPDrxfreq, UPDTxfreq, LTpower, LTrxonly, LTRxtone, LTTxtone, LTScan, LT接收频率, LT发射频率)
        Label2.SetBounds(8, 8, 320, 24) : DGV.SetBounds(8, 36, 980, 212) : DGV.MultiSelect = False   '表格标题在上
        For Each C As Control In {TextBoxD, UPDrxfreq, UPDTxfreq, LTpower, LTrxonly, LTRxtone, LTTxtone, LTScan, LT接收频率, LT发射频率}
            C.Visible = False : C.BringToFront()
        Next
        For Each U As NumericUpDown In {UP接收频率, UP发射频率, UPDrxfreq, UPDTxfreq}
            U.DecimalPlaces = 5 : U.Maximum = 1000
        Next
        UP预告警时间.Maximum = 10 : UP再按键时间.Maximum = 60 : UP复位时间.Maximum = 255
        列表项(CB扫描列表A, 1) : 列表项(LTScan, 1) : 列表项(CB紧急报警系统, 1) : 列表项(CB超时禁发时间, 1) : 列表项(CB超时禁发时间, 97, 3)
        列表项(CB发射允许条件, 3) : 列表项(CB功率级别A, 1) : 列表项(LTpower, 1) : 列表项(LTrxonly, 2) : 列表项(CB接收静噪模式, 2)
        CB信道间隔.Items.AddRange({"12.5K", "25K"}) : CB亚音频尾音消除.Items.AddRange({"120°", "180°", "240°"}) : CBTailHZ.Items.AddRange({"55Hz", "62.5Hz"})
        ToneListInit(CB亚音解码) : ToneListInit(CB亚音编码) : ToneListInit(LTRxtone) : ToneListInit(LTTxtone)
        For I As Integer = 0 To 15
            CB接收频率.Items.Add("") : CB发射频率.Items.Add("") : LT接收频率.Items.Add("") : LT发射频率.Items.Add("")
        Next
    End Sub
    '频率偏移控件
    Public Sub FREQOFFSETenable(BL As Boolean)
        LB偏移.Enabled = BL : BNcopyR.Enabled = BL : BNcopyT.Enabled = BL
    End Sub
    '当前模拟信道的 CH 位
    Function Z() As Integer
        Return CHAI(DGV2RI)
    End Function
    'CH(Z, P) 中 M 位写为 V
    Sub A值存(P As Integer, M As Integer, V As Integer)
        CH(Z, P) = CH(Z, P) And (255 - M) Or V
    End Sub
    Sub A位存(P As Integer, M As Integer, BL As Boolean)
        A值存(P, M, IIf(BL, M, 0))
    End Sub
    '频率回存: 本页收发同频 (AF6CHAsetup 以接收频率写发射频率), 字节 36 与 40 同写; 频率表中没有的频率不取, 页面显示所存频率
    Sub A频率存(F As Double)
        If EUfreqFind(F) = -1 Then F = CHFreqMHz(Z, 36)
        FreqToCH(CH, Z, 36, F) : FreqToCH(CH, Z, 40, F)
        Forminit = True
        UP接收频率.Value = F : UP发射频率.Value = F : UPDrxfreq.Value = F : UPDTxfreq.Value = F
        CB接收频率.SelectedIndex = EUfreqFind(F) : CB发射频率.SelectedIndex = EUfreqFind(F) : DGV(JARXfreq, DGV2RI).Value = F : DGV(JATXfreq, DGV2RI).Value = F
        Forminit = False
    End Sub
    '别名回存: 长度, 重名, 表格与 CHname
    Sub A别名存(TT As TextBox)
        Dim NS As String = RadioAliasLengthCheck(TT, LangStr(202), WorkAliasLength)
        If NS <> "" And NSname_Check(CHname, NS, 257) Then CHname(Z) = NS : DGV(1, DGV2RI).Value = NS
        Forminit = True : TT信道别名.Text = CHname(Z) : TextBoxD.Text = CHname(Z) : Forminit = False
    End Sub

    '表格重建时 (第 0 行) 先刷新报警系统与扫描列表
    Private Sub DGV_RowsAdded(sender As Object, e As DataGridViewRowsAddedEventArgs) Handles DGV.RowsAdded
        If e.RowIndex > 0 Then Exit Sub
        Dim BL As Boolean = Forminit
        ComboBox刷新1(CB紧急报警系统, LangNone, EMP, EMNamebuf, EMnum)
        AScan_listINIT(False) : Forminit = BL
    End Sub
    Private Sub CB信道编号_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB信道编号.SelectedIndexChanged
        If Forminit Then Exit Sub
        DGV2控件Hide(False) : DGV2RI = CB信道编号.SelectedIndex : AF6CHAsetup(DGV2RI)
    End Sub
    '选行, 并在单元格上打开编辑控件
    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellClick
        If Forminit Or e.RowIndex < 0 Then Exit Sub
        DGV2控件Hide(False) : DGV2RI = e.RowIndex : AF6CHAsetup(DGV2RI)
        Dim L As Integer = e.RowIndex, S As String = DGV(e.ColumnIndex, L).Value & ""
        Select Case e.ColumnIndex
            Case 1
                Dim R As Rectangle = DGV.GetCellDisplayRectangle(1, L, False)
                TextBoxD.SetBounds(DGV.Left + R.X, DGV.Top + R.Y, R.Width, R.Height)
                TextBoxD.Text = S : TextBoxD.Visible = True : TextBoxD.Focus()
            Case JARXfreq : DGVupShow(DGV, UPDrxfreq, JARXfreq, L, S)
            Case JATXfreq : DGVupShow(DGV, UPDTxfreq, JATXfreq, L, S)
            Case JA功率 : DGVListboxSHow(DGV, LTpower, JA功率, L, S)
            Case JArxonly : DGVListboxSHow6A(DGV, LTrxonly, JArxonly, L, S, LTrxonly.Items.Count, DGV.Rows.Count)
            Case JRXtone : DGVListboxSHow6(DGV, LTRxtone, JRXtone, L, S, LTRxtone.Items.Count, DGV.Rows.Count)
            Case JTXtone : DGVListboxSHow32(DGV, LTTxtone, JTXtone, L, S, LTTxtone.Items.Count, DGV.Rows.Count)
            Case JAscan : DGVListboxSHow22(DGV, LTScan, JAscan, L, S, LTScan.Items.Count, DGV.Rows.Count)
        End Select
    End Sub
    Private Sub AFCA_Click(sender As Object, e As EventArgs) Handles Me.Click
        DGV2控件Hide(False)
    End Sub
    Private Sub AFCA_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        DGV2控件visible(False)
    End Sub
    Private Sub 编辑控件_KeyDown(sender As Object, e As KeyEventArgs) Handles UPDrxfreq.KeyDown, UPDTxfreq.KeyDown, LTpower.KeyDown, LTrxonly.KeyDown, LTRxtone.KeyDown, LTTxtone.KeyDown, LTScan.KeyDown
        If e.KeyCode = Keys.Enter Then DGV2控件Hide(False)
    End Sub
    Private Sub LB亚音_TextChanged(sender As Object, e As EventArgs) Handles LB亚音解码.TextChanged, LB亚音编码.TextChanged
        ColumnRxtone.HeaderText = LB亚音解码.Text : ColumnTxtone.HeaderText = LB亚音编码.Text
    End Sub

    Private Sub TT信道别名_Leave(sender As Object, e As EventArgs) Handles TT信道别名.Leave, TextBoxD.Leave
        If Forminit Then Exit Sub
        A别名存(sender) : DGV2控件Hide(False)
    End Sub
    Private Sub TT信道别名_KeyDown(sender As Object, e As KeyEventArgs) Handles TT信道别名.KeyDown, TextBoxD.KeyDown
        If Forminit Or e.KeyCode <> Keys.Enter Then Exit Sub
        A别名存(sender) : DGV2控件Hide(False)
    End Sub
    Private Sub CB接收频率_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB接收频率.SelectedIndexChanged
        If CB接收频率.SelectedIndex < 0 Then Exit Sub
        If Forminit Then UP接收频率.Value = EUFREQ(CB接收频率.SelectedIndex) : Exit Sub
        A频率存(EUFREQ(CB接收频率.SelectedIndex))
    End Sub
    Private Sub CB发射频率_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB发射频率.SelectedIndexChanged
        If CB发射频率.SelectedIndex < 0 Then Exit Sub
        If Forminit Then UP发射频率.Value = EUFREQ(CB发射频率.SelectedIndex) : Exit Sub
        A频率存(EUFREQ(CB发射频率.SelectedIndex))
    End Sub
    Private Sub UP频率_ValueChanged(sender As Object, e As EventArgs) Handles UP接收频率.ValueChanged, UPDrxfreq.ValueChanged, UP发射频率.ValueChanged, UPDTxfreq.ValueChanged
        If Forminit Then Exit Sub
        A频率存(sender.Value)
    End Sub
    Private Sub BNcopyR_Click(sender As Object, e As EventArgs) Handles BNcopyR.Click
        A频率存(CHFreqMHz(Z, 36))
    End Sub
    Private Sub BNcopyT_Click(sender As Object, e As EventArgs) Handles BNcopyT.Click
        A频率存(CHFreqMHz(Z, 40))
    End Sub
    Private Sub CK频率同步_CheckedChanged(sender As Object, e As EventArgs) Handles CK频率同步.CheckedChanged
        If Forminit Then Exit Sub
        RXONLY_SET(Not CK只接收.Checked)
    End Sub
    Private Sub CB信道间隔_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB信道间隔.SelectedIndexChanged
        If Forminit Then Exit Sub
        A值存(33, 12, CB信道间隔.SelectedIndex * 8) : FreqStepKHZ(CB信道间隔.SelectedIndex)
    End Sub
    Private Sub CK只接收_CheckedChanged(sender As Object, e As EventArgs) Handles CK只接收.CheckedChanged
        If Forminit Then Exit Sub
        A位存(33, &H40, CK只接收.Checked) : DGV(JArxonly, DGV2RI).Value = LangStr(IIf(CK只接收.Checked, 513, 514))
        RXONLY_SET(Not CK只接收.Checked)
    End Sub
    Private Sub LTrxonly_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LTrxonly.SelectedIndexChanged
        If Forminit Then Exit Sub
        CK只接收.Checked = (LTrxonly.SelectedIndex = 1) : DGV2控件Hide(False)
    End Sub
    Private Sub CK耳语_CheckedChanged(sender As Object, e As EventArgs) Handles CK耳语.CheckedChanged
        If Forminit Then Exit Sub
        A位存(55, 16, CK耳语.Checked)
    End Sub
    Private Sub CK脱网_CheckedChanged(sender As Object, e As EventArgs) Handles CK脱网.CheckedChanged
        If Forminit Then Exit Sub
        A位存(55, 2, CK脱网.Checked)
    End Sub
    Private Sub CK自动开始扫描_CheckedChanged(sender As Object, e As EventArgs) Handles CK自动开始扫描.CheckedChanged
        If Forminit Then Exit Sub
        A位存(55, 1, CK自动开始扫描.Checked)
    End Sub
    Private Sub CB扫描列表A_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB扫描列表A.SelectedIndexChanged, LTScan.SelectedIndexChanged
        If Forminit Then Exit Sub
        CB扫描列表SCA(sender.SelectedIndex)
    End Sub
    Private Sub CB发射允许条件_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB发射允许条件.SelectedIndexChanged
        If Forminit Then Exit Sub
        A值存(33, 48, CB发射允许条件.SelectedIndex * 16)
    End Sub
    Private Sub CB功率级别A_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB功率级别A.SelectedIndexChanged, LTpower.SelectedIndexChanged
        If Forminit Then Exit Sub
        A值存(33, 3, 2) : DGV(JA功率, DGV2RI).Value = LangStr(245) : DGV2控件Hide(False)
    End Sub
    Private Sub CB接收静噪模式_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB接收静噪模式.SelectedIndexChanged
        If Forminit Then Exit Sub
        CH(Z, 62) = CB接收静噪模式.SelectedIndex
    End Sub
    Private Sub CB紧急报警系统_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB紧急报警系统.SelectedIndexChanged
        If Forminit Then Exit Sub
        CH(Z, 52) = CB紧急报警系统.SelectedIndex
    End Sub
    '超时禁发时间: 序号 0 为 0, 其余为 序号 + 2 (AF6CHAsetup 的逆运算)
    Private Sub CB超时禁发时间_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB超时禁发时间.SelectedIndexChanged
        If Forminit Then Exit Sub
        CH(Z, 44) = IIf(CB超时禁发时间.SelectedIndex = 0, 0, CB超时禁发时间.SelectedIndex + 2)
    End Sub
    Private Sub UP预告警时间_ValueChanged(sender As Object, e As EventArgs) Handles UP预告警时间.ValueChanged
        If Forminit Then Exit Sub
        CH(Z, 45) = UP预告警时间.Value
    End Sub
    Private Sub UP再按键时间_ValueChanged(sender As Object, e As EventArgs) Handles UP再按键时间.ValueChanged
        If Forminit Then Exit Sub
        CH(Z, 46) = UP再按键时间.Value
    End Sub
    Private Sub UP复位时间_ValueChanged(sender As Object, e As EventArgs) Handles UP复位时间.ValueChanged
        If Forminit Then Exit Sub
        CH(Z, 47) = UP复位时间.Value
    End Sub
    Private Sub CB亚音解码_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB亚音解码.SelectedIndexChanged
        If Forminit Then Exit Sub
        ToneToCH(Z, 58, CB亚音解码.SelectedIndex) : DGV(JRXtone, DGV2RI).Value = CB亚音解码.SelectedItem
        If Ck亚音同步.Checked Then CB亚音编码.SelectedIndex = CB亚音解码.SelectedIndex
    End Sub
    Private Sub CB亚音编码_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB亚音编码.SelectedIndexChanged
        If Forminit Then Exit Sub
        ToneToCH(Z, 60, CB亚音编码.SelectedIndex) : DGV(JTXtone, DGV2RI).Value = CB亚音编码.SelectedItem
    End Sub
    Private Sub Ck亚音同步_CheckedChanged(sender As Object, e As EventArgs) Handles Ck亚音同步.CheckedChanged
        If Forminit Then Exit Sub
        If Ck亚音同步.Checked Then CB亚音编码.SelectedIndex = CB亚音解码.SelectedIndex
    End Sub
    Private Sub LTRxtone_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LTRxtone.SelectedIndexChanged
        If Forminit Then Exit Sub
        CB亚音解码.SelectedIndex = LTRxtone.SelectedIndex : DGV2控件Hide(False)
    End Sub
    Private Sub LTTxtone_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LTTxtone.SelectedIndexChanged
        If Forminit Then Exit Sub
        CB亚音编码.SelectedIndex = LTTxtone.SelectedIndex : DGV2控件Hide(False)
    End Sub
    Private Sub CK尾音消除_CheckedChanged(sender As Object, e As EventArgs) Handles CK尾音消除.CheckedChanged
        If Forminit Then Exit Sub
        A位存(56, 16, CK尾音消除.Checked) : TailEnable(CK尾音消除.Checked)
    End Sub
    Private Sub CB亚音频尾音消除_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB亚音频尾音消除.SelectedIndexChanged
        If Forminit Then Exit Sub
        A值存(56, 6, CB亚音频尾音消除.SelectedIndex * 2)
    End Sub
    Private Sub CBTailHZ_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBTailHZ.SelectedIndexChanged
        If Forminit Then Exit Sub
        A值存(56, 1, CBTailHZ.SelectedIndex)
    End Sub

    '添加: 首个空位, 新模拟信道的默认字节 (类型 1, 功率 2, 无亚音, 频率 EUFREQ(0))
    Private Sub BNadd_Click(sender As Object, e As EventArgs) Handles BNadd.Click
        Dim N As Integer = CH空位()
        If N = 0 Then Exit Sub
        For J As Integer = 0 To 71
            CH(N, J) = IIf(J < 32 Or (J >= 48 And J < 52) Or (J >= 58 And J < 62) Or J > 65, 255, 0)
        Next
        CH(N, 32) = 1 : CH(N, 33) = 2
        FreqToCH(CH, N, 36, EUFREQ(0)) : FreqToCH(CH, N, 40, EUFREQ(0))
        CHname(N) = NewName_CheckCH(CHmax, CHname, CHATitle, CHz) : CHz(N) = 1
        CHAI(CHAn) = N : CHAn += 1 : DGV2RI = CHAn - 1
        DGV2控件Hide(False) : AF6DGV2_add1(DGV2RI, N) : AF6CHAsetup(DGV2RI)
    End Sub
    '删除: CHAI 前移, 区域与扫描列表移除该信道
    Private Sub BNdel_Click(sender As Object, e As EventArgs) Handles BNdel.Click
        Dim N As Integer = Z()
        CHname(N) = "" : CHz(N) = -1
        移除成员(E0P, E0num, E0M, E0Mn, N) : 移除成员(E1P, E1num, E1M, E1Mn, N)
        For L As Integer = DGV2RI To CHAn - 1
            CHAI(L) = CHAI(L + 1)
        Next
        CHAn -= 1
        Forminit = True : DGV2控件Hide(False) : DGV.Rows.RemoveAt(DGV2RI)
        For L As Integer = 0 To CHAn - 1
            DGV(0, L).Value = L + 1
        Next
        If DGV2RI = CHAn Then DGV2RI -= 1
        AFCHA_CHNo_init(DGV2RI) : AF6CHAsetup(DGV2RI)
    End Sub
End Class
