Public Class AFE1扫描
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNIns As New Button
    Friend WithEvents BNMove As New Button
    Friend WithEvents BNPriority1 As New Button
    Friend WithEvents BNPriority2 As New Button
    Friend WithEvents BNdel As New Button
    Friend WithEvents CB回复信道 As New ComboBox
    Friend WithEvents CKNuisanceDelete As New CheckBox
    Friend WithEvents CKScanLED As New CheckBox
    Friend WithEvents CKTalkBack As New CheckBox
    Friend WithEvents Column1 As New DataGridViewTextBoxColumn
    Friend WithEvents Column3 As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnU As New DataGridViewTextBoxColumn
    Friend WithEvents DGVM As New DataGridView
    Friend WithEvents GB1 As New GroupBox
    Friend WithEvents GB优先信道 As New GroupBox
    Friend WithEvents LBDesignatedChannel As New Label
    Friend WithEvents LBHangTime As New Label
    Friend WithEvents LBPCH1 As New Label
    Friend WithEvents LBPCH2 As New Label
    Friend WithEvents LBPriority1 As New Label
    Friend WithEvents LBPriority2 As New Label
    Friend WithEvents LBPrioritySweepTimers As New Label
    Friend WithEvents LBRevertChannel As New Label
    Friend WithEvents ToolTip1 As New ToolTip

    Public Sub New()
        DGVM.Columns.AddRange(Column1, Column3, ColumnU)
        控件布局(Me, BNAdd, BNIns, BNMove, BNPriority1, BNPriority2, BNdel, CB回复信道, CKNuisanceDelete, CKScanLED, CKTalkBack, DGVM, GB1, GB优先信道, LBDesignatedChannel, LBHangTime, LBPCH1, LBPCH2, LBPriority1, LBPriority2, LBPrioritySweepTimers, LBRevertChannel)
        列表项(CB回复信道, 3)
    End Sub
End Class
