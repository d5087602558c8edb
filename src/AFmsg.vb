''' <summary>
''' Message box with five buttons whose result goes to the shared FormMsgBoxbuttoncode. Only Button1
''' is visible at first, at Y 72 under a 60 px label. Enter triggers Button1.
''' </summary>
Public Class AFmsg
    Inherits Form
    Friend WithEvents LBmess As New Label
    Friend WithEvents Button1 As New Button, BNyes As New Button, BNno As New Button, BNcancel As New Button, BNyes4 As New Button

    Public Sub New()
        控件布局(Me, LBmess, Button1, BNyes, BNno, BNcancel, BNyes4)
        LBmess.Height = 60
        BNyes.Visible = False : BNno.Visible = False : BNcancel.Visible = False : BNyes4.Visible = False
        Button1.Top = 72
        ClientSize = New Size(340, 110)
        StartPosition = FormStartPosition.CenterParent
        AcceptButton = Button1
    End Sub
    '所按按钮: 1 确定, 2 是, 3 否, 4 取消
    Private Sub BN_Click(sender As Object, e As EventArgs) Handles Button1.Click, BNyes.Click, BNno.Click, BNcancel.Click, BNyes4.Click
        ' The position in this array plus one gives the code, so 1 to 5 follows the button order.
        FormMsgBoxbuttoncode = Array.IndexOf(New Object() {Button1, BNyes, BNno, BNcancel, BNyes4}, sender) + 1
        ' BNyes4 is reported as 2, the same code as BNyes.
        If FormMsgBoxbuttoncode = 5 Then FormMsgBoxbuttoncode = 2
        Close()
    End Sub
End Class
