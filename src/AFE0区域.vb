Public Class AFE0区域
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNIns As New Button
    Friend WithEvents BNMove As New Button
    Friend WithEvents BNdel As New Button
    Friend WithEvents Column1 As New DataGridViewTextBoxColumn
    Friend WithEvents Column3 As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnU As New DataGridViewTextBoxColumn
    Friend WithEvents ToolTip1 As New ToolTip

    Public Sub New()
        控件布局(Me, BNAdd, BNIns, BNMove, BNdel)
    End Sub
End Class
