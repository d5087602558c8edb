''' <summary>
''' Edits encryption keys, where each entry has a name, a type from 1 to 3, and a hex key string
''' whose length E7密钥长度 derives from the type. E7P maps grid rows to slots. Name and key are edited
''' in the grid and restored when rejected, while the type is picked from a list box over column 0.
''' A check box sets the voice encryption flag together with its config value. Deleting a key
''' renumbers channel key references, and changes end with AFE7setup.
''' </summary>
Public Class AFE7加密
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNDel As New Button
    Friend WithEvents BN关闭 As New Button
    Friend WithEvents CK语音加密 As New CheckBox
    Friend WithEvents Column1 As New DataGridViewTextBoxColumn
    Friend WithEvents Column2 As New DataGridViewTextBoxColumn
    Friend WithEvents Column3 As New DataGridViewTextBoxColumn
    Friend WithEvents Column4 As New DataGridViewTextBoxColumn
    Friend WithEvents Column5 As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView
    Friend WithEvents LT加密类型 As New ListBox

    Public Sub New()
        DGV.Columns.AddRange(Column1, Column2, Column3, Column4, Column5)
        控件布局(Me, DGV, BNAdd, BNDel, BN关闭, CK语音加密, LT加密类型)
        '密钥数据没有用户名
        DGV.ReadOnly = False : DGV.MultiSelect = False : Column1.ReadOnly = True : Column4.ReadOnly = True : Column5.Visible = False
        Column3.Width = 200 : DGV.Width = 600
        LT加密类型.Items.AddRange({1, 2, 3}) : LT加密类型.Height = 56 : LT加密类型.Visible = False : LT加密类型.BringToFront()
    End Sub

    Private Sub DGV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV.SelectionChanged
        If Forminit Then Exit Sub
        E7DGV = 选中行(DGV)
    End Sub
    '名称与密钥在表格中修改 (密钥: 十六进制, 位数按类型, 不足补 0), 不合格时恢复
    Private Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If Forminit Or e.RowIndex < 0 Then Exit Sub
        Dim K As Integer = E7P(e.RowIndex)
        Dim NS As String = Trim(DGV(e.ColumnIndex, e.RowIndex).Value & "")
        Dim N As Integer = E7密钥长度(E7KTY(K))
        Forminit = True
        Select Case e.ColumnIndex
            Case 1
                If 名称可用(NS, E7P, E7Namebuf, E7num) Then E7Namebuf(K) = NS
                DGV(1, e.RowIndex).Value = E7Namebuf(K)
            Case 2
                NS = UCase(NS)
                ' The key must be nonempty, at most N characters, and contain only 0 to 9 or A to
                ' F after upper-casing; it is then right-padded with zeros, so with N = 8 "a1f"
                ' becomes "A1F00000".
                If NS <> "" And Len(NS) <= N And Not NS Like "*[!0-9A-F]*" Then E7密钥List(K) = Mid(NS & StrDup(N, "0"c), 1, N)
                DGV(2, e.RowIndex).Value = E7密钥List(K)
        End Select
        Forminit = False
    End Sub
    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellClick
        LT加密类型.Visible = False
        If e.ColumnIndex <> 0 Or e.RowIndex < 0 Then Exit Sub
        ' The list holds the numbers 1 to 3, so the stored type value itself is passed as the item
        ' to show.
        DGVListboxSHow(DGV, LT加密类型, 0, e.RowIndex, E7KTY(E7P(e.RowIndex)))
    End Sub
    '类型改变时密钥截短或补 0
    Private Sub LT加密类型_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LT加密类型.SelectedIndexChanged
        If Forminit Or E7DGV < 0 Then Exit Sub
        Dim K As Integer = E7P(E7DGV), N As Integer = E7密钥长度(LT加密类型.SelectedIndex + 1)
        E7KTY(K) = LT加密类型.SelectedIndex + 1
        ' Padding and then cutting to N turns "A1F00000" into "A1F0" for N = 4 and into
        ' "A1F0000000" for N = 10.
        E7密钥List(K) = Mid(E7密钥List(K) & StrDup(N, "0"c), 1, N)
        AFE7setup(E7DGV)
    End Sub
    Private Sub CK语音加密_CheckedChanged(sender As Object, e As EventArgs) Handles CK语音加密.CheckedChanged
        If Forminit Then Exit Sub
        语音加密开关 = CK语音加密.Checked
        ' One of two fixed values is stored in the config, chosen by the flag.
        WW02(E7EncryptCfg) = IIf(语音加密开关, 67, 66)
    End Sub
    Private Sub BNAdd_Click(sender As Object, e As EventArgs) Handles BNAdd.Click
        If Forminit Or E7num >= E7max Then Exit Sub
        Dim NS As String = NewName_CheckCH(E7max, E7Namebuf, E7title, E7Z)
        Dim K As Integer = 列表加入(E7P, E7Z, E7num)
        ' A new entry is type 1, with an all-zero key of that type's length.
        E7Namebuf(K) = NS : E7KTY(K) = 1 : E7密钥List(K) = StrDup(E7密钥长度(1), "0"c)
        AFE7setup(E7num - 1)
    End Sub
    '删除: 信道的密钥 (61) 重新编号
    Private Sub BNDel_Click(sender As Object, e As EventArgs) Handles BNDel.Click
        ' At least two keys must remain.
        If Forminit Or E7DGV < 0 Or E7num < 2 Then Exit Sub
        Dim R As Integer = E7DGV
        列表移除(E7P, E7Z, E7num, R)
        CHDvalueset(CHD加密密钥, 1, R + 1, 0, 0, "")
        AFE7setup(R)
    End Sub
    Private Sub BN关闭_Click(sender As Object, e As EventArgs) Handles BN关闭.Click
        TCremove(AF.TC.SelectedIndex, 22)
    End Sub
End Class
