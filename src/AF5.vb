Public Class AF5
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNDel As New Button
    Friend WithEvents CB报警模式 As New ComboBox
    Friend WithEvents CB报警类型 As New ComboBox
    Friend WithEvents CB报警跳转信道 As New ComboBox
    Friend WithEvents Column1 As New DataGridViewTextBoxColumn
    Friend WithEvents LB不礼貌发射次数 As New Label
    Friend WithEvents LB报警模式 As New Label
    Friend WithEvents LB报警类型 As New Label
    Friend WithEvents LB报警系统列名 As New Label
    Friend WithEvents LB报警跳转信道 As New Label
    Friend WithEvents LB接收持续时间 As New Label
    Friend WithEvents LB热麦克持续时间 As New Label
    Friend WithEvents LB礼貌发射次数 As New Label

    Public Sub New()
        控件布局(Me, BNAdd, BNDel, CB报警模式, CB报警类型, CB报警跳转信道, LB不礼貌发射次数, LB报警模式, LB报警类型, LB报警系统列名, LB报警跳转信道, LB接收持续时间, LB热麦克持续时间, LB礼貌发射次数)
        列表项(CB报警类型, 5) : 列表项(CB报警模式, 3) : 列表项(CB报警跳转信道, 1)
    End Sub
End Class
