Public Class AFE4联系人
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNdel As New Button
    Friend WithEvents BN关闭 As New Button
    Friend WithEvents ColumnID As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnName As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnTY As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView

    Public Sub New()
        DGV.Columns.AddRange(ColumnID, ColumnName, ColumnTY)
        控件布局(Me, BNAdd, BNdel, BN关闭, DGV)
    End Sub
End Class
