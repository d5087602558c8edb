''' <summary>
''' Modal password prompt. Each time it is shown it blanks both the box and the shared Password. OK
''' then copies the typed text into Password, and Cancel leaves it empty, so a caller reading
''' Password after close sees an empty string for both cancel and no input.
''' </summary>
Public Class AFMA
    Inherits Form
    Friend WithEvents LB密码 As New Label, TT密码 As New TextBox
    Friend WithEvents BNok As New Button, BNcancel As New Button

    Public Sub New()
        控件布局(Me, LB密码, TT密码, BNok, BNcancel)
        ClientSize = New Size(340, 100)
        StartPosition = FormStartPosition.CenterParent
        TT密码.PasswordChar = "*"c
        AcceptButton = BNok
    End Sub
    Private Sub AFMA_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TT密码.Text = "" : Password = "" : TT密码.Focus()
    End Sub
    Private Sub BNok_Click(sender As Object, e As EventArgs) Handles BNok.Click
        Password = TT密码.Text : Close()
    End Sub
    Private Sub BNcancel_Click(sender As Object, e As EventArgs) Handles BNcancel.Click
        Password = "" : Close()
    End Sub
End Class
