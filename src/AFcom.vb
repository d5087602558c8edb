''' <summary>
''' Port picker. Choosing an entry applies it at once through Com设置 with the index and text, unless
''' Forminit marks a programmatic fill. Button1 calls COMupdata, and both OK and Cancel only close,
''' so nothing further is applied on exit.
''' </summary>
Public Class AFcom
    Inherits Form
    Friend WithEvents LTcom As New ListBox
    Friend WithEvents BNok As New Button, BNcancel As New Button, Button1 As New Button

    Public Sub New()
        控件布局(Me, LTcom, Button1, BNok, BNcancel)
        ClientSize = New Size(340, 200)
        StartPosition = FormStartPosition.CenterParent
    End Sub
    Private Sub LTcom_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LTcom.SelectedIndexChanged
        If Forminit Or LTcom.SelectedIndex < 0 Then Exit Sub
        Com设置(LTcom.SelectedIndex, LTcom.SelectedItem)
    End Sub
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        COMupdata()
    End Sub
    Private Sub BN_Click(sender As Object, e As EventArgs) Handles BNok.Click, BNcancel.Click
        Close()
    End Sub
End Class
