<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
''' <summary>
''' 测试的起点: 测试主机所在目录即 Application.StartupPath, 先放入数据文件, 再载入主窗口
''' </summary>
Module Start
    Private Started As Boolean
    Public Function Begin() As AF
        If Not Started Then
            For Each F As String In {"Lang.txt", "NewLoad.dat"}
                System.IO.File.Copy(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, F), Application.StartupPath & "/" & F, True)
            Next
            System.IO.File.Delete(Application.StartupPath & "/Setting.ini")
            Global.Valredex.My.MyProject.Forms.AF.Show()
            Started = True
        End If
        Return Global.Valredex.My.MyProject.Forms.AF
    End Function
    ''' <summary>
    ''' 之后出现的对话框 (如 AFmsg) 由定时器按 Button1 关闭, 记下其信息
    ''' </summary>
    Public Messages As New List(Of String)
    Private WithEvents T As New Timer With {.Interval = 100}
    Public Sub AutoClose()
        Messages.Clear() : T.Start()
    End Sub
    Private Sub T_Tick(sender As Object, e As EventArgs) Handles T.Tick
        For Each F As Form In Application.OpenForms
            If F.Modal Then
                If TypeOf F Is AFmsg Then Messages.Add(CType(F, AFmsg).LBmess.Text)
                F.Close() : Exit For
            End If
        Next
    End Sub
End Module
