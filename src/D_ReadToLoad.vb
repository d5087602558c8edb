''' <summary>
''' Reloads the tab forms from buffered data and removes them again. ALL_LoadformOP resets every
''' grid row index to 0 and runs all form setups. Read后界面更新 refreshes only the tab on screen, which
''' it finds by matching the caption against LangStr entries. The removal routines map the same
''' LangStr index numbers to forms, detach and dispose the form, and delete its tab page by
''' position. TCcheck and TCcheckBL look up a tab by caption.
''' </summary>
Module D_ReadToLoad
    Public Sub ALL_LoadformOP()
        ' With every index at 0, each setup below starts its grid at the first row.
        E4DGV = 0
        EMDGV = 0
        EMLDGV = 0
        E5DGV = 0
        DGV2RI = 0
        DGV1RI = 0
        E0DGV = 0
        E1DGV = 0
        E7DGV = 0
        AF1setup()
        AF2setup()
        AF4setup()
        AFAsetup()
        AFE4setup(True, E4DGV)
        ' Each grid's init call runs before the setup that fills that grid at its saved row index.
        AFEMsetup_init()
        AFEMsetup(EMDGV)
        AFmessageDGV_init()
        AFmessagesetup(EMLDGV)
        AF3setup()
        AFE5setup(True, E5DGV)
        AF6DGV2_INIT()
        AF6CHAsetup(DGV2RI)
        AFCHabnset()
        AF6DGV1_INIT()
        AF6CHDsetup(DGV1RI)
        AFCHDbnset()
        AFE0setup(True, E0DGV)
        AFE0bnset()
        ' An exception from AFE1setup is swallowed, so the E1 button update and AFE7setup still
        ' run. Runcode changes only when AFE1setup returns normally.
        Try
            Runcode = D_ReadE1.AFE1setup(True, E1DGV)
        Catch ex As Exception
        End Try

        E1BN控件状态更新(E1mbmax)
        AFE7setup(E7DGV)
    End Sub

    Public Sub RRclear(bl As Boolean)
        ' Each buffer becomes a new zero-filled array. The number given is the upper index, so New
        ' Byte(274) holds 275 bytes. Passing True keeps RR02 as it is.
        RR01 = New Byte(274) {}
        If bl = False Then RR02 = New Byte(2186) {}
        RR03 = New Byte(50) {}
        RR04 = New Byte(10322) {}
        RR05 = New Byte(790) {}
        RR06 = New Byte(2898) {}
        RR07 = New Byte(1106) {}
        WWclear(RR08, CHmax, CHJ, CHwn)
        RR0A = New Byte(52) {}
        RRFF = New Byte(618) {}
        RR32 = New Byte(50) {}
        RRKL = New Byte(42) {}
        RRML = New Byte(16530) {}

    End Sub
    Public Sub Read后界面更新()
        ' With no tab pages there is no selected tab caption to compare, so nothing is refreshed.
        If AF.TC.TabPages.Count = 0 Then Exit Sub
        Forminit = False
        ' The tab is chosen by caption text. A caption that matches none of these entries falls to
        ' Case Else, and nothing is refreshed.
        Select Case AF.TC.SelectedTab.Text
            Case LangStr(11)
                AF1setup()
            Case LangStr(12)
                AF2setup()
            Case LangStr(28)
                AF3setup()
            Case LangStr(32)
                AF4setup()
            Case LangStr(13)
                AFE0setup(True, E0DGV)
                AFE0bnset()
            Case LangStr(16)
                D_ReadE1.AFE1setup(True, E1DGV)
                E1BN控件状态更新(E1mbmax)
            Case LangStr(17)
                AF6DGV1_INIT()
                AF6CHDsetup(DGV1RI)
                AFCHDbnset()
            Case LangStr(18)
                ' A stored index of -1 is changed to 0 before the grid is set up.
                If DGV2RI = -1 Then DGV2RI = 0
                AF6DGV2_INIT()
                AF6CHAsetup(DGV2RI)
                AFCHabnset()
            Case LangStr(23)
                If E4DGV = -1 Then E4DGV = 0
                AFE4setup(True, E4DGV)
            Case LangStr(24)
                AFE5setup(True, E5DGV)
            Case LangStr(22)
                AFE7setup(E7DGV)
            Case LangStr(45)
                AFAsetup()
            Case LangStr(466)
                AFEMsetup_init()
                AFEMsetup(EMDGV)
            Case LangStr(190)
                AFmessageDGV_init()
                AFmessagesetup(EMLDGV)
            Case Else

        End Select
        Forminit = False
    End Sub
    ''' <summary>
    ''' Maps LangStr index J to its form and removes it through FormRemove1. BL decides whether tab
    ''' page p goes too: for example, J = 18 with BL False disposes AFCA but leaves its page.
    ''' </summary>
    Public Sub TCremove1(ByVal p As Integer, J As Integer, BL As Boolean)
        Select Case J
            Case 11
                FormRemove1(AF1, p, BL)
            Case 12
                FormRemove1(AF2A, p, BL)
            Case 28
                FormRemove1(AF3, p, BL)
            Case 32
                FormRemove1(AF4, p, BL)
            Case 13
                FormRemove1(AFE0区域, p, BL)
            Case 16
                FormRemove1(AFE1扫描, p, BL)
            Case 17
                FormRemove1(AF6数字信道1, p, BL)
            Case 18
                FormRemove1(AFCA, p, BL)
            Case 19
                FormRemove1(AF6混合数字, p, BL)
            Case 20
                FormRemove1(AF6混合模拟, p, BL)
            Case 45
                FormRemove1(AFA, p, BL)
            Case 23
                FormRemove1(AFE4联系人, p, BL)
            Case 24
                FormRemove1(AFE5接收组, p, BL)
            Case 22
                FormRemove1(AFE7加密, p, BL)
            Case 190
                FormRemove1(AFML, p, BL)
            Case 466
                FormRemove1(AF5, p, BL)
            Case 141
                FormRemove1(AF读频, p, BL)
            Case 142
                FormRemove1(AF写频, p, BL)
        End Select
    End Sub
    Public Sub TCremove(ByVal p As Integer, ByVal LangJ As Integer)
        ' Uses the same index-to-form mapping but always removes page p. The first seven cases
        ' work inline with no exception handling, and the rest go through FormRemove.
        Select Case LangJ
            Case 28
                AF3.Parent = Nothing
                AF3.Dispose()
                AF.TC.TabPages.RemoveAt(p)
            Case 11
                AF1.Parent = Nothing
                AF1.Dispose()
                AF.TC.TabPages.RemoveAt(p)
            Case 12
                AF2A.Parent = Nothing
                AF2A.Dispose()
                AF.TC.TabPages.RemoveAt(p)
            Case 32
                AF4.Parent = Nothing
                AF4.Dispose()
                AF.TC.TabPages.RemoveAt(p)
            Case 45
                AFA.Parent = Nothing
                AFA.Dispose()
                AF.TC.TabPages.RemoveAt(p)
            Case 22
                AFE7加密.Parent = Nothing
                AFE7加密.Dispose()
                AF.TC.TabPages.RemoveAt(p)
            Case 23
                AFE4联系人.Parent = Nothing
                AFE4联系人.Dispose()
                AF.TC.TabPages.RemoveAt(p)
            Case 24
                FormRemove(AFE5接收组, p)
            Case 141
                FormRemove(AF读频, p)
            Case 142
                FormRemove(AF写频, p)
            Case 466
                FormRemove(AF5, p)
            Case 13
                FormRemove(AFE0区域, p)
            Case 16
                FormRemove(AFE1扫描, p)
            Case 17
                FormRemove(AF6数字信道1, p)
            Case 18
                FormRemove(AFCA, p)
            Case 19
                FormRemove(AF6混合数字, p)
            Case 20
                FormRemove(AF6混合模拟, p)
            Case 190
                FormRemove(AFML, p)
        End Select
    End Sub
    Public Sub FormRemove(ByVal F As Form, ByVal P As Integer)
        ' Forminit is True during teardown and is reset afterwards even if a step throws, because
        ' the Catch is empty.
        Forminit = True
        Try
            F.Parent = Nothing
            F.Dispose()
            AF.TC.TabPages.RemoveAt(P)
        Catch ex As Exception

        End Try
        Forminit = False
    End Sub
    Public Sub FormRemove1(ByVal F As Form, ByVal P As Integer, Bl As Boolean)
        ' No exception handling here, so any failure reaches the caller.
        F.Parent = Nothing
        F.Dispose()
        If Bl = True Then AF.TC.TabPages.RemoveAt(P)
    End Sub

    Public Function TCcheck(s As String) As Integer
        ' Refresh and DoEvents let pending UI messages run before captions are compared. Returns
        ' the first exact caption match, or -2 when none matches.
        AF.TC.Refresh()
        AF.TC.ResetText()
        Application.DoEvents()
        With AF.TC.TabPages
            For i As Integer = 0 To .Count - 1
                If .Item(i).Text = s Then Return i
            Next
        End With
        Return -2
    End Function
    ''' <summary>
    ''' Same search as TCcheck, but reports only whether a match exists.
    ''' </summary>
    Public Function TCcheckBL(s As String) As Boolean
        AF.TC.Refresh()
        AF.TC.ResetText()
        Application.DoEvents()
        With AF.TC.TabPages
            For i As Integer = 0 To .Count - 1
                If .Item(i).Text = s Then Return True
            Next
        End With
        Return False
    End Function
End Module
