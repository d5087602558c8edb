''' <summary>
''' Device information page. The constructor lays out each caption with its value control on the
''' same row and fills the serial-number box from WW01. Every edit of that box is length-checked and
''' written straight back into WW01.
''' </summary>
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
    Friend WithEvents TT对讲机类型 As New TextBox
    Friend WithEvents TT序列号 As New TextBox
    Friend WithEvents TT机型名称 As New TextBox
    Friend WithEvents TT硬件 As New TextBox

    Public Sub New()
        控件布局(Me, GB1, CB对讲机型号, LBCPS软件版本, LB固件, LB对讲机类型, LB序列号, LB数据文件名, LB最后编程日期, LB机型名称, LB硬件, LB频率范围, LLB固件日期, LLB固件版本, LLB最后编程日期, LLB机型名称, LLB软件版本, LLB频率范围, Label2, TT对讲机类型, TT序列号, TT机型名称, TT硬件)
        '标签与其值同一行 (值为标签时 控件布局 不成对)
        Dim L() As Control = {LB机型名称, TT机型名称, LB对讲机类型, TT对讲机类型, LB序列号, TT序列号, LB硬件, TT硬件, LB固件, LLB固件版本, Label2, LLB固件日期,
                LBCPS软件版本, LLB软件版本, LB最后编程日期, LLB最后编程日期, LB频率范围, LLB频率范围, LB数据文件名, CB对讲机型号}
        For I As Integer = 0 To L.Length - 1 Step 2
            L(I).SetBounds(8, 40 + I * 14, 155, 24) : L(I + 1).SetBounds(168, 40 + I * 14, 320, 24)
        Next
        Label2.Visible = False : LLB机型名称.Visible = False : TT机型名称.ReadOnly = True : TT对讲机类型.ReadOnly = True : TT硬件.ReadOnly = True
        TT序列号.Text = DDtoUniName(WW01, P1序列号, 16) '页面关闭后重建的实例仍有序列号 (WW01回存写频日期 读此文本框)
    End Sub
    '序列号: 输入即存入 WW01
    Private Sub TT序列号_TextChanged(sender As Object, e As EventArgs) Handles TT序列号.TextChanged
        ' While Forminit is set, filling the box from code does not write back into WW01.
        If Forminit Then Exit Sub
        ' The length check can change the text, which resets the caret, so the caret is moved back
        ' to the end before the text is stored.
        RadioAliasLengthCheck(TT序列号, LangStr(62), WorkAliasLength) : TT序列号.SelectionStart = Len(TT序列号.Text)
        别名回存WW(WW01, P1序列号, TT序列号.Text)
    End Sub
End Class
