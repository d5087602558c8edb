''' <summary>
''' Editor for the message list. The grid shows one row per message, and the text box edits the
''' selected one directly in EMLNamebuf through the EMLP index map. Forminit is raised around
''' programmatic updates so the two handlers do not echo each other's changes. Add and delete
''' rebuild the grid and then reselect a row.
''' </summary>
Public Class AFML
    Inherits Form
    Friend WithEvents BNAdd As New Button
    Friend WithEvents BNdel As New Button
    Friend WithEvents Column0 As New DataGridViewTextBoxColumn
    Friend WithEvents Column1 As New DataGridViewTextBoxColumn
    Friend WithEvents DGV As New DataGridView
    Friend WithEvents TT短信 As New TextBox

    Public Sub New()
        DGV.Columns.AddRange(Column0, Column1)
        控件布局(Me, DGV, BNAdd, BNdel, TT短信)
        DGV.MultiSelect = False : Column0.Width = 40 : Column1.Width = 420
        '文字最多 256 个字符 (记录 516 字节)
        TT短信.Multiline = True : TT短信.MaxLength = 256 : TT短信.SetBounds(TT短信.Left, TT短信.Top, 480, 200)
    End Sub

    '所选短信显示在编辑框
    Private Sub DGV_SelectionChanged(sender As Object, e As EventArgs) Handles DGV.SelectionChanged
        Dim R As Integer = 选中行(DGV)
        ' SelectionChanged can report no row or a row past the live count, and EMLDGV is left
        ' unchanged then.
        If R < 0 Or R >= EMLnum Then Exit Sub
        EMLDGV = R
        Dim F As Boolean = Forminit
        ' The old Forminit is restored rather than cleared, so the TextChanged raised by this
        ' assignment is ignored even when selection changes during another guarded update.
        Forminit = True : TT短信.Text = EMLNamebuf(EMLP(R)) : Forminit = F
    End Sub
    Private Sub TT短信_TextChanged(sender As Object, e As EventArgs) Handles TT短信.TextChanged
        If Forminit Or EMLDGV < 0 Or EMLDGV >= EMLnum Then Exit Sub
        EMLNamebuf(EMLP(EMLDGV)) = TT短信.Text
        ' Forminit is raised while the grid cell is updated so handlers ignore that change, and it
        ' ends as False.
        Forminit = True : DGV(1, EMLDGV).Value = TT短信.Text : Forminit = False
    End Sub
    Private Sub BNAdd_Click(sender As Object, e As EventArgs) Handles BNAdd.Click
        If Forminit Or EMLnum >= EMLmax Then Exit Sub
        Dim NS As String = NewName_CheckCH(EMLmax, EMLNamebuf, EMLTitle, EMLz)
        ' 列表加入 returns the slot it took, and the new name is stored there.
        EMLNamebuf(列表加入(EMLP, EMLz, EMLnum)) = NS
        AFmessageDGV_init() : 选行(DGV, EMLnum - 1)
        AFML_BNset()
    End Sub
    Private Sub BNdel_Click(sender As Object, e As EventArgs) Handles BNdel.Click
        ' Delete needs a selected row and at least two messages, so the list never becomes empty.
        If Forminit Or EMLDGV < 0 Or EMLnum < 2 Then Exit Sub
        Dim R As Integer = EMLDGV
        列表移除(EMLP, EMLz, EMLnum, R)
        KL移除(3, R + 1)
        ' The row that took the deleted position is selected, clamped to the end. For example,
        ' deleting row 4 of 5 leaves 4 rows and selects row 3.
        AFmessageDGV_init() : 选行(DGV, Math.Min(R, EMLnum - 1))
        AFML_BNset()
    End Sub
End Class
