Public Class AFML
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNdel As New Button
    Friend WithEvents Column0 As New DataGridViewTextBoxColumn
    Friend WithEvents Column1 As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView

    Public Sub New()
        DGV.Columns.AddRange(Column0, Column1)
        控件布局(Me, BNAdd, BNdel, DGV)
    End Sub
End Class
