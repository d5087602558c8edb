''' <summary>
''' Reading dialog. OK runs 读频, passing whether data should be saved first, and keeps its result in
''' Runcode. The finish message and leaving the dialog follow the two check boxes only when Runcode
''' is true.
''' </summary>
Public Class AF读频
    Inherits Form
    Friend WithEvents CBcomlist As New ComboBox
    Friend WithEvents CK读取前保存数据 As New CheckBox, CK结束提示 As New CheckBox, CK结束后离开 As New CheckBox
    Friend WithEvents ProgressBar1 As New ProgressBar
    Friend WithEvents BNok As New Button, BNcancel As New Button

    Public Sub New()
        控件布局(Me, CBcomlist, CK读取前保存数据, CK结束提示, CK结束后离开, ProgressBar1, BNok, BNcancel)
        ClientSize = New Size(340, 230)
        StartPosition = FormStartPosition.CenterParent
        CK结束提示.Checked = True
    End Sub
    Private Sub CBcomlist_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBcomlist.SelectedIndexChanged
        If Not Forminit Then Com设置1(CBcomlist)
    End Sub
    Private Sub BNok_Click(sender As Object, e As EventArgs) Handles BNok.Click
        ' OK stays disabled until 读频 returns, which blocks repeated clicks.
        BNok.Enabled = False
        Runcode = 读频(CK读取前保存数据.Checked)
        BNok.Enabled = True
        ' A failed read shows nothing here, because any message comes from 读频 itself.
        If Runcode And CK结束提示.Checked Then MsgBox.FormMsgBox(LangStr(500), 213, LangStr(141) & " OK")
        If Runcode And CK结束后离开.Checked Then Close()
    End Sub
    Private Sub BNcancel_Click(sender As Object, e As EventArgs) Handles BNcancel.Click
        Close()
    End Sub
End Class
