Public Class StartTests
    '程序启动: 主窗口载入时建立 Setting.ini, 读入语言表与默认数据文件
    <Fact>
    Public Sub StartLoadsDefaultCodeplug()
        UI(Sub()
               Dim F As AF = Begin()
               Assert.True(System.IO.File.Exists(Application.StartupPath & "\Setting.ini"))
               Assert.Equal("VR-400", F.TreeView1.Nodes(0).Text)
               Assert.Equal(LangStr(11), F.TreeView1.Nodes(0).Nodes(0).Text)
               Assert.Equal("DChannel 1", CHname(CHDI(0)))
               Assert.Equal("AChannel 1", CHname(CHAI(0)))
           End Sub)
    End Sub
End Class
