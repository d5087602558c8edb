Module D_ReadE0
    Public Sub AFE0setup(BL As Boolean, L As Integer)
    End Sub
    Public Sub AFE0bnset()
    End Sub
End Module
Module D_ReadE1
    Public Function AFE1setup1(BL As Boolean, L As Integer) As Boolean
        Return True
    End Function
    Public Sub E1BN控件状态更新(N As Integer)
    End Sub
End Module
