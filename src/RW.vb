' Closes the device link over the serial port and unpacks fixed-size record blocks from a byte
' buffer into module-level tables. BN连接断开 opens the port, sends the disconnect frame through
' ConnClose, colours the button by the outcome and closes the port again. Each DtoXX routine walks
' a set number of equal-length records starting at offset JJ. It reads each record's number from
' offset LNP, skips empty slots, and fills the matching name, flag, member and order arrays. Each
' one clears its index arrays first, through EindexClear or directly for channels, so a call
' replaces the previous load. All of them move the shared position variable P, and most stop at
' the first bad record, leaving the records already stored in place.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Module RW
    ''' <summary>
    ''' Returns False with a yellow button when the port cannot be opened. Otherwise it returns the
    ''' result of ConnClose, and an exception counts as failure. The port is closed again whether
    ''' the disconnect succeeded or failed, but not when opening failed. Runcode is assigned here
    ''' and is the value ConnClose's failure log reads.
    ''' </summary>
    Public Function BN连接断开(ByVal BN As System.Windows.Forms.Button, ByVal TD As Integer, ByVal SS As String) As Boolean
        Runcode = ComOpenDS("", True)
        If Runcode = False Then
            BN.BackColor = System.Drawing.Color.Yellow
            Return False
        End If

        Try
            Runcode = ConnClose(TD, SS)
        Catch ex As Exception
            Runcode = False
        End Try

        If Runcode Then
            BN.BackColor = System.Drawing.Color.Transparent
        Else
            BN.BackColor = Color.Yellow
        End If
        ComCloseD(False)
        BN连接断开 = Runcode
    End Function

    ''' <summary>
    ''' Sends one fixed disconnect frame through SendFrame on channel DT, with reply bytes going
    ''' into Data. On failure it logs the time elapsed since JS1. Only when Mss is non-empty does it
    ''' also show a message box with Mss as its text. The log call reads the shared Runcode, not
    ''' this function's result.
    ''' </summary>
    Public Function ConnClose(ByVal DT As Integer, ByVal Mss As String) As Boolean '连接断开
        Dim Data(8192) As Byte
        Dim JS1 As Long
        Dim Runng1 As String
        Dim NN As Integer
        Dim B2D0, B2D1 As Integer
        NN = Unn

        Try
            JS1 = My.Computer.Clock.TickCount
            ConnClose = SendFrame(SC.SC断开, 0, DT, 19, "5F 5F 0D 00 00 26 00 23 02 00 51 11 01 00 00 FF FF 55", "连接断开", TVDebug, Data) '连接断开
        Catch ex As Exception
            ConnClose = False
        End Try
        If ConnClose = False Then
            运行记录用时(TVDebug, Runcode, "断开失败!", JS1)
            If Mss <> "" Then FormMsgBox(D_Lang.LangStr(500), 213, Mss)
        End If
    End Function

    ''' <summary>
    ''' Returns True only when a port was needed, the port dialog was shown, and ComListn is still 0
    ''' after it closes. A port is needed when s is "NONE" in any case and the list is empty, or
    ''' when Uart3.CommPortCfm fails for the current port. Any exception ends with False, the same
    ''' as when no action is needed.
    ''' </summary>
    Public Function ComShowCheckNG(ByVal s As String) As Boolean  'TRUE 需要选择串口

        Dim ng As Boolean = False
        Try

            If UCase(s) = "NONE" And ComListn = 0 Then
                FormMsgBox1(D_Lang.LangStr(500), 441, D_Lang.LangStr(541))
                ng = True
            Else
                If Uart3.CommPortCfm(441) = False Then
                    FormMsgBox1(D_Lang.LangStr(500), 441, UCase(AF.SerialPort1.PortName) & " " & D_Lang.LangStr(529))
                    ng = True
                End If
            End If

            If ng Then
                AFcom.ShowDialog()
                If ComListn = 0 Then Return True
            End If


        Catch ex As Exception
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Validates the 16 records of 68 bytes in RR07 from offset 15 without storing anything. Each
    ''' 16-bit column number at +32 must be at most 16 and unique, the member count at +34 at most
    ''' E0mbmax, and each member from +36 on within 1..CHmax. Errn returns the total number of
    ''' problems, and the result is True only when it is zero.
    ''' </summary>
    Public Function CheckReadTo成员数组E0(ByVal Disp As Boolean, ByRef Errn As Integer) As Boolean
        Dim j, bn, bn1, BB(16), m, i As Integer

        ' BB records which column numbers have been seen. Slot 0 is not reset, so a column number
        ' of 0 finds 0 there and takes the duplicate branch.
        For i = 1 To 16
            BB(i) = -1
        Next
        m = 0
        Errn = 0
        For j = 0 To 15
            P = 15 + j * 68
            bn1 = Dint(RR07, P + 32)
            If bn1 > 16 Then
                运行记录用时(Disp, True, "Read区域 第" & j + 1 & "列,列号出界=" & bn1)
                Errn = Errn + 1
                GoTo LoopNext
            End If
            If BB(bn1) = -1 Then
                BB(bn1) = bn1
            Else
                运行记录用时(Disp, True, "Read区域 第" & j + 1 & "列,列号重复=" & bn1)
                Errn = Errn + 1
                GoTo LoopNext
            End If
            bn = Dint(RR07, P + 34)
            If bn > E0mbmax Then
                运行记录用时(Disp, True, "Read区域 第" & j + 1 & "列,成员数出界=" & bn)
                Errn = Errn + 1
                ' An oversized count is reported but then clamped, so the member loop still checks
                ' E0mbmax entries.
                bn = E0mbmax
            End If

            If bn > 0 Then
                Try
                    For i = 0 To bn - 1
                        bn1 = Dint(RR07, P + 36 + i * 2)
                        If bn1 = 0 Or bn1 > CHmax Then
                            运行记录用时(Disp, True, "Read区域 第" & j + 1 & "列,信道成员[" & i + 1 & "]列号出界=" & bn1)
                            Errn = Errn + 1
                        End If
                    Next
                Catch ex As Exception
                    Errn = Errn + 1
                End Try
            End If
            ' m counts records whose column number passed, and the loop below demands that numbers
            ' 1..m are all present. Example: valid numbers 1, 2, 4 give m = 3, and BB(3) = -1 adds
            ' one more error.
            m = m + 1
LoopNext:

        Next

        If m > 0 Then
            For i = 1 To m
                If BB(i) = -1 Then
                    Errn = Errn + 1
                    运行记录用时(Disp, True, "Read区域 第" & i & "列 =空列 无数据" & bn)
                End If
            Next
        End If
        If Errn > 0 Then Return False
        Return True
    End Function

    ''' <summary>
    ''' Unpacks 16 records of 68 bytes from D at offset JJ into the E0 tables. The record number is
    ''' one byte when wn = 1 or a 16-bit value when wn = 2; any other wn leaves the previous number
    ''' in place. Number 65535, or a member count of 0 or 65535, skips the record. A member of 0 or
    ''' above CHmax, or an exception while storing members, returns False at once.
    ''' </summary>
    Public Function DtoE0(ByVal D As Byte(), ByVal JJ As Integer, ByVal LNP As Integer, ByVal wn As Integer) As Boolean 'E0转数组
        Dim j, nn, SSS, mb As Integer
        Dim DS As Object

        E0num = 0
        EindexClear(E0P, E0z, E0max)
        Dim k, mm As Integer
        mm = 0
        For k = 0 To 15
            P = JJ + k * 68
            DS = Array_string(D, P, P + 68 - 1)
            If wn = 1 Then SSS = D(P + LNP)
            If wn = 2 Then SSS = Dint(D, P + LNP)
            If SSS = 65535 Then GoTo LoopNext
            nn = Dint(D, P + 34)
            If nn = 0 Or nn = 65535 Then GoTo LoopNext
            E0Namebuf(SSS) = DDtoUniName(D, P, WorkAliasLength) '数组存储
            E0z(SSS) = 1
            Try
                For j = 0 To nn - 1 '成员
                    mb = Dint(D, P + 36 + j * 2)
                    If mb = 0 Or mb > CHmax Then
                        mm = mm + 1
                        DtoE0 = False
                        Exit Function
                    End If
                    E0M(SSS, j) = mb
                Next
            Catch ex As Exception
                mm = mm + 1
            End Try
            If mm > 0 Then
                DtoE0 = False
                Exit Function
            End If
            E0Mn(SSS) = nn
            ' JJ picks the order of E0P: 15 places each number at its own slot, and 16 appends in
            ' record order. Example: numbers 3 then 1 give E0P(2)=3 and E0P(0)=1 with JJ = 15, but
            ' E0P(0)=3 and E0P(1)=1 with JJ = 16.
            If JJ = 15 Then E0P(SSS - 1) = SSS
            If JJ = 16 Then E0P(E0num) = SSS

            E0num = E0num + 1

LoopNext:
        Next

        If mm > 0 Then
            DtoE0 = False
        Else
            DtoE0 = True
        End If
    End Function

    ''' <summary>
    ''' Follows the DtoE0 pattern for 32 records of 90 bytes, with the member count at +56 and
    ''' members from +58. Only members above CHmax are rejected, so a member of 0 is accepted.
    ''' Record number 65535 is not skipped here. The raw record bytes are also kept in row SSS of
    ''' Scan.
    ''' </summary>
    Public Function DtoE1(ByVal D As Byte(), ByVal JJ As Integer, ByVal LNP As Integer, ByVal wn As Integer) As Boolean 'E1转数组
        Dim j, nn, m, SSS, k, IDX As Integer
        Dim DS() As Byte

        E1num = 0
        EindexClear(E1P, E1z, E1max)
        m = 0
        For j = 0 To 31
            P = JJ + j * 90
            If wn = 1 Then SSS = D(P + LNP)
            If wn = 2 Then SSS = Dint(D, P + LNP)
            nn = Dint(D, P + 56)
            If nn = 0 Or nn = 65535 Then GoTo LoopNext
            ' Copies offsets 0 through 90 of the record, 91 bytes in all, before the members are
            ' checked.
            For k = 0 To 90
                Scan(SSS, k) = D(P + k)
            Next

            E1Namebuf(SSS) = DDtoUniName(D, P, WorkAliasLength) '数组存储
            E1z(SSS) = 1

            Try
                For k = 0 To nn - 1 '成员
                    IDX = Dint(D, P + 58 + k * 2)
                    If IDX > CHmax Then
                        m = m + 1
                        DtoE1 = False
                        Exit Function
                    End If
                    E1M(SSS, k) = IDX
                Next
            Catch ex As Exception
                m = m + 1
            End Try
            If m > 0 Then
                DtoE1 = False
                Exit Function
            End If
            E1Mn(SSS) = nn

            If JJ = 15 Then E1P(SSS - 1) = SSS
            If JJ = 16 Then E1P(E1num) = SSS
            E1num = E1num + 1
            For k = 32 To 53
                Scan(SSS, k) = D(P + k)
            Next

LoopNext:
        Next

        If m > 0 Then
            DtoE1 = False
        Else
            DtoE1 = True
        End If
    End Function

    ''' <summary>
    ''' Checks 200 records of 40 bytes at 16 + JJ and logs each record's text. Slots whose 16-bit
    ''' value at +38 is 0 or 65535 are skipped. A number above E4max, a type byte at +36 outside
    ''' 0..2, or a second type-2 record only adds a line to NG. The result becomes False, and the
    ''' scan stops, only when an ID from +32 that is not E4IDall is 0 or above E4IDmax.
    ''' </summary>
    Public Function DtoE4_check(ByVal D As Byte(), ByVal JJ As Integer, ByVal Disp As Boolean) As Boolean
        Dim k, DD, SS, RR, cx0, cx1, i, j As Integer
        Dim Runng1 As String
        Dim NG(200) As String
        Dim Name, cx, IDX As Object
        Dim d1, d2, d3, CallID As Object
        DtoE4_check = True
        cx0 = 0 : cx1 = 0
        For k = 0 To 199
            P = 16 + JJ + k * 40
            Name = Array_string(D, P, P + 40 - 1)
            cx = Dint(D, P + 38)
            运行记录(Disp, True, "E4 第" & k + 1 & "列,=" & Name)
            If cx = 65535 Or cx = 0 Then
                Continue For
            End If
            If cx > E4max Then
                NG(i) = "E4 第" & k + 1 & "列, 列号超出列表总数 " & cx
                i = i + 1
            End If
            IDX = D(P + 36)
            Select Case IDX
                Case 0, 1
                Case 2
                Case Else
                    NG(i) = "E4 第" & k + 1 & "列, 类型异常 " & IDX
                    i += 1
            End Select
            If IDX = 2 Then cx0 = (cx0 + 1)
            If cx0 > 1 Then
                NG(i) = "E4 第" & k + 1 & "列, 全呼笔数重复 "
                i += 1
            End If

            ' Each ID equal to E4IDall is counted, and a second one adds a line to NG, so at most
            ' one record may carry it.
            CallID = AF1_Setup基本信息.WWtoID(D, P + 32)
            If CallID = E4IDall Then
                cx1 = cx1 + 1
                If cx1 > 1 Then
                    NG(i) = "E4 第" & k + 1 & "列, 全呼笔数重复 "
                    i += 1
                End If
            Else
                If CallID = 0 Or CallID > E4IDmax Then
                    Runng = " 第" & (k + 1) & "列 ID =0:"
                    运行记录(Disp, True, Runng)
                    DtoE4_check = False
                    Exit For
                End If
            End If
        Next

    End Function
    ''' <summary>
    ''' Loads 200 records of 40 bytes at JJ into the E4 tables, skipping numbers of 0 or above
    ''' E4max. Types 0 and 1 are ordinary, and type 2 is allowed once; a second type 2 or any other
    ''' type ends with False. A record whose ID from +32 is 0 also ends with False, after its name,
    ''' flag and ID have been stored.
    ''' </summary>
    Public Function DtoE4(ByVal D As Byte(), ByVal JJ As Integer, ByVal LNP As Integer, ByVal wn As Integer, ByVal Disp As Boolean) As Boolean   'E4转数组
        Dim j, nn, m, SSS, IDX As Integer
        Dim DS, d1, d2, d3 As Object
        Dim allCall As Integer
        allCall = 0 : m = 0
        EindexClear(E4P, E4z, E4max)
        E4num = 0
        For j = 0 To 199 '199
            P = JJ + j * 40
            DS = Array_string(D, P, P + 40 - 1)
            If wn = 1 Then SSS = D(P + LNP)
            If wn = 2 Then SSS = Dint(D, P + LNP)
            If SSS > E4max Or SSS = 0 Then GoTo LoopNext
            IDX = D(P + 36)
            Select Case IDX
                Case 0, 1
                Case 2
                    allCall = (allCall + 1)
                    If allCall > 1 Then
                        Runng = "全呼笔数重复:第" & SSS & "列 "
                        运行记录(Disp, True, Runng)
                        DtoE4 = False
                        Exit Function
                    End If
                Case Else
                    Runng = "类型异常:第" & SSS & "列 类型=" & IDX
                    运行记录(Disp, True, Runng)
                    Return False
            End Select


            E4Namebuf(SSS) = DDtoUniName(D, P, WorkAliasLength)  '数据存储
            E4z(SSS) = 1

            d2 = AF1_Setup基本信息.WWtoID(D, P + 32)
            E4ID(SSS) = d2

            If d2 = 0 Then
                Runng = "ID =0: 第" & SSS & "列 "
                运行记录(Disp, True, "E4 第" & j + 1 & "列,ID出界=" & SSS)
                DtoE4 = False
                Exit Function
            End If
            E4TY(SSS) = IDX
            ' Same JJ ordering rule as DtoE0: 15 orders by number, 16 by arrival.
            If JJ = 15 Then E4P(SSS - 1) = SSS
            If JJ = 16 Then E4P(E4num) = SSS
            E4num = E4num + 1
LoopNext:
        Next

        If m > 0 Then
            DtoE4 = False
        Else
            DtoE4 = True
        End If
    End Function

    ''' <summary>
    ''' Loads 32 records of 72 bytes into the E5 tables. The record number is read only when wn = 1;
    ''' otherwise SSS stays 0, every record is skipped, and the result is True with E5num = 0. The
    ''' member count is one byte at +64, where 0 and 255 mean empty. Each 16-bit member from +32
    ''' must be at most 256.
    ''' </summary>
    Public Function DtoE5(ByVal D As Byte(), ByVal JJ As Integer, ByVal LNP As Integer, ByVal wn As Integer, ByVal Disp As Boolean) As Boolean 'E5转数组
        '32 笔 ,笔长 72 字节, 每笔最多 16 成员
        Dim j, nn, IDX, SSS, i, mm, CC As Integer
        Dim DS As Object

        Runng = ""
        E5num = 0
        EindexClear(E5P, E5z, E5max)
        mm = 0
        Try
            For j = 0 To 31
                P = JJ + j * 72
                DS = Array_string(D, P, P + 72 - 1)
                CC = SC.WW04(P + 65)
                If wn = 1 Then SSS = D(P + LNP)
                If SSS > E5max Or SSS = 0 Then GoTo LoopNext
                nn = D(P + 64)
                If nn = 0 Or nn = 255 Then GoTo LoopNext
                If nn > E5mbmax Then
                    Runng = "第" & SSS & "列成员数" & nn & ">16"
                    运行记录用时(Disp, True, Runng)
                    DtoE5 = False
                    Exit Function
                End If
                E5Namebuf(SSS) = DDtoUniName(D, P, WorkAliasLength) '数组存储
                E5z(SSS) = 1

                Try

                    For i = 0 To nn - 1
                        IDX = Dint(D, P + 32 + i * 2) 'INDX=信道号
                        If IDX > 256 Then
                            运行记录用时(Disp, True, "DtoE5 第" & (j + 1) & "列,成员的信道列号出界=" & IDX)
                            mm = mm + 1
                            DtoE5 = False
                            Exit Function
                        End If
                        E5M(SSS, i) = IDX
                    Next
                Catch ex As Exception
                    mm = mm + 1
                End Try

                If mm > 0 Then
                    DtoE5 = False
                    Exit Function
                End If
                E5Mn(SSS) = nn
                ' Here the ordering switch uses JJ values 8015 and 8016 instead of 15 and 16.
                If JJ = 8015 Then E5P(SSS - 1) = SSS
                If JJ = 8016 Then E5P(E5num) = SSS

                E5num = E5num + 1
LoopNext:
            Next
        Catch ex As Exception
            mm = mm + 1
        End Try

        If mm > 0 Then
            运行记录用时(Disp, True, "DtoE5 数据异常" & mm & "笔")
            DtoE5 = False
        Else
            DtoE5 = True
        End If

    End Function

    ''' <summary>
    ''' Loads 30 key records of 68 bytes into the E7 tables. The loop variable SSS is the record
    ''' index, and j is the record number read at LNP when wn = 1. Slot 0 of the name table gets a
    ''' fixed language string. The name starts at +4, the key length is the byte at +1 and the key
    ''' type is the byte at +2.
    ''' </summary>
    Public Function DtoE7(ByVal D As Byte(), ByVal JJ As Integer, ByVal LNP As Integer, ByVal wn As Integer, ByVal Disp As Boolean) As Boolean  '7加密  '转数组         
        Dim SSS, j, nn, IDX, AD, mm, kl As Integer
        Dim bb1, DS, d0, d1, d2, d3, b2 As Object
        Dim NFV As String
        Dim B1 As Byte
        mm = 0
        EindexClear(E7P, E7Z, E7max)
        E7num = 0
        E7Namebuf(0) = D_Lang.LangStr(600)
        For SSS = 0 To 29
            P = JJ + SSS * 68
            DS = Array_string(SC.RR02, P, P + 68 - 1)
            If wn = 1 Then j = D(P + LNP)
            If j > E7max Or j = 0 Then GoTo LoopNext
            E7ID(j) = j
            E7Namebuf(j) = DDtoUniName(D, P + 4, WorkAliasLength)  '数据存储
            E7Z(j) = 1
            For AD = 0 To 68
                DataE7(j, AD) = D(P + AD)
            Next
            d0 = D(P + 1)  '长度
            E7nn(j) = d0
            ' A key type outside 1..3 becomes 1 both in E7KTY and in D itself. Arrays are
            ' reference types, so the caller's buffer changes too.
            B1 = D(P + 2) : If B1 < 1 Or B1 > 3 Then B1 = 1 : D(P + 2) = 1
            E7KTY(j) = B1
            NFV = ""
            ' Builds the key text from 8 groups of 4 bytes starting at +36, reading each group
            ' from its last byte to its first. Example: the first group gives HEXss of bytes +39,
            ' +38, +37 and +36, in that order. The joined text is then cut to its first d0
            ' characters.
            For nn = 0 To 7
                AD = nn * 4   '每段4字节
                b2 = ""
                For IDX = 3 To 0 Step -1
                    b2 &= HEXss(D(P + 36 + AD + IDX))
                Next
                NFV &= b2
            Next

            NFV = Mid(NFV, 1, d0)
            E7密钥List(j) = NFV
            If JJ = 143 Then E7P(j - 1) = j
            If JJ = 144 Then E7P(E7num) = j
            E7num = E7num + 1
LoopNext:
        Next
        ' The setting byte at E7EncryptCfg is forced to 66 unless it is already 66 or 67; this
        ' also writes into D.
        kl = D(E7EncryptCfg)
        If (kl <> 66 And kl <> 67) Then D(E7EncryptCfg) = 66
        If mm > 0 Then
            运行记录用时(Disp, True, "DtoE7加密 数据异常" & mm & "笔")
            DtoE7 = False
        Else
            DtoE7 = True
        End If
    End Function

    ''' <summary>
    ''' Loads 16 records of 48 bytes into the EM tables, where numbers 0 and 255 mark empty slots.
    ''' It does not stop at the first problem. A number above EMmax, or a failed name or copy, is
    ''' counted in n and the scan goes on. Any count makes the result False.
    ''' </summary>
    Public Function DtoEM(ByVal D As Byte(), ByVal JJ As Integer, ByVal LNP As Integer, ByVal wn As Integer, ByVal Disp As Boolean) As Boolean '数字告警转数组
        Dim SSS, j, n As Integer
        Dim DS As Object
        n = 0
        EindexClear(EMP, EMz, EMmax)
        EMnum = 0
        For j = 0 To 15
            P = JJ + j * 48
            If wn = 1 Then SSS = D(P + LNP)
            If SSS = -1 Then n = n + 1
            If SSS = 255 Or SSS = 0 Then Continue For
            If SSS > EMmax Then
                运行记录用时(Disp, True, "DtoEM数字告警 [" & j + 1 & "]列号出界 " & SSS)
                n = n + 1
                Continue For
            End If
            Try
                EMNamebuf(SSS) = DDtoUniName(D, P + 0, WorkAliasLength) '数组存储
            Catch ex As Exception
                运行记录用时(Disp, True, "DtoEM数字告警 别名转入失败 ")
                n = n + 1
            End Try

            Try
                For k As Integer = 0 To 47   '数组存储
                    DataEM(SSS, k) = D(P + k)
                Next

                EMz(SSS) = 1
                If JJ = 15 Then EMP(SSS - 1) = SSS
                If JJ = 16 Or JJ = 16 Then EMP(EMnum) = SSS
                EMnum = EMnum + 1
            Catch ex As Exception
                n = n + 1
            End Try

LoopNext:
        Next
        ' An empty load is also an error, as is EMP(0) below 1; with JJ = 15 that means record
        ' number 1 is absent.
        If EMnum = 0 Or EMP(0) < 1 Then
            运行记录用时(Disp, True, "DtoEM数字告警 数据异常 无笔数 ")
            n = n + 1
        End If

        If n > 0 Then
            运行记录用时(Disp, True, "DtoEM数字告警 数据异常" & n & "笔")
            DtoEM = False
        Else
            DtoEM = True
        End If
    End Function

    ''' <summary>
    ''' Loads 32 message records of 516 bytes, reading each number as one byte at LNP only when wn =
    ''' 2. The byte length passed to MLtoUniName from +4 is twice the 16-bit value at +2. Example: a
    ''' value of 5 gives 10 bytes. Numbers above EMLmax are skipped without error.
    ''' </summary>
    Public Function DtoML(ByVal D As Byte(), ByVal JJ As Integer, ByVal LNP As Integer, ByVal wn As Integer, ByVal Disp As Boolean) As Boolean '短信转数组
        Dim NN, j, i, mm, AA, m1 As Integer
        Dim DS As Object
        Errn = 0
        EindexClear(EMLP, EMLz, EMLmax)
        EMLnum = 0
        For i = 0 To 31
            P = JJ + i * 516
            If wn = 2 Then NN = D(P + LNP)
            If NN = 65535 Or NN = 0 Then Continue For
            If NN > EMLmax Then GoTo LoopNext
            j = Dint(D, P + 2)
            mm = (j * 2)
            EMLNamebuf(NN) = MLtoUniName(D, P + 4, mm)
            EMLz(NN) = 1
            If JJ = 15 Then EMLP(NN - 1) = NN
            If JJ = 16 Then EMLP(EMLnum) = NN

            EMLnum = EMLnum + 1
LoopNext:
        Next
        If Errn > 0 Then
            运行记录用时(Disp, True, "DtoEM数字告警 数据异常" & Errn & "笔")
            DtoML = False
        Else
            DtoML = True
        End If
    End Function

    ''' <summary>
    ''' Loads 256 channel records of 72 bytes into CH, keyed by the 16-bit channel number at LNP.
    ''' Names and CHz are keyed by record position j + 1 instead. The type byte at +32 must be 0 or
    ''' 1; other types are logged and skipped. Within each type the 16-bit value at +66 must be
    ''' unique, and a repeat returns False at once.
    ''' </summary>
    Public Function DtoCH(ByVal D As Byte(), ByVal JJ As Integer, ByVal LNP As Integer, ByVal wn As Integer, ByVal Disp As Boolean) As Boolean 'D(信道浏览)转数组
        '[信道]为 72 字节
        Dim DS As Object
        Dim i, CHANNELNO, CHtype, ERR1, j As Integer
        Dim aID1(257), aID2(257), AXID(256) As Integer

        ' Resets every table up to CHmax. aID1 and aID2 map a +66 value to the record position
        ' holding it, with -1 meaning none.
        For i = 0 To CHmax
            CHDI(i) = 0
            CHAI(i) = 0
            CHP(i) = 0
            CHz(i) = -1
            aID2(i) = -1
            aID1(i) = -1
            CHname(i) = ""
        Next
        ERR1 = 0
        For j = 0 To 255  '信道记录
            P = JJ + j * 72
            DS = Array_string(SC.RR08, P, P + 72 - 1)
            CHtype = D(P + 32)
            If wn = 2 Then CHANNELNO = Dint(D, P + LNP)
            If CHANNELNO = 65535 Or CHANNELNO = 0 Then Continue For
            If CHtype > 1 Then
                运行记录(TVDebug, True, "信道类型出界: 第" & j + 1 & "列 " & DS)
                Continue For
            End If
            For i = 0 To 71
                CH(CHANNELNO, i) = D(P + i)
            Next

            CHname(j + 1) = DDtoUniName(D, P, WorkAliasLength)  '数据存储
            CHz(j + 1) = 1
            AXID(j + 1) = Dint(D, P + 66)
            Select Case CHtype
                Case 0
                    ' For ModelType 9, fixed bytes of the stored channel copy are overwritten; D
                    ' keeps its original values.
                    If ModelType = 9 Then
                        CH(CHANNELNO, 56) = 1
                        CH(CHANNELNO, 44) = 12
                        CH(CHANNELNO, 45) = 0
                        CH(CHANNELNO, 46) = 0
                        CH(CHANNELNO, 47) = 0 '功率改低
                        CH(CHANNELNO, 57) = 7
                        If CH(CHANNELNO, 58) = 1 Then CH(CHANNELNO, 58) = 0 '确认码改HS
                    End If

                    If aID2(AXID(j + 1)) = -1 Then
                        aID2(AXID(j + 1)) = j + 1
                    Else
                        ERR1 = ERR1 + 1
                        运行记录(TVDebug, True, "信道重复: 第" & j + 1 & "列 " & DS)
                        Return False
                    End If
                Case 1
                    If ModelType = 9 Then
                        If CH(CHANNELNO, 54) > 1 Then CH(CHANNELNO, 54) = 0
                    End If
                    If aID1(AXID(j + 1)) = -1 Then
                        aID1(AXID(j + 1)) = j + 1
                    Else
                        ERR1 = ERR1 + 1
                        运行记录(TVDebug, True, "信道重复: 第" & j + 1 & "列 " & DS)
                        Return False
                    End If

            End Select

LoopNext:
        Next
        ' Walks the +66 values in ascending order to build CHDI for type 0 and CHAI for type 1, so
        ' each list is sorted by that value, not by position. Example: position 1 with value 5 and
        ' position 2 with value 3, both type 0, give CHDI(0)=2, CHDI(1)=1 and CHDn=2. Value 0 is
        ' never visited.
        CHDn = 0
        For i = 1 To CHmax
            j = aID2(i)
            If j <> -1 Then
                CHP(j) = j
                CHDI(CHDn) = j
                CHDn += 1
            End If
        Next
        CHAn = 0
        For i = 1 To CHmax
            j = aID1(i)
            If j <> -1 Then
                CHP(j) = j
                CHAI(CHAn) = j
                CHAn += 1
            End If
        Next


        If ERR1 > 0 Then

            Return False
        Else
            Return True
        End If


    End Function


End Module
