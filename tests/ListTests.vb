''' <summary>
''' 列表页: 默认数据显示, 加入, 改名, 删除 (信道的引用重新编号), 保存后再打开
''' </summary>
Public Class ListTests
    ''' <summary>
    ''' Asserts each step of the save, new, open round trip so a failure shows which step went
    ''' wrong, and returns the temporary file path.
    ''' </summary>
    Private Function SaveNewOpen() As String
        Dim Path As String = System.IO.Path.GetTempFileName()
        Assert.True(CodeplugSave(Path))
        Assert.True(CodeplugNew())
        Assert.True(CodeplugOpen(Path))
        Return Path
    End Function

    ''' <summary>
    ''' Contact numbers are 1-based positions: by default 1 is Group 1, 2 is Private 1 and 3 is All
    ''' Call, and the added Boss is 4.
    ''' </summary>
    <Fact>
    Public Sub ContactsEdit()
        UI(Sub()
               Dim W As AF = Begin() : CodeplugNew()
               Dim F As AFE4联系人 = Global.Valredex.My.MyProject.Forms.AFE4联系人
               W.PageOpen(F, 23)
               Assert.Equal(3, F.DGV.Rows.Count)
               Assert.Equal("All Call", F.DGV(1, 2).Value) : Assert.Equal(LangStr(119), F.DGV(3, 2).Value)
               F.BNAdd.PerformClick()
               ' The added contact lands at position 3 with the next default name and ID 2.
               Assert.Equal(4, E4num) : Assert.Equal("Group 2", E4Namebuf(E4P(3))) : Assert.Equal(2L, E4ID(E4P(3)))
               F.DGV(1, 3).Value = "Boss" : F.DGV(2, 3).Value = "77"
               F.DGV(1, 1).Value = "All Call"             '重复名称不接受
               ' Private 1 is unchanged, showing the duplicate name was refused.
               Assert.Equal("Private 1", E4Namebuf(E4P(1)))
               选行(F.DGV, 3) : F.LT呼叫类型.SelectedIndex = 0
               选行(F.DGV, 0) : F.LT呼叫类型.SelectedIndex = 2  '全呼只有一个
               Assert.Equal(1, E4TY(E4P(0)))
               Dim Z As Integer = CHDI(0)
               ' Deleting contact 2 moves references above it down by one and clears references to
               ' it: the channel's 4 becomes 3, the group list's 3 becomes 2, WWKL(17) goes from 3
               ' to 2 and WWKL(21) from 2 to 0.
               IntToDD(CH, Z, 48, 4) : E5M(E5P(0), 1) = 3 : E5Mn(E5P(0)) = 2
               WWKL(17) = 3 : WWKL(21) = 2                '一键通: 键 1 呼 All Call, 键 2 呼 Private 1
               选行(F.DGV, 1) : F.BNdel.PerformClick()    '删除 Private 1
               Assert.Equal(3, DDint(CH, Z, 48)) : Assert.Equal(2, E5M(E5P(0), 1))
               Assert.Equal(2, WWKL(17)) : Assert.Equal(0, WWKL(21))
               SaveNewOpen()
               Assert.Equal(3, E4num)
               ' After the reload the channel's contact number minus one indexes E4P and still
               ' finds Boss.
               Assert.Equal("Boss", E4Namebuf(E4P(DDint(CH, CHDI(0), 48) - 1)))
               ' Boss, now at position 2, keeps ID 77 and type 0 from the first LT呼叫类型 entry.
               Assert.Equal(77L, E4ID(E4P(2))) : Assert.Equal(0, E4TY(E4P(2)))
               Assert.Equal("All Call", E4Namebuf(E4P(E5M(E5P(0), 1) - 1)))
               CodeplugNew()
           End Sub)
    End Sub

    ''' <summary>
    ''' Receive lists are numbered 1-based like contacts; deleting or emptying a list renumbers or
    ''' clears the channel reference at offset 50.
    ''' </summary>
    <Fact>
    Public Sub ReceiveGroupsEdit()
        UI(Sub()
               Dim W As AF = Begin() : CodeplugNew()
               Dim F As AFE5接收组 = Global.Valredex.My.MyProject.Forms.AFE5接收组
               W.PageOpen(F, 24)
               Assert.Equal("GroupList 1", F.DGV(0, 0).Value) : Assert.Equal("Group 1", F.DGVU(0, 0).Value)
               Assert.Equal(2, F.DGVM.Rows.Count)
               F.BNAdd.PerformClick()
               Assert.Equal("GroupList 2", F.DGV(0, 1).Value)
               F.DGV(0, 1).Value = "Team"
               选行(F.DGVM, 1) : F.BN加入.PerformClick()      '加入 All Call
               ' Team now holds two members, the second being contact 3, All Call.
               Assert.Equal(2, E5Mn(E5P(1))) : Assert.Equal(3, E5M(E5P(1), 1))
               Dim Z As Integer = CHDI(0)
               ' The channel points at list 2, so deleting list 1 shifts its reference to 1.
               IntToDD(CH, Z, 50, 2)
               选行(F.DGV, 0) : F.BNDel.PerformClick()
               Assert.Equal(1, DDint(CH, Z, 50))
               SaveNewOpen()
               Assert.Equal(1, E5num) : Assert.Equal("Team", E5Namebuf(E5P(0))) : Assert.Equal(1, DDint(CH, CHDI(0), 50))
               '移除最后一个成员时删除列表
               W.PageOpen(F, 24)
               选行(F.DGVU, 0) : F.BN移除.PerformClick()
               选行(F.DGVU, 0) : F.BN移除.PerformClick()
               ' Emptying Team deletes it, and the channel's list reference drops to 0.
               Assert.Equal(0, E5num) : Assert.Equal(0, DDint(CH, CHDI(0), 50))
               CodeplugNew()
           End Sub)
    End Sub

    <Fact>
    Public Sub KeysEdit()
        UI(Sub()
               Dim W As AF = Begin() : CodeplugNew()
               Dim F As AFE7加密 = Global.Valredex.My.MyProject.Forms.AFE7加密
               W.PageOpen(F, 22)
               Assert.Equal("Key 1", F.DGV(1, 0).Value) : Assert.Equal("0123456789", F.DGV(2, 0).Value)
               Assert.True(F.CK语音加密.Checked) : Assert.False(F.BNDel.Enabled)
               F.BNAdd.PerformClick()
               Assert.True(F.BNDel.Enabled)
               F.DGV(2, 1).Value = "ab"
               ' The key text is uppercased and right-padded with zeros, here to 10 characters.
               Assert.Equal("AB00000000", E7密钥List(E7P(1)))
               F.DGV(2, 1).Value = "XYZ"                   '非十六进制不接受
               选行(F.DGV, 1) : F.LT加密类型.SelectedIndex = 1
               ' After LT加密类型 index 1 the key grows to 32 characters, zero-padded as the reload
               ' shows.
               Assert.Equal(32, Len(E7密钥List(E7P(1))))
               F.CK语音加密.Checked = False
               Dim Z As Integer = CHDI(0)
               CH(Z, 60) = CH(Z, 60) Or 1 : CH(Z, 61) = 2
               选行(F.DGV, 0) : F.BNDel.PerformClick()
               ' Deleting key 1 moves the channel's key reference from 2 to 1.
               Assert.Equal(1, CH(Z, 61))
               SaveNewOpen()
               Assert.Equal(1, E7num) : Assert.Equal("Key 2", E7Namebuf(E7P(0))) : Assert.Equal(2, E7KTY(E7P(0)))
               Assert.Equal("AB" & StrDup(30, "0"c), E7密钥List(E7P(0)))
               Assert.Equal(1, CH(CHDI(0), 61)) : Assert.Equal(66, WW02(E7EncryptCfg))
               CodeplugNew()
           End Sub)
    End Sub

    <Fact>
    Public Sub AlarmSystemsEdit()
        UI(Sub()
               Dim W As AF = Begin() : CodeplugNew()
               Dim F As AF5 = Global.Valredex.My.MyProject.Forms.AF5
               W.PageOpen(F, 466)
               Assert.Equal("DigiSys1", F.DGV(0, 0).Value) : Assert.Equal(3D, F.UP礼貌发射次数.Value)
               Assert.Equal(LangStr(361), F.CB报警跳转信道.Text)
               F.BNAdd.PerformClick()
               Assert.Equal("DigiSys2", F.DGV(0, 1).Value)
               F.CB报警类型.SelectedIndex = 2 : F.CB报警模式.SelectedIndex = 1 : F.CB报警跳转信道.SelectedIndex = 2
               F.UP礼貌发射次数.Value = 5 : F.UP接收持续时间.Value = 20
               Dim D As Integer = CHDI(0), A As Integer = CHAI(0)
               ' Both channels point at system 2; deleting system 1 renumbers each to 1.
               CH(D, 56) = 2 : CH(A, 52) = 2
               选行(F.DGV, 0) : F.BNDel.PerformClick()
               Assert.Equal(1, CH(D, 56)) : Assert.Equal(1, CH(A, 52))
               SaveNewOpen()
               Dim K As Integer = EMP(0)
               Assert.Equal(1, EMnum) : Assert.Equal("DigiSys2", EMNamebuf(K))
               ' The CB报警跳转信道 choice at index 2 is stored as the analog channel's position, which
               ' the reopened page shows as AChannel 1.
               Assert.Equal(2 + 16, DataEM(K, EMJCFG)) : Assert.Equal(CHAI(0), DDint(DataEM, K, EMJ跳转信道))
               Assert.Equal(5, DataEM(K, EMJ礼貌)) : Assert.Equal(20, DataEM(K, EMJ接收持续时间))
               Assert.Equal(1, CH(CHDI(0), 56)) : Assert.Equal(1, CH(CHAI(0), 52))
               W.PageOpen(F, 466)
               Assert.Equal("AChannel 1", F.CB报警跳转信道.Text)
               CodeplugNew()
           End Sub)
    End Sub

    <Fact>
    Public Sub MessagesEdit()
        UI(Sub()
               Dim W As AF = Begin() : CodeplugNew()
               Dim F As AFML = Global.Valredex.My.MyProject.Forms.AFML
               W.PageOpen(F, 190)
               Assert.Equal("HELLO", F.DGV(1, 0).Value) : Assert.Equal("HELLO", F.TT短信.Text)
               F.BNAdd.PerformClick()
               Assert.Equal(2, EMLnum) : Assert.Equal("HELLO1", F.TT短信.Text)
               F.TT短信.Text = "Meet at 5"
               WWKL(19) = 2 : WWKL(23) = 1                '一键通: 键 1 发第二条, 键 2 发第一条
               选行(F.DGV, 0) : F.BNdel.PerformClick()
               Assert.Equal("Meet at 5", F.DGV(1, 0).Value)
               ' Deleting message 1 moves WWKL(19) from 2 to 1 and clears WWKL(23) from 1 to 0.
               Assert.Equal(1, WWKL(19)) : Assert.Equal(0, WWKL(23))
               SaveNewOpen()
               Assert.Equal(1, EMLnum) : Assert.Equal("Meet at 5", EMLNamebuf(EMLP(0)))
               W.PageOpen(F, 190) : W.CloseToolStripMenuItem.PerformClick()  '关闭后再打开, 表格重建
               ' The form is fetched again from My.Forms so the assertion reads the form shown
               ' after reopening.
               F = Global.Valredex.My.MyProject.Forms.AFML : W.PageOpen(F, 190)
               Assert.Equal("Meet at 5", F.DGV(1, 0).Value)
               CodeplugNew()
           End Sub)
    End Sub
End Class
