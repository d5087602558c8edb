''' <summary>
''' Shows a message in the modal form AFmsg and returns the button code the form leaves in
''' FormMsgBoxbuttoncode, or 0 if it sets none.
''' </summary>
Module MsgBox
    ''' <summary>
    ''' 以 AFmsg 显示信息, 返回所按按钮 (FormMsgBoxbuttoncode)
    ''' </summary>
    Public Function FormMsgBox(Title As String, Code As Integer, Mess As String) As Integer
        运行记录用时(TVDebug, False, Mess, 0)
        With AFmsg
            .Text = Title
            .LBmess.Text = Mess
            FormMsgBoxbuttoncode = 0
            .ShowDialog()
        End With
        Return FormMsgBoxbuttoncode
    End Function
End Module
