''' <summary>
''' These tests run the program against the stubs/Radio program over a linked serial port. Each test
''' gives the stub a fresh memory directory. RadioStart is called before UI() because it waits for
''' the link and then uses UI() itself. RadioStop is called in Finally, so the stub is killed even
''' when an assertion fails.
''' </summary>
Public Class RadioTests
    '空替身读频失败, 未保存的改动仍在; 写频 (ID +1, 打开的页面随之更新) 后改信道名, 读频读回写入的名称与机型名;
    '读写频密码错误时不读; 替身停止时读频失败而不挂起
    <Fact>
    Public Sub WriteThenReadBringsNameBack()
        RadioStart(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "radio" & Now.Ticks))
        UI(Sub()
               Dim M = Global.Valredex.My.MyProject.Forms
               Try
                   ' AFA page 45 is opened so that the test can check that an open page follows
                   ' the ID change made by the write.
                   M.AF写频.Show() : M.AF读频.Show() : Begin().PageOpen(M.AFA, 45)
                   CHname(CHDI(0)) = "Delta"
                   AutoClose()
                   ' The stub starts with an empty memory, so this read fails and exactly one NG
                   ' message is recorded.
                   M.AF读频.BNok.PerformClick()
                   Assert.Equal({LangStr(93) & " NG"}, Messages.ToArray())
                   Assert.Equal("Delta", CHname(CHDI(0)))
                   ' The model name is set before the write, so the tree showing VR-9 after
                   ' CodeplugNew and a read proves that the name came from the radio.
                   Modelname = "VR-9"
                   AutoClose()
                   M.AF写频.CKID自动增1.Checked = True
                   M.AF写频.BNok.PerformClick()
                   Assert.Equal({LangStr(142) & " OK"}, Messages.ToArray())
                   ' With auto-increment on, the ID is sent as 1 and then the local copy becomes
                   ' 2, which is why the read below returns 1.
                   Assert.Equal(2, WWtoID(WW03, P3本机ID数字)) : Assert.Equal(2D, M.AFA.UP本机ID数字.Value)
                   CodeplugNew()
                   M.AF读频.BNok.PerformClick()
                   Assert.Equal("Delta", CHname(CHDI(0))) : Assert.Equal("VR-9", M.AF.TreeView1.Nodes(0).Text)
                   Assert.Equal(1, WWtoID(WW03, P3本机ID数字))

                   ' A password is written with the flag on and sent to the radio. This write has
                   ' no AutoClose of its own, but the timer started earlier never stops, so its
                   ' dialog is still closed.
                   WW02(P2PwdEn) = 1 : STRtoD(WW02, P2RWPwd, "1234", 8, 255)
                   M.AF写频.CKID自动增1.Checked = False
                   M.AF写频.BNok.PerformClick()
                   CHname(CHDI(0)) = "Changed"
                   AutoClose()
                   M.AF读频.BNok.PerformClick()
                   Assert.Equal("Changed", CHname(CHDI(0)))
                   Assert.Contains(LangStr(69) & " NG", Messages)
               Finally
                   RadioStop()
               End Try
               ' After RadioStop the link is gone; the read must return with a message and leave
               ' the local name alone.
               AutoClose()
               M.AF读频.BNok.PerformClick()
               Assert.Equal("Changed", CHname(CHDI(0)))
               Assert.NotEmpty(Messages)
               M.AF写频.Hide() : M.AF读频.Hide()
               CodeplugNew()
           End Sub)
    End Sub

    '固件升级: 空路径不送; 文件 (超过一区 64 KB) 经替身完整送达, 路径记为 UpDataLoad
    <Fact>
    Public Sub UpgradeSendsFileWhole()
        Dim Memory As String = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "radio" & Now.Ticks)
        RadioStart(Memory)
        UI(Sub()
               Dim M = Global.Valredex.My.MyProject.Forms
               Try
                   M.AFISP.Show() : M.AFISP.TextBox1.Text = ""
                   AutoClose() : M.AFISP.BN升级.PerformClick()
                   ' An empty path gives one message and sends nothing, so no file appears in
                   ' Memory.
                   Assert.Single(Messages) : Assert.Empty(System.IO.Directory.GetFiles(Memory))
                   ' D(69999) holds 70000 bytes, which is more than 65536. The data therefore
                   ' spans the files 80 and 81, and joined together they must equal D. Seed 1
                   ' makes the bytes the same on every run.
                   Dim F As String = System.IO.Path.GetTempFileName(), D(69999) As Byte, R As New Random(1)
                   R.NextBytes(D) : System.IO.File.WriteAllBytes(F, D)
                   M.AFISP.TextBox1.Text = F
                   AutoClose() : M.AFISP.BN升级.PerformClick()
                   Assert.Equal({LangStr(134) & " OK"}, Messages.ToArray())
                   Assert.Equal(D, System.IO.File.ReadAllBytes(Memory & "/80").Concat(System.IO.File.ReadAllBytes(Memory & "/81")))
                   Assert.Equal(F, UpDataLoad)
               Finally
                   RadioStop() : M.AFISP.Hide()
               End Try
           End Sub)
    End Sub
End Class
