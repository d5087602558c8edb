''' <summary>
''' 对讲机连接. 帧格式 (双向): 5F 5F | 数据长度 2字节 低字节在前 | 数据 | 55
''' 读:   52 | 区 | 地址 2字节 | 字节数 2字节            回复 52 | 区 | 地址 | 字节数 | 数据
''' 写:   57 | 区 | 地址 2字节 | 字节数 2字节 | 数据     回复 57 | 区 | 地址 | 字节数
''' 时钟: 43 | 14 个 ASCII 数字 yyyyMMddHHmmss           回复 43 00
''' 断开: 00 26 00 23 02 00 51 11 01 00 00 FF FF         回复 同样 13 字节 + 状态 00
''' 区: 01 02 03 04 05 06 07 08 0A FF 32, 4B (KL 一键通), 4D (ML 短信); 每帧最多 512 字节数据.
''' 固件升级: 文件的字节依次写到区 80, 81, ... (每区 64 KB, 地址 = 区内序号), 然后断开.
''' 读到的区字节 a 存于 RRxx(a - 1) (基址 15 的检查与转数组即按此).
''' </summary>
Module Link
    ''' <summary>
    ''' AreaRead and AreaWrite split longer ranges into blocks of at most this many data bytes.
    ''' </summary>
    Public Const BlockMax As Integer = 512

    Public Function SendFrame(CMD As Byte, ADDR As Integer, TD As Integer, RL As Integer, HexS As String, Name As String, Disp As Boolean, Data() As Byte) As Boolean
        Dim F() As Byte = HexToBytes(HexS)
        Dim T0 As Long = My.Computer.Clock.TickCount
        For T As Integer = 1 To TRms
            Try
                With AF.SerialPort1
                    ' Input is discarded before every attempt, so a late reply to an earlier try
                    ' cannot be taken as this one's reply.
                    .DiscardInBuffer()
                    .Write(F, 0, F.Length)
                    Dim N As Integer = 0
                    Dim TE As Long = My.Computer.Clock.TickCount + Tout
                    ' Reading continues until RL bytes have arrived or Tout milliseconds have
                    ' passed, whichever comes first.
                    Do While N < RL And My.Computer.Clock.TickCount < TE
                        If .BytesToRead > 0 Then N += .Read(Data, N, Math.Min(.BytesToRead, RL - N)) Else Sleep(1)
                    Loop
                    ' A reply is accepted only if it has the full length, the 5F 5F header, the
                    ' same command byte at offset 4, and the 55 tail.
                    If N = RL AndAlso Data(0) = &H5F AndAlso Data(1) = &H5F AndAlso Data(4) = F(4) AndAlso Data(RL - 1) = &H55 Then
                        运行记录用时(Disp, True, Name & " " & Hex(ADDR) & " OK", T0)
                        Return True
                    End If
                    运行记录用时(Disp, False, Name & " " & Hex(ADDR) & " 回复 " & N & "/" & RL, T0)
                End With
            Catch ex As Exception
                运行记录用时(Disp, False, Name & " " & ex.Message, T0)
            End Try
            ' A failed attempt waits TD milliseconds before the next try, up to TRms tries.
            Sleep(TD)
        Next
        Return False
    End Function
    Public Function HexToBytes(S As String) As Byte()
        ' The input must be hex pairs separated by single spaces, as Array_string produces.
        Dim A() As String = Split(Trim(S), " ")
        Dim B(A.Length - 1) As Byte
        For I As Integer = 0 To A.Length - 1
            B(I) = CByte("&H" & A(I))
        Next
        Return B
    End Function
    '帧: 5F 5F | 长度 | Body | 55
    Function Frame(Body() As Byte) As String
        ' The frame is the body plus 5 bytes, so a 6-byte read request becomes 11 bytes.
        Dim B(Body.Length + 4) As Byte
        B(0) = &H5F : B(1) = &H5F : IntToD(B, 2, Body.Length)
        Array.Copy(Body, 0, B, 4, Body.Length)
        B(B.Length - 1) = &H55
        Return Array_string(B, 0, B.Length - 1)
    End Function

    ''' <summary>
    ''' 读区 Area 的地址 1..N 到 D(0..N-1)
    ''' </summary>
    Function AreaRead(Area As Byte, D() As Byte, PB As ProgressBar, ByRef Sum As Integer) As Boolean
        Dim Data(BlockMax + 20) As Byte
        Dim A As Integer = 1
        ' Addresses start at 1 and address a goes to D(a-1). For 1200 bytes, the blocks start at
        ' 1, 513 and 1025, the last one 176 bytes long.
        Do While A <= D.Length
            Dim N As Integer = Math.Min(BlockMax, D.Length - A + 1)
            Dim Body() As Byte = {&H52, Area, A And 255, A \ 256, N And 255, N \ 256}
            ' A read reply is N + 11 bytes: 4 header bytes, 6 echo bytes, N data bytes and the
            ' tail.
            If Not SendFrame(&H52, A, Twait, N + 11, Frame(Body), "读 " & HEXss(Area), TVDebug, Data) Then Return False
            Array.Copy(Data, 10, D, A - 1, N)
            A += N : Sum += N
            ' Sum carries over between calls, so one progress bar covers every area. It is clamped
            ' to the bar's Maximum.
            PB.Value = Math.Min(Sum, PB.Maximum) : Application.DoEvents()
        Loop
        Return True
    End Function
    ''' <summary>
    ''' 写 D(P1..P2) 到区 Area 的同一地址
    ''' </summary>
    Function AreaWrite(Area As Byte, D() As Byte, P1 As Integer, P2 As Integer, PB As ProgressBar, ByRef Sum As Integer) As Boolean
        Dim Data(20) As Byte
        Dim A As Integer = P1
        Do While A <= P2
            Dim N As Integer = Math.Min(BlockMax, P2 - A + 1)
            Dim Body(N + 5) As Byte
            ' The address is the array index itself, so WW arrays, whose index equals the device
            ' address, are written back in place.
            Body(0) = &H57 : Body(1) = Area : IntToD(Body, 2, A) : IntToD(Body, 4, N)
            Array.Copy(D, A, Body, 6, N)
            If Not SendFrame(&H57, A, Twait, 11, Frame(Body), "写 " & HEXss(Area), TVDebug, Data) Then Return False
            A += N : Sum += N
            PB.Value = Math.Min(Sum, PB.Maximum) : Application.DoEvents()
        Loop
        Return True
    End Function
    Function ClockSet() As Boolean
        Dim Data(20) As Byte
        ' The body is "C" followed by 14 digits. The reply of 43 00 makes the frame 7 bytes.
        Dim Body() As Byte = System.Text.Encoding.ASCII.GetBytes("C" & WriteDate_Get())
        Return SendFrame(&H43, 0, Twait, 7, Frame(Body), "时钟", TVDebug, Data)
    End Function
    '对讲机的读写频密码 (D 为基址 15 的区 02), 启用时由 AFMA 询问
    Function PasswordCheck(D() As Byte) As Boolean
        ' D is a raw read, so device address a sits at index a-1, one lower than in the WW arrays.
        If D(P2PwdEn - 1) <> 1 Then Return True
        AFMA.ShowDialog()
        ' An empty entry never matches, so a protected radio always needs a typed password.
        If Password <> "" And Password = Data_Chr(D, P2RWPwd - 1, P2RWPwd + 6) Then Return True
        MsgBox.FormMsgBox(LangStr(500), 213, LangStr(69) & " NG")
        Return False
    End Function
    Function LinkOpen(PB As ProgressBar, Max As Integer) As Boolean
        If ComShowCheckNG(AF.SerialPort1.PortName) Then Return False
        If Not ComOpenDS("", TVDebug) Then
            MsgBox.FormMsgBox(LangStr(500), 213, AF.SerialPort1.PortName & " " & LangStr(529))
            Return False
        End If
        PB.Maximum = Max : PB.Value = 0
        Return True
    End Function
    Function LinkFail(Optional Name As String = Nothing) As Boolean
        ComCloseD(TVDebug)
        MsgBox.FormMsgBox(LangStr(500), 213, If(Name, LangStr(141) & "/" & LangStr(142)) & " NG")
        Return False
    End Function

    ''' <summary>
    ''' 读频: 读全部区到 RR, 检查后存入 WW, 转数组并刷新各页面
    ''' </summary>
    Public Function 读频(SaveFirst As Boolean) As Boolean
        If SaveFirst Then CodeplugSaveAs()
        If Not LinkOpen(AF读频.ProgressBar1, R总字节) Then Return False
        Dim Sum As Integer = 0
        RRclear(False)
        If Not AreaRead(2, RR02, AF读频.ProgressBar1, Sum) Then Return LinkFail()
        ' The password is checked before any other area is read, and a refusal closes the link
        ' cleanly.
        If Not PasswordCheck(RR02) Then ConnClose(Twait, "") : ComCloseD(TVDebug) : Return False
        Dim Areas() As Byte = {1, 3, 4, 5, 6, 7, 8, &HA, &HFF, &H32, &H4B, &H4D}
        Dim RRs()() As Byte = {RR01, RR03, RR04, RR05, RR06, RR07, RR08, RR0A, RRFF, RR32, RRKL, RRML}
        For I As Integer = 0 To Areas.Length - 1
            If Not AreaRead(Areas(I), RRs(I), AF读频.ProgressBar1, Sum) Then Return LinkFail()
        Next
        ConnClose(Twait, "")
        ComCloseD(TVDebug)
        CheckReadTo成员数组E0(TVDebug, Errn)     '区域检查只记录 (空区域的列号为 FFFF)
        If Not DtoE4_check(RR04, -1, TVDebug) Then
            MsgBox.FormMsgBox(LangStr(500), 213, LangStr(141) & " NG")
            Return False
        End If
        ' The previous WW contents are kept so that CodeplugDecode receives them.
        Dim Old As Object = WWbackup()
        Dim WWs()() As Byte = {WW01, WW02, WW03, WW04, WW05, WW06, WW07, WW08, WW0A, WWKL, WWML}
        ' Areas FF and 32 are read but are not part of this copy.
        RRs = {RR01, RR02, RR03, RR04, RR05, RR06, RR07, RR08, RR0A, RRKL, RRML}
        For I As Integer = 0 To WWs.Length - 1
            ' Copying to index 1 makes each WW index equal its device address. The copy length is
            ' capped by the shorter of the two arrays.
            Array.Copy(RRs(I), 0, WWs(I), 1, Math.Min(RRs(I).Length, WWs(I).Length - 1))
        Next
        If Not CodeplugDecode(Old) Then Return False
        ' The model name is taken from 16 bytes at offset 160 of WW01.
        Modelname = DDtoUniName(WW01, 160, 16) : AF.TreeView1.Nodes(0).Text = Modelname
        ALL_LoadformOP()
        Return True
    End Function

    ''' <summary>
    ''' 写频: 打包后写全部区, 可选同步时钟, 成功后本机ID 可加 1
    ''' </summary>
    Public Function 写频(IDadd As Boolean, Clock As Boolean) As Boolean
        If Not DataToWrite() Then Return False
        If Not LinkOpen(AF写频.ProgressBar1, W总字节) Then Return False
        Dim Sum As Integer = 0
        ' This buffer is just large enough to hold addresses up to the password bytes, so only
        ' that part of area 2 is read.
        Dim D(P2RWPwd + 8) As Byte
        If Not AreaRead(2, D, AF写频.ProgressBar1, Sum) Then Return LinkFail()
        If Not PasswordCheck(D) Then ConnClose(Twait, "") : ComCloseD(TVDebug) : Return False
        Dim Areas() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, &HA, &H4B, &H4D}
        Dim WWs()() As Byte = {WW01, WW02, WW03, WW04, WW05, WW06, WW07, WW08, WW0A, WWKL, WWML}
        ' Each area is written from address 16 to its entry in Ends, inclusive. Area 1, for
        ' example, covers 16..271.
        Dim Ends() As Integer = {271, 2183, 49, 10319, 787, 2895, 1103, 18447, 48, 39, 16527}
        For I As Integer = 0 To Areas.Length - 1
            If Not AreaWrite(Areas(I), WWs(I), 16, Ends(I), AF写频.ProgressBar1, Sum) Then Return LinkFail()
        Next
        If Clock AndAlso Not ClockSet() Then Return LinkFail()
        ComCloseD(TVDebug)
        If Not BN连接断开(AF写频.BNok, Twait, LangStr(142)) Then Return False
        ' After a successful write the local ID goes up by one, for example from 1000 to 1001.
        If IDadd Then IDtoWW(WW03, P3本机ID数字, WWtoID(WW03, P3本机ID数字) + 1)
        Read后界面更新()
        Return True
    End Function
    ''' <summary>
    ''' 固件升级: 路径记为 UpDataLoad, 文件送到对讲机
    ''' </summary>
    Public Function 固件升级(Path As String) As Boolean
        If Path = "" OrElse Not IO.File.Exists(Path) Then
            MsgBox.FormMsgBox(LangStr(500), 213, LangStr(49) & " " & Path & " " & LangStr(529))
            Return False
        End If
        UpDataLoad = Path : SettingINI_save()
        Dim D() As Byte = IO.File.ReadAllBytes(Path)
        If Not LinkOpen(AFISP.ProgressBar1, D.Length) Then Return False
        Dim Sum As Integer = 0
        ' The file is sent in 64 KB parts. A 150000-byte file gives parts of 65536, 65536 and
        ' 18928 bytes, written to areas 80, 81 and 82.
        For K As Integer = 0 To (D.Length - 1) \ 65536
            Dim Part() As Byte = D.Skip(K * 65536).Take(65536).ToArray()
            ' Each part is written from address 0, so the address is the offset within its area.
            If Not AreaWrite(&H80 + K, Part, 0, Part.Length - 1, AFISP.ProgressBar1, Sum) Then Return LinkFail(LangStr(134))
        Next
        ComCloseD(TVDebug)
        Return BN连接断开(AFISP.BN升级, Twait, LangStr(134))
    End Function
    '时钟同步
    Public Function 时钟同步() As Boolean
        If Not LinkOpen(AF写频.ProgressBar1, 1) Then Return False
        If Not ClockSet() Then Return LinkFail()
        ComCloseD(TVDebug)
        Return BN连接断开(AF写频.BNok, Twait, LangStr(430))
    End Function
End Module
