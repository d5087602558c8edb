''' <summary>
''' Dialog that applies the port chosen in CBcomlist through Com设置1, runs 固件升级 on the trimmed text
''' box contents, and on success can show a completion message and close.
''' </summary>
Public Class AFISP
    Inherits Form
    Friend WithEvents CBcomlist As New ComboBox, TextBox1 As New TextBox
    Friend WithEvents CK结束提示 As New CheckBox, CK结束后离开 As New CheckBox, BN升级 As New Button
    Friend WithEvents ProgressBar1 As New ProgressBar

    Public Sub New()
        控件布局(Me, CBcomlist, TextBox1, CK结束提示, CK结束后离开, ProgressBar1, BN升级)
        ClientSize = New Size(340, 200)
        StartPosition = FormStartPosition.CenterParent
        CK结束提示.Checked = True
    End Sub
    Private Sub CBcomlist_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBcomlist.SelectedIndexChanged
        If Not Forminit Then Com设置1(CBcomlist)
    End Sub
    Private Sub BN升级_Click(sender As Object, e As EventArgs) Handles BN升级.Click
        ' The button is disabled only for the duration of the call and is re-enabled whatever
        ' Runcode holds.
        BN升级.Enabled = False
        Runcode = 固件升级(Trim(TextBox1.Text))
        BN升级.Enabled = True
        If Runcode And CK结束提示.Checked Then MsgBox.FormMsgBox(LangStr(500), 213, LangStr(134) & " OK")
        ' Both follow-ups need a successful Runcode, and the message is shown before the form
        ' closes.
        If Runcode And CK结束后离开.Checked Then Close()
    End Sub
End Class
