Public Class AFE5接收组
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNDel As New Button
    Friend WithEvents CK无成员删除列表 As New CheckBox
    Friend WithEvents Column1 As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnID As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnM As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnU As New DataGridViewTextBoxColumn
    Friend WithEvents GB接收组列表 As New GroupBox

    Public Sub New()
        控件布局(Me, BNAdd, BNDel, CK无成员删除列表, GB接收组列表)
    End Sub
End Class
