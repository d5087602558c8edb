Module D_ReadE4
    Public Sub AFE4setup(BL As Boolean, L As Integer)
    End Sub
    Public Sub AFE5setup(BL As Boolean, L As Integer)
    End Sub
    Public Sub AFE7setup(L As Integer)
    End Sub
    Public Sub AFEMsetup_init()
    End Sub
    Public Sub AFEMsetup(L As Integer)
    End Sub
End Module
