Public Class AF2A
    Inherits Form
    Friend WithEvents CBMIC自动增益 As New ComboBox
    Friend WithEvents CB信道模式 As New ComboBox
    Friend WithEvents CB内置麦克风增益 As New ComboBox
    Friend WithEvents CB扫描方式 As New ComboBox
    Friend WithEvents CB灵敏度 As New ComboBox
    Friend WithEvents CB省电模式 As New ComboBox
    Friend WithEvents CB语音播报 As New ComboBox
    Friend WithEvents CKHighsensitivity As New CheckBox
    Friend WithEvents CKvox As New CheckBox
    Friend WithEvents CK倒放 As New CheckBox
    Friend WithEvents CK单独工作 As New CheckBox
    Friend WithEvents CK单独工作预警提示音 As New CheckBox
    Friend WithEvents CK发送结束提示音 As New CheckBox
    Friend WithEvents CK读写频密码 As New CheckBox
    Friend WithEvents LBMIC自动增益 As New Label
    Friend WithEvents LBvoxLevel As New Label
    Friend WithEvents LB信道模式 As New Label
    Friend WithEvents LB倒放启动角度 As New Label
    Friend WithEvents LB倒放延时 As New Label
    Friend WithEvents LB倒放预警时间 As New Label
    Friend WithEvents LB内置麦克风增益 As New Label
    Friend WithEvents LB单独工作响应时间 As New Label
    Friend WithEvents LB单独工作预警时间 As New Label
    Friend WithEvents LB扫描方式 As New Label
    Friend WithEvents LB更新密码请按Enter As New Label
    Friend WithEvents LB最大音量 As New Label
    Friend WithEvents LB最小音量 As New Label
    Friend WithEvents LB模拟麦克风增益 As New Label
    Friend WithEvents LB灵敏度 As New Label
    Friend WithEvents LB省电模式 As New Label
    Friend WithEvents LB省电比例 As New Label
    Friend WithEvents LB短消息格式 As New Label
    Friend WithEvents LB确认密码 As New Label
    Friend WithEvents LB语音播报 As New Label
    Friend WithEvents LB静噪电平级别 As New Label
    Friend WithEvents UGCHmode As New GroupBox
    Friend WithEvents UGbox1 As New GroupBox
    Friend WithEvents UG倒放 As New GroupBox
    Friend WithEvents UG单独工作 As New GroupBox
    Friend WithEvents UG声音 As New GroupBox
    Friend WithEvents UG灵敏度 As New GroupBox
    Friend WithEvents UG电池省电 As New GroupBox
    Friend WithEvents UG读写频密码 As New GroupBox
    Friend WithEvents UG麦克风增益 As New GroupBox
    Friend WithEvents lb延时时间 As New Label

    Public Sub New()
        控件布局(Me, CBMIC自动增益, CB信道模式, CB内置麦克风增益, CB扫描方式, CB灵敏度, CB省电模式, CB语音播报, CKHighsensitivity, CKvox, CK倒放, CK单独工作, CK单独工作预警提示音, CK发送结束提示音, CK读写频密码, LBMIC自动增益, LBvoxLevel, LB信道模式, LB倒放启动角度, LB倒放延时, LB倒放预警时间, LB内置麦克风增益, LB单独工作响应时间, LB单独工作预警时间, LB扫描方式, LB更新密码请按Enter, LB最大音量, LB最小音量, LB模拟麦克风增益, LB灵敏度, LB省电模式, LB省电比例, LB短消息格式, LB确认密码, LB语音播报, LB静噪电平级别, UGCHmode, UGbox1, UG倒放, UG单独工作, UG声音, UG灵敏度, UG电池省电, UG读写频密码, UG麦克风增益, lb延时时间)
        列表项(CBMIC自动增益, 2) : 列表项(CB内置麦克风增益, 3) : 列表项(CB语音播报, 3) : 列表项(CB省电模式, 1) : CB省电模式.Items.AddRange({"1:1", "1:2", "1:4"})
        列表项(CB信道模式, 3) : 列表项(CB灵敏度, 2) : 列表项(CB扫描方式, 2)
    End Sub
End Class
