<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
''' <summary>
''' 测试的起点: 测试主机所在目录即 Application.StartupPath, 先放入数据文件, 再在自己的界面线程上
''' 运行主窗口 (与程序相同: Application.Run). 窗体的默认实例按线程各有一份, 测试中的界面操作都经 UI() 在该线程上执行
''' </summary>
Module Start
    ''' <summary>
    ''' Set once per process; every later Begin returns the same form.
    ''' </summary>
    Private Started As Boolean, Main As AF
    Public Function Begin() As AF
        If Not Started Then
            ' The data files are copied next to the test host, overwriting old copies. Deleting
            ' Setting.ini lets the program create a fresh one on load.
            For Each F As String In {"Lang.txt", "NewLoad.dat"}
                System.IO.File.Copy(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, F), Application.StartupPath & "/" & F, True)
            Next
            System.IO.File.Delete(Application.StartupPath & "/Setting.ini")
            Dim Ready As New Threading.ManualResetEvent(False)
            Dim T As New Threading.Thread(Sub()
                                              Main = Global.Valredex.My.MyProject.Forms.AF
                                              AddHandler Main.Shown, Sub() Ready.Set()
                                              Application.Run(Main)
                                          End Sub)
            ' A background thread does not keep the test process alive. Begin waits on Ready, so
            ' it returns only after the Shown event of the main window.
            T.SetApartmentState(Threading.ApartmentState.STA) : T.IsBackground = True : T.Start()
            Ready.WaitOne()
            Started = True
        End If
        Return Main
    End Function
    ''' <summary>
    ''' 在界面线程上执行 A, 如人操作界面一样; A 中的异常 (含断言失败) 转回测试
    ''' </summary>
    Public Sub UI(A As Action)
        Dim Err As Exception = Nothing
        ' Invoke runs A on the form's own thread and returns when A ends. The wrapped exception
        ' keeps the message and holds the original as its InnerException.
        Begin().Invoke(Sub()
                           Try
                               A()
                           Catch ex As Exception
                               Err = ex
                           End Try
                       End Sub)
        If Err IsNot Nothing Then Throw New Exception(Err.Message, Err)
    End Sub
    ''' <summary>
    ''' 之后出现的模态对话框 (如 AFmsg) 由定时器关闭, 记下 AFmsg 的信息
    ''' </summary>
    Public Messages As New List(Of String)
    Private WithEvents T As Timer
    ''' <summary>
    ''' The timer is created once with a 100 ms interval and is never stopped, so it keeps closing
    ''' dialogs after the first one. It ticks on the UI thread, including during the modal loop of
    ''' ShowDialog.
    ''' </summary>
    Public Sub AutoClose()
        Messages.Clear()
        If T Is Nothing Then T = New Timer With {.Interval = 100}
        T.Start()
    End Sub
    ''' <summary>
    ''' Each tick closes at most one modal form, and Exit For stops before the loop goes on over the
    ''' changed collection. A second nested dialog therefore closes on a later tick.
    ''' </summary>
    Private Sub T_Tick(sender As Object, e As EventArgs) Handles T.Tick
        For Each F As Form In Application.OpenForms
            If F.Modal Then
                If TypeOf F Is AFmsg Then Messages.Add(CType(F, AFmsg).LBmess.Text)
                F.Close() : Exit For
            End If
        Next
    End Sub
End Module
''' <summary>
''' 对讲机替身 (stubs/Radio) 经 socat 接在工作目录的 COM3 上; RadioStop 后连接中断
''' </summary>
Module Radio
    Public Socat As Process
    Public Sub RadioStart(Memory As String)
        Dim Repo As String = System.IO.Path.GetFullPath(System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
        Dim Link As String = System.IO.Path.Combine(Environment.CurrentDirectory, "COM3")
        ' socat creates a raw pty with no echo, linked at COM3 in the working directory, and runs
        ' Radio.exe under mono with Memory as its argument.
        Socat = Process.Start("socat", "pty,raw,echo=0,link=" & Link & " EXEC:""mono " & Repo & "/stubs/Radio/bin/Release/net48/Radio.exe " & Memory & """")
        ' Waits up to 50 × 100 ms = 5 s for the link, then carries on either way.
        For I As Integer = 1 To 50
            If System.IO.File.Exists(Link) Then Exit For
            Threading.Thread.Sleep(100)
        Next
        UI(Sub() Comname_set("COM3"))
    End Sub
    Public Sub RadioStop()
        ' Waits for the exit and then pauses 200 ms before the next use of the port.
        If Socat IsNot Nothing AndAlso Not Socat.HasExited Then Socat.Kill() : Socat.WaitForExit()
        Threading.Thread.Sleep(200)
    End Sub
End Module
