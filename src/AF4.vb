Public Class AF4
    Inherits Form
    Friend WithEvents CB通话允许提示音 As New ComboBox
    Friend WithEvents CK优先信道提示音 As New CheckBox
    Friend WithEvents CK低电告警音 As New CheckBox
    Friend WithEvents CK低电提醒 As New CheckBox
    Friend WithEvents CK信道空闲指示提示音 As New CheckBox
    Friend WithEvents CK全呼 As New CheckBox
    Friend WithEvents CK关闭所有提示音 As New CheckBox
    Friend WithEvents CK单呼 As New CheckBox
    Friend WithEvents CK发送失败提示音 As New CheckBox
    Friend WithEvents CK呼出 As New CheckBox
    Friend WithEvents CK呼叫提示 As New CheckBox
    Friend WithEvents CK开机 As New CheckBox
    Friend WithEvents CK扫描列表为空 As New CheckBox
    Friend WithEvents CK报警停留 As New CheckBox
    Friend WithEvents CK报警提示音 As New CheckBox
    Friend WithEvents CK激活 As New CheckBox
    Friend WithEvents CK空信道 As New CheckBox
    Friend WithEvents CK组呼 As New CheckBox
    Friend WithEvents CK联系人列表为空 As New CheckBox
    Friend WithEvents CK通话超时 As New CheckBox
    Friend WithEvents CK通话超时预提醒 As New CheckBox
    Friend WithEvents CK遇忙禁发 As New CheckBox
    Friend WithEvents CK遥毙 As New CheckBox
    Friend WithEvents CK错误操作警告 As New CheckBox
    Friend WithEvents LB固定提示音音量等级 As New Label
    Friend WithEvents LB通话允许提示音 As New Label
    Friend WithEvents UGB单音 As New GroupBox
    Friend WithEvents UGB提示音 As New GroupBox
    Friend WithEvents UGB音量设置 As New GroupBox

    Public Sub New()
        控件布局(Me, CB通话允许提示音, CK优先信道提示音, CK低电告警音, CK低电提醒, CK信道空闲指示提示音, CK全呼, CK关闭所有提示音, CK单呼, CK发送失败提示音, CK呼出, CK呼叫提示, CK开机, CK扫描列表为空, CK报警停留, CK报警提示音, CK激活, CK空信道, CK组呼, CK联系人列表为空, CK通话超时, CK通话超时预提醒, CK遇忙禁发, CK遥毙, CK错误操作警告, LB固定提示音音量等级, LB通话允许提示音, UGB单音, UGB提示音, UGB音量设置)
        列表项(CB通话允许提示音, 4)
    End Sub
End Class
