Module AF6_Setup
    ''' <summary>
    ''' 显示或隐藏数字信道表格内的编辑控件 (同 DGV2控件visible)
    ''' </summary>
    Public Sub DGV1控件visible(BL As Boolean)
        With AF
            If .TC.TabPages.Count > 0 Then
                If TCcheckBL(LangStr(17)) Then
                    With AF6数字信道1
                        .UPDrxfreq.Visible = BL
                        .UPDtxfreq.Visible = BL
                        .LTpower.Visible = BL
                        .LTTxContact.Visible = BL
                        .LTRxGroup.Visible = BL
                        .LTScan.Visible = BL
                    End With
                End If
            End If
        End With
        If BL = False Then FreqPP = 0
    End Sub
    '加密密钥及其选项
    Public Sub AF6加密enable(BL As Boolean)
        With AF6数字信道1
            .LB基本加密密钥.Enabled = BL
            .CB加密密钥.Enabled = BL
        End With
        E7enc_CKenable(BL)
    End Sub
    ''' <summary>
    ''' 第一个未用的信道位置 1..256 (数字与模拟共用), 无时为 0
    ''' </summary>
    Public Function CH空位() As Integer
        Dim Used(CHmax) As Boolean
        For I As Integer = 0 To CHDn - 1 : Used(CHDI(I)) = True : Next
        For I As Integer = 0 To CHAn - 1 : Used(CHAI(I)) = True : Next
        For Z As Integer = 1 To CHmax
            If Not Used(Z) Then Return Z
        Next
        Return 0
    End Function
End Module
