''' <summary>
''' These tests edit zones and scan lists through the buttons and grid cells of their pages and
''' check the E0, E1 and CH arrays. SaveAndOpen then saves, starts a new codeplug and reopens the
''' file. After that, the page is opened again so the test can check what it shows. Zones() and
''' Scans() return the default form instances.
''' </summary>
Public Class ZoneScanTests
    Private Function Zones() As AFE0区域
        Return Global.Valredex.My.MyProject.Forms.AFE0区域
    End Function
    Private Function Scans() As AFE1扫描
        Return Global.Valredex.My.MyProject.Forms.AFE1扫描
    End Function
    Private Function SaveAndOpen() As String
        Dim Path As String = System.IO.Path.GetTempFileName()
        Assert.True(Codeplug.CodeplugSave(Path))
        CodeplugNew()
        Assert.True(CodeplugOpen(Path))
        Return Path
    End Function

    '区域: 添加, 改名, 加入与移除成员, 删除; 存档后再打开, 页面显示结果
    <Fact>
    Public Sub ZonesEditSurviveSaveAndOpen()
        UI(Sub()
               Dim F As AF = Begin()
               CodeplugNew()
               F.PageOpen(Zones(), 13)
               With Zones()
                   .BNAdd.PerformClick()
                   ' A new codeplug has one zone, so adding one gives 2 zones, and the new one is
                   ' named "Zone 2".
                   Assert.Equal(2, E0num)
                   Assert.Equal("Zone 2", .DGV(0, 1).Value)
                   .DGV(0, 1).Value = "Home"
                   Assert.Equal("Home", E0Namebuf(E0P(1)))
                   ' "Zone 1" is already taken by the other zone, so the rename is refused and the
                   ' cell keeps "Home".
                   .DGV(0, 1).Value = "Zone 1"
                   Assert.Equal("Home", .DGV(0, 1).Value)
                   .DGV3.CurrentCell = .DGV3(0, 0)
                   .BNIns.PerformClick()
                   Assert.Equal(2, E0Mn(E0P(1)))
                   .DGVU.CurrentCell = .DGVU(0, 0)
                   .BNMove.PerformClick()
                   ' After the member at row 0 of DGVU is moved out, CHAI(0) is first in the zone.
                   Assert.Equal(CHAI(0), E0M(E0P(1), 0))
                   .DGV.CurrentCell = .DGV(0, 0)
                   ' Deleting row 0 leaves only "Home", which becomes row 0 after the reopen.
                   .BNdel.PerformClick()
                   Assert.Equal(1, E0num)
               End With
               SaveAndOpen()
               F.PageOpen(Zones(), 13)
               Assert.Equal("Home", Zones().DGV(0, 0).Value)
               Assert.Equal(1, Zones().DGVU.Rows.Count)
               Assert.Equal("AChannel 1", Zones().DGVU(0, 0).Value)
           End Sub)
    End Sub

    '扫描列表: 添加, 改名, 成员, 优先信道; 删除信道所指的列表后信道仍指向原列表
    <Fact>
    Public Sub ScanListsEditRenumberChannels()
        UI(Sub()
               Dim F As AF = Begin()
               CodeplugNew()
               F.PageOpen(Scans(), 16)
               With Scans()
                   Assert.Equal(LangStr(361), .DGVM(1, 0).Value)
                   .BNAdd.PerformClick()
                   .DGV(0, 1).Value = "Roam"
                   .DGV3.CurrentCell = .DGV3(0, 0)
                   .BNIns.PerformClick()
                   Assert.Equal(2, E1Mn(E1P(1)))
                   .DGVM.CurrentCell = .DGVM(0, 1)
                   ' Row 1 of DGVM is the member just added, and it becomes the list's first
                   ' priority channel.
                   .BNPriority1.PerformClick()
                   Assert.Equal(CHDI(0), DDint(Scan, E1P(1), D6PriChannel1))
                   Assert.Equal("DChannel 1", .LBPCH1.Text)
                   ' The value is set to 2. Deleting the first list must lower it to 1, while
                   ' CH(CHAI(0), 54) stays 0.
                   CH(CHDI(0), 58) = 2
                   .DGV.CurrentCell = .DGV(0, 0)
                   .BNdel.PerformClick()
                   Assert.Equal(1, CH(CHDI(0), 58))
                   Assert.Equal(0, CH(CHAI(0), 54))
               End With
               SaveAndOpen()
               F.PageOpen(Scans(), 16)
               With Scans()
                   Assert.Equal(1, .DGV.Rows.Count)
                   Assert.Equal("Roam", .DGV(0, 0).Value)
                   Assert.Equal("DChannel 1", .DGVM(1, 1).Value)
                   Assert.Equal("DChannel 1", .LBPCH1.Text)
                   ' No second priority channel was set, so the label shows string 600.
                   Assert.Equal(LangStr(600), .LBPCH2.Text)
               End With
               Assert.Equal(1, CH(CHDI(0), 58))
           End Sub)
    End Sub
End Class
