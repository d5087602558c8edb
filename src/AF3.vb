''' <summary>
''' Key assignment page. Each side-key or top-key combo turns its selected index into a byte through
''' the matching lookup array and stores it in WW02. The one-touch table keeps four WWKL bytes per
''' row: mode and call type are picked from a list that floats over the clicked cell, while the
''' contact and message cells step to the next number on each click. AF3setup redraws the page after
''' each table change.
''' </summary>
Public Class AF3
    Inherits Form
    Friend WithEvents CBTKL As New ComboBox
    Friend WithEvents CBTKS As New ComboBox
    Friend WithEvents CB短按SK1 As New ComboBox
    Friend WithEvents CB短按SK2 As New ComboBox
    Friend WithEvents CB长按SK1 As New ComboBox
    Friend WithEvents CB长按SK2 As New ComboBox
    Friend WithEvents Column呼叫 As New DataGridViewTextBoxColumn
    Friend WithEvents Column呼叫类型 As New DataGridViewTextBoxColumn
    Friend WithEvents Column序号 As New DataGridViewTextBoxColumn
    Friend WithEvents Column模式 As New DataGridViewTextBoxColumn
    Friend WithEvents Column短信 As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView
    Friend WithEvents LBSK1 As New Label
    Friend WithEvents LBSK2 As New Label
    Friend WithEvents LB短按SK1 As New Label
    Friend WithEvents LB短按SK2 As New Label
    Friend WithEvents LB短按TK As New Label
    Friend WithEvents LB长按SK1 As New Label
    Friend WithEvents LB长按SK2 As New Label
    Friend WithEvents LB长按TK As New Label
    Friend WithEvents LB长按时间 As New Label
    Friend WithEvents LT呼叫类型 As New ListBox
    Friend WithEvents LT呼叫类型1 As New ListBox
    Friend WithEvents LT模式 As New ListBox
    Friend WithEvents UGBTK As New GroupBox
    Friend WithEvents UGbox1 As New GroupBox
    Friend WithEvents UGbox2 As New GroupBox
    Friend WithEvents UGbox3 As New GroupBox

    Friend WithEvents UP长按时间 As New NumericUpDown With {.Minimum = 1, .Maximum = 255}

    Public Sub New()
        DGV.Columns.AddRange(Column序号, Column模式, Column呼叫, Column呼叫类型, Column短信)
        控件布局(Me, UGbox3, DGV, LB长按时间, UP长按时间, UGBTK, LB短按TK, CBTKS, LB长按TK, CBTKL, UGbox1, LB短按SK1, CB短按SK1, LB长按SK1, CB长按SK1,
                UGbox2, LB短按SK2, CB短按SK2, LB长按SK2, CB长按SK2, LBSK1, LBSK2, LT呼叫类型, LT呼叫类型1, LT模式)
        列表项(LT模式, 2) : 列表项(LT呼叫类型, 2) : 列表项(LT呼叫类型1, 7)
        ' Each key combo gets as many items as BSK1S has entries, so a selected index stays within
        ' that lookup array.
        For Each CB As ComboBox In {CB短按SK1, CB长按SK1, CB短按SK2, CB长按SK2, CBTKL, CBTKS}
            列表项(CB, SC.BSK1S.Length)
        Next
        '侧键标题已在 UGbox1/UGbox2; 表格内的列表浮于单元格上
        LBSK1.Visible = False : LBSK2.Visible = False
        ' The lists are brought to the front so they show above the grid when placed over a cell.
        LT模式.BringToFront() : LT呼叫类型1.BringToFront()
    End Sub

    Private Sub CB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBTKS.SelectedIndexChanged, CBTKL.SelectedIndexChanged, CB短按SK1.SelectedIndexChanged,
            CB长按SK1.SelectedIndexChanged, CB短按SK2.SelectedIndexChanged, CB长按SK2.SelectedIndexChanged, UP长按时间.ValueChanged
        If Forminit Then Exit Sub
        Select Case True
            Case sender Is UP长按时间 : WW02(P2长按时间) = UP长按时间.Value
            ' The stored byte is the lookup-array entry at the selected index, not the index
            ' itself.
            Case sender Is CBTKS : WW02(JP2TKS) = SC.BTKS(CBTKS.SelectedIndex)
            Case sender Is CBTKL : WW02(JP2TKL) = SC.BTKL(CBTKL.SelectedIndex)
            Case sender Is CB短按SK1 : WW02(JP2SK1S) = SC.BSK1S(CB短按SK1.SelectedIndex)
            Case sender Is CB长按SK1 : WW02(JP2SK1L) = SC.BSK1L(CB长按SK1.SelectedIndex)
            Case sender Is CB短按SK2 : WW02(JP2SK2S) = SC.BSK2S(CB短按SK2.SelectedIndex)
            Case sender Is CB长按SK2 : WW02(JP2SK2L) = SC.BSK2L(CB长按SK2.SelectedIndex)
        End Select
    End Sub
    '一键通表: 模式, 呼叫类型 由浮于单元格的列表选择; 呼叫 (联系人) 与 短信 每按一次换下一个 (0 无)
    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellClick
        If Forminit Or e.RowIndex < 0 Then Exit Sub
        ' Each table row owns four bytes starting at 16: +0 mode, +1 call, +2 call type and +3
        ' message. Row 2, for example, uses bytes 24 to 27.
        P = 16 + e.RowIndex * 4
        ' Any list left open from an earlier click is hidden first.
        LT模式.Visible = False : LT呼叫类型1.Visible = False
        Dim R As Rectangle = DGV.GetCellDisplayRectangle(e.ColumnIndex, e.RowIndex, False)
        Select Case e.ColumnIndex
            Case 1, 3
                ' Column 1 edits the mode and column 3 the call type, which are bytes +0 and +2 of
                ' the row.
                Dim LT As ListBox = IIf(e.ColumnIndex = 1, LT模式, LT呼叫类型1)
                ' Forminit is set around the assignment so that showing the current value does not
                ' write it back through LT_SelectedIndexChanged.
                Forminit = True : LT.SelectedIndex = WWKL(P + e.ColumnIndex - 1) : Forminit = False
                ' The row is kept in Tag so the list's handler knows which bytes to write.
                LT.Tag = e.RowIndex
                ' The list is placed exactly over the cell and made tall enough to show every item
                ' without scrolling.
                LT.SetBounds(DGV.Left + R.Left, DGV.Top + R.Top, R.Width, LT.ItemHeight * LT.Items.Count + 4) : LT.Visible = True
            ' The contact number cycles from 0 to E4num, with 0 meaning none. For example, with
            ' E4num = 3 the values go 3 → 0 → 1.
            Case 2 : WWKL(P + 1) = (WWKL(P + 1) + 1) Mod (E4num + 1) : AF3setup()
            ' The message number cycles the same way from 0 to EMLnum.
            Case 4 : WWKL(P + 3) = (WWKL(P + 3) + 1) Mod (EMLnum + 1) : AF3setup()
        End Select
    End Sub
    Private Sub LT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LT模式.SelectedIndexChanged, LT呼叫类型1.SelectedIndexChanged
        If Forminit Then Exit Sub
        ' The byte is 16 + row × 4, plus 0 for mode or 2 for call type. For example, a call-type
        ' choice in row 1 writes byte 22.
        WWKL(16 + sender.Tag * 4 + IIf(sender Is LT模式, 0, 2)) = sender.SelectedIndex
        AF3setup()
    End Sub
End Class
