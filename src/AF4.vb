''' <summary>
''' Tone settings page. The call-permit combo and the fixed-volume box each write their own WW0A
''' byte and return at once. Every other check box is looked up in the collection returned by
''' AF4提示音() to find its WW0A byte, which is set to 1 or 0. The "close all" box sets every byte in
''' that collection together, and AF4setup then redraws the boxes.
''' </summary>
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

    ''' <summary>
    ''' The maximum of 15 bounds the fixed tone volume byte.
    ''' </summary>
    Friend WithEvents UP固定提示音音量等级 As New NumericUpDown With {.Maximum = 15}

    Public Sub New()
        控件布局(Me, UGB提示音, CK关闭所有提示音, CK低电告警音, CK信道空闲指示提示音, LB通话允许提示音, CB通话允许提示音, UGB音量设置, LB固定提示音音量等级, UP固定提示音音量等级,
                UGB单音, CK遥毙, CK激活, CK错误操作警告, CK遇忙禁发, CK通话超时, CK通话超时预提醒, CK呼出, CK单呼, CK组呼, CK全呼, CK低电提醒, CK空信道, CK扫描列表为空,
                CK联系人列表为空, CK报警停留, CK开机, CK报警提示音, CK呼叫提示, CK优先信道提示音, CK发送失败提示音)
        列表项(CB通话允许提示音, 4)
    End Sub

    Private Sub CK_CheckedChanged(sender As Object, e As EventArgs) Handles CB通话允许提示音.SelectedIndexChanged, UP固定提示音音量等级.ValueChanged,
            CK遥毙.CheckedChanged, CK激活.CheckedChanged, CK错误操作警告.CheckedChanged, CK遇忙禁发.CheckedChanged, CK通话超时.CheckedChanged, CK通话超时预提醒.CheckedChanged,
            CK呼出.CheckedChanged, CK单呼.CheckedChanged, CK组呼.CheckedChanged, CK全呼.CheckedChanged, CK低电提醒.CheckedChanged, CK空信道.CheckedChanged,
            CK扫描列表为空.CheckedChanged, CK联系人列表为空.CheckedChanged, CK报警停留.CheckedChanged, CK开机.CheckedChanged, CK报警提示音.CheckedChanged,
            CK呼叫提示.CheckedChanged, CK优先信道提示音.CheckedChanged, CK发送失败提示音.CheckedChanged
        If Forminit Then Exit Sub
        ' These two settings return before AF4setup, so the page is not redrawn after they change.
        If sender Is CB通话允许提示音 Then WW0A(PA通话允许提示音) = CB通话允许提示音.SelectedIndex : Exit Sub
        If sender Is UP固定提示音音量等级 Then WW0A(PA固定提示音音量等级) = UP固定提示音音量等级.Value : Exit Sub
        ' The collection is indexed by the sender control itself, and the value found is the WW0A
        ' position of that tone.
        WW0A(AF4提示音()(sender)) = IIf(sender.Checked, 1, 0)
        AF4setup()
    End Sub
    '关闭所有提示音: 勾选时各单音关闭, 取消时各单音开启
    Private Sub CK关闭所有提示音_CheckedChanged(sender As Object, e As EventArgs) Handles CK关闭所有提示音.CheckedChanged
        If Forminit Then Exit Sub
        ' Checking "close all" writes 0 to every mapped tone byte, and unchecking it writes 1,
        ' whatever each tone held before.
        For Each J As Integer In AF4提示音().Values
            WW0A(J) = IIf(CK关闭所有提示音.Checked, 0, 1)
        Next
        AF4setup()
    End Sub
End Class
