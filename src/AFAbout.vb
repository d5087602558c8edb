Public Class AFAbout
    Inherits Form
    Friend WithEvents LB版本 As New Label

    Public Sub New()
        控件布局(Me, LB版本)
        ClientSize = New Size(340, 60)
        StartPosition = FormStartPosition.CenterParent
    End Sub
End Class
