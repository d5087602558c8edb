Public Class AFISP
    Inherits Form
    Friend WithEvents CBcomlist As New ComboBox, TextBox1 As New TextBox
    Friend WithEvents CK结束提示 As New CheckBox, CK结束后离开 As New CheckBox, BN升级 As New Button

    Public Sub New()
        控件布局(Me, CBcomlist, TextBox1, CK结束提示, CK结束后离开, BN升级)
        ClientSize = New Size(340, 170)
        StartPosition = FormStartPosition.CenterParent
    End Sub
    Private Sub CBcomlist_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBcomlist.SelectedIndexChanged
        If Not Forminit Then Com设置1(CBcomlist)
    End Sub
End Class
