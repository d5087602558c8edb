''' <summary>
''' Applies a language change to the main form and its pages. LLang刷新 first records which bottom
''' tabs hold channel pages. It then switches LangCode, saves the settings and updates the menu
''' check marks. Next it refreshes either the open tabs through Lang刷新 or every form through
''' Lang全部刷新, and finally rewrites the recorded tab captions in the new language. State is shared
''' through LangCode, LangCodeOld, Forminit and Working.
''' </summary>
Module Lang语言刷新
	'刷新语言的过程，分别做了相同判断&全部刷其他
	'用于语言切换--只刷新本frame底部的tab
	Public Sub LLang刷新(LL As Integer,相同不刷新 As Boolean,刷新模式 As Integer)
' Holds the LangStr index of the first 101 tabs, -1 for a tab that is no page; a 102nd tab
' throws, and the Catch keeps the ones already saved.
Dim TCindex(100) As Integer
Dim TCcount As Integer
Dim TCN As String
Dim TCsaved,TCTPC As Integer
' While Forminit is True the whole switch is skipped, including saving the language and updating
' the menu.
If Forminit = true Then Exit Sub
AF6_Setup.DGV1控件visible(false)
' With 相同不刷新 set, picking the language already in use does nothing; otherwise the refresh reruns
' even for the same code.
If 相同不刷新 Then
    If LL = LangCode Then Exit Sub
End If
'按刷新模式刷新项目 0：只刷底部tab 1：刷新所有的频道项目
        '先记录tab总数&名字，语言变了之后总数可能会变
        TCsaved=0
        With My.Forms.AF
        Try
        TCcount = .TC.TabPages.Count
        If TCcount >0 Then
        For i As Integer = 0 To TCcount-1
            TCN=.TC.TabPages.Item(i).Text
            ' Negative means the caption is not a channel item, so that tab is not restored.
            TCTPC = .TCTPcheck(TCN) '检查一下是否是频道项目
            TCindex(i) = TCTPC
            If TCTPC>-1 Then
                ' TCsaved ends as one past the last channel tab, so for TCindex = {-1, 7, -1} it
                ' is 2 and the restore visits tabs 0 and 1 only.
                TCsaved = i + 1
            End If
        Next
        End If
        Catch Ex as Exception
            TCcount = TCsaved
        End Try
        End With

        '改变语言指针
        LangCodeOld = LangCode
        ' LangCodeOld keeps the previous code, and SettingINI_save is called only after LangCode
        ' holds LL.
        LangCode = LL
        SettingINI_save()
        '更改菜单前&后，选中的作记录--记下原有语言选择，变更后再改原有语言选择
        My.Forms.AF.LChinese.Checked =False
        My.Forms.AF.LEnglish.Checked =False
        My.Forms.AF.L韩文.Checked =False
' A code other than 0, 1 or 2 leaves all three language menu items unchecked.
Select Case LL
        Case 0
            My.Forms.AF.LChinese.Checked =True
        Case 1
            My.Forms.AF.LEnglish.Checked =True
        Case 2
            My.Forms.AF.L韩文.Checked =True
End Select
    Select Case 刷新模式
    Case 0
            '底部tab，主控页面已经定了位置，只做主控页面内语言刷新
                For i As Integer = 0 To My.Forms.AF.TC.TabPages.Count-1
                    ' This runs before the captions are restored, so each tab is still matched by
                    ' its old-language caption.
                    Lang刷新(My.Forms.AF.TC.TabPages.Item(i).Text)
                Next
    Case 1
            '刷新所有的频道与菜单项
            Lang全部刷新()
    End Select
        '把tab.text恢复
        If TCsaved>0 Then
            Try
                For i As Integer = 0 To TCsaved-1
                    ' Each saved index is rewritten in the new language onto its own tab. An
                    ' exception stops the rest of the restore.
                    If TCindex(i) > -1 Then My.Forms.AF.TC.TabPages.Item(i).Text = LangStr(TCindex(i)) '恢复TAB语言
                Next
            Catch ex As Exception
                TCsaved=0
            End Try
        End If
        ' Working is cleared on every path that reaches here, including after a failed restore.
        Working = false
        Forminit =False
    End Sub
    
    Public Sub Lang全部刷新()
        ' Calls each form's language routine in a fixed sequence, the tab context menu included.
        AF_Lang()
        AFMA_Lang()
        LangTabContextMenu()
        AF1_Lang()
        AF2_Lang()
        Lang_AF3按键()
        AF4_Lang()
        AF数字信道_Lang()
        AFCHA_Lang()
        AFCHMD_Lang()
        AFCHMA_Lang()
        AFE0_Lang()
        AFE1_Lang()
        AFE4_Lang()
        AFE5_Lang()
        AFE7_Lang()
        Lang_AF5数字告警()
        Lang_AFADMR基本设置()
        Lang_AF读频()
        Lang_AF写频()
        AFML_Lang()
        Lang_AFmsg()
        Lang_ISP()
        AFcom_Lang()
    End Sub


    '刷新tab.text的语言值
    Public Sub LangTC()
    Dim iC As Integer
    Dim S As String
    With My.Forms.AF.TC
    iC= .TabPages.Count
    If iC =0 Then Exit Sub
    For i As Integer = 0 To iC-1
        ' Each tab's text comes from the LangStr entry that TCTabPages语言index gives for its
        ' position.
        S=LangStr(TCTabPages语言index(i))
        .TabPages.Item(i).Text = S
    Next
    End With
    End Sub
    
    '页面标签右键菜单: 关闭, 关闭其他
    Public Sub LangTabContextMenu()
        With My.Forms.AF.TabContextMenu
            .Text=""
            .Items(0).Text = LangStr(44)
            .Items(1).Text = LangStr(46)
        End With
    End Sub    
    
    '对单个界面，语言自动切换时处理
    Public Sub Lang刷新(m As String)
        ' A caption matches LS(0, n), LS(1, n) or a literal Chinese name; matched pages without a
        ' routine return, and an unmatched caption does nothing.
        Select Case m
            Case "基本信息"
                Return
            case LS(0, 502), LS(1, 502)
                Lang_AF3按键() 
            case LS(0, 503), LS(1, 503)
                AF4_Lang()
            case "DMR基本设置"
                Return
            Case LS(0, 504), LS(1, 504), "数字信道"
                AF数字信道_Lang()
            Case LS(0, 505), LS(1, 505), "模拟信道"
                Return
            case LS(0, 506), LS(0, 506), "混合数字"
                 Return
            Case LS(0, 507), LS(0, 507), "混合模拟"
                 Return
            Case LS(0, 508), LS(1, 508), "区域"
                AFE0_Lang()
            Case LS(0, 509), LS(1, 509), "扫描列表"
                AFE1_Lang() 
            Case LS(0, 511), LS(1, 511), "联系人列表"
                AFE4_Lang()
            Case LS(0, 512), LS(1, 512), "接收组列表"
                AFE5_Lang() 
            Case LS(0, 510), LS(1, 510),"加密列表"
                AFE7_Lang() 
            Case Else '"加载","写频","读频",
        End Select   
    End Sub

End Module
