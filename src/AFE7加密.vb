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

    Public Sub New()
        控件布局(Me, BNAdd, BNDel, BN关闭, CK语音加密)
    End Sub
End Class
