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

    Friend WithEvents UP本机ID数字 As New NumericUpDown With {.Minimum = 1, .Maximum = IDmax}
    Friend WithEvents UP遥死解码源ID As New NumericUpDown With {.Minimum = 1, .Maximum = IDmax}
    Friend WithEvents UP头帧 As New NumericUpDown With {.Maximum = 255}
    Friend WithEvents UP组呼保持时间 As New NumericUpDown With {.Maximum = 255}
    Friend WithEvents UP个呼保持时间 As New NumericUpDown With {.Maximum = 255}
    Friend WithEvents UP远程监听持续时间 As New NumericUpDown With {.Maximum = 255}
    Friend WithEvents UP优先信道保持时间 As New NumericUpDown With {.Maximum = 255}

    Public Sub New()
        控件布局(Me, LB本机ID数字, UP本机ID数字, LB头帧, UP头帧, LB组呼保持时间, UP组呼保持时间, LB个呼保持时间, UP个呼保持时间, LB优先信道保持时间, UP优先信道保持时间,
                LB远程监听持续时间, UP远程监听持续时间, LB遥死解码源ID, UP遥死解码源ID, UGB数字解码, CK遥晕激活解码, CK呼叫提示解码, CK远程监听解码, CK遥毙解码, CK对讲机检查解码)
    End Sub

    Private Sub UP_ValueChanged(sender As Object, e As EventArgs) Handles UP本机ID数字.ValueChanged, UP遥死解码源ID.ValueChanged, UP头帧.ValueChanged, UP组呼保持时间.ValueChanged,
            UP个呼保持时间.ValueChanged, UP远程监听持续时间.ValueChanged, UP优先信道保持时间.ValueChanged, CK遥晕激活解码.CheckedChanged, CK呼叫提示解码.CheckedChanged,
            CK远程监听解码.CheckedChanged, CK遥毙解码.CheckedChanged, CK对讲机检查解码.CheckedChanged
        If Forminit Then Exit Sub
        Select Case True
            Case sender Is UP本机ID数字 : IDtoWW(WW03, P3本机ID数字, UP本机ID数字.Value)
            Case sender Is UP遥死解码源ID : IDtoWW(WW03, P3遥毙解码源ID, UP遥死解码源ID.Value)
            Case sender Is UP头帧 : WW03(P3头帧) = UP头帧.Value
            Case sender Is UP组呼保持时间 : WW03(P3组呼保持时间) = UP组呼保持时间.Value
            Case sender Is UP个呼保持时间 : WW03(P3个呼保持时间) = UP个呼保持时间.Value
            Case sender Is UP远程监听持续时间 : WW03(P3远程监听持续时间) = UP远程监听持续时间.Value
            Case sender Is UP优先信道保持时间 : WW03(P3优先信道保持时间) = UP优先信道保持时间.Value
            Case Else
                Dim B As Integer = AFA解码位()(sender), J As Integer = IIf(B < 8, P3DecodeCfg, P3DecodeCfg2)
                WW03(J) = (WW03(J) And Not (1 << (B Mod 8))) Or IIf(sender.Checked, 1 << (B Mod 8), 0)
        End Select
    End Sub
End Class
