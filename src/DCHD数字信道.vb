Module DCHD数字信道
    Function AF6DGV1_INIT() As Object
        Dim OK As Boolean = True
        ' Returns False if any row raised an exception. The failing row is logged and the loop
        ' goes on to the next index. AF6DGV1_add1 sets Forminit to False on its own exit, so it is
        ' set again here and cleared at the end.
        Forminit = True
        SC_FREQ.Freqrange(F终止频率, F起始频率)
        With AF6数字信道1
            Dim I As Integer
            Dim Z As Integer
            .DGV1.Rows.Clear()
            .CB信道编号.Items.Clear()
            For I = 0 To CHDn - 1
                Try
                    Z = CHDI(I)
                    AF6DGV1_add1(I, Z)
                    If WorkENC = True Then
                        ' When WorkENC is set and bit 0 of CH(Z, 60) is clear, the key byte is
                        ' zeroed; for example CH(Z, 60)=&H06 gives CH(Z, 61)=0.
                        If (CH(Z, 60) And &H1) = 0 Then CH(Z, 61) = 0   ' 去除不适用密钥
                    End If
                Catch ex As Exception
                    OK = False : 运行记录(TVDebug, True, "AF6DGV1 [" & I & "] " & ex.Message, 0)
                End Try
            Next
        End With
        Forminit = False
        Return OK
    End Function

    Sub AF6DGV1_add1(I As Integer, Z As Integer)
        Forminit = True
        Dim CW, K, EM As Object
        Dim M As Integer
        Dim CH1, CH2 As Byte
        Dim Runng As String
        Dim DFM As Double = Nothing
        Dim Exms As Double

        With AF6数字信道1
            .CB信道编号.Items.Add(I + 1)
            Try
                .DGV1.Rows.Add(1)
                .DGV1(0, I).Value = I + 1
                .DGV1(1, I).Value = CHname(Z)
                CW = CHFreqMHz(Z, 36)
                ' If the receive frequency at offset 36 is not in the EU table (EUfreqFind returns
                ' -1), the first table entry EUFREQ(0) replaces it in CH. Offset 40 then receives
                ' the same value, so both frequency columns always show one frequency.
                EM = EUfreqFind(CW)
                If EM = -1 Then
                    EM = 0
                    CW = EUFREQ(0)
                    FreqToCH(CH, Z, 36, CW)
                End If
                K = CW
                FreqToCH(CH, Z, 40, CW)
                .DGV1(2, I).Value = CW
                .DGV1(3, I).Value = CW
                ' DFM and Exms are both 0 here, so the test holds and bit 1 of CH(Z, 59) is
                ' cleared; for example &H0B becomes &H09.
                If DFM = Exms Then
                    P = 59
                    CH1 = CH(Z, P)
                    If (CH1 And &H2) > 0 Then
                        CH(Z, P) = CH1 And &HFD
                    End If
                End If
            Catch ex As Exception
            End Try
            CH1 = CH(Z, 33)
            ' Bits 0-1 of byte 33 are forced to 2 and the other bits are kept, for example &H41
            ' becomes &H42. The power column always shows LangStr(245).
            CH(Z, 33) = (CH1 And &HFC) Or 2 '功率级别
            .DGV1(DLTpower, I).Value = LangStr(245)
            CH1 = CH(Z, 34)
            ' The low nibble of byte 52 fills the DCC column (0-15), and bit 5 gives the timeslot
            ' shown as 1 or 2; for example &H2A shows DCC 10 and slot 2.
            CH2 = (CH(Z, 52) And &HF)
            .DGV1(DCC, I).Value = CH2
            CH2 = (CH(Z, 52) And &H20) \ &H20
            .DGV1(D时隙, I).Value = CH2 + 1
            ' The 2-byte contact at offset 48 is checked against 0 and E4num and is 1-based: M=3
            ' shows E4Namebuf(E4P(2)), and 0 shows LangStr(1900).
            M = CHCheckInt(CH, Z, 48, 0, E4num, "0")

            Runng = LangStr(1900)
            If M > 0 Then
                Runng = E4Namebuf(E4P(M - 1)) '联系人
            End If
            .DGV1(D发射联系人, I).Value = Runng
            M = CHCheckInt(CH, Z, 50, 0, E5num, "0")
            Runng = LangStr(1900)
            If M > 0 Then
                Runng = E5Namebuf(E5P(M - 1)) '接收组
            End If
            .DGV1(D接收组, I).Value = Runng
            ' The scan list byte is 1-based like the contact and receive group fields, 0 = none.
            M = CHcheckByte(Z, 58, 0, E1num, "0")
            .DGV1(DSCAN, I).Value = If(M > 0, E1Namebuf(E1P(M - 1)), LangStr(1900))
        End With
        Forminit = False
    End Sub

    ''' <summary>
    ''' Returns the position of SN among the first Num entries of EXP. SN=0 and a value that is not
    ''' found also return 0, so the caller cannot tell them from a match at position 0.
    ''' </summary>
    Public Function GetIndex1(EXP() As Integer, Num As Integer, SN As Integer) As Integer
        '结果如在首位时返回0
        If SN = 0 Then Return 0
        For Z = 0 To Num - 1
            If EXP(Z) = SN Then Return Z
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Works like GetIndex1 but adds N1 to a match. With EXP={5,9,7}, SN=9 and N1=1 the result is
    ''' 2. A miss returns 0, not N1.
    ''' </summary>
    Public Function GetIndex(EXP() As Integer, Num As Integer, SN As Integer, N1 As Integer) As Integer
        '结果如在首位时返回n1+0
        If SN = 0 Then Return 0
        For Z = 0 To Num - 1
            If EXP(Z) = SN Then Return Z + N1
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Matches the exact channel name. Mode 0 searches analog slots and mode 1 digital slots. Mode
    ''' 2 searches digital first, so a name used by both kinds resolves to the digital slot. No
    ''' match, or any other mode, returns 0, which is also a valid slot number.
    ''' </summary>
    Public Function Scan_GetCHno(Mode As Integer, s As String) As Integer
        Dim CHno As Integer
        Select Case Mode
            Case 0
                For z = 0 To CHAn - 1
                    CHno = CHAI(z)
                    If CHname(CHno) = s Then Return CHno '只分析A信道
                Next
            Case 1
                For z = 0 To CHDn - 1
                    CHno = CHDI(z)
                    If CHname(CHDI(z)) = s Then Return CHno '只分析D信道
                Next
            Case 2
                For z = 0 To CHDn - 1
                    CHno = CHDI(z)
                    If CHname(CHno) = s Then Return CHno '已有D信道优先:只查找已定义的D信道,
                Next
                For z = 0 To CHAn - 1
                    CHno = CHAI(z)
                    If CHname(CHno) = s Then Return CHno
                Next
        End Select
        Return 0
    End Function


    ''' <summary>
    ''' Renumbers one reference field at offset P (1 byte, or 2 bytes through DDint/IntToDD, so
    ''' Bytes must be 1 or 2) in every digital channel after list entry DelSN is removed. With
    ''' DelSN=3 and NewSN=0, the stored values 3, 5 and 2 become 0, 4 and 2. Grid column GP is
    ''' updated only for rows that pointed at DelSN, and only when GP&gt;0.
    ''' </summary>
    Sub CHDvalueset(P As Integer, Bytes As Integer, DelSN As Integer, NewSN As Integer, GP As Integer, News As String)
        Forminit = True
        Dim ZD, I, SN As Integer
        For I = 0 To CHDn - 1
            ZD = CHDI(I)
            If Bytes = 1 Then SN = CH(ZD, P)
            If Bytes = 2 Then SN = DDint(CH, ZD, P)
            Select Case SN
                Case DelSN '
                    If Bytes = 1 Then CH(ZD, P) = NewSN
                    If Bytes = 2 Then IntToDD(CH, ZD, P, NewSN)
                    Forminit = True
                    If GP > 0 Then AF6数字信道1.DGV1.Rows(I).Cells(GP).Value = News
                Case Is > DelSN
                    If Bytes = 1 Then CH(ZD, P) = SN - 1
                    If Bytes = 2 Then IntToDD(CH, ZD, P, SN - 1)

            End Select
        Next
        Forminit = False
    End Sub

    Function AF6CHDsetup(L As Integer) As Boolean
        ' SN is read before the range check. The method returns False with no control changed when
        ' row L has no entry in CB信道编号.
        Dim SN As Integer = CHDI(L)
        Dim FR As Double
        Dim DFR As Double
        Dim KC As Integer
        Dim CX1 As Integer
        If AF6数字信道1.CB信道编号.Items.Count - 1 < L Then Return False
        Forminit = True
        With AF6数字信道1
            .CB信道编号.SelectedIndex = L   '设置D Channel所列行
            .LBCHno.Text = L + 1  '设置D Channel序号

            .TT信道别名.Text = CHname(SN)

            Try
                .DGV1.Rows(L).Cells(0).Selected = True   'D Channel所列行
            Catch ex As Exception

            End Try
            Forminit = True
            Try
                FR = CHFreqMHz(SN, 36) 'RX-频率
                ' From here on, L holds the frequency table index and no longer the grid row; both
                ' frequency combos are set to it.
                L = EUfreqFind(FR)
                If L = -1 Then
                    L = 0 '如设定频率不在对应的机型中使用,则将显示第 0 频率值
                    FR = EUFREQ(0)
                    FreqToCH(CH, SN, 36, FR)
                End If
                DFR = FR
                .CB接收频率.SelectedIndex = L '设置定位
            Catch ex As Exception

            End Try

            Try
                .CB发射频率.SelectedIndex = L '设置定位
                ' Offset 40 (transmit) is overwritten with the resolved receive frequency, so
                ' transmit always equals receive after setup.
                FreqToCH(CH, SN, 40, FR)
            Catch ex As Exception

            End Try
            Forminit = True
            Dim LA As Integer = 59
            ' DFR is copied from FR once the frequency is resolved, so the two match whenever that
            ' block completes. In that case CK脱网 is disabled and unchecked and bit 1 of byte 59 is
            ' cleared. The other branch is reached only if that block threw after FR was read.
            If DFR = FR Then
                .CK脱网.Enabled = False
                .CK脱网.Checked = False
                CH(SN, LA) = CH(SN, LA) And &HFD '
            Else
                .CK脱网.Enabled = True
                .CK脱网.Checked = VBL(CH(SN, LA) And &H2) '
            End If

            Dim CW As Byte
            Dim CH1 As Byte = CH(SN, 33)
            ' CH1 keeps the byte from before the forced power bits. Bit 6 (receive only) is read
            ' from it and is not changed by the mask.
            CH(SN, 33) = (CH1 And &HFC) Or 2  '
            Try
                .CB功率级别.SelectedIndex = 0
            Catch ex As Exception

            End Try
            .CK只接收.Checked = VBL(CH1 And &H40)
            ' Receive-only is passed inverted, so a checked CK只接收 disables the transmit controls
            ' through DRXonly_set.
            DRXonly_set(Not .CK只接收.Checked) '只接收摸式下 控件操作
            Dim CW1 As Byte
            CH1 = CH(SN, 33)
            ' Bits 4-5 of byte 33 give 0-3, for example &H22 gives 2. A value of 3 is shown as
            ' index 0, but CH is not rewritten.
            CW1 = (CH1 And &H30) \ &H10 '发射允许条件

            If CW1 = 3 Then CW1 = 0 '3为保留值
            Try
                .CB发射允许条件.SelectedIndex = CW1
            Catch ex As Exception

            End Try

            CW1 = CH(SN, 34)
            ' Bit 7 of byte 34 drives the SMS confirmation box. Bits 0-1 give the format 0-2; a
            ' value of 3 is shown as 0 and those bits are cleared in CH.
            CW = CW1 And &H80
            .CK短消息确认.Checked = VBL(CW)
            LA = -1
            CW = CW1 And &H3
            Try
                Select Case CW
                    Case 0 To 2
                        .CB短消息格式.SelectedIndex = CW
                    Case Else
                        .CB短消息格式.SelectedIndex = 0
                        CW = CH(SN, 34) And &HFC 'D信道的 Bit0-1定义短消息 Format
                        CH(SN, 34) = CW
                End Select
            Catch ex As Exception

            End Try

            ' For model 9, byte 44 is clamped to 3..36 and stored, and the combo index is the
            ' value minus 3 (36 gives 33). For other models, 1, 2 or anything above 99 is stored
            ' as 0, and a nonzero value v is shown at index v-2 (5 gives 3).
            Select Case ModelType
                Case 9
                    CW1 = CH(SN, 44)
                    If CW1 < 3 Then CW1 = 3
                    If CW1 > 36 Then CW1 = 36
                    CH(SN, 44) = CW1
                    Try
                        .CB超时禁发时间DP4.SelectedIndex = CW1 - 3
                    Catch ex As Exception

                    End Try

                Case Else
                    CW1 = CH(SN, 44)
                    If CW1 = 1 Or CW1 = 2 Or CW1 > 99 Then
                        CW1 = 0
                        CH(SN, 44) = 0
                    End If
                    If CW1 > 0 Then
                        CW1 = CW1 - 2
                    End If
                    Try
                        .CB超时禁发时间.SelectedIndex = CW1 '
                    Catch ex As Exception

                    End Try
            End Select

            ' Bytes 45 and 46 are capped at 10 and 60, and the capped values are stored back into
            ' CH.
            CW1 = CH(SN, 45)
            If CW1 > 10 Then
                CW1 = 10
                CH(SN, 45) = 10
            End If
            .UP预告警时间.Value = CW1
            CW1 = CH(SN, 46)
            If CW1 > 60 Then
                CW1 = 60
                CH(SN, 46) = 60
            End If
            Try
                .UP再按键时间.Value = CW1
            Catch ex As Exception

            End Try


            '   联系人名称
            Try
                ' Group_ListINIT(True) refills the contact lists and selects by DGV1RI. The
                ' contact is then read again from slot SN. A value above E4num is reported only
                ' when TVDebug is set.
                Group_ListINIT(True)
                Dim CX As Integer = DDint(CH, SN, 48)
                If CX > E4num Then
                    If TVDebug = True Then
                        Runng = "第" & SN & "列:联系人序号出界" & CX & "," & E4num
                        运行记录(TVDebug, True, Runng, 0)
                        MsgBox.FormMsgBox(LangStr(500), &HD5, Runng)
                    End If
                Else
                    .CB发射联系人.SelectedIndex = CX
                End If
                ' CX1 takes E4TY at the raw index CX, while the label uses E4TY(E4P(CX-1)). CX1
                ' feeds the emergency-system rule below, and the label shows LangStr(117 + type),
                ' so type 1 shows LangStr(118).
                CX1 = E4TY(CX) 'ByEntry最低位定义序号类型,0-联系人组,
                If CX = 0 Then
                    .LBcall.Text = ""
                Else
                    .LBcall.Text = LangStr(117 + E4TY(E4P(CX - 1)))
                End If
            Catch ex As Exception
            End Try

            Forminit = True
            Try
                RxGroup_ListINIT(True)
            Catch ex As Exception
                If TVDebug = True Then
                    Runng = "接收组列表序号出界"
                    运行记录(TVDebug, True, Runng, 0)
                    MsgBox.FormMsgBox(LangStr(500), &HD5, Runng)
                End If
            End Try
            Forminit = True
            ' In byte 52, the low nibble selects the colour code, bit 4 sets private-call
            ' confirmation, and bit 5 gives timeslot index 0 or 1.
            CW1 = CH(SN, 52)
            CW = CW1 And &HF
            .CB色码.SelectedIndex = CW
            .CK个呼确认.Checked = VBL(CW1 And &H10)
            CW = CW1 And &H20
            If CW > 0 Then CW = 1

            .CB时隙.SelectedIndex = CW

            .CB紧急报警系统.Enabled = True
            Try
                ComboBox刷新1(.CB紧急报警系统, LangNone, EMP, EMNamebuf, EMnum)
                KC = CH(SN, 56)
                ' When BL单呼停用紧急报警系统 is set and CX1 is 0 or 2, byte 56 is forced to 0 and the combo
                ' is disabled. Otherwise byte 56 is used directly as the combo index.
                If BL单呼停用紧急报警系统 Then
                    If CX1 = 0 Or CX1 = 2 Then
                        KC = 0
                        CH(SN, 56) = 0
                        .CB紧急报警系统.Enabled = False
                    End If
                End If
                Forminit = True
                .CB紧急报警系统.SelectedIndex = KC
            Catch ex As Exception
                Runng = "第" & KC & "列:紧急报警系统序号出界" & KC & "," & E4num
                运行记录(TVDebug, True, Runng, 0)
                If TVDebug = True Then MsgBox.FormMsgBox(LangStr(500), &HD5, Runng)
            End Try
            Forminit = True
            .CK紧急呼叫指示.Enabled = True
            .CK紧急警报指示.Enabled = True
            ' In byte 57, bit 2 sets call indication, bit 0 sets alarm indication and bit 1 sets
            ' alarm reply. The reply box is enabled only while alarm indication is checked.
            CW1 = CH(SN, 57)
            .CK紧急呼叫指示.Checked = VBL(CW1 And &H4)
            .CK紧急警报指示.Checked = VBL(CW1 And &H1)
            .CK紧急警报回复.Checked = VBL(CW1 And &H2) '
            .CK紧急警报回复.Enabled = .CK紧急警报指示.Checked

            Try
                ' DScan_listINIT(False) rebuilds the lists without selecting. For model 9, a
                ' stored 1 is treated as none and values above 1 shift down by one: 0→0, 1→0, 2→1,
                ' 5→4. The name lookup uses the unshifted value, and if it throws, the selection
                ' lines are skipped.
                DScan_listINIT(False) '更新扫描列表OK
                Select Case ModelType
                    Case 9
                        Try
                            KC = CH(SN, 58)
                            If KC = 1 Then KC = 0
                            Forminit = True
                            Dim D1 As Object = E1Namebuf(E1P(KC)) '/SCAN
                            If KC > 1 Then KC = KC - 1
                            .CB扫描列表.SelectedIndex = KC
                            .LTScan.SelectedIndex = KC
                            .CK自动开始扫描.Enabled = VBL(KC)
                        Catch ex As Exception
                            Forminit = False
                        End Try

                    Case Else
                        KC = CH(SN, 58)
                        .CB扫描列表.SelectedIndex = KC
                        .CK自动开始扫描.Enabled = VBL(KC)
                End Select

                Try
                    ' This height is not capped, while DScan_listINIT caps the same combo at 400.
                    .CB扫描列表.DropDownHeight = .CB扫描列表.ItemHeight * (E1num + 2)
                Catch ex As Exception

                End Try

            Catch ex As Exception
                Runng = "第" & KC & "列:扫描列表序号出界" & KC & "," & E4num
                运行记录(TVDebug, True, Runng, 0)
                If TVDebug = True Then MsgBox.FormMsgBox(LangStr(500), &HD5, Runng)
            End Try

            ' In byte 59, bit 0 sets automatic scan start and bit 3 sets 单独工作.
            CW1 = CH(SN, 59)
            .CK自动开始扫描.Checked = VBL(CW1 And &H1)   '自动开始扫描

            CW1 = CH(SN, 59)
            .CK单独工作.Checked = VBL(CW1 And &H8)   '单独工作

            ' With WorkENC, CK加密 is hidden and E7_ListInit selects the key by DGV1RI. Otherwise
            ' bit 0 of byte 60 enables encryption and key byte 61 is 1-based (index CW-1, with 0
            ' shown as index 0). When encryption is off, byte 61 is zeroed.
            If WorkENC Then
                .CK加密.Visible = False
                E7_ListInit(True)
            Else
                ComboBox刷新1(.CB加密密钥, "", E7P, E7Namebuf, E7num)
                Dim ZT As Byte
                Forminit = True
                KC = CH(SN, 60) And 1
                .CK加密.Checked = VBL(KC)

                Try
                    If KC = 0 Then
                        .CB加密密钥.SelectedIndex = -1
                        CH(SN, 61) = 0
                    Else
                        CW = CH(SN, 61)
                        If CW > 0 Then
                            .CB加密密钥.SelectedIndex = CW - 1
                        Else
                            .CB加密密钥.SelectedIndex = 0
                        End If
                    End If
                Catch ex As Exception

                End Try

                ' Bits 1 and 2 of byte 60 fill the random-key and multi-key boxes. AF6加密enable
                ' then follows the encryption box.
                CW1 = CH(SN, 60)
                ZT = CW1 And 2
                .CK随机密钥加密.Checked = VBL(ZT)
                ZT = CW1 And 4  '多密钥解密并自动重新发送
                .CK多密钥解密.Checked = VBL(ZT)
                AF6加密enable(.CK加密.Checked)

            End If

            ' A value of 66 in WW02(140) disables the encryption controls and clears the key
            ' selection, 67 re-enables CK加密, and other values leave them as set above.
            CW1 = WW02(140)
            If CW1 = 66 Then
                AF6加密enable(False)
                .CK加密.Enabled = False
                .CB加密密钥.SelectedIndex = -1
            End If
            Forminit = True
            If CW1 = 67 Then .CK加密.Enabled = True


            Forminit = True
            LA = 62
            ' Bit 3 of byte 62 sets the dual-slot box. Byte 53 is forced to 1, and bits 0-1 of
            ' byte 54 equal to 3 are cleared to 0 in CH.
            CW1 = CH(SN, LA) '直通双时隙
            CW1 = CH(SN, LA) And 8
            .CK直通双时隙.Checked = VBL(CW1)
            CW1 = CH(SN, 53)
            If CW1 <> 1 Then
                CW1 = 1
                CH(SN, 53) = 1
            End If
            CW1 = CH(SN, 54) And 3
            If CW1 = 3 Then
                CW1 = 0
                CH(SN, 54) = CH(SN, 54) And &HFC
            End If
            Try
                .CB定时前导首选项.SelectedIndex = CW1
            Catch ex As Exception

            End Try
            .CB呼入时发射时限.SelectedIndex = 0
            ' The result is Runcode, the module-level value stored by the last list helper that
            ' set it during this setup, not a value computed here.
            CHnum_Recount()
        End With
        AFCHDbnset()
        Forminit = False
        Return Runcode
    End Function

    Sub CHnum_Recount()
        With AF6数字信道1
            ' Free slots are CHmax minus the digital and analog counts; for example 1024-10-14
            ' gives 1000. Value is set to 0 before Maximum changes, so it stays in range, and is
            ' then raised to the full free count.
            Dim Sn As Object = CHmax - CHDn - CHAn
            If Sn = 0 Then
                .UPADDn.Enabled = False
                .BNaddn.Enabled = False
            Else
                .UPADDn.Value = 0
                .UPADDn.Maximum = Sn
                .UPADDn.Value = Sn
                .UPADDn.Enabled = True
                .BNaddn.Enabled = True
            End If
        End With
    End Sub

    ''' <summary>
    ''' If rebuilding the list fails, the method returns before any selection. A stored byte 56
    ''' above EMnum is logged rather than selected, and nothing is selected when no row is current.
    ''' </summary>
    Sub EM紧急报警_ListINIT(BL As Boolean)

        With AF6数字信道1
            Try
                ComboBox刷新1(.CB紧急报警系统, LangNone, EMP, EMNamebuf, EMnum)
            Catch ex As Exception
                运行记录(TVDebug, True, "紧急报警列表 建表异常", 0)
                Return
            End Try

            Try
                .CB紧急报警系统.DropDownHeight = .CB紧急报警系统.ItemHeight * (EMnum + 2)
            Catch ex As Exception

            End Try

            If DGV1RI = -1 Then Return
            If BL Then
                Dim ZD As Integer = CHDI(DGV1RI)
                Try
                    Dim CW As Object = CH(ZD, 56)
                    If CW > EMnum Then
                        Runng = "第" & CW & "列:警急报警列表序号出界 " & CW & ">" & EMnum
                        运行记录(TVDebug, True, Runng, 0)
                        If TVDebug = True Then MsgBox.FormMsgBox(LangStr(500), &HD5, Runng)
                    Else
                        Forminit = True
                        .CB紧急报警系统.SelectedIndex = CW
                        Forminit = False
                    End If
                Catch ex As Exception

                End Try
            End If
        End With
    End Sub

    ''' <summary>
    ''' The combo and LTTxContact are filled from the same E4 order, so their indexes match. The
    ''' dropdown height is capped at 320. With BL set, Runcode comes from Group_ListIndex.
    ''' </summary>
    Sub Group_ListINIT(BL As Boolean)
        Dim K As Integer
        With AF6数字信道1
            Try
                ComboBox刷新1(.CB发射联系人, LangNone, E4P, E4Namebuf, E4num)
                ListBox刷新1(.LTTxContact, LangNone, E4P, E4Namebuf, E4num)
            Catch ex As Exception
                If TVDebug = True Then 运行记录(TVDebug, True, "联系人列表 下拉清单异常", 0)
            End Try
            Try
                K = .CB发射联系人.ItemHeight
                K = .CB发射联系人.ItemHeight * (E4num + 2)
                If K > 320 Then K = 320
                .CB发射联系人.DropDownHeight = K
            Catch ex As Exception

            End Try
        End With
        If BL Then
            Runcode = Group_ListIndex()
        End If
        Forminit = False
    End Sub

    ''' <summary>
    ''' Always returns True. A contact above E4num is only reported in debug mode, and the previous
    ''' selection is left in place.
    ''' </summary>
    Function Group_ListIndex() As Boolean
        If DGV1RI = -1 Then Return True
        Dim ZD As Integer = CHDI(DGV1RI)
        Dim CW As Object
        With AF6数字信道1

            CW = DDint(CH, ZD, 48)
            If CW > E4num Then
                If TVDebug = True Then
                    Runng = "数字信道第" & ZD & "列::联系人序号出界 " & CW & ">" & E4num
                    运行记录(TVDebug, True, Runng, 0)
                    MsgBox.FormMsgBox(LangStr(500), &HD5, Runng)
                End If
            Else
                Forminit = True
                Try
                    .CB发射联系人.SelectedIndex = CW
                Catch ex As Exception
                    If TVDebug = True Then
                        运行记录(TVDebug, True, "联系人列表 序号异常", 0)
                        MsgBox.FormMsgBox(LangStr(500), &HD5, "联系人列表 序号异常")
                    End If
                End Try

                If CW = 0 Then
                    .LBcall.Text = ""
                Else
                    .LBcall.Text = LangStr(117 + E4TY(E4P(CW - 1)))
                End If
                Forminit = False
            End If
        End With
        Return True
    End Function

    ''' <summary>
    ''' Used for model 9. Both lists start with LangNone and then hold entries 1..E1num-1, so index
    ''' i names E1P(i) and entry 0 is never listed. A stored byte of 3 selects index 2, and
    ''' E1Namebuf(E1P(2)) becomes the tooltip. Returns False on any exception.
    ''' </summary>
    Function DScan_Listupdata_P4() As Boolean
        Dim K As Integer
        Dim CW As Object
        Dim D1 As String
        Dim ZD As Integer
        Try
            Try
                K = AF6数字信道1.CB扫描列表.ItemHeight
                K = K * (E1num + 2)
                If K > 400 Then K = 400
                AF6数字信道1.CB扫描列表.DropDownHeight = K
            Catch ex As Exception
            End Try
            With AF6数字信道1.CB扫描列表
                .Items.Clear()
                .Items.Add(LangNone)
                Dim I As Integer
                If E1num > 1 Then
                    For I = 1 To E1num - 1
                        D1 = E1Namebuf(E1P(I))
                        .Items.Add(D1)
                    Next
                End If
            End With

            ' The list box is built exactly like the combo so that the same index selects the same
            ' scan list in both.
            With AF6数字信道1.LTScan
                .Items.Clear()
                .Items.Add(LangNone)
                Dim I As Integer
                If E1num > 1 Then
                    For I = 1 To E1num - 1
                        D1 = E1Namebuf(E1P(I))
                        .Items.Add(D1)
                    Next
                End If
            End With
        Catch ex As Exception
            Return False
        End Try
        If DGV1RI = -1 Then Return True
        '
        ZD = CHDI(DGV1RI)

        With AF6数字信道1
            Try
                CW = CH(ZD, 58)
                If CW = 1 Then CW = 0
                If CW > 1 Then CW = CW - 1
                Forminit = True
                D1 = E1Namebuf(E1P(CW))
                .ToolTip1.SetToolTip(.CB扫描列表, D1)
                .CB扫描列表.SelectedIndex = CW '
                .LTScan.SelectedIndex = CW
                .CK自动开始扫描.Enabled = VBL(CW)
            Catch ex As Exception
                Forminit = False
                Return False
            End Try
        End With

        Forminit = False
        Return True
    End Function

    ''' <summary>
    ''' For model 9, DScan_Listupdata_P4 already selects the current row whenever DGV1RI is valid,
    ''' whatever BL is. The dropdown is capped at 400 either way.
    ''' </summary>
    Sub DScan_listINIT(BL As Boolean)
        With AF6数字信道1
            Try
                Select Case ModelType
                    Case 9
                        Runcode = DScan_Listupdata_P4()
                    Case Else
                        Runcode = ComboBox刷新1(.CB扫描列表, LangNone, E1P, E1Namebuf, E1num)
                        Runcode = ListBox刷新1(.LTScan, LangNone, E1P, E1Namebuf, E1num)

                End Select
            Catch ex As Exception
                If TVDebug = True Then 运行记录(TVDebug, True, "扫描列表 下拉清单异常", 0)
            End Try
            Try
                Dim J As Integer = .CB扫描列表.ItemHeight * (E1num + 2)
                If J > 400 Then J = 400
                .CB扫描列表.DropDownHeight = J
            Catch ex As Exception

            End Try
        End With
        If BL Then
            Runcode = Scan_ListIndex()
        End If
        Forminit = False
    End Sub

    ''' <summary>
    ''' Byte 58 is used as the index directly, except for model 9, where 1 maps to 0 and higher
    ''' values shift down by one. CK自动开始扫描 is enabled only for a nonzero index. On failure Forminit
    ''' is left True; DScan_listINIT clears it after this returns.
    ''' </summary>
    Function Scan_ListIndex() As Boolean

        If DGV1RI = -1 Then Return True

        Dim ZD As Integer = CHDI(DGV1RI)
        With AF6数字信道1
            Dim CW As Object
            Try
                Forminit = True
                CW = CH(ZD, 58)
                Select Case ModelType
                    Case 9
                        If CW = 1 Then CW = 0 '4.5 SCAN0=NULL
                        If CW > 1 Then CW = CW - 1
                End Select
                .CB扫描列表.SelectedIndex = CW '
                .LTScan.SelectedIndex = CW
                .CK自动开始扫描.Enabled = VBL(CW)
            Catch ex As Exception
                If TVDebug = True Then
                    运行记录(TVDebug, True, "扫描列表 序号异常", 0)
                    MsgBox.FormMsgBox(LangStr(500), &HD5, "扫描列表 序号异常")
                End If
                Return False
            End Try
        End With
        Return True
    End Function
    '接收组数字表
    Sub RxGroup_ListINIT(BL As Boolean)
        ' The combo and LTRxGroup are filled from the same E5 order, so one index selects the same
        ' group in both. With BL set, Runcode takes the result of RxGroup_ListIndex.
        With AF6数字信道1
            Try
                Runcode = ComboBox刷新1(.CB接收组列表, LangNone, E5P, E5Namebuf, E5num)
                Runcode = ListBox刷新1(.LTRxGroup, LangNone, E5P, E5Namebuf, E5num)
            Catch ex As Exception
                运行记录(TVDebug, True, "接收组列表 建表异常", 0)
            End Try
            Try
                .CB接收组列表.DropDownHeight = .CB接收组列表.ItemHeight * (E5num + 2)
            Catch ex As Exception

            End Try
        End With
        If BL Then
            Runcode = RxGroup_ListIndex()
        End If
        Forminit = False
    End Sub

    Function RxGroup_ListIndex() As Boolean
        If DGV1RI = -1 Then Return True

        Dim ZD As Integer = CHDI(DGV1RI)

        With AF6数字信道1
            '
            Dim CW As Integer
            ' Runcode is shared module state and is reset here, so the returned value reflects
            ' only this lookup. When the exception path is taken, the debug message shows whatever
            ' CW held at that point.
            Runcode = True

            Try
                CW = DDint(CH, ZD, 50)
                ' Out-of-range receive groups set Runcode False, which the function returns.
                If CW > E5num Then
                    Runcode = False
                Else
                    Forminit = True
                    .CB接收组列表.SelectedIndex = CW
                    .LTRxGroup.SelectedIndex = CW
                    Forminit = False
                End If
            Catch ex As Exception
                Runcode = False

            End Try
            If Runcode = False Then
                If TVDebug = True Then
                    Runng = "数字信道: 第" & CW & "接收组列表序号出界. " & CW & ">" & E5num
                    MsgBox.FormMsgBox(LangStr(500), &HD5, Runng)
                    运行记录(TVDebug, True, Runng, 0)
                End If
            End If
        End With
        Return Runcode
    End Function
    '加密数宇表
    Function E7_ListInit(BL As Boolean) As Boolean
        ' Returns False before building the key list when no row is selected, so the key combo
        ' keeps its old items in that case.
        Dim Z As Integer
        Dim CW As Object = ""
        If DGV1RI = -1 Then Return False
        Z = CHDI(DGV1RI)
        With AF6数字信道1
            Try
                Runcode = ComboBox刷新1(.CB加密密钥, LangNone, E7P, E7Namebuf, E7num)
            Catch ex As Exception
                运行记录(TVDebug, True, "加密列表 建表异常", 0)
                Return False
            End Try
            If BL Then
                E7_ListIndex()
            End If
            Forminit = False
        End With
        Return True
    End Function

    Function E7_ListIndex() As Boolean
        If DGV1RI = -1 Then Return True
        Dim CW, CW1 As Object
        Dim Z As Integer
        Dim K As Integer
        Dim KC As Byte

        Z = CHDI(DGV1RI)
        K = 60
        KC = CH(Z, K) And &H1
        With AF6数字信道1
            Forminit = True
            CW = CH(Z, 61)
            ' A key above E7max is treated as 0 but is not written back. Key 0 clears enable bit 0
            ' of byte 60. A key with bit 0 clear has its key byte zeroed. When both are set, index
            ' CW is selected itself, where the non-WorkENC branch of AF6CHDsetup uses CW-1.
            If CW > E7max Then CW = 0
            Try
                If CW = 0 Then
                    E7enc_CKenable(False)
                    CH(Z, K) = CH(Z, K) And &HFE
                    .CB加密密钥.SelectedIndex = 0
                Else
                    If KC = 0 Then ' 禁用加密
                        E7enc_CKenable(False)
                        CH(Z, 61) = 0
                        .CB加密密钥.SelectedIndex = 0
                    Else
                        E7enc_CKenable(True) '加密启用
                        CH(Z, K) = CH(Z, K) Or &H1
                        .CB加密密钥.SelectedIndex = CW
                    End If
                End If
            Catch ex As Exception
            End Try

            Try
                CW = CH(Z, K)

                CW1 = CW And &H2 '随机密钥加密
                .CK随机密钥加密.Checked = VBL(CW1)

                CW1 = CW And &H4 '多密钥解密并自动重新发送
                .CK多密钥解密.Checked = VBL(CW1)
            Catch ex As Exception
            End Try
        End With
        Forminit = False
        Return Runcode
    End Function

    ''' <summary>
    ''' Disabling also unchecks both boxes. The method leaves Forminit False, including when
    ''' E7_ListIndex calls it before its combo selection.
    ''' </summary>
    Sub E7enc_CKenable(BL As Boolean)
        With AF6数字信道1
            .CK随机密钥加密.Enabled = BL
            .CK多密钥解密.Enabled = BL
            If BL = False Then
                Forminit = True
                .CK随机密钥加密.Checked = False
                .CK多密钥解密.Checked = False
                Forminit = False
            End If
        End With

    End Sub

    Sub 接收组移除成员(DELno As Integer)
        ' Removes DELno from every receive group and moves higher member numbers down by one,
        ' keeping the order; for example {2,5,7} with DELno 5 becomes {2,6}. EXM holds up to 16
        ' kept members. Slots past the new count keep their old values.
        Dim Z, K, J, M As Integer
        Dim EXM(15) As Integer
        Dim KO As Integer
        For K = 0 To E5num - 1
            J = E5P(K)
            Z = E5Mn(J)
            If Z = 0 Then
                Continue For
            End If

            KO = 0
            For I = 0 To Z - 1
                M = E5M(J, I)
                If M <> DELno Then
                    If M > DELno Then M = M - 1
                    EXM(KO) = M
                    KO = KO + 1
                End If
            Next
            E5Mn(J) = KO
            For I = 0 To KO - 1
                E5M(J, I) = EXM(I)
            Next
        Next
    End Sub

    Sub 移除成员(Exp() As Integer, Num As Integer, ExM(,) As Integer, ExMn() As Integer, Delno As Integer) '
        ' Removes Delno from each list in Exp order without renumbering the others; for example
        ' {2,5,7} with Delno 5 becomes {2,7}. SSS holds up to 101 members, and slots past the new
        ' count keep their old values.
        Dim Z, K, J As Integer
        Dim SSS(100) As Integer
        Dim KO As Integer
        For K = 0 To Num - 1
            J = Exp(K)
            Z = ExMn(J)
            If Z = 0 Then
                Continue For
            End If

            KO = 0
            For I = 0 To Z - 1
                SSS(KO) = ExM(J, I)
                If SSS(KO) <> Delno Then
                    KO = KO + 1
                End If
            Next
            ExMn(J) = KO
            For I = 0 To KO - 1
                ExM(J, I) = SSS(I)
            Next
        Next
    End Sub
    '表项上移.
    Sub Data上移(DD(,) As Integer, Z As Integer, P As Integer, ExMn() As Integer)
        ' Removes entry P of row Z by shifting later entries down. With E=4 and P=1, entries 2, 3
        ' and 4 move to 1, 2 and 3, and then DD(Z, 4)=0, so the second dimension must allow index
        ' E. P must be below E.
        Dim E As Integer = ExMn(Z) '获取信道中已有成员数
        If P <> E - 1 Then '当移除的不是指最后一个时,后面的数据逐个上移
            For I = P To E - 1
                DD(Z, I) = DD(Z, I + 1)
            Next
        End If
        DD(Z, E) = 0
        ExMn(Z) -= 1 ''成员数减 1
    End Sub


    ''' <summary>
    ''' Delete is enabled only while more than one digital channel exists, so at least one remains.
    ''' Add is disabled once the digital and analog counts together reach CHmax.
    ''' </summary>
    Sub AFCHDbnset()
        With AF6数字信道1
            If CHDn > 1 Then
                .BNdel.Enabled = True
            Else
                .BNdel.Enabled = False
            End If
            If CHDn + CHAn = CHmax Then

                .BNAdd.Enabled = False
            Else
                .BNAdd.Enabled = True
            End If
        End With

    End Sub

    '  使联系人列表1与 列表4同步刷新
    Sub DCHListbox1刷新()
        ' Each line joins the 1-based position, the name and the slot number E4P(I) through 定宽数字
        ' and 定宽文字 with widths 3, 27 and 3, in the same E4 order used by the contact combo.
        Dim Z As Integer
        With AF6数字信道1
            .ListBox1.Items.Clear()
            For I = 0 To E4num - 1
                Z = E4P(I)
                .ListBox1.Items.Add(定宽数字(I + 1, 3) & " " & 定宽文字(E4Namebuf(Z), 27) & 定宽数字(Z, 3))

            Next
        End With
    End Sub

    ''' <summary>
    ''' BL is False in receive-only mode, which disables the transmit, power, timer and contact
    ''' controls. The frequency offset stays disabled while CK频率同步 is checked and otherwise follows
    ''' BL.
    ''' </summary>
    Sub DRXonly_set(BL As Boolean)
        With AF6数字信道1
            .CK频率同步.Enabled = BL
            If .CK频率同步.Checked Then
                .FREQOFFSETenable(False)
            Else
                .FREQOFFSETenable(BL)
            End If
            .LB发射频率.Enabled = BL
            .LB功率级别.Enabled = BL
            .LB发射允许条件.Enabled = BL
            .LB超时禁发时间.Enabled = BL
            .LB预告警时间.Enabled = BL
            .LB再按键时间.Enabled = BL

            .UP发射频率.Enabled = BL
            .CB功率级别.Enabled = BL
            .CB发射允许条件.Enabled = BL
            .CB超时禁发时间.Enabled = BL
            .UP预告警时间.Enabled = BL
            .UP再按键时间.Enabled = BL

            .LB发射联系人.Enabled = BL
            .CB发射联系人.Enabled = BL
            .CK个呼确认.Enabled = BL
        End With
    End Sub


End Module
