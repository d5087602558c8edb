''' <summary>
''' General settings page. Every number box, combo box and check box goes through one handler, which
''' writes a single byte of WW02, WW05 or WW0A for the control that changed and then calls AF2setup
''' so that controls sharing a byte show the new value. The password is stored only when Enter is
''' pressed and both password boxes match.
''' </summary>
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

    ''' <summary>
    ''' The Maximum and Minimum values bound what the handler can write into each setting byte.
    ''' </summary>
    Friend WithEvents UP最大音量 As New NumericUpDown With {.Maximum = 15}
    Friend WithEvents UP最小音量 As New NumericUpDown With {.Maximum = 15}
    Friend WithEvents UP静噪电平级别 As New NumericUpDown With {.Maximum = 9}
    ''' <summary>
    ''' The VOX level starts at 1, so a stored 0 can only mean VOX is off.
    ''' </summary>
    Friend WithEvents UPvoxLevel As New NumericUpDown With {.Minimum = 1, .Maximum = 10}
    Friend WithEvents CB模拟麦克风增益 As New ComboBox
    ''' <summary>
    ''' MaxLength 8 matches the length of 8 passed to STRtoD when the password is stored.
    ''' </summary>
    Friend WithEvents TT读写频密码 As New TextBox With {.MaxLength = 8}
    Friend WithEvents TT确认密码 As New TextBox With {.MaxLength = 8}
    Friend WithEvents UP倒放预警时间 As New NumericUpDown With {.Maximum = 255}
    Friend WithEvents UP倒放延时 As New NumericUpDown With {.Maximum = 255}
    Friend WithEvents UP倒放启动角度 As New NumericUpDown With {.Maximum = 90}
    Friend WithEvents UP单独工作响应时间 As New NumericUpDown With {.Minimum = 1, .Maximum = 255}
    Friend WithEvents UP单独工作预警时间 As New NumericUpDown With {.Maximum = 255}

    Public Sub New()
        控件布局(Me, UG声音, LB最大音量, UP最大音量, LB最小音量, UP最小音量, LB静噪电平级别, UP静噪电平级别, LB语音播报, CB语音播报, CK发送结束提示音, LB扫描方式, CB扫描方式,
                UGbox1, CKvox, LBvoxLevel, UPvoxLevel, UG灵敏度, LB灵敏度, CB灵敏度, CKHighsensitivity, UG电池省电, LB省电模式, CB省电模式,
                UG麦克风增益, LB内置麦克风增益, CB内置麦克风增益, LBMIC自动增益, CBMIC自动增益, LB模拟麦克风增益, CB模拟麦克风增益, UGCHmode, LB信道模式, CB信道模式, LB省电比例,
                UG读写频密码, CK读写频密码, TT读写频密码, LB确认密码, TT确认密码, LB更新密码请按Enter,
                UG倒放, CK倒放, LB倒放预警时间, UP倒放预警时间, LB倒放延时, UP倒放延时, LB倒放启动角度, UP倒放启动角度,
                UG单独工作, CK单独工作, CK单独工作预警提示音, LB单独工作响应时间, UP单独工作响应时间, LB单独工作预警时间, UP单独工作预警时间, lb延时时间, LB短消息格式)
        列表项(CBMIC自动增益, 2) : 列表项(CB内置麦克风增益, 3) : 列表项(CB语音播报, 3) : 列表项(CB省电模式, 1) : CB省电模式.Items.AddRange({"1:1", "1:2", "1:4"})
        列表项(CB信道模式, 3) : 列表项(CB灵敏度, 2) : 列表项(CB扫描方式, 2)
        '省电比例, 延时时间 与省电模式同一字节 (D2省电模式 = D2延时时间), 短消息格式 无字节
        LB省电比例.Visible = False : lb延时时间.Visible = False : LB短消息格式.Visible = False
    End Sub

    ''' <summary>
    ''' A single handler serves all the setting controls; Select Case True runs the first case whose
    ''' sender test matches.
    ''' </summary>
    Private Sub UP_ValueChanged(sender As Object, e As EventArgs) Handles UP最大音量.ValueChanged, UP最小音量.ValueChanged, UP静噪电平级别.ValueChanged, UPvoxLevel.ValueChanged,
            UP倒放预警时间.ValueChanged, UP倒放延时.ValueChanged, UP倒放启动角度.ValueChanged, UP单独工作响应时间.ValueChanged, UP单独工作预警时间.ValueChanged,
            CB扫描方式.SelectedIndexChanged, CB信道模式.SelectedIndexChanged, CB省电模式.SelectedIndexChanged, CB语音播报.SelectedIndexChanged,
            CB内置麦克风增益.SelectedIndexChanged, CBMIC自动增益.SelectedIndexChanged, CB模拟麦克风增益.SelectedIndexChanged, CB灵敏度.SelectedIndexChanged,
            CKHighsensitivity.CheckedChanged, CKvox.CheckedChanged, CK发送结束提示音.CheckedChanged, CK读写频密码.CheckedChanged, CK倒放.CheckedChanged,
            CK单独工作.CheckedChanged, CK单独工作预警提示音.CheckedChanged
        ' During setup, Forminit is set so that loading values into the controls does not write
        ' them back.
        If Forminit Then Exit Sub
        Select Case True
            Case sender Is UP最大音量 : WW02(D2最大音量) = UP最大音量.Value
            Case sender Is UP最小音量 : WW02(D2最小音量) = UP最小音量.Value
            Case sender Is UP静噪电平级别 : WW02(D2SqlLevel) = UP静噪电平级别.Value
            ' The VOX byte holds the level when VOX is checked and 0 otherwise. For example,
            ' checked with level 4 stores 4, and unchecked stores 0 whatever the level is.
            Case sender Is CKvox, sender Is UPvoxLevel : WW02(D2Vox) = IIf(CKvox.Checked, UPvoxLevel.Value, 0)
            Case sender Is CB扫描方式 : WW02(D2ScanMode) = CB扫描方式.SelectedIndex
            Case sender Is CB信道模式 : WW02(D2MachineMode) = CB信道模式.SelectedIndex
            Case sender Is CB省电模式 : WW02(D2省电模式) = CB省电模式.SelectedIndex
            Case sender Is CB语音播报 : WW02(D2语音播报) = CB语音播报.SelectedIndex
            ' The sensitivity combo and the high-sensitivity check box write the same byte: the
            ' combo stores its index and the check box stores 1 or 0, so whichever changed last
            ' decides the value.
            Case sender Is CB灵敏度 : WW02(D2高灵敏度) = CB灵敏度.SelectedIndex
            Case sender Is CKHighsensitivity : WW02(D2高灵敏度) = IIf(CKHighsensitivity.Checked, 1, 0)
            Case sender Is CK发送结束提示音 : WW02(D2发送结束提示音) = IIf(CK发送结束提示音.Checked, 1, 0)
            Case sender Is CB内置麦克风增益 : WW02(P内置麦克风增益) = CB内置麦克风增益.SelectedIndex
            Case sender Is CBMIC自动增益 : WW02(PMIC自动增益) = CBMIC自动增益.SelectedIndex
            Case sender Is CB模拟麦克风增益 : WW02(P模拟麦克风增益) = CB模拟麦克风增益.SelectedIndex
            ' Only bit 0 is replaced and bits 1 to 7 are kept. For example, a byte of 6 becomes 7
            ' when the box is checked.
            Case sender Is CK读写频密码 : WW02(P2PwdEn) = (WW02(P2PwdEn) And 254) Or IIf(CK读写频密码.Checked, 1, 0)
            Case sender Is CK倒放 : WW0A(PA倒放) = IIf(CK倒放.Checked, 1, 0)
            Case sender Is UP倒放预警时间 : WW0A(PA倒放预警报警时间) = UP倒放预警时间.Value
            Case sender Is UP倒放延时 : WW0A(PA倒放延时) = UP倒放延时.Value
            Case sender Is UP倒放启动角度 : WW0A(PA倒放启动角度) = UP倒放启动角度.Value
            Case sender Is CK单独工作, sender Is CK单独工作预警提示音
                ' Bit 0 holds the lone-worker switch and bit 1 its warning tone, and mask 252
                ' keeps bits 2 to 7. With both boxes checked, the low bits become 3.
                WW05(D5独立工作设置) = (WW05(D5独立工作设置) And 252) Or IIf(CK单独工作.Checked, 1, 0) Or IIf(CK单独工作预警提示音.Checked, 2, 0)
            Case sender Is UP单独工作响应时间 : WW05(D5独立工作响应时间) = UP单独工作响应时间.Value
            Case sender Is UP单独工作预警时间 : WW05(D5独立工作预警时间) = UP单独工作预警时间.Value
        End Select
        '灵敏度与高灵敏度, 声控与声控等级 同一字节
        AF2setup()
    End Sub
    '密码: 两栏相同时按 Enter 存入
    Private Sub TT密码_KeyDown(sender As Object, e As KeyEventArgs) Handles TT读写频密码.KeyDown, TT确认密码.KeyDown
        ' Any key other than Enter, and any key pressed during setup, is ignored.
        If Forminit Or e.KeyCode <> Keys.Enter Then Exit Sub
        ' If the two boxes differ, nothing is stored and no message is shown.
        If TT读写频密码.Text = TT确认密码.Text Then STRtoD(WW02, P2RWPwd, TT读写频密码.Text, 8, 255)
    End Sub
End Class
