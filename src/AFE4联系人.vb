''' <summary>
''' Edits the contact list, where each contact has a name, a numeric ID and a call type stored in
''' E4Namebuf, E4ID and E4TY at the slot E4P gives for a grid row. Name and ID are edited in the
''' grid and written back to the cell when rejected. The type is chosen from a list box shown over
''' the clicked cell, and type 2 is limited to one contact, which carries E4IDall. Deleting a
''' contact renumbers channel contact references and removes it from receive groups.
''' </summary>
Public Class AFE4联系人
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNdel As New Button
    Friend WithEvents BN关闭 As New Button
    Friend WithEvents Column0 As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnID As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnName As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnTY As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView
    Friend WithEvents LT呼叫类型 As New ListBox

    Public Sub New()
        DGV.Columns.AddRange(Column0, ColumnName, ColumnID, ColumnTY)
        控件布局(Me, DGV, BNAdd, BNdel, BN关闭, LT呼叫类型)
        DGV.ReadOnly = False : DGV.MultiSelect = False : Column0.ReadOnly = True : ColumnTY.ReadOnly = True : Column0.Width = 40
        LT呼叫类型.Height = 56 : LT呼叫类型.Visible = False : LT呼叫类型.BringToFront()
    End Sub

    Private Sub DGV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV.SelectionChanged
        If Forminit Then Exit Sub
        E4DGV = 选中行(DGV)
    End Sub
    '名称与 ID 在表格中修改, 不合格时恢复
    Private Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If Forminit Or e.RowIndex < 0 Then Exit Sub
        Dim K As Integer = E4P(e.RowIndex)
        Dim NS As String = Trim(DGV(e.ColumnIndex, e.RowIndex).Value & "")
        ' Set while the cell is rewritten below, so the write-back does not re-enter this handler.
        Forminit = True
        Select Case e.ColumnIndex
            Case 1
                If 名称可用(NS, E4P, E4Namebuf, E4num) Then
                    DGVnamechange(AF6数字信道1.DGV1, D发射联系人, E4Namebuf(K), NS)
                    E4Namebuf(K) = NS
                End If
                DGV(1, e.RowIndex).Value = E4Namebuf(K)
            Case 2
                ' An ID is accepted only for a contact that is not type 2 and only as a whole
                ' number from 1 to E4IDmax; "12.5" or "0" keeps the old ID, which is then shown
                ' again.
                If E4TY(K) <> 2 And IsNumeric(NS) AndAlso Val(NS) = Int(Val(NS)) And Val(NS) >= 1 And Val(NS) <= E4IDmax Then E4ID(K) = Val(NS)
                DGV(2, e.RowIndex).Value = E4ID(K)
        End Select
        Forminit = False
    End Sub
    '呼叫类型: 表格上显示列表
    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellClick
        LT呼叫类型.Visible = False
        If e.ColumnIndex <> 3 Or e.RowIndex < 0 Then Exit Sub
        LT呼叫类型.Items.Clear() : LT呼叫类型.Items.AddRange(呼叫类型)
        ' The list box opens with the text for the current type, taken from LangStr at 117 plus
        ' the type.
        DGVListboxSHow(DGV, LT呼叫类型, 3, e.RowIndex, LangStr(117 + E4TY(E4P(e.RowIndex))))
    End Sub
    '全呼只能有一个, ID 为 E4IDall
    Private Sub LT呼叫类型_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LT呼叫类型.SelectedIndexChanged
        If Forminit Or E4DGV < 0 Then Exit Sub
        Dim K As Integer = E4P(E4DGV), T As Integer = LT呼叫类型.SelectedIndex
        If T = 2 Then
            For I As Integer = 0 To E4num - 1
                ' If another contact already has type 2, the change is dropped and the refresh
                ' shows the old type again.
                If E4TY(E4P(I)) = 2 And E4P(I) <> K Then AFE4setup(True, E4DGV) : Exit Sub
            Next
            E4ID(K) = E4IDall
        ElseIf E4TY(K) = 2 Then
            ' Leaving type 2 replaces E4IDall with a fresh ID from E4新ID.
            E4ID(K) = E4新ID()
        End If
        E4TY(K) = T
        AFE4setup(True, E4DGV)
    End Sub
    '新联系人: 组呼, 未用的 ID
    Private Sub BNAdd_Click(sender As Object, e As EventArgs) Handles BNAdd.Click
        If Forminit Or E4num >= E4max Then Exit Sub
        Dim NS As String = NewName_CheckCH(E4max, E4Namebuf, E4Title, E4z)
        Dim ID As Integer = E4新ID()
        Dim K As Integer = 列表加入(E4P, E4z, E4num)
        E4Namebuf(K) = NS : E4ID(K) = ID : E4TY(K) = 1
        AFE4setup(True, E4num - 1)
    End Sub
    '删除: 信道的联系人 (48) 与接收组成员重新编号
    Private Sub BNdel_Click(sender As Object, e As EventArgs) Handles BNdel.Click
        ' At least two contacts must remain, so a delete never empties the list.
        If Forminit Or E4DGV < 0 Or E4num < 2 Then Exit Sub
        Dim R As Integer = E4DGV
        列表移除(E4P, E4z, E4num, R)
        CHDvalueset(CHD联系人, 2, R + 1, 0, 0, "")
        接收组移除成员(R + 1)
        KL移除(1, R + 1)
        E5空组删除()
        AFE4setup(True, R)
    End Sub
    Private Sub BN关闭_Click(sender As Object, e As EventArgs) Handles BN关闭.Click
        TCremove(AF.TC.SelectedIndex, 23)
    End Sub
End Class
