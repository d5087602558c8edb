''' <summary>
''' Edits zone lists, where each zone has a name and a list of channel members, across three grids:
''' zones, the current zone's members, and available channels. E0P maps a grid row to a slot K, and
''' E0Namebuf, E0Mn (the member count) and E0M (the members) are all indexed by that slot. Every
''' handler exits while Forminit is set, so refreshes done in code do not write back. Each change
''' ends with AFE0setup and then AFE0bnset to redraw the grids and button states.
''' </summary>
Public Class AFE0区域
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNIns As New Button
    Friend WithEvents BNMove As New Button
    Friend WithEvents BNdel As New Button
    Friend WithEvents Column1 As New DataGridViewTextBoxColumn
    Friend WithEvents Column3 As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnU As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView
    Friend WithEvents DGVU As New DataGridView
    Friend WithEvents DGV3 As New DataGridView
    Friend WithEvents ToolTip1 As New ToolTip

    Public Sub New()
        DGV.Columns.Add(Column1) : DGVU.Columns.Add(ColumnU) : DGV3.Columns.Add(Column3)
        控件布局(Me, DGV, DGVU, DGV3, BNAdd, BNdel)
        列表布局(Me, DGV, DGVU, DGV3, BNIns, BNMove)
    End Sub

    '区域表: 选中区域, 改名 (表格中编辑名称)
    Private Sub DGV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV.SelectionChanged
        If Forminit Or DGV.CurrentRow Is Nothing Then Exit Sub
        AFE0setup(False, DGV.CurrentRow.Index) : AFE0bnset()
    End Sub
    Private Sub DGV_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValueChanged
        If Forminit Then Exit Sub
        Dim K As Integer = E0P(e.RowIndex)
        E0Namebuf(K) = 列表改名(DGV, e.RowIndex, E0Namebuf(K), E0Namebuf, E0P, E0num)
    End Sub
    Private Sub BNAdd_Click(sender As Object, e As EventArgs) Handles BNAdd.Click
        If Forminit Then Exit Sub
        Dim NS As String = NewName_CheckCH(E0max, E0Namebuf, E0Title, E0z)
        Dim K As Integer = 列表加入(E0P, E0z, E0num)
        ' A new zone starts with one member: the first digital channel when any exist (CHDn > 0),
        ' otherwise the first analog channel.
        E0Namebuf(K) = NS : E0Mn(K) = 1 : E0M(K, 0) = If(CHDn > 0, CHDI(0), CHAI(0))
        AFE0setup(True, E0num - 1) : AFE0bnset()
    End Sub
    Private Sub BNdel_Click(sender As Object, e As EventArgs) Handles BNdel.Click
        If Forminit Then Exit Sub
        列表移除(E0P, E0z, E0num, E0DGV)
        AFE0setup(True, E0DGV) : AFE0bnset()
    End Sub
    '插入: 选中的可用信道加为成员; 移动: 移除选中的成员
    Private Sub BNIns_Click(sender As Object, e As EventArgs) Handles BNIns.Click
        If Forminit Or DGV3.CurrentRow Is Nothing Then Exit Sub
        Dim K As Integer = E0P(E0DGV)
        ' The channel is appended at slot E0Mn(K), so with three members it lands at index 3
        ' before the count becomes 4.
        E0M(K, E0Mn(K)) = Scan_GetCHno(2, DGV3.CurrentRow.Cells(0).Value)
        E0Mn(K) += 1
        AFE0setup(False, E0DGV) : AFE0bnset()
    End Sub
    Private Sub BNMove_Click(sender As Object, e As EventArgs) Handles BNMove.Click
        If Forminit Or DGVU.CurrentRow Is Nothing Then Exit Sub
        Data上移(E0M, E0P(E0DGV), DGVU.CurrentRow.Index, E0Mn)
        AFE0setup(False, E0DGV) : AFE0bnset()
    End Sub
End Class
