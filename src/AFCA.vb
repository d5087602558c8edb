Public Class AFCA
    Inherits Form
    Friend WithEvents ColumnTxtone As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnRxtone As New DataGridViewTextBoxColumn
    Friend WithEvents BNadd As New Button
    Friend WithEvents BNcopyR As New Button
    Friend WithEvents BNcopyT As New Button
    Friend WithEvents BNdel As New Button
    Friend WithEvents CBTailHZ As New ComboBox
    Friend WithEvents CB亚音编码 As New ComboBox
    Friend WithEvents CB亚音解码 As New ComboBox
    Friend WithEvents CB亚音频尾音消除 As New ComboBox
    Friend WithEvents CB信道编号 As New ComboBox
    Friend WithEvents CB信道间隔 As New ComboBox
    Friend WithEvents CB功率级别A As New ComboBox
    Friend WithEvents CB发射允许条件 As New ComboBox
    Friend WithEvents CB发射频率 As New ComboBox
    Friend WithEvents CB扫描列表A As New ComboBox
    Friend WithEvents CB接收静噪模式 As New ComboBox
    Friend WithEvents CB接收频率 As New ComboBox
    Friend WithEvents CB紧急报警系统 As New ComboBox
    Friend WithEvents CB超时禁发时间 As New ComboBox
    Friend WithEvents CK只接收 As New CheckBox
    Friend WithEvents CK尾音消除 As New CheckBox
    Friend WithEvents CK耳语 As New CheckBox
    Friend WithEvents CK脱网 As New CheckBox
    Friend WithEvents CK自动开始扫描 As New CheckBox
    Friend WithEvents CK频率同步 As New CheckBox
    Friend WithEvents Ck亚音同步 As New CheckBox
    Friend WithEvents ColumnNo As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnPower As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnRxFreq As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnRxOnly As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnScan As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnTxFreq As New DataGridViewTextBoxColumn
    Friend WithEvents ColumnaAlias As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView
    Friend WithEvents GB1 As New GroupBox
    Friend WithEvents GB2 As New GroupBox
    Friend WithEvents GBGS As New GroupBox
    Friend WithEvents GroupBox1 As New GroupBox
    Friend WithEvents LB亚音编码 As New Label
    Friend WithEvents LB亚音解码 As New Label
    Friend WithEvents LB亚音频尾音消除 As New Label
    Friend WithEvents LB信道别名 As New Label
    Friend WithEvents LB信道编号 As New Label
    Friend WithEvents LB信道间隔 As New Label
    Friend WithEvents LB偏移 As New Label
    Friend WithEvents LB再按键时间 As New Label
    Friend WithEvents LB功率级别 As New Label
    Friend WithEvents LB发射允许条件 As New Label
    Friend WithEvents LB发射频率 As New Label
    Friend WithEvents LB复位时间 As New Label
    Friend WithEvents LB扫描漫游列表 As New Label
    Friend WithEvents LB接收静噪模式 As New Label
    Friend WithEvents LB接收频率 As New Label
    Friend WithEvents LB紧急报警系统 As New Label
    Friend WithEvents LB超时禁发时间 As New Label
    Friend WithEvents LB预告警时间 As New Label
    Friend WithEvents LTRxtone As New ListBox
    Friend WithEvents LTScan As New ListBox
    Friend WithEvents LTTxtone As New ListBox
    Friend WithEvents LTpower As New ListBox
    Friend WithEvents LTrxonly As New ListBox
    Friend WithEvents LT发射频率 As New ListBox
    Friend WithEvents LT接收频率 As New ListBox
    Friend WithEvents Label2 As New Label
    Friend WithEvents Panel2 As New Panel
    Friend WithEvents TT信道别名 As New TextBox
    Friend WithEvents TextBoxD As New TextBox
    Friend WithEvents ToolTip1 As New ToolTip
    Friend WithEvents UPDTxfreq As New NumericUpDown
    Friend WithEvents UPDrxfreq As New NumericUpDown
    Friend WithEvents UP再按键时间 As New NumericUpDown
    Friend WithEvents UP发射频率 As New NumericUpDown
    Friend WithEvents UP复位时间 As New NumericUpDown
    Friend WithEvents UP接收频率 As New NumericUpDown
    Friend WithEvents UP预告警时间 As New NumericUpDown

    Public Sub New()
        DGV.Columns.AddRange(ColumnNo, ColumnaAlias, ColumnRxFreq, ColumnTxFreq, ColumnPower, ColumnRxOnly, ColumnRxtone, ColumnTxtone, ColumnScan)
        控件布局(Me, BNadd, BNcopyR, BNcopyT, BNdel, CBTailHZ, CB亚音编码, CB亚音解码, CB亚音频尾音消除, CB信道编号, CB信道间隔, CB功率级别A, CB发射允许条件, CB发射频率, CB扫描列表A, CB接收静噪模式, CB接收频率, CB紧急报警系统, CB超时禁发时间, CK只接收, CK尾音消除, CK耳语, CK脱网, CK自动开始扫描, CK频率同步, Ck亚音同步, DGV, GB1, GB2, GBGS, GroupBox1, LB亚音编码, LB亚音解码, LB亚音频尾音消除, LB信道别名, LB信道编号, LB信道间隔, LB偏移, LB再按键时间, LB功率级别, LB发射允许条件, LB发射频率, LB复位时间, LB扫描漫游列表, LB接收静噪模式, LB接收频率, LB紧急报警系统, LB超时禁发时间, LB预告警时间, LTRxtone, LTScan, LTTxtone, LTpower, LTrxonly, LT发射频率, LT接收频率, Label2, Panel2, TT信道别名, TextBoxD, UPDTxfreq, UPDrxfreq, UP再按键时间, UP发射频率, UP复位时间, UP接收频率, UP预告警时间)
        列表项(CB扫描列表A, 1) : 列表项(CB紧急报警系统, 1) : 列表项(CB超时禁发时间, 1) : 列表项(CB超时禁发时间, 97, 3)
        列表项(CB发射允许条件, 3) : 列表项(CB功率级别A, 1) : 列表项(LTpower, 1) : 列表项(LTrxonly, 2) : 列表项(CB接收静噪模式, 2)
        CB信道间隔.Items.AddRange({"12.5K", "25K"}) : CB亚音频尾音消除.Items.AddRange({"120°", "180°", "240°"}) : CBTailHZ.Items.AddRange({"55Hz", "62.5Hz"})
        ToneListInit(CB亚音解码) : ToneListInit(CB亚音编码) : ToneListInit(LTRxtone) : ToneListInit(LTTxtone)
        For I As Integer = 0 To 15
            CB接收频率.Items.Add("") : CB发射频率.Items.Add("") : LT接收频率.Items.Add("") : LT发射频率.Items.Add("")
        Next
    End Sub
    '频率偏移控件
    Public Sub FREQOFFSETenable(BL As Boolean)
        LB偏移.Enabled = BL : BNcopyR.Enabled = BL : BNcopyT.Enabled = BL
    End Sub
End Class
