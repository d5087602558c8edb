' Loads, normalizes and displays analog channel records held in the shared byte array CH, where
' CHAI maps a grid row to a channel index and fixed byte offsets hold frequency, power, tone, scan
' and timeout settings. AF6DGV2_INIT rebuilds the AFCA grid row by row through AF6DGV2_add1, and
' AF6CHAsetup copies one row into the detail controls; both write corrected values back into CH as
' they read it. The scan list routines refill the scan combo and list box and then reselect the
' number stored at byte 54. CHAvalueset rewrites a stored list number in every analog channel when
' entry DelSN changes, and the remaining helpers place pop-up editors over a grid cell or switch
' groups of controls on and off. Most routines raise the shared Forminit flag while they change
' controls and lower it before returning.
Imports System
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports Microsoft.VisualBasic
Imports Microsoft.VisualBasic.DateAndTime
Imports Microsoft.VisualBasic.FileIO
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.VisualBasic.ApplicationServices
Module DCHA模拟信道
    ''' <summary>
    ''' Rebuilds the grid and the channel-number combo from scratch. With no analog channels it
    ''' disables Panel2 and stops; otherwise it adds one row per channel. It returns True on both
    ''' paths.
    ''' </summary>
    Public Function AF6DGV2_INIT()
        Forminit = True
        SC_FREQ.Freqrange(F终止频率, F起始频率)

        With AFCA
            .DGV.Rows.Clear()
            .CB信道编号.Items.Clear()
            ' Panel2 stays disabled until a later call finds CHAn above zero.
            If CHAn = 0 Then
                .Panel2.Enabled = False
                Forminit = False
                Return True
            Else
                .Panel2.Enabled = True
            End If
            ' Rows must be cleared and then added from 0 upward, because AF6DGV2_add1 writes to
            ' row L right after appending a single row.
            For L = 0 To CHAn - 1
                AF6DGV2_add1(L, CHAI(L))
            Next L
            .DGV.Refresh()
        End With
        Forminit = False
        Return True
    End Function
    '========================================================================
    '***************选号
    '	
    Sub AF6DGV2_add1(ByVal L As Integer, ByVal Z As Integer)
        ' Appends grid row L for channel Z, normalizing several CH bytes on the way. Each Try
        ' block fails on its own, so an error in one column leaves that cell empty while the later
        ' columns are still filled.
        Forminit = True
        Dim BL, BY As Byte
        Dim St As String
        With AFCA
            .CB信道编号.Items.Add(L + 1)
            Try
                ' Rows.Add(1) appends one row; the following Item(…, L) writes hit that new row
                ' only when the grid held exactly L rows before the call.
                .DGV.Rows.Add(1)
                .DGV.Item(0, L).Value = L + 1  '序号
                .DGV.Item(1, L).Value = CHname(Z)  '别名
                Dim Freq As Double = CHFreqMHz(Z, 36)   '读取信道接收频率

                ' A receive frequency not found in the EU table is replaced by the first table
                ' entry and written back to byte 36.
                Dim EUNum As Object = DFreq.EUfreqFind(Freq)
                If EUNum = -1 Then '无法识别的频率，还原为初始默认频率
	                EUNum = 0
	                Freq = DFreq.EUFREQ(0)
	                FreqToCH(CH, Z, 36, Freq)
                End If

                ' The transmit frequency at byte 40 is always written equal to receive, so the
                ' grid shows the same value in both columns.
                FreqToCH(CH, Z, 40, Freq)
                ' revF is copied from Freq just before the test, so the test always holds and bit
                ' value 2 of byte 55 is cleared on every row. Example: &H07 becomes &H05.
                Dim revF As Double = Freq
                .DGV.Item(JARXfreq, L).Value = Freq		'接收
                .DGV.Item(JATXfreq, L).Value = Freq		'发射
                If (Freq = revF) Then
	                P = 55 '脱网
	                BL = CH(Z, P)
	                If (BL And 2) > 0 Then CH(Z, P) = BL And &HFD
                End If
            Catch ex As Exception
            End Try
            Try
                BL = CH(Z, 33)
                ' And binds tighter than Or, so this is (BL And &HFC) Or 2, which forces the low
                ' two bits to binary 10. Example: &H41 becomes &H42. The grid always shows the
                ' fixed text LangStr(245).
                CH(Z, 33) = BL And &HFC Or 2  '写入 功率级别A，有+-0级
                .DGV.Item(JA功率, L).Value = LangStr(245)
            Catch ex As Exception
            End Try
            BL = CH(Z, 33)
            ' Bit &H40 of byte 33 is the receive-only flag, and the integer division turns it into
            ' 0 or 1. The CK只接收 box is overwritten on each row, so after a full rebuild it
            ' reflects the last row added.
            BY = (BL And &H40) \ 64
            .CK只接收.Checked = VBL(BY)
            St = LangStr(514)
            If BY = 1 Then
                St = LangStr(513)
            End If
            .DGV.Item(JArxonly, L).Value = St

            BL = CH(Z, 58)
            BY = CH(Z, 59)
            Try
                ' Toneindex decodes the tone pair at bytes 58–59 into a combo index and may
                ' rewrite those bytes. The grid cell copies the text of the item that the combo
                ' selects.
                .CB亚音解码.SelectedIndex = Toneindex(Z, 58)
                .DGV.Item(JRXtone, L).Value = .CB亚音解码.SelectedItem
            Catch ex As Exception
            End Try
            Try
                ' The encode tone pair sits at bytes 60–61 and goes through the same decoding as
                ' the decode pair.
                .CB亚音编码.SelectedIndex = Toneindex(Z, 60)
                St = .CB亚音编码.SelectedItem
                .DGV.Item(JTXtone, L).Value = .CB亚音编码.SelectedItem
            Catch ex As Exception
            End Try
            Try
                BY = .CB扫描列表A.Items.Count
                ' DDCheck reads the scan list number at byte 54, passing 0 and E1num as bounds.
                ' Index 0 of the scan combo is the LangNone entry.
                BL = DDCheck(CH, Z, 54, 0, E1num, 0, "扫描列表A")

                .CB扫描列表A.SelectedIndex = BL
            Catch ex As Exception
            End Try
            ' This sits outside the Try, so if the selection above failed, the previous combo
            ' selection is copied into the cell.
            .DGV.Item(JAscan, L).Value = .CB扫描列表A.SelectedItem
        End With

        Forminit = False
    End Sub
    '=================================================
    '执行列表更改时的内码修改(模拟信道数据)
    Sub CHAvalueset(ByVal P As Integer, ByVal Bytes As Integer, ByVal DelSN As Integer, ByVal NewSN As Integer, ByVal GP As Integer, ByVal News As String)
        ' Walks every analog channel and reads a 1-byte or 2-byte field at offset P; Bytes must be
        ' 1 or 2. A value equal to DelSN is replaced by NewSN, and grid column GP gets News when
        ' GP is positive. A value above DelSN drops by one, so it keeps pointing at the same
        ' entry. Example with DelSN=3: 3→NewSN, 4→3, 5→4, and 2 stays 2.
        Dim CHi As Integer
        Dim datI As Integer
        For L As Integer = 0 To CHAn - 1
            CHi = CHAI(L)
            If Bytes = 1 Then datI = CH(CHi, P)  '读取一个字节型数据对象
            If Bytes = 2 Then datI = DDint(CH, CHi, P)  '读取2个字节组成的整数型数据
            Select Case datI
                Case DelSN
                    If Bytes = 1 Then CH(CHi, P) = NewSN  '写入一个字节型数据对象
                    If Bytes = 2 Then IntToDD(CH, CHi, P, NewSN)   '写入2个字节型数据对象
                    ' Forminit is raised only when a value matches, and it is lowered once after
                    ' the loop.
                    Forminit = True
                    If GP > 0 Then
                        AFCA.DGV.Rows(L).Cells(GP).Value = News
                    End If
                Case Is > DelSN
                    If Bytes = 1 Then CH(CHi, P) = datI - 1  '写入一个字节型数据对象
                    If Bytes = 2 Then IntToDD(CH, CHi, P, datI - 1)   '写入2个字节型数据对象
                Case Else
            End Select
        Next
        Forminit = False
    End Sub
    '=================================================
    '初始化模拟信道入口
    Public Function AF6CHAsetup(ByVal L As Integer) As Boolean
        '操作：传入行号，初始化模拟信道窗体控件状态
        Dim B As Byte, BL As Boolean, BY As Byte
        Dim ScanSN As Object
        Dim EU频率 As Double
        Dim 信道频率 As Double
        Dim Chi As Integer '读取CH内码编号
        ' Loads grid row L into every detail control of AFCA. Several out-of-range CH bytes are
        ' corrected in place on the way, so calling this has side effects on the data.
        Chi = CHAI(L)
        With AFCA
            If CHAn = 0 Then
                Return True
            End If
            Forminit = True
            ' The guard keeps SelectedIndex within range when the combo holds fewer items than the
            ' row number.
            If .CB信道编号.Items.Count > L Then .CB信道编号.SelectedIndex = L
            .TT信道别名.Text = CHname(Chi)
            Try
                .DGV.Rows(L).Cells(0).Selected = True
            Catch ex As Exception
            End Try
            Try '信道频率与EU识别
                信道频率 = CHFreqMHz(Chi, 36)   '读取信道接收频率
                ' L is reused from here on as the EU table index, so the row number is no longer
                ' available below this line.
                L = DFreq.EUfreqFind(信道频率)   '识别EU数组编号
                If L = -1 Then '无法识别的频率，还原为初始默认频率
                    L = 0
                    信道频率 = DFreq.EUFREQ(0)
                    FreqToCH(CH, Chi, 36, 信道频率)
                End If
                ' Transmit is taken equal to receive, so normally the simplex branch below runs.
                ' That branch disables the offline box and clears bit value 2 of byte 55.
                EU频率 = 信道频率   '默认为单工
                ' Both the receive and the transmit combo are selected by EU table position, which
                ' ties their item order to DFreq.EUFREQ.
                .CB接收频率.SelectedIndex = L
            Catch ex As Exception
            End Try
            Try  '发射频率
                .CB发射频率.SelectedIndex = L
                FreqToCH(CH, Chi, 40, 信道频率) '写入发射频率 内码
            Catch ex As Exception
            End Try
            Forminit = True
            P = 55
            ' The two values differ only when an exception above left EU频率 unassigned; otherwise
            ' the offline box is disabled.
            If EU频率 = 信道频率 Then '判断脱网
                .CK脱网.Enabled = False
                .CK脱网.Checked = False
                ' And (Not 2) clears only bit value 2 and keeps the other bits of byte 55.
                CH(Chi, P) = CH(Chi, P) And (Not 2)
            Else
                .CK脱网.Enabled = True
                .CK脱网.Checked = VBL(CH(Chi, P) And 2)
            End If

            B = CH(Chi, 33)
            BY = B And 12
            ' Mask 12 takes bits 2–3. The values 4 and 12 are cleared in CH and count as index 0,
            ' and 8 maps to index 1 at the next step.
            If BY = 4 Or BY = 12 Then
                CH(Chi, 33) = B And 243   '01 9D & F3= 01 91
                BY = 0
            End If
            If BY > 0 Then BY = 1
            .CB信道间隔.SelectedIndex = BY
            ' Index 0 sets a step of 0.0125 MHz and index 1 sets 0.025 MHz, on both the analog
            ' and the digital forms.
            FreqStepKHZ(BY)

            Try
                ' ScanSN is an Object, and VBL of it enables the auto-start box only for a nonzero
                ' list number.
                ScanSN = CH(Chi, 54)
                .CB扫描列表A.SelectedIndex = ScanSN
                .CK自动开始扫描.Enabled = VBL(ScanSN)
            Catch ex As Exception
            End Try
            B = CH(Chi, 55)
            .CK自动开始扫描.Checked = VBL(B And 1)
            Try
                ' The drop-down height is sized for E1num list names plus two more rows.
                .CB扫描列表A.DropDownHeight = .CB扫描列表A.ItemHeight * (E1num + 2)
            Catch
            End Try
            .ToolTip1.SetToolTip(.CB扫描列表A, .CB扫描列表A.SelectedItem) '提示显示具体的数值
            Forminit = True
            .CK耳语.Checked = VBL(B And 16)
            B = CH(Chi, 56)
            ' Bits 1–2 of byte 56 give 0 to 3, and 3 is shown as 0 without being written back. B
            ' And 6 is always even, so the / division is exact. Bit 0 selects CBTailHZ and bit 4
            ' drives the tail-elimination box.
            BY = (B And 6) / 2
            If BY = 3 Then BY = 0

            .CB亚音频尾音消除.SelectedIndex = BY
            BL = VBL(B And 16)
            .CK尾音消除.Checked = BL
            .CBTailHZ.SelectedIndex = B And 1
            ' The tail controls are enabled to match the tail-elimination box just set.
            TailEnable(BL)
            B = CH(Chi, 33)
            .CK只接收.Checked = VBL(B And &H40)  '与发射 写入 功率级别合用一个字节
            ' The receive-only state is inverted here: a checked box disables all transmit-side
            ' controls.
            RXONLY_SET(Not .CK只接收.Checked)
            BY = DDCheck(CH, Chi, 62, 0, 1, 0, "接收静噪模式")
            .CB接收静噪模式.SelectedIndex = BY

            '与只收 写入 功率级别 合用一个字节
            B = CH(Chi, 33)
            ' Bits 4–5 of byte 33 give 0 to 3. Value 3 is cleared in CH with mask 207 and shown as
            ' index 0.
            BY = (B And 48) / 16
            If BY > 2 Then
                BY = 0
                CH(Chi, 33) = B And 207 '11001111
            End If
            .CB发射允许条件.SelectedIndex = BY

            B = CH(Chi, 33)
            ' The power bits are forced exactly as in AF6DGV2_add1, and the power combo is always
            ' set to its first item.
            CH(Chi, 33) = B And &HFC Or 2  '写入 功率级别A，有+-0级
            .CB功率级别A.SelectedIndex = 0

            Try
                .CB亚音解码.SelectedIndex = Toneindex(Chi, 58)
            Catch ex As Exception
            End Try
            Try
                .CB亚音编码.SelectedIndex = Toneindex(Chi, 60)
            Catch ex As Exception
            End Try
            BY = DDCheck(CH, Chi, 52, 0, 16, 0, "紧急报警系统")
            .CB紧急报警系统.SelectedIndex = BY
            '============新增=========
            Select Case ModelType

                ' ModelType 9 leaves byte 44 and the timeout combo untouched.
                Case 9
                Case Else
                    B = CH(Chi, 44)   '超时禁发时间
                    ' Stored 0 means index 0; values 1, 2 and above 99 are reset to 0, and any
                    ' other value maps to value minus 2. Example: 3 gives index 1 and 10 gives
                    ' index 8.
                    If B = 1 Or B = 2 Or B > 99 Then
                        B = 0
                        CH(Chi, 44) = 0
                    End If
                    If B > 0 Then B = B - 2
                    .CB超时禁发时间.SelectedIndex = B
            End Select
            ' DDCheck reads bytes 45 and 46 with the bounds 0–10 and 0–60 before they reach the
            ' up-down controls.
            BY = DDCheck(CH, Chi, 45, 0, 10, 0, "TOT预告警")   'TOT预告警
            .UP预告警时间.Value = BY
            BY = DDCheck(CH, Chi, 46, 0, 60, 0, "TOT再按键")
            .UP再按键时间.Value = BY
            B = CH(Chi, 47)     'TOT复位时间
            .UP复位时间.Value = B
            '=====================
            Forminit = False
            ' This runs after Forminit is lowered. With tone sync on, the encode combo copies the
            ' decode index.
            If .Ck亚音同步.Checked Then .CB亚音编码.SelectedIndex = .CB亚音解码.SelectedIndex
        End With
        ' After the load, AFCHabnset updates the add and delete buttons from the channel counts.
        AFCHabnset()
        Forminit = False
        Return True
    End Function
    '****************************************************
    '
    Public Function AScan_Listupdata_P4() As Boolean
		' Builds a two-item scan list, LangNone and the first scan list name E1Namebuf(E1P(0)),
		' for the channel in the current row DGV2RI.
		Dim ScanSN As Object
        Dim CHN As Integer = CHAI(DGV2RI)
        Dim Str1 As String
        With AFCA
            Try
                ' The drop-down fits three items, and the list box is sized to a fixed 46 pixels.
                .CB扫描列表A.DropDownHeight = .CB扫描列表A.ItemHeight * 3
                .LTScan.Height = 46
            Catch
            End Try
            Str1 = E1Namebuf(E1P(0))
            .CB扫描列表A.Items.Clear()
            .CB扫描列表A.Items.Add(LangNone)
            .CB扫描列表A.Items.Add(Str1)

            .LTScan.Items.Clear()
            .LTScan.Items.Add(LangNone)
            .LTScan.Items.Add(Str1)
        End With
        With AFCA
            Try
                ScanSN = CH(CHN, 54)
                ' Only indexes 0 and 1 exist here. A larger stored value is shown as 0, but CH
                ' byte 54 keeps its value.
                If ScanSN > 1 Then
                    运行记录用时(TVDebug, True, "模拟信道 数据第" & CHN & "列 扫描序号>1! 已修改=0", 0)
                    ScanSN = 0
                End If
                Forminit = True
                .CB扫描列表A.SelectedIndex = ScanSN
                .CK自动开始扫描.Enabled = VBL(ScanSN)
                .ToolTip1.SetToolTip(.CB扫描列表A, .CB扫描列表A.SelectedItem) '提示显示具体的数值
            Catch ex As Exception
                If TVDebug = True Then
                    MsgBox.FormMsgBox(LangStr(500), 213, "扫描列表 序号异常")
                End If
                Forminit = False
                Return False
            End Try
        End With
		Forminit = False
        Return True
    End Function
    '**********************************************
    'A扫描列表 生成或重新生成一个扫描列表
    Public Sub AScan_listINIT(ByVal BL As Boolean)
        ' ModelType 9 takes the two-item list, and GoTo skips the full refill. Other models fill
        ' the combo and LTScan from E1P, E1Namebuf and E1num behind a LangNone entry. When BL is
        ' True, the stored selection is then restored.
        Dim LL As Integer
        With AFCA
            Try
                Select Case ModelType
                    Case 9
                        AScan_Listupdata_P4()
                        GoTo Line10
                    Case Else
                End Select
                Runcode = ComboBox刷新1(.CB扫描列表A, LangNone, E1P, E1Namebuf, E1num)
                Runcode = ListBox刷新1(.LTScan, LangNone, E1P, E1Namebuf, E1num)
Line10:
            Catch ex As Exception
                If TVDebug Then 运行记录(TVDebug, True, "扫描列表 建表异常", 0)
            End Try
            ' This height runs for every model, so it also replaces the three-item height set for
            ' ModelType 9.
            LL = .CB扫描列表A.ItemHeight * (E1num + 2)
            Try
                .CB扫描列表A.DropDownHeight = LL
            Catch
            End Try
        End With
        If BL = True Then  'TRUE表示执行刷新
            Runcode = AScan_ListIndex() '选择列表句柄
        End If
        Forminit = False
    End Sub
    Function AScan_ListIndex() As Boolean
        ' DGV2RI of -1 means no current row, so there is nothing to select.
        If DGV2RI = -1 Then
            Return True
        End If
        Dim Sn, chI As Integer
        chI = CHAI(DGV2RI)
        With AFCA
            Try
                Sn = CH(chI, 54)
                Select Case ModelType
                    Case 9
                        ' Unlike AScan_Listupdata_P4, this clamp also writes 0 back to CH byte 54.
                        If Sn > 1 Then
                            Sn = 0
                            CH(chI, 54) = 0
                        End If
                    Case Else
                End Select
                ' An index beyond the item count leaves the previous selection and tooltip in
                ' place.
                If Sn < .CB扫描列表A.Items.Count Then
                    Forminit = True
                    .CB扫描列表A.SelectedIndex = Sn
                    .CK自动开始扫描.Enabled = VBL(Sn)
                    .ToolTip1.SetToolTip(.CB扫描列表A, .CB扫描列表A.SelectedItem) '提示显示具体的数值
                End If
            Catch ex As Exception
                If TVDebug = True Then
                    运行记录(TVDebug, True, "扫描列表 序号异常", 0)
                    MsgBox.FormMsgBox(LangStr(500), 213, "扫描列表 序号异常")
                    Forminit = False
                End If
                Return False
            End Try
        End With
        Forminit = False
        Return True
    End Function
    'P1 P4   12.5K 25K 步长
    Sub FreqStepKHZ(ByVal BW As Integer)
        Dim StepMHz As Double = 0.0125   'MHz
        If BW = 1 Then StepMHz = 0.025
        With AFCA
            .UP接收频率.Increment = StepMHz
            .UP发射频率.Increment = StepMHz
            .UPDrxfreq.Increment = StepMHz
            .UPDTxfreq.Increment = StepMHz
        End With
        With AF6数字信道1
            .UP接收频率.Increment = StepMHz
            .UP发射频率.Increment = StepMHz
            .UPDrxfreq.Increment = StepMHz
            .UPDtxfreq.Increment = StepMHz
        End With
    End Sub

    Public Sub TailEnable(ByVal BL As Boolean)
        With AFCA
            .LB亚音频尾音消除.Enabled = BL
            .Label2.Enabled = BL
            .CB亚音频尾音消除.Enabled = BL
            .CBTailHZ.Enabled = BL
        End With
    End Sub
    Sub AFCHabnset()
        With AFCA
            ' Delete needs at least two analog channels, and add is disabled once digital plus
            ' analog channels reach CHmax.
            If CHAn > 1 Then
                .BNdel.Enabled = True
            Else
                .BNdel.Enabled = False
            End If
            If CHDn + CHAn = CHmax Then
                .BNadd.Enabled = False
            Else
                .BNadd.Enabled = True
            End If
        End With
    End Sub

    '===================================================
    '亚音索引值 全码制登记表确定索引编号，LED 属于专用码制
    Public Function Toneindex(ByVal z As Integer, ByVal J As Integer) As Integer
        'od 为第二字节
        Dim CN, I, od, Hb As Integer
        ' Decodes the tone pair at bytes J and J+1 into a combo index, where 0 means no tone. A
        ' first byte of 255 marks tone off: 255/255 is returned as 0 directly, and 255/63 is first
        ' normalized to 255/255.
        I = CH(z, J)   '第一字节
        od = CH(z, J + 1)   '第二字节
        If I = 255 Then    '亚音开关状态为0
            If od = 255 Then Return 0 '正确 两字节都是255
            If od = 63 Then
                CH(z, J + 1) = 255  '数据修正 63-255
                Return 0
            End If
        End If
        ' The top two bits pick the table: 00 is CTCSS, &H80 is CDCSS, &HC0 is inverted CDCSS, and &H40
        ' falls through to 0. Example: bytes &H23,&H81 give code &H123 = 291, looked up in
        ' CdcssIndex.
        CN = od And &HC0
        Select Case CN
            Case 0
                ' The low nibble of the second byte is the high part of the code, so bits &H30 are
                ' ignored. Example: I=&H34 and od=&H02 give CtcssIndex(2*256+52) =
                ' CtcssIndex(564).
                Hb = od And &HF
                Toneindex = Form初始化.CtcssIndex(Hb * 256 + I)
            Case &H80
                Hb = od And &HF
                Toneindex = Form初始化.CdcssIndex(Hb * 256 + I)
            Case &HC0
                Hb = od And &HF
                Toneindex = Form初始化.CdcssInvIndex(Hb * 256 + I)
            Case Else
                Toneindex = 0
        End Select
        ' An unknown code or the &H40 group is logged and stored as 255/63. The next call
        ' normalizes that pair to 255/255.
        If Toneindex = 0 Then
            运行记录用时(TVDebug, True, "亚音数值出界" & od & "," & I, 0)
            CH(z, J + 1) = 63
            CH(z, J) = 255
            Return 0
        End If
    End Function
    ''' <summary>
    ''' Changes the editor controls only while AF has tab pages and TCcheckBL accepts LangStr(18).
    ''' LTrxonly is not touched. Hiding resets FreqPP, whereas DGV2控件Hide resets FreqPPA.
    ''' </summary>
    Public Sub DGV2控件visible(ByVal BL As Boolean)
        '显示或隐藏 控件
        '操作： 在批量修改 全选时应
        '切换窗体进入时
        With AF
            If .TC.TabPages.Count > 0 Then
                If TCcheckBL(LangStr(18)) Then
                    With AFCA
                        .TextBoxD.Visible = BL
                        .UPDrxfreq.Visible = BL
                        .UPDTxfreq.Visible = BL
                        .LTpower.Visible = BL
                        .LTTxtone.Visible = BL
                        .LTRxtone.Visible = BL
                        .LTScan.Visible = BL
                    End With
                End If
            End If
        End With
        If BL = False Then FreqPP = 0
    End Sub
    Public Sub DGVupShow(ByVal DGV As DataGridView, ByVal OB As NumericUpDown, _
        ByVal CI As Integer, ByVal L As Integer, ByVal S As String)
        ' Positions the up-down over cell (CI, L) by adding the cell's display offset to the
        ' grid's Top and Left, so the editor must share the grid's container. S must convert to a
        ' Decimal within the control's range.
        Dim EB As NumericUpDown = OB
        Forminit = True
        EB.Top = DGV.Top + DGV.GetCellDisplayRectangle(CI, L, False).Y
        EB.Left = DGV.Left + DGV.GetCellDisplayRectangle(CI, L, False).X
        EB.Width = DGV.GetCellDisplayRectangle(CI, L, False).Width
        EB.Visible = True

        EB.Focus()
        EB.Value = S
        ' The format string has no placeholder, so S becomes the literal "000.000000", and the
        ' selection covers the first 10 characters.
        S = String.Format("000.000000", S)
        EB.Select(0, Len(S))
        Forminit = False
    End Sub
    '下拉式选项，列表长度，后面+1行
    Public Sub DGVListboxSHow6A(ByVal DGV As DataGridView, ByVal OB As ListBox, _
    ByVal CI As Integer, ByVal L As Integer, ByVal S As String, ByVal Num As Integer, ByVal DGVn As Integer)
        '操作:DGV27_click 调用 P行号，列表内字符串，行数量，                'L及DGVn=行号
        Dim Yd, LL, Hg, HD, HG1, DD As Integer
        ' Puts the list box over cell (CI, L) at its current height. DD = row-0 Y + 23*DGVn is the
        ' lower limit. If the list would end past DD, it moves up to end one pixel above DD.
        ' Example: Yd=20, DGVn=10, Hg=200, HR=100 gives DD=250 < 300, so Hg=149.
        Yd = DGV.GetCellDisplayRectangle(CI, 0, False).Y   '行0 起始位置
        LL = 23  '每行的高度
        Hg = DGV.GetCellDisplayRectangle(CI, L, False).Y   '行2 起始位置
        HD = DGV.GetCellDisplayRectangle(CI, 0, False).Height  '行0 高度
        Dim Sh1, Sh2, Sh3, Sh4, Sh5, HR As Integer
        Dim LIST1 As ListBox = OB
        Forminit = True
        Sh1 = 17   '行的高度 ，不计头行
        Sh2 = Num  '实际的行总个数 按 Num = 行数 + 1
        Sh3 = DGV.Height
        '设置表基本信息 
        DD = Yd + LL * DGVn   '行2 起始位置 
        HR = OB.Height
        If DD < Hg + HR Then
            Hg = DD - HR - 1
        Else
            Hg = DGV.GetCellDisplayRectangle(CI, L, False).Y   '行2 起始位置
        End If

        LIST1.Top = DGV.Top + Hg
        LIST1.Left = DGV.Left + DGV.GetCellDisplayRectangle(CI, L, False).X  '设置提示窗体起始坐标值
        LIST1.Width = DGV.GetCellDisplayRectangle(CI, L, False).Width
        LIST1.Height = HR
        LIST1.Visible = True
        LIST1.Focus()
        LIST1.SelectedItem = S
        Forminit = False
    End Sub
    '下拉式选项，列表尽量长，后面+1行
    Public Sub DGVListboxSHow(ByVal DGV As DataGridView, ByVal OB As ListBox, _
        ByVal CI As Integer, ByVal L As Integer, ByVal S As String)
        ' Only the position and width change here; the list box keeps its height.
        Dim LIST1 As ListBox = OB
        Forminit = True
        LIST1.Top = DGV.Top + DGV.GetCellDisplayRectangle(CI, L, False).Y
        LIST1.Left = DGV.Left + DGV.GetCellDisplayRectangle(CI, L, False).X  '设置提示窗体起始坐标值
        LIST1.Width = DGV.GetCellDisplayRectangle(CI, L, False).Width
        LIST1.Visible = True
        LIST1.Focus()
        LIST1.SelectedItem = S
        Forminit = False
    End Sub
    '显示为完整的列表，尽量长 175高
    '下拉式选项，列表长度，后面+1行
    Public Sub DGVListboxSHow6(ByVal DGV As DataGridView, ByVal OB As ListBox, _
    ByVal CI As Integer, ByVal L As Integer, ByVal S As String, ByVal Num As Integer, ByVal DGVn As Integer)
        '操作:DGV27_click 调用 P行号，列表内字符串，行数量，                'L及DGVn=行号
        Dim Yd, LL, Hg, HD, HG1, DD As Integer
        ' Height: if Num*12-23 exceeds the grid height, the list starts 23 pixels down and fills
        ' the rest. Otherwise it is 17 per item rounded up to a multiple of 23, and it moves up by
        ' Sh-27 when it would pass DD. Example: Num=5 gives 85, rounded to 92; with Hg=200 and
        ' DD=250 the top becomes 135.
        Yd = DGV.GetCellDisplayRectangle(CI, 0, False).Y   '行0 起始位置
        LL = 23  '每行的高度
        Hg = DGV.GetCellDisplayRectangle(CI, L, False).Y   '行2 起始位置
        HD = DGV.GetCellDisplayRectangle(CI, 0, False).Height  '行0 高度
        Dim Sh1, Sh2, Sh3, Sh4, Sh5, Sh As Integer
        Dim LIST1 As ListBox = OB
        Forminit = True
        Sh1 = 17   '行的高度 ，不计头行
        Sh2 = Num  '实际的行总个数 按 Num = 行数 + 1
        Sh3 = DGV.Height
        DD = Yd + LL * DGVn
        If Num * 12 - 23 > Sh3 Then
            Hg = 23
            Sh = Sh3 - 23
        Else
            Sh = Sh1 * Num   'Num=个数 ' sh=列表高度 不计第1行
            Sh5 = Sh \ LL
            If Sh Mod LL > 0 Then Sh5 = Sh5 + 1
            Sh = Sh5 * LL
            If Sh > Sh3 Then
                HG1 = Sh3
                Hg = DGV.GetCellDisplayRectangle(CI, 0, False).Y   '行2 起始位置
            Else
                If DD < Hg + Sh Then
                    Hg = Hg + 27 - Sh  '23加一行高度，应向上平移一行高度19
                Else
                    Hg = DGV.GetCellDisplayRectangle(CI, L, False).Y   '行2 起始位置
                End If
            End If
        End If
        ' The result is never shorter than 138 pixels, even after the row-based shift above.
        If Sh < 138 Then Sh = 138
        LIST1.Top = DGV.Top + Hg
        LIST1.Left = DGV.Left + DGV.GetCellDisplayRectangle(CI, L, False).X  '设置提示窗体起始坐标值
        LIST1.Width = DGV.GetCellDisplayRectangle(CI, L, False).Width
        LIST1.Height = Sh
        LIST1.Visible = True
        LIST1.Focus()
        LIST1.SelectedItem = S
        Forminit = False
    End Sub
    '下拉式选项，列表长度，后面+1行
    Public Sub DGVListboxSHow32(ByVal DGV As DataGridView, ByVal OB As ListBox, _
        ByVal CI As Integer, ByVal L As Integer, ByVal S As String, ByVal Num As Integer, ByVal DGVn As Integer)
        '操作:DGV27_click 调用 P行号，列表内字符串，行数量，                'L及DGVn=行号
        Dim Yd, LL, Hg, HD, HG1, DD As Integer
        Yd = DGV.GetCellDisplayRectangle(CI, 0, False).Y   '行0 起始位置
        LL = 23  '每行的高度
        Hg = DGV.GetCellDisplayRectangle(CI, L, False).Y   '行2 起始位置
        HD = DGV.GetCellDisplayRectangle(CI, 0, False).Height  '行0 高度
        Dim Sh1, Sh2, Sh3, Sh4, Sh5, Sh As Integer
        Dim LIST1 As ListBox = OB
        Forminit = True
        Sh1 = 17   '行的高度 ，不计头行
        Sh2 = Num  '实际的行总个数 按 Num = 行数 + 1
        Sh3 = DGV.Height
        '设置表基本信息 
        DD = Yd + LL * DGVn   '行2 起始位置
        ' Num and DGVn do not affect the result: the list is always 145 pixels high and starts at
        ' row 0's top.
        Sh = 145
        Hg = DGV.GetCellDisplayRectangle(CI, 0, False).Y   '行0 起始位置
        LIST1.Top = DGV.Top + Hg
        LIST1.Left = DGV.Left + DGV.GetCellDisplayRectangle(CI, L, False).X  '设置提示窗体起始坐标值
        LIST1.Width = DGV.GetCellDisplayRectangle(CI, L, False).Width
        LIST1.Height = Sh
        LIST1.Visible = True
        LIST1.Focus()
        LIST1.SelectedItem = S
        Forminit = False
    End Sub
    '下拉式选项，列表尽量长，后面+1行
    Public Sub DGVListboxSHow22(ByVal DGV As DataGridView, ByVal OB As ListBox, _
        ByVal CI As Integer, ByVal L As Integer, ByVal S As String, ByVal Num As Integer, ByVal DGVn As Integer)
        ' Allows 16 pixels per item plus 18. A list taller than the grid minus row 0's height
        ' fills the grid from row 0's top. Otherwise it gains 5 pixels if it fits below the
        ' clicked row, or is moved up so its bottom meets the grid bottom. Example: Num=10 gives
        ' 178.
        Dim Dc1, Dc3, Dc2, Hg1, Hg2, Hg3, Dc4 As Integer
        Dc1 = DGV.GetCellDisplayRectangle(CI, 0, False).Y  '行0 起始位置
        Dc2 = DGV.GetCellDisplayRectangle(CI, L, False).Y  '行2 起始位置
        Hg1 = DGV.GetCellDisplayRectangle(CI, 0, False).Height  '行1 起始位置
        Hg2 = DGV.GetCellDisplayRectangle(CI, 0, False).Height
        Hg3 = DGV.Height
        Dc4 = Hg3 - Hg2
        Dim Ds, L1, L2, L3, L4, L5 As Integer
        Dim LIST1 As ListBox = OB
        Dim Dd As Double = 16   '行的高度
        Forminit = True
        L1 = Dd * Num
        L2 = Dd * Num + Dd
        Dc3 = Hg3 - Hg1
        '设置提示窗体起始坐标值
        'Dc1行的位置，越大越向下
        L2 = Dd * Num + 1 + 1 + Dd
        If L2 > Dc4 Then '点击列表1 最后一行 不够显示
            Dc2 = Dc1
            L2 = Hg3
        Else
            If Dc2 + L2 < Dc3 Then
                L2 = L2 + 5
            Else
                Dc2 = Dc3 - L2 + Hg2
            End If
            ' The minimum of 48 pixels applies only when the list fits inside the grid.
            If L2 < 48 Then L2 = 48
        End If
        LIST1.Top = DGV.Top + Dc2 '设置提示窗体起始坐标值
        LIST1.Left = DGV.Left + DGV.GetCellDisplayRectangle(CI, L, False).X
        LIST1.Width = DGV.GetCellDisplayRectangle(CI, L, False).Width
        LIST1.Height = L2
        LIST1.Visible = True
        LIST1.Focus()
        LIST1.SelectedItem = S
        Forminit = False
    End Sub
    '显示为完整的列表，尽量长
    Public Sub DGVListboxSHow1(ByVal DGV As DataGridView, ByVal OB As ListBox, _
    ByVal CI As Integer, ByVal L As Integer, ByVal S As String, ByVal Num As Integer, ByVal DGVn As Integer)
        '操作:DGV27_click 调用 P行号，列表内字符串，行数量，                'L及DGVn=行号
        Dim Yd, LL, Hg, HD, HG1, DD As Integer
        ' Uses the same 17-per-item, 23-rounded sizing as DGVListboxSHow6, but with a fixed
        ' 645-pixel limit instead of the grid height. There is no full-grid case and no 138-pixel
        ' minimum.
        Yd = DGV.GetCellDisplayRectangle(CI, 0, False).Y   '行0 起始位置
        LL = 23  '每行的高度
        Hg = DGV.GetCellDisplayRectangle(CI, L, False).Y   '行2 起始位置
        HD = DGV.GetCellDisplayRectangle(CI, 0, False).Height  '行0 高度
        Dim Sh1, Sh2, Sh3, Sh4, Sh5, Sh As Integer
        Dim LIST1 As ListBox = OB
        Forminit = True
        Sh1 = 17   '行的高度 ，不计头行
        Sh2 = Num  '实际的行总个数 按 Num = 行数 + 1
        Sh3 = 645
        '设置表基本信息 
        DD = Yd + LL * DGVn   '行2 起始位置
        Sh = Sh1 * Num   'Num=个数 ' sh=列表高度 不计第1行
        Sh5 = Sh \ LL
        If Sh Mod LL > 0 Then Sh5 = Sh5 + 1
        Sh = Sh5 * LL
        If Sh > Sh3 Then
            HG1 = Sh3
            Hg = DGV.GetCellDisplayRectangle(CI, 0, False).Y   '行2 起始位置
        Else
            If DD < Hg + Sh Then
                Hg = Hg + 27 - Sh  '20加一行高度 15，应向上平移一行高度，但边界处不能到外部
            Else
                Hg = DGV.GetCellDisplayRectangle(CI, L, False).Y   '行2 起始位置
            End If
        End If
        LIST1.Top = DGV.Top + Hg
        LIST1.Left = DGV.Left + DGV.GetCellDisplayRectangle(CI, L, False).X  '设置提示窗体起始坐标值
        LIST1.Width = DGV.GetCellDisplayRectangle(CI, L, False).Width
        LIST1.Height = Sh
        LIST1.Visible = True
        LIST1.Focus()
        LIST1.SelectedItem = S
        Forminit = False
    End Sub
    ''' <summary>
    ''' Unlike DGV2控件visible, this applies without any tab check and also covers LTrxonly. Hiding
    ''' resets FreqPPA.
    ''' </summary>
    Public Sub DGV2控件Hide(ByVal BL As Boolean)
        '隐藏 控件
        '修改时 按Enter及点击窗体，便会隐藏
        With AFCA
            .TextBoxD.Visible = BL
            .UPDrxfreq.Visible = BL
            .UPDTxfreq.Visible = BL
            .LTpower.Visible = BL
            .LTTxtone.Visible = BL
            .LTRxtone.Visible = BL
            .LTrxonly.Visible = BL
            .LTScan.Visible = BL
        End With
        If BL = False Then FreqPPA = 0
    End Sub

    ''' <summary>
    ''' The combo lists the numbers 1 to CHAn, and an out-of-range L is ignored by the empty Catch.
    ''' </summary>
    Public Sub AFCHA_CHNo_init(ByVal L As Integer)
        With AFCA
            Forminit = True
            .CB信道编号.Items.Clear()
            If CHAn = 0 Then Forminit = False : Exit Sub
            For k = 1 To CHAn
                .CB信道编号.Items.Add(k)
            Next k
            Try
                .CB信道编号.SelectedIndex = L
            Catch ex As Exception
            End Try
        End With
        Forminit = False
    End Sub
    '模拟显示扫描列表
    Sub CB扫描列表SCA(ByVal Index As Integer)
        Dim Ch1, I As Integer
        ' Index -1 means nothing is selected, so no CH byte is written.
        If Index = -1 Then Exit Sub
        Forminit = True
        Ch1 = CHAI(DGV2RI)
        With AFCA
            .CB扫描列表A.SelectedIndex = Index
            .CK自动开始扫描.Enabled = VBL(Index)
            ' Byte 54 of the current row's channel holds the list index directly, and 0 is the
            ' LangNone entry.
            CH(Ch1, 54) = Index  'P  内码存储
            .DGV.Rows(DGV2RI).Cells(JAscan).Value = .CB扫描列表A.SelectedItem
            .LTScan.Visible = False
        End With
        Forminit = False
    End Sub
    Sub RXONLY_SET(ByVal BL As Boolean)
        With AFCA
            ' BL True enables the transmit-side controls. The offset controls stay disabled while
            ' CK频率同步 is checked, whatever BL is.
            .CK频率同步.Enabled = BL
            If .CK频率同步.Checked = True Then
                .FREQOFFSETenable(False)
            Else
                .FREQOFFSETenable(BL)
            End If
            .LB发射频率.Enabled = BL
            .LB亚音编码.Enabled = BL
            .LB功率级别.Enabled = BL
            .LB发射允许条件.Enabled = BL
            .LB超时禁发时间.Enabled = BL
            .LB预告警时间.Enabled = BL
            .LB再按键时间.Enabled = BL
            .UP发射频率.Enabled = BL
            .CB亚音编码.Enabled = BL
            .CB功率级别A.Enabled = BL
            .CB发射允许条件.Enabled = BL
            .CB超时禁发时间.Enabled = BL
            .UP预告警时间.Enabled = BL
            .UP再按键时间.Enabled = BL
        End With
    End Sub
End Module
