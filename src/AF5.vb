''' <summary>
''' Alarm system list page. Grid rows map through EMP to storage slots in DataEM and EMNamebuf, and
''' EMDGV holds the selected grid row. The setting controls write into that slot's bytes, renaming a
''' row goes through 列表改名, and Add and Delete change the list before AFEMsetup_init and AFEMsetup
''' rebuild the page.
''' </summary>
Public Class AF5
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNDel As New Button
    Friend WithEvents CB报警模式 As New ComboBox
    Friend WithEvents CB报警类型 As New ComboBox
    Friend WithEvents CB报警跳转信道 As New ComboBox
    Friend WithEvents Column1 As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView
    Friend WithEvents LB不礼貌发射次数 As New Label
    Friend WithEvents LB报警模式 As New Label
    Friend WithEvents LB报警类型 As New Label
    Friend WithEvents LB报警系统列名 As New Label
    Friend WithEvents LB报警跳转信道 As New Label
    Friend WithEvents LB接收持续时间 As New Label
    Friend WithEvents LB热麦克持续时间 As New Label
    Friend WithEvents LB礼貌发射次数 As New Label
    Friend WithEvents UP不礼貌发射次数 As New NumericUpDown
    Friend WithEvents UP接收持续时间 As New NumericUpDown
    Friend WithEvents UP热麦克持续时间 As New NumericUpDown
    Friend WithEvents UP礼貌发射次数 As New NumericUpDown

    Public Sub New()
        DGV.Columns.Add(Column1)
        控件布局(Me, LB报警系统列名, DGV, BNAdd, BNDel, LB报警类型, CB报警类型, LB报警模式, CB报警模式, LB报警跳转信道, CB报警跳转信道, LB礼貌发射次数, UP礼貌发射次数, LB不礼貌发射次数, UP不礼貌发射次数, LB热麦克持续时间, UP热麦克持续时间, LB接收持续时间, UP接收持续时间)
        列表项(CB报警类型, 5) : 列表项(CB报警模式, 3) : 列表项(CB报警跳转信道, 1)
        ' The grid stays editable so that names can be changed in place, and only one row can be
        ' selected at a time.
        DGV.ReadOnly = False : DGV.MultiSelect = False
        For Each U As NumericUpDown In {UP礼貌发射次数, UP不礼貌发射次数, UP热麦克持续时间, UP接收持续时间}
            ' Each count and duration is one DataEM byte, so all four boxes are capped at 255.
            U.Maximum = 255
        Next
    End Sub

    Private Sub DGV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV.SelectionChanged
        If Forminit Then Exit Sub
        ' The selected row is passed to AFEMsetup, which loads that system's settings into the
        ' controls.
        AFEMsetup(选中行(DGV))
    End Sub
    Private Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If Forminit Or e.RowIndex < 0 Then Exit Sub
        ' EMP turns the grid row into the storage slot K that holds the name and the data.
        Dim K As Integer = EMP(e.RowIndex)
        EMNamebuf(K) = 列表改名(DGV, e.RowIndex, EMNamebuf(K), EMNamebuf, EMP, EMnum)
    End Sub
    Private Sub CB报警类型_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB报警类型.SelectedIndexChanged
        If Forminit Or EMDGV < 0 Then Exit Sub
        ' Mask &HF8 keeps bits 3 to 7 and the type index goes into bits 0 to 2. For example, &H35
        ' with index 2 becomes &H32.
        DataEM(EMP(EMDGV), EMJCFG) = (DataEM(EMP(EMDGV), EMJCFG) And &HF8) Or CB报警类型.SelectedIndex
    End Sub
    Private Sub CB报警模式_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB报警模式.SelectedIndexChanged
        If Forminit Or EMDGV < 0 Then Exit Sub
        ' Mask &HCF clears bits 4 and 5, and the mode index times 16 is placed there. For example,
        ' &H32 with index 1 becomes &H12.
        DataEM(EMP(EMDGV), EMJCFG) = (DataEM(EMP(EMDGV), EMJCFG) And &HCF) Or CB报警模式.SelectedIndex * 16
    End Sub
    Private Sub CB报警跳转信道_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CB报警跳转信道.SelectedIndexChanged
        If Forminit Or EMDGV < 0 Then Exit Sub
        ' The combo index is turned into a channel value through 报警跳转信道List before IntToDD stores
        ' it.
        IntToDD(DataEM, EMP(EMDGV), EMJ跳转信道, 报警跳转信道List(CB报警跳转信道.SelectedIndex))
    End Sub
    Private Sub UP_ValueChanged(sender As Object, e As EventArgs) Handles UP礼貌发射次数.ValueChanged, UP不礼貌发射次数.ValueChanged, UP热麦克持续时间.ValueChanged, UP接收持续时间.ValueChanged
        If Forminit Or EMDGV < 0 Then Exit Sub
        Dim K As Integer = EMP(EMDGV)
        ' All four values are written on every change, whichever box raised the event.
        DataEM(K, EMJ礼貌) = UP礼貌发射次数.Value : DataEM(K, EMJ不礼貌) = UP不礼貌发射次数.Value
        DataEM(K, EMJ热麦克持续时间) = UP热麦克持续时间.Value : DataEM(K, EMJ接收持续时间) = UP接收持续时间.Value
    End Sub
    '新报警系统: 默认文件中 DigiSys1 的设置
    Private Sub BNAdd_Click(sender As Object, e As EventArgs) Handles BNAdd.Click
        ' Nothing is added once the list holds EMmax systems.
        If Forminit Or EMnum >= EMmax Then Exit Sub
        Dim NS As String = NewName_CheckCH(EMmax, EMNamebuf, EMtitle, EMz)
        Dim K As Integer = 列表加入(EMP, EMz, EMnum)
        EMNamebuf(K) = NS
        ' In the new slot, bytes 32 to 39 are set to 0 and bytes 40 to 47 to 255.
        For M As Integer = 32 To 47 : DataEM(K, M) = If(M < 40, 0, 255) : Next
        DataEM(K, EMJ不礼貌) = 3 : DataEM(K, EMJ礼貌) = 3 : DataEM(K, EMJ热麦克持续时间) = 10 : DataEM(K, EMJ接收持续时间) = 10
        AFEMsetup_init()
        ' After the page is rebuilt, the newly added system, which is the last row, is selected.
        AFEMsetup(EMnum - 1)
    End Sub
    '删除: 数字信道 (56) 与模拟信道 (52) 的报警系统重新编号
    Private Sub BNDel_Click(sender As Object, e As EventArgs) Handles BNDel.Click
        ' Deleting needs a selected row and at least two systems, so the list never becomes empty.
        If Forminit Or EMDGV < 0 Or EMnum < 2 Then Exit Sub
        Dim R As Integer = EMDGV
        列表移除(EMP, EMz, EMnum, R)
        ' The deleted system is passed as number R + 1, one more than its grid row.
        CHDvalueset(CHD警急报警系统, 1, R + 1, 0, 0, "")
        CHAvalueset(CHAEMGSysIndex, 1, R + 1, 0, 0, "")
        AFEMsetup_init()
        ' The same row position is selected again, which now shows the system that followed the
        ' deleted one.
        AFEMsetup(R)
    End Sub
End Class
