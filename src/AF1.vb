Public Class AF1
    Inherits Form
    Friend WithEvents CB对讲机型号 As New ComboBox
    Friend WithEvents GB1 As New GroupBox
    Friend WithEvents LBCPS软件版本 As New Label
    Friend WithEvents LB固件 As New Label
    Friend WithEvents LB对讲机类型 As New Label
    Friend WithEvents LB序列号 As New Label
    Friend WithEvents LB数据文件名 As New Label
    Friend WithEvents LB最后编程日期 As New Label
    Friend WithEvents LB机型名称 As New Label
    Friend WithEvents LB硬件 As New Label
    Friend WithEvents LB频率范围 As New Label
    Friend WithEvents LLB固件日期 As New Label
    Friend WithEvents LLB固件版本 As New Label
    Friend WithEvents LLB最后编程日期 As New Label
    Friend WithEvents LLB机型名称 As New Label
    Friend WithEvents LLB软件版本 As New Label
    Friend WithEvents LLB频率范围 As New Label
    Friend WithEvents Label2 As New Label
    Friend WithEvents TTMcuMode As New TextBox
    Friend WithEvents TT序列号 As New TextBox
    Friend WithEvents TT机型名称 As New TextBox
    Friend WithEvents TT硬件 As New TextBox

    Public Sub New()
        控件布局(Me, CB对讲机型号, GB1, LBCPS软件版本, LB固件, LB对讲机类型, LB序列号, LB数据文件名, LB最后编程日期, LB机型名称, LB硬件, LB频率范围, LLB固件日期, LLB固件版本, LLB最后编程日期, LLB机型名称, LLB软件版本, LLB频率范围, Label2, TTMcuMode, TT序列号, TT机型名称, TT硬件)
    End Sub
End Class
