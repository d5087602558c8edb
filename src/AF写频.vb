''' <summary>
''' Programming dialog. It shows the local ID taken from WW03 and accepts a new one with BNCodedone.
''' OK runs 写频 with the auto-increment and clock-sync options and stores the result in Runcode. The
''' ID box is refreshed afterwards, and the success message and auto-close happen only when Runcode
''' is true.
''' </summary>
Public Class AF写频
    Inherits Form
    Friend WithEvents CBcomlist As New ComboBox
    Friend WithEvents CKID自动增1 As New CheckBox, CK时钟同步 As New CheckBox, CK结束提示 As New CheckBox, CK结束后离开 As New CheckBox
    Friend WithEvents LB本机ID As New Label, TT本机ID As New TextBox, BNCodedone As New Button, LB密码 As New Label
    Friend WithEvents ProgressBar1 As New ProgressBar
    Friend WithEvents BNok As New Button, BNcancel As New Button

    Public Sub New()
        控件布局(Me, CBcomlist, LB本机ID, TT本机ID, BNCodedone, CKID自动增1, CK时钟同步, CK结束提示, CK结束后离开, LB密码, ProgressBar1, BNok, BNcancel)
        ClientSize = New Size(340, 370)
        StartPosition = FormStartPosition.CenterParent
        CK结束提示.Checked = True
    End Sub
    Private Sub AF写频_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TT本机ID.Text = WWtoID(WW03, P3本机ID数字)
    End Sub
    Private Sub CBcomlist_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBcomlist.SelectedIndexChanged
        If Not Forminit Then Com设置1(CBcomlist)
    End Sub
    '本机ID 写入 WW03
    Private Sub BNCodedone_Click(sender As Object, e As EventArgs) Handles BNCodedone.Click
        Dim V As Long = Val(TT本机ID.Text)
        ' Val returns 0 for non-numeric text, so text and values outside 1 to IDmax are rejected.
        ' The box is reset to the stored ID and WW03 stays unchanged.
        If V < 1 Or V > IDmax Then TT本机ID.Text = WWtoID(WW03, P3本机ID数字) : Exit Sub
        IDtoWW(WW03, P3本机ID数字, V)
    End Sub
    Private Sub BNok_Click(sender As Object, e As EventArgs) Handles BNok.Click
        ' OK is disabled while 写频 runs, so a second click cannot start an overlapping run.
        BNok.Enabled = False
        Runcode = 写频(CKID自动增1.Checked, CK时钟同步.Checked)
        BNok.Enabled = True
        ' The ID is read back from WW03 after the run, so the box matches whatever the buffer now
        ' holds.
        TT本机ID.Text = WWtoID(WW03, P3本机ID数字)
        If Runcode And CK结束提示.Checked Then MsgBox.FormMsgBox(LangStr(500), 213, LangStr(142) & " OK")
        ' The close comes after the message, so with both boxes checked the user sees the result
        ' before the window goes away.
        If Runcode And CK结束后离开.Checked Then Close()
    End Sub
    Private Sub BNcancel_Click(sender As Object, e As EventArgs) Handles BNcancel.Click
        Close()
    End Sub
End Class
