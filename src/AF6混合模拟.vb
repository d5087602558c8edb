Public Class AF6混合模拟
    Inherits Form

    Public Sub New()
        控件布局(Me)
    End Sub
End Class
