Public Class AFA
    Inherits Form
    Friend WithEvents CK呼叫提示解码 As New CheckBox
    Friend WithEvents CK对讲机检查解码 As New CheckBox
    Friend WithEvents CK远程监听解码 As New CheckBox
    Friend WithEvents CK遥晕激活解码 As New CheckBox
    Friend WithEvents CK遥毙解码 As New CheckBox
    Friend WithEvents LB个呼保持时间 As New Label
    Friend WithEvents LB优先信道保持时间 As New Label
    Friend WithEvents LB头帧 As New Label
    Friend WithEvents LB本机ID数字 As New Label
    Friend WithEvents LB组呼保持时间 As New Label
    Friend WithEvents LB远程监听持续时间 As New Label
    Friend WithEvents LB遥死解码源ID As New Label
    Friend WithEvents UGB数字解码 As New GroupBox

    Public Sub New()
        控件布局(Me, CK呼叫提示解码, CK对讲机检查解码, CK远程监听解码, CK遥晕激活解码, CK遥毙解码, LB个呼保持时间, LB优先信道保持时间, LB头帧, LB本机ID数字, LB组呼保持时间, LB远程监听持续时间, LB遥死解码源ID, UGB数字解码)
    End Sub
End Class
