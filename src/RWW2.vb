''' <summary>
''' Writes the byte buffers held in SC out as tagged text lines in File.WDAT, and reads zone and
''' scan-list records from a byte array back into the E0 and E1 tables. On output, each ADDLine call
''' takes a buffer, a tag, an inclusive start and end index, and the shared line counter L. L is
''' passed by reference through every helper, so each section's lines follow the previous one's. The
''' SSww列表 helpers each walk one table of fixed-size records and tag record i with its section
''' prefix plus HEXss of i+1.
''' </summary>
Module RWW2
    ''' <summary>
    ''' Writes the sections in a fixed order and starts from L = 0, so the model line goes first.
    ''' Must is set True and never changed, so any checked section that fails ends the export with
    ''' False. The value returned is the ML step's result.
    ''' </summary>
    Public Function WWxxToFILE(ByRef L As Integer) As Boolean
        Dim Disp As Boolean = True
        Dim Must As Boolean = True
        Dim newbuf As String
        L = 0
        Adim.Runcode = True
        '输出到文件
        Try
            File.WDAT(L) = "Model=" & Modelname

            ' The WW01 ranges are contiguous, with each start one past the previous end. For
            ' example, 48..53 follows 16..47, so bytes 16 through 271 are emitted with no gaps.
            ADDLine(SC.WW01, "010001 ", 16, 47, L, Disp)
            ADDLine(SC.WW01, "010002 ", 48, 53, L, Disp)
            ADDLine(SC.WW01, "010003 ", 54, 63, L, Disp)
            ADDLine(SC.WW01, "010004 ", 64, 95, L, Disp)
            ADDLine(SC.WW01, "010005 ", 96, 127, L, Disp)
            ADDLine(SC.WW01, "010006 ", 128, 159, L, Disp)
            ADDLine(SC.WW01, "010007 ", 160, 191, L, Disp)
            ADDLine(SC.WW01, "010008 ", 192, 223, L, Disp)
            ADDLine(SC.WW01, "010009 ", 224, 255, L, Disp)
            ADDLine(SC.WW01, "01000A ", 256, 271, L, Disp)
            ADDEmptyLine(L, Disp)

        Catch ex As Exception
            运行记录(TVDebug, True, "010000 NG " & ex.Message, 0)
            If Must Then
                Return False
            End If
        End Try
        Try
            ' The WW02 ranges here and the 020700 line together cover 16 through 143 without gaps.
            ADDLine(SC.WW02, "020000 ", 16, 23, L, Disp)
            ADDLine(SC.WW02, "020100 ", 24, 43, L, Disp)
            ADDLine(SC.WW02, "02CODE ", 44, 75, L, Disp)
            ADDLine(SC.WW02, "020200 ", 76, 83, L, Disp)
            ADDLine(SC.WW02, "020300 ", 84, 93, L, Disp)
            ADDLine(SC.WW02, "020301 ", 94, 99, L, Disp)
            ADDLine(SC.WW02, "020400 ", 100, 103, L, Disp)
            ADDLine(SC.WW02, "02 KEY ", 104, 139, L, Disp)

            ADDEmptyLine(L, Disp)
        Catch ex As Exception
            运行记录(TVDebug, True, "020000 NG " & ex.Message, 0)
            If Must Then
                Return False
            End If
        End Try
        ' This call sits outside any Try, so an exception here reaches the caller instead of being
        ' logged.
        ADDLine(SC.WW02, "020700 ", 140, 143, L, Disp)

        'INDEX
        Try
            ' The E7 entries continue WW02 at offset 144, directly after the 020700 range that
            ' ends at 143.
            Runcode = SSww列表E71(L, Disp)
        Catch ex As Exception
            Runcode = False
        End Try
        ' A helper that throws is handled the same way as one that returns False.
        If Must And (Not Runcode) Then Return False
        ADDEmptyLine(L, Disp)
        Try
            ADDLine(SC.WW03, "030000 ", 16, 49, L, Disp)
            newbuf = Array_string(SC.WW03, 16, 47)
            ADDEmptyLine(L, Disp)
        Catch ex As Exception
            运行记录(TVDebug, True, "030000 NG  " & ex.Message, 0)
            If Must Then
                Return False
            End If
        End Try
        Try
            Runcode = SSww列表E41(L, Disp)
        Catch ex As Exception
            Runcode = False
        End Try
        If Must And (Not Runcode) Then Return False
        ADDEmptyLine(L, Disp)

        '【E5】接收组
        Try
            Runcode = SSww列表E51(L, Disp)
        Catch ex As Exception
            Runcode = False
        End Try
        If Must And (Not Runcode) Then Return False
        ADDEmptyLine(L, Disp)

        '【EM】数字告警
        Try
            Runcode = SSww列表EM1(L, Disp)
        Catch ex As Exception
            Runcode = False
        End Try
        If Must And (Not Runcode) Then Return False
        ADDEmptyLine(L, Disp)
        Try
            ' Under the 16x48 alarm layout, the last record ends at 783, so this 4-byte range
            ' 784..787 follows it directly. Runcode still holds the EM result at this point, so
            ' only an exception changes it.
            ADDLine(SC.WW05, "050000 ", 784, 787, L, Disp)
        Catch ex As Exception
            Runcode = False
        End Try
        If Must And (Not Runcode) Then Return False
        ADDEmptyLine(L, Disp)

        '【CH】名称
        Try
            Runcode = SSww列表CH1(L, Disp)
        Catch ex As Exception
            Runcode = False
        End Try
        If Must And (Not Runcode) Then Return False
        ADDEmptyLine(L, Disp)

        '【E0】名称
        Try
            Runcode = SSww列表E01(L, Disp)
        Catch ex As Exception
            Runcode = False
        End Try
        If Must And (Not Runcode) Then Return False
        ADDEmptyLine(L, Disp)


        Try
            Runcode = SSww列表E11(L, Disp)
        Catch ex As Exception
            Runcode = False
        End Try
        If Must And (Not Runcode) Then Return False
        ADDEmptyLine(L, Disp)



        'WW0A
        Try
            ADDLine(SC.WW0A, "0A0000 ", 16, 48, L, Disp)
        Catch ex As Exception
            运行记录用时(TVDebug, Runcode, "WW0A 存档异常", 0)
            Runcode = False
        End Try

        If Must And (Not Runcode) Then Return False
        ADDEmptyLine(L, Disp)

        ' KL按键 不判断结果
        Try
            ' Exceptions in this block are logged but never cause a return. The ML step then
            ' overwrites Runcode, so a KL failure does not change the result.
            ADDLine(SC.WWKL, "KL0001 ", 16, 19, L, Disp)
            ADDLine(SC.WWKL, "KL0002 ", 20, 23, L, Disp)
            ADDLine(SC.WWKL, "KL0003 ", 24, 27, L, Disp)
            ADDLine(SC.WWKL, "KL0004 ", 28, 31, L, Disp)
            ADDLine(SC.WWKL, "KL0005 ", 32, 35, L, Disp)
            ADDLine(SC.WWKL, "KL0006 ", 36, 39, L, Disp)

        Catch ex As Exception
            Runcode = False
            运行记录用时(TVDebug, Runcode, "一键通 KL 存档异常", 0)
        End Try
        ADDEmptyLine(L, Disp)

        '【ML】短信
        Try
            Runcode = SSww列表ML1(L, Disp)
            ADDEmptyLine(L, Disp)
        Catch ex As Exception
            Runcode = False
            If Must Then Return False
        End Try
        ADDEmptyLine(L, Disp)
        ' Every earlier checked failure has already returned, so this is the ML step's outcome.
        Return Runcode

    End Function


    Public Function SSww列表E71(ByRef L As Integer, Disp As Boolean) As Boolean
        Dim s As String
        Try
            For i = 0 To E7num - 1
                ' CByte(i + 1) throws once i reaches 255, and the Catch turns that into False. For
                ' example, entry i=2 gets tag 02E703 and covers 280..347.
                s = "02E7" & HEXss(CByte(i + 1)) & " "
                P = 144 + i * 68
                ADDLine(SC.WW02, s, P, P + 68 - 1, L, Disp)
            Next i
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    '【E4】联系人 200x40
    Public Function SSww列表E41(ByRef L As Integer, Disp As Boolean) As Boolean
        Dim s As String
        Try
            For i = 0 To E4num - 1
                s = "04E4" & HEXss(CByte(i + 1)) & " "
                ' With 200 records of 40 bytes starting at 16, the last one ends at 8015. That is
                ' why the receive groups in the same buffer start at 8016.
                P = 16 + i * 40
                ADDLine(SC.WW04, s, P, P + 40 - 1, L, Disp)
            Next i
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    '【E5】接收组 32x72
    Public Function SSww列表E51(ByRef L As Integer, Disp As Boolean) As Boolean
        Dim s As String
        Try
            For i = 0 To E5num - 1
                s = "04E5" & HEXss(CByte(i + 1)) & " "
                ' Receive groups share WW04 with the contacts but start at 8016. Group 2 (i=1) spans
                ' 8088..8159.
                P = 8016 + i * 72
                ADDLine(SC.WW04, s, P, P + 72 - 1, L, Disp)
            Next i
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    '【EM】数字告警 16x48
    Public Function SSww列表EM1(ByRef L As Integer, Disp As Boolean) As Boolean
        Dim s As String
        Try
            For i = 0 To EMnum - 1
                s = "05EM" & HEXss(CByte(i + 1)) & " "
                P = 16 + i * 48
                ADDLine(SC.WW05, s, P, P + 48 - 1, L, Disp)
            Next i
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    '【CH】名称0070H)
    Public Function SSww列表CH1(ByRef L As Integer, Disp As Boolean) As Boolean
        Dim s As Object
        Dim SP, SPK, N As Integer
        For i = 0 To 255
            ' The 256th slot would need CByte(256), which overflows, so it gets the fixed tag
            ' 08C100 instead.
            If i = 255 Then s = "08C100 " Else s = "08CH" & HEXss(CByte(i + 1)) & " "
            SP = 16 + i * 72
            SPK = SP + 72 - 1
            ' A slot whose value at offset 66 reads as 0 or FFFF produces no line. This read is
            ' outside the Try, so an exception from it reaches the caller's Catch rather than
            ' being logged here.
            N = Dint(SC.WW08, SP + 66)
            If N = &HFFFF Or N = &H0 Then Continue For
            Try
                ADDLine(SC.WW08, s, SP, SPK, L, Disp)
            Catch ex As Exception
                运行记录(TVDebug, True, CStr(s & " NG " & ex.Message), 0)
                Return False
            End Try
        Next i
        Return True
    End Function

    '【E0】区域 16x68
    Public Function SSww列表E01(ByRef L As Integer, Disp As Boolean) As Boolean
        Dim s As String
        Try
            For i = 0 To E0num - 1
                s = "07E0" & HEXss(CByte(i + 1)) & " "
                P = 16 + i * 68
                ADDLine(SC.WW07, s, P, P + 68 - 1, L, Disp)
            Next i
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    '【E1】扫描列表 32x90
    Public Function SSww列表E11(ByRef L As Integer, Disp As Boolean) As Boolean
        Dim s As String
        Try
            For i = 0 To E1num - 1
                s = "06E1" & HEXss(CByte(i + 1)) & " "
                P = 16 + i * 90
                ADDLine(SC.WW06, s, P, P + 90 - 1, L, Disp)
            Next i
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    '【ML】短信 32x516
    Public Function SSww列表ML1(ByRef L As Integer, Disp As Boolean) As Boolean
        Dim s As String
        Dim Z As Integer
        Try
            ' Raising a count of 0 to 1 ensures the first slot is always written. Note that the
            ' shared EMLnum itself is changed.
            If EMLnum = 0 Then EMLnum = 1
            For i = 0 To EMLnum - 1
                s = "ML00" & HEXss(CByte(i + 1)) & " "
                P = 16 + i * 516
                ' Only the used part of each slot is written, because the value at offset 2 counts
                ' 2-byte units. For example, slot 0 with 10 units gives P=16 and Z=16+20+3=39, so
                ' bytes 16..39 are written.
                Z = Dint(SC.WWML, P + 2)
                Z = Z * 2 + P + 3
                ADDLine(SC.WWML, s, P, Z, L, Disp)
            Next i
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function
End Module

''' <summary>
''' Reads zone and scan-list records from a raw byte array and fills the E0 and E1 tables. Each
''' record is stored under the record number held inside the record itself.
''' </summary>
Module WWtoE0E1

    '【E0】区域 16x68
    Public Function ROLDtoE0(ByVal D() As Byte, JJ As Integer, LNP As Integer, wn As Integer) As Boolean
        Dim NN, EE, E As Integer
        Dim EZZ, N As Integer
        Dim s As Object
        E0num = 0
        ' Counts and index tables are cleared first, so a failed parse leaves only the records
        ' accepted before the failure.
        EindexClear(E0P, E0z, E0max)
        EZZ = 0
        For N = 0 To 15
            P = JJ + N * 68
            s = Array_string(D, P, P + 68 - 1)
            If wn = 1 Then EE = D(P + LNP)
            If wn = 2 Then EE = Dint(D, (P + LNP))
            If EE = &HFFFF Then Continue For
            E = Dint(D, (P + 34))
            ' The member count is at offset 34, and 0 or FFFF marks an empty zone.
            If E = 0 Or E = &HFFFF Then Continue For
            '复制名称
            E0Namebuf(EE) = DDtoUniName(D, P, 16)
            E0z(EE) = 1
            '成员信道
            Try
                ' Members are 2-byte values starting at offset 36, so 16 of them end at 67, the
                ' last byte of the 68-byte record. A member of 0 or one above CHmax rejects the
                ' whole parse. An exception in this loop is counted as an error as well.
                For i = 0 To E - 1
                    NN = Dint(D, P + 36 + i * 2)
                    If NN = 0 Or NN > CHmax Then
                        EZZ = EZZ + 1
                        Return False
                    End If
                    E0M(EE, i) = NN
                Next
            Catch ex As Exception
                EZZ = EZZ + 1
            End Try
            If EZZ > 0 Then Return False
            E0Mn(EE) = E
            ' E0P is 0-based while record numbers start at 1, so record 3 is stored at E0P(2).
            E0P(EE - 1) = EE
            E0num = E0num + 1
        Next N
        If EZZ > 0 Then Return False
        Return True
    End Function

    '【E1】扫描列表 32x90
    Public Function RoldtoE1(ByVal D() As Byte, JJ As Integer, LNP As Integer, wn As Integer) As Boolean
        Dim EZZ, N, NN As Integer
        Dim E, EE, R As Integer
        E1num = 0
        EindexClear(E1P, E1z, E1max)
        EZZ = 0
        For N = 0 To 31
            P = JJ + N * 90
            If wn = 1 Then EE = D(P + LNP)
            If wn = 2 Then EE = Dint(D, (P + LNP))
            E = Dint(D, (P + 56))
            If E = 0 Or E = &HFFFF Then Continue For
            ' Copies the raw record bytes into Scan under the record number before the members are
            ' checked.
            For i = 0 To 90
                Scan(EE, i) = D(P + i)
            Next
            '扫描列表名称
            E1Namebuf(EE) = DDtoUniName(D, P, 16)
            E1z(EE) = 1
            '成员信道, 最多16个
            Try
                For i = 0 To E - 1
                    ' Members start at offset 58, so 16 two-byte entries end at 89 and fill the
                    ' 90-byte record.
                    NN = Dint(D, P + 58 + i * 2)
                    If NN > CHmax Then
                        EZZ = EZZ + 1
                        Return False
                    End If
                    E1M(EE, i) = NN
                Next
            Catch ex As Exception
                EZZ = EZZ + 1
            End Try
            If EZZ > 0 Then Return False
            E1Mn(EE) = E
            E1P(EE - 1) = EE
            E1num = E1num + 1
            '扫描设置 32..53 存入 Scan
            For R = 32 To 53
                Scan(EE, R) = D(P + R)
            Next
        Next N
        If EZZ > 0 Then Return False
        Return True
    End Function
End Module
