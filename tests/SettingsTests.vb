''' <summary>
''' 设置页: 改动经 保存, 新建, 打开 后仍在
''' </summary>
Public Class SettingsTests
    Implements IDisposable
    ''' <summary>
    ''' Opening a new codeplug between the save and the open proves that the checked values come
    ''' from the file.
    ''' </summary>
    Private Sub SaveNewOpen()
        Dim F As String = System.IO.Path.GetTempFileName()
        Assert.True(CodeplugSave(F))
        Assert.True(CodeplugNew())
        Assert.True(CodeplugOpen(F))
    End Sub
    ''' <summary>
    ''' xUnit disposes the class instance after each test, so each test ends on a new codeplug.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        UI(Sub() CodeplugNew())
    End Sub
    ''' <summary>
    ''' Calls a non-public handler by name with the given sender and event arguments. If the name is
    ''' wrong, GetMethod returns Nothing and the Invoke throws.
    ''' </summary>
    Private Sub Person(Form As Object, Handler As String, ParamArray A() As Object)
        Form.GetType().GetMethod(Handler, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form, A)
    End Sub

    <Fact>
    Public Sub BasicInfoSerialNumberKept()
        UI(Sub()
               Dim Fs = Global.Valredex.My.MyProject.Forms
               Begin().PageOpen(Fs.AF1, 11)
               Fs.AF1.TT序列号.Text = "SN-42"
               SaveNewOpen()
               Assert.Equal("SN-42", Fs.AF1.TT序列号.Text)
               Fs.AF1.TT序列号.Text = "SN-43"
               ' Closing the page before saving shows that the value is kept even with no page
               ' open; it is read from WW01 instead of from the control.
               Begin().CloseToolStripMenuItem.PerformClick() '页面关闭后保存
               SaveNewOpen()
               Assert.Equal("SN-43", DDtoUniName(WW01, P1序列号, 16))
               Begin().PageOpen(Fs.AF1, 11)
               Fs.AF1.TT序列号.Text = ""                      '序列号清空, 其后的硬件版本不变
               SaveNewOpen()
               Assert.Equal("HW1.0", Fs.AF1.TT硬件.Text)
           End Sub)
    End Sub

    <Fact>
    Public Sub GeneralSettingsKept()
        UI(Sub()
               Dim Fs = Global.Valredex.My.MyProject.Forms
               Begin().PageOpen(Fs.AF2A, 12)
               Fs.AF2A.UP最大音量.Value = 12
               Fs.AF2A.CK单独工作.Checked = True
               Fs.AF2A.CK读写频密码.Checked = True
               Fs.AF2A.TT读写频密码.Text = "1234" : Fs.AF2A.TT确认密码.Text = "1234"
               ' The Enter key is simulated on the confirm box; the stored password is then read
               ' back from the 8 positions P2RWPwd to P2RWPwd+7.
               Person(Fs.AF2A, "TT密码_KeyDown", Fs.AF2A.TT确认密码, New KeyEventArgs(Keys.Enter))
               SaveNewOpen()
               Assert.Equal(12D, Fs.AF2A.UP最大音量.Value)
               Assert.True(Fs.AF2A.CK单独工作.Checked)
               Assert.True(Fs.AF2A.CK读写频密码.Checked)
               Assert.Equal("1234", Data_Chr(WW02, P2RWPwd, P2RWPwd + 7))
           End Sub)
    End Sub

    <Fact>
    Public Sub KeysKept()
        UI(Sub()
               Dim Fs = Global.Valredex.My.MyProject.Forms
               Begin().PageOpen(Fs.AF3, 28)
               Fs.AF3.CBTKS.SelectedIndex = 7
               ' The DataGridViewCellEventArgs arguments are (column 1, row 2), which is the cell
               ' checked below.
               Person(Fs.AF3, "DGV_CellClick", Fs.AF3.DGV, New DataGridViewCellEventArgs(1, 2))
               Fs.AF3.LT模式.SelectedIndex = 1
               SaveNewOpen()
               ' The stored value must equal entry 7 of SC.BTKS, and the combo must come back at
               ' index 7.
               Assert.Equal(SC.BTKS(7), WW02(JP2TKS))
               Assert.Equal(7, Fs.AF3.CBTKS.SelectedIndex)
               Assert.Equal(LangStr(165), Fs.AF3.DGV.Rows(2).Cells(1).Value)
           End Sub)
    End Sub

    <Fact>
    Public Sub PromptTonesAllOffKept()
        UI(Sub()
               Dim Fs = Global.Valredex.My.MyProject.Forms
               Begin().PageOpen(Fs.AF4, 32)
               Fs.AF4.CK关闭所有提示音.Checked = True
               SaveNewOpen()
               Assert.True(Fs.AF4.CK关闭所有提示音.Checked)
               Assert.False(Fs.AF4.CK遥毙.Checked)
               ' Turning all prompt tones off also clears CK遥毙 and PA开机.
               Assert.Equal(0, WW0A(PA开机))
           End Sub)
    End Sub

    <Fact>
    Public Sub DmrBasicsKept()
        UI(Sub()
               Dim Fs = Global.Valredex.My.MyProject.Forms
               Begin().PageOpen(Fs.AFA, 45)
               Fs.AFA.UP本机ID数字.Value = 1234567
               Fs.AFA.CK遥毙解码.Checked = True
               SaveNewOpen()
               Assert.Equal(1234567D, Fs.AFA.UP本机ID数字.Value)
               Assert.True(Fs.AFA.CK遥毙解码.Checked)
               ' And 1 keeps only bit 0 of P3DecodeCfg2, the bit that the checkbox is expected to
               ' set.
               Assert.Equal(1, WW03(P3DecodeCfg2) And 1)
           End Sub)
    End Sub
End Class
