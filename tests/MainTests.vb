''' <summary>
''' These tests work the program's forms the way a user would, by setting controls and clicking menu
''' items inside UI(), then check control texts, globals and Setting.ini. All tests share the same
''' default form instances and globals, so the tests put the language, port, Setting.ini or a new
''' codeplug back when they finish. A click that opens a modal dialog must come after AutoClose,
''' which closes the dialog and records its message.
''' </summary>
Public Class MainTests
    '语言: 菜单选英文再选中文, 菜单、树、已开页面与对话框随之改变; 选择存入 Setting.ini, 再次启动时仍用
    <Fact>
    Public Sub LanguageMenuChangesTextsAndIsKept()
        UI(Sub()
               Dim M = Global.Valredex.My.MyProject.Forms
               ' The page is opened before the switch so that the text of an already open tab and
               ' its buttons can be checked against the new language.
               M.AF.PageOpen(M.AFE4联系人, 23)
               M.AF.LEnglish.PerformClick()
               Assert.Equal("File", M.AF.FileMenu.Text)
               ' The tab text is expected to match string 23, the same number given to PageOpen.
               Assert.Equal(LS(1, 23), M.AF.TC.SelectedTab.Text)
               Assert.Equal(LS(1, 307), M.AFE4联系人.BNAdd.Text)
               Assert.Equal(LS(1, 141), M.AF读频.Text)
               M.AF.LChinese.PerformClick()
               Assert.Equal(LS(0, 1), M.AF.FileMenu.Text)
               Assert.Equal(LS(0, 11), M.AF.TreeView1.Nodes(0).Nodes(0).Text)
               Assert.Equal(LS(0, 23), M.AF.TC.SelectedTab.Text)
               Assert.Equal(LS(0, 512), M.AFcom.BNok.Text)
               M.AF.L韩文.PerformClick()
               ' Assert.Contains on the array needs a whole line equal to this text, spaces around
               ' "=" included.
               Assert.Contains("Language = Korean", System.IO.File.ReadAllLines(Application.StartupPath & "/Setting.ini"))
               ' LangCode is set to 1 first, so reading 2 back proves that SettingINI took the
               ' Korean choice from the file.
               LangCode = 1 : SettingINI()
               Assert.Equal(2, LangCode)
               ' The non-short-circuit And evaluates both checks: Korean is checked while the
               ' English item stays available.
               Assert.True(M.AF.L韩文.Checked And M.AF.LEnglish.Available)
               ' Leaves the program in English, as ModelMenuAboutAndDebugLog also writes into
               ' Setting.ini.
               M.AF.LEnglish.PerformClick()
           End Sub)
    End Sub

    '串口: 读频对话框中选的串口显示在四个列表中, 存入 Setting.ini, 再次启动时用于 SerialPort1;
    '保存的串口不在清单中时不选也不改; 无选择时不改串口, Forminit 放下
    <Fact>
    Public Sub PortChosenInReadDialogIsKept()
        UI(Sub()
               Dim M = Global.Valredex.My.MyProject.Forms
               ' Fills the port list from index 1, so combo index 0 is COM3 and index 1 is COM7.
               Com可用清单(1) = "COM3" : Com可用清单(2) = "COM7" : Com可用清单n = 2 : ComListn = 2
               ComList_seta(0)
               M.AF读频.CBcomlist.SelectedIndex = 1
               Assert.Equal("COM7", M.AFcom.LTcom.SelectedItem)
               Assert.Equal("COM7", M.AF写频.CBcomlist.SelectedItem)
               Assert.Equal("COM7", M.AFISP.CBcomlist.SelectedItem)
               Assert.Contains("Comport = COM7", System.IO.File.ReadAllLines(Application.StartupPath & "/Setting.ini"))
               ' ComportINI is cleared, so a COM7 seen afterwards can only have come from the
               ' file.
               ComportINI = "" : SettingINI()
               Assert.Equal("COM7", ComportINI)
               Comname_set("COM3")
               ' COM9 is not in the two-entry list, so no entry is selected and the open port
               ' keeps the name set by Comname_set.
               ComportINI = "COM9" : ComList_set()
               Assert.Equal(-1, M.AFcom.LTcom.SelectedIndex) : Assert.Equal("COM3", M.AF.SerialPort1.PortName)
               ' AutoClose is armed first so that a modal dialog from this call is closed and does
               ' not block the UI thread.
               AutoClose() : M.AF读频.CBcomlist.Items.Clear() : Com设置1(M.AF读频.CBcomlist)
               Assert.False(Forminit) : Assert.Equal("COM3", M.AF.SerialPort1.PortName)
               ' Restores COM3, the name that RadioStart links, as the saved and selected port.
               ComportINI = "COM3" : ComList_seta(0)
           End Sub)
    End Sub

    '文件: 新建, 改信道名, 保存, 再新建, 打开后显示改过的名称; 有坏行或不能解码 (联系人 ID 为 0) 的文件被拒绝并提示, 未保存的改动仍在
    <Fact>
    Public Sub SaveAndOpenKeepAChange()
        UI(Sub()
               Dim F As String = System.IO.Path.GetTempFileName()
               CodeplugNew()
               CHname(CHDI(0)) = "Saved name"
               Assert.True(CodeplugSave(F))
               CodeplugNew()
               ' CodeplugNew puts back the default name, so the name seen after CodeplugOpen must
               ' come from the file.
               Assert.Equal("DChannel 1", CHname(CHDI(0)))
               Assert.True(CodeplugOpen(F))
               Assert.Equal("Saved name", CHname(CHDI(0)))
               Assert.Equal("Saved name", Global.Valredex.My.MyProject.Forms.AF6数字信道1.DGV1(1, 0).Value)
               Dim L As New List(Of String)(System.IO.File.ReadAllLines(F))
               Dim I As Integer = L.FindIndex(Function(S) S.StartsWith("04E401"))
               Dim B() As String = L(I).Split(" "c)
               ' Fields 33 to 36 of the 04E401 line become "00", which keeps the field count of
               ' the line unchanged.
               For J As Integer = 33 To 36 : B(J) = "00" : Next
               L(I) = String.Join(" ", B) : System.IO.File.WriteAllLines(F, L)
               CodeplugNew()
               CHname(CHDI(0)) = "Delta"
               ' Messages is cleared only here, so the count of 2 below is one message from each
               ' of the two failed opens.
               AutoClose()
               Assert.False(CodeplugOpen(F))
               ' Adds a malformed line at index 3 to a file that is already rejected.
               L.Insert(3, "08CH02 12 3X") : System.IO.File.WriteAllLines(F, L)
               Assert.False(CodeplugOpen(F))
               Assert.Equal(2, Messages.Count)
               Assert.Equal("Delta", CHname(CHDI(0)))
               ' Saving the unsaved name over the broken file gives a file that opens again.
               Assert.True(CodeplugSave(F)) : CodeplugNew() : Assert.True(CodeplugOpen(F))
               Assert.Equal("Delta", CHname(CHDI(0)))
               CodeplugNew()
           End Sub)
    End Sub

    '机型菜单改机型名; 关于框显示版本; Setting.ini 的 debug = true 打开运行记录
    <Fact>
    Public Sub ModelMenuAboutAndDebugLog()
        UI(Sub()
               Dim M = Global.Valredex.My.MyProject.Forms
               M.AF.ModelMenuitem.DropDownItems(0).PerformClick()
               Assert.Equal(ModelList(0), M.AF.TreeView1.Nodes(0).Text)
               ' The About box is modal, so the click returns only after the timer closes it.
               AutoClose()
               M.AF.MenuItemAbout.PerformClick()
               Assert.Equal(ProgVer & " " & ProgDate, M.AFAbout.LB版本.Text)
               Dim Ini As String = Application.StartupPath & "/Setting.ini"
               ' Adds the flag after the lines already in the file, and SettingINI then reads the
               ' file again.
               System.IO.File.AppendAllText(Ini, "debug = true" & vbLf)
               SettingINI()
               Assert.True(M.AF.ToolRunMess.Visible)
               ' The return value is ignored; the test only checks that the run log names the
               ' missing path.
               CodeplugOpen(Ini & ".none")
               Assert.Contains(".none", M.AF.ToolRunMess.Text)
               ' Replaces the whole file and resets the debug globals, so later tests start
               ' without the run log.
               System.IO.File.WriteAllText(Ini, "[Run]" & vbLf & "Language = English" & vbLf)
               TVDebug = False : DebugeVisible = False : Langss = "English" : LangCheck(1) : M.AF.ToolRunMess.Visible = False
           End Sub)
    End Sub
End Class
