Public Class AF3
    Inherits Form
    Friend WithEvents CBTKL As New ComboBox
    Friend WithEvents CBTKS As New ComboBox
    Friend WithEvents CB短按SK1 As New ComboBox
    Friend WithEvents CB短按SK2 As New ComboBox
    Friend WithEvents CB长按SK1 As New ComboBox
    Friend WithEvents CB长按SK2 As New ComboBox
    Friend WithEvents Column呼叫 As New DataGridViewTextBoxColumn
    Friend WithEvents Column呼叫类型 As New DataGridViewTextBoxColumn
    Friend WithEvents Column序号 As New DataGridViewTextBoxColumn
    Friend WithEvents Column模式 As New DataGridViewTextBoxColumn
    Friend WithEvents Column短信 As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView
    Friend WithEvents LBSK1 As New Label
    Friend WithEvents LBSK2 As New Label
    Friend WithEvents LB短按SK1 As New Label
    Friend WithEvents LB短按SK2 As New Label
    Friend WithEvents LB短按TK As New Label
    Friend WithEvents LB长按SK1 As New Label
    Friend WithEvents LB长按SK2 As New Label
    Friend WithEvents LB长按TK As New Label
    Friend WithEvents LB长按时间 As New Label
    Friend WithEvents LT呼叫类型 As New ListBox
    Friend WithEvents LT呼叫类型1 As New ListBox
    Friend WithEvents LT模式 As New ListBox
    Friend WithEvents UGBTK As New GroupBox
    Friend WithEvents UGbox1 As New GroupBox
    Friend WithEvents UGbox2 As New GroupBox
    Friend WithEvents UGbox3 As New GroupBox

    Public Sub New()
        DGV.Columns.AddRange(Column序号, Column模式, Column呼叫, Column呼叫类型, Column短信)
        控件布局(Me, CBTKL, CBTKS, CB短按SK1, CB短按SK2, CB长按SK1, CB长按SK2, DGV, LBSK1, LBSK2, LB短按SK1, LB短按SK2, LB短按TK, LB长按SK1, LB长按SK2, LB长按TK, LB长按时间, LT呼叫类型, LT呼叫类型1, LT模式, UGBTK, UGbox1, UGbox2, UGbox3)
        列表项(LT模式, 2) : 列表项(LT呼叫类型, 2) : 列表项(LT呼叫类型1, 7)
        For Each CB As ComboBox In {CB短按SK1, CB长按SK1, CB短按SK2, CB长按SK2, CBTKL, CBTKS}
            列表项(CB, SC.BSK1S.Length)
        Next
    End Sub
End Class
