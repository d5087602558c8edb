''' <summary>
''' Edits receive groups in three 320-wide grids side by side: the group list, the current group's
''' members in DGVU, and selectable contacts in DGVM. Members are contact numbers stored in E5M,
''' with the count in E5Mn, at the slot E5P gives for a grid row. Renames are pushed into the
''' receive group column of the digital channel grid. Changes refresh through AFE5setup, passing
''' True when a group row was added or removed.
''' </summary>
Public Class AFE5接收组
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNDel As New Button
    Friend WithEvents BN加入 As New Button
    Friend WithEvents BN移除 As New Button
    Friend WithEvents CK无成员删除列表 As New CheckBox
    Friend WithEvents Column1 As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnID As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnM As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnU As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView
    Friend WithEvents DGVM As New DataGridView
    Friend WithEvents DGVU As New DataGridView
    Friend WithEvents GB接收组列表 As New GroupBox

    Public Sub New()
        DGV.Columns.Add(Column1) : DGVU.Columns.AddRange(ColumnU, ColumnID) : DGVM.Columns.Add(ColumnM)
        控件布局(Me, GB接收组列表, DGV, DGVU, DGVM, BNAdd, BNDel, BN加入, BN移除, CK无成员删除列表)
        DGV.Width = 320 : DGVU.SetBounds(336, DGV.Top, 320, 240) : DGVM.SetBounds(664, DGV.Top, 320, 240)
        DGV.ReadOnly = False : DGV.MultiSelect = False : DGVU.MultiSelect = False : DGVM.MultiSelect = False
        BN加入.Text = "<<" : BN移除.Text = ">>" : CK无成员删除列表.Checked = True
    End Sub

    Private Sub DGV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV.SelectionChanged
        If Forminit Then Exit Sub
        AFE5setup(False, 选中行(DGV))
    End Sub
    Private Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If Forminit Or e.RowIndex < 0 Then Exit Sub
        Dim K As Integer = E5P(e.RowIndex), OLD As String = E5Namebuf(K)
        E5Namebuf(K) = 列表改名(DGV, e.RowIndex, OLD, E5Namebuf, E5P, E5num)
        DGVnamechange(AF6数字信道1.DGV1, D接收组, OLD, E5Namebuf(K))
    End Sub
    '新接收组, 第一个联系人为成员 (无成员的组不会载入)
    Private Sub BNAdd_Click(sender As Object, e As EventArgs) Handles BNAdd.Click
        If Forminit Or E5num >= E5max Then Exit Sub
        Dim NS As String = NewName_CheckCH(E5max, E5Namebuf, E5Title, E5z)
        Dim K As Integer = 列表加入(E5P, E5z, E5num)
        E5Namebuf(K) = NS : E5Mn(K) = 0
        ' The first contact is stored as number 1; with no contacts, the new group starts empty.
        If E4num > 0 Then E5M(K, 0) = 1 : E5Mn(K) = 1
        AFE5setup(True, E5num - 1)
    End Sub
    Private Sub BNDel_Click(sender As Object, e As EventArgs) Handles BNDel.Click
        ' At least two groups must remain.
        If Forminit Or E5DGV < 0 Or E5num < 2 Then Exit Sub
        E5删除(E5DGV)
        AFE5setup(True, E5DGV)
    End Sub
    '加入所选联系人
    Private Sub BN加入_Click(sender As Object, e As EventArgs) Handles BN加入.Click
        If Forminit Or E5DGV < 0 Or 选中行(DGVM) < 0 Then Exit Sub
        Dim K As Integer = E5P(E5DGV)
        ' A group is capped at E5mbmax members, and further adds are ignored.
        If E5Mn(K) >= E5mbmax Then Exit Sub
        E5M(K, E5Mn(K)) = E5UP(选中行(DGVM)) : E5Mn(K) += 1
        AFE5setup(False, E5DGV)
    End Sub
    '移除所选成员
    Private Sub BN移除_Click(sender As Object, e As EventArgs) Handles BN移除.Click
        If Forminit Or E5DGV < 0 Or 选中行(DGVU) < 0 Then Exit Sub
        Data上移(E5M, E5P(E5DGV), 选中行(DGVU), E5Mn)
        ' When the check box is set, removing the last member deletes the whole group, and the
        ' refresh then runs with True because a group row is gone.
        If E5Mn(E5P(E5DGV)) = 0 And CK无成员删除列表.Checked Then
            E5删除(E5DGV) : AFE5setup(True, E5DGV)
        Else
            AFE5setup(False, E5DGV)
        End If
    End Sub
End Class
