Module Lang表
    ''' <summary>
    ''' 读入语言表 Lang.txt 到 LS(0..2, n)。每行: n TAB 中文 TAB English TAB 한국어 (UTF-8)。
    ''' 空行跳过; 缺韩文时用英文; 文件不存在或读取失败时 LS 保持原样。
    ''' </summary>
    Public Sub LangLoad()
        Dim Path As String = Application.StartupPath & "\Lang.txt"
        Try
            ' The project has its own Module File, so System.IO.File is written in full.
            For Each S As String In System.IO.File.ReadAllLines(Path, System.Text.Encoding.UTF8)
                If S = "" Then Continue For
                Dim F() As String = S.Split(CChar(vbTab))
                ' A line without an index and at least the Chinese and English texts is skipped.
                If F.Length < 3 Then Continue For
                If Not IsNumeric(F(0)) Then Continue For
                Dim n As Integer = CInt(F(0))
                If n < 0 OrElse n > UBound(LS, 2) Then Continue For
                LS(0, n) = F(1)
                LS(1, n) = F(2)
                If F.Length > 3 AndAlso F(3) <> "" Then
                    LS(2, n) = F(3)
                Else
                    LS(2, n) = F(2)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub
End Module
