Module AF6_Setup
    Public Sub DGV1控件visible(BL As Boolean)
    End Sub
    Public Sub AF6加密enable(BL As Boolean)
    End Sub
End Module
