Public Class AF6混合数字
    Inherits Form
    Friend WithEvents CB功率级别 As New ComboBox
    Friend WithEvents CB数字发射允许条件 As New ComboBox
    Friend WithEvents CB模拟发射允许条件 As New ComboBox
    Friend WithEvents CK个呼确认 As New CheckBox
    Friend WithEvents CK加密 As New CheckBox
    Friend WithEvents CK单独工作 As New CheckBox
    Friend WithEvents CK只接收 As New CheckBox
    Friend WithEvents CK脱网 As New CheckBox
    Friend WithEvents CK自动开始扫描 As New CheckBox
    Friend WithEvents GB发射 As New GroupBox
    Friend WithEvents GB接收 As New GroupBox
    Friend WithEvents LB亚音编码 As New Label
    Friend WithEvents LB亚音解码 As New Label
    Friend WithEvents LB信道别名 As New Label
    Friend WithEvents LB信道编号 As New Label
    Friend WithEvents LB信道间隔 As New Label
    Friend WithEvents LB偏移 As New Label
    Friend WithEvents LB再按键时间 As New Label
    Friend WithEvents LB功率级别 As New Label
    Friend WithEvents LB发射联系人 As New Label
    Friend WithEvents LB发射频率 As New Label
    Friend WithEvents LB基本加密密钥 As New Label
    Friend WithEvents LB复位时间 As New Label
    Friend WithEvents LB扫描列表 As New Label
    Friend WithEvents LB接收组列表 As New Label
    Friend WithEvents LB接收频率 As New Label
    Friend WithEvents LB数字发射允许条件 As New Label
    Friend WithEvents LB模拟发射允许条件 As New Label
    Friend WithEvents LB紧急报警系统 As New Label
    Friend WithEvents LB色码 As New Label
    Friend WithEvents LB超时禁发时间 As New Label
    Friend WithEvents LB预告警时间 As New Label

    Public Sub New()
        控件布局(Me, CB功率级别, CB数字发射允许条件, CB模拟发射允许条件, CK个呼确认, CK加密, CK单独工作, CK只接收, CK脱网, CK自动开始扫描, GB发射, GB接收, LB亚音编码, LB亚音解码, LB信道别名, LB信道编号, LB信道间隔, LB偏移, LB再按键时间, LB功率级别, LB发射联系人, LB发射频率, LB基本加密密钥, LB复位时间, LB扫描列表, LB接收组列表, LB接收频率, LB数字发射允许条件, LB模拟发射允许条件, LB紧急报警系统, LB色码, LB超时禁发时间, LB预告警时间)
        列表项(CB功率级别, 2) : 列表项(CB数字发射允许条件, 3) : 列表项(CB模拟发射允许条件, 3)
    End Sub
End Class
