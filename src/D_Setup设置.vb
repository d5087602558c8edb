Module D_Setup设置
    Public Sub AF2setup()
    End Sub
    Public Sub AF3setup()
    End Sub
    Public Sub AF4setup()
    End Sub
    Public Sub AFAsetup()
    End Sub
End Module
