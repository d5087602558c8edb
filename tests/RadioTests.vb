Public Class RadioTests
    '写频后改信道名, 读频读回写入的名称; 读写频密码错误时不读; 替身停止时读频失败而不挂起
    <Fact>
    Public Sub WriteThenReadBringsNameBack()
        RadioStart(System.IO.Path.Combine(System.IO.Path.GetTempPath(), "radio" & Now.Ticks))
        UI(Sub()
               Dim M = Global.Valredex.My.MyProject.Forms
               Try
                   M.AF写频.Show() : M.AF读频.Show()
                   AutoClose()
                   M.AF写频.CKID自动增1.Checked = True
                   M.AF写频.BNok.PerformClick()
                   Assert.Equal({LangStr(142) & " OK"}, Messages.ToArray())
                   Assert.Equal(2, IDSSS(WW03, P3本机ID数字))
                   CHname(CHDI(0)) = "Changed"
                   M.AF读频.BNok.PerformClick()
                   Assert.Equal("DChannel 1", CHname(CHDI(0)))
                   Assert.Equal(1, IDSSS(WW03, P3本机ID数字))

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
               AutoClose()
               M.AF读频.BNok.PerformClick()
               Assert.Equal("Changed", CHname(CHDI(0)))
               Assert.NotEmpty(Messages)
               M.AF写频.Hide() : M.AF读频.Hide()
               CodeplugNew()
           End Sub)
    End Sub
End Class
