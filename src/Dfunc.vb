''' <summary>
''' Shared helpers for the codeplug. They convert between byte arrays and numbers as little-endian
''' 2-byte integers or 4-byte BCD values, render byte ranges as hex or ASCII, and check ranges while
''' repairing out-of-range bytes in place. Others fill lists, write save lines and lay out forms.
''' The run-log routines write to AF.ToolRunMess only when their Disp flag is set, and the range
''' checks and save errors report through them. ADDLine and ADDEmptyLine build the save file in
''' File.WDAT by advancing a line counter held by the caller.
''' </summary>
Module Dfunc
    ''' <summary>
    ''' 运行记录: 调试时 (Disp) 记入 AF.ToolRunMess, T 为起始 TickCount 时附用时 ms
    ''' </summary>
    Public Sub 运行记录用时(Disp As Boolean, OK As Boolean, S As String, Optional T As Long = 0)
        ' T is a TickCount taken at the start. With T = 5000 and a current count of 5120, "
        ' (120ms)" is appended, and T = 0 adds nothing.
        If T > 0 Then S = S & " (" & (My.Computer.Clock.TickCount - T) & "ms)"
        运行记录(Disp, OK, S)
    End Sub
    Public Sub 运行记录(Disp As Boolean, OK As Boolean, S As String, Optional T As Long = 0)
        If Not Disp Then Exit Sub
        ' Any error while appending is swallowed, so logging cannot abort the caller.
        Try
            ' Each line holds the time, then "NG " for failures, then the message.
            AF.ToolRunMess.AppendText(Format(Now, "HH:mm:ss ") & IIf(OK, "", "NG ") & S & vbCrLf)
        Catch ex As Exception
        End Try
    End Sub

    '2字节整数, 低字节在前
    Public Function Dint(D() As Byte, P As Integer) As Integer
        ' For bytes 34 12 this gives &H1234 = 4660.
        Return D(P) + D(P + 1) * 256
    End Function
    Public Function DDint(D(,) As Byte, Z As Integer, P As Integer) As Integer
        Return D(Z, P) + D(Z, P + 1) * 256
    End Function
    Public Sub IntToD(D() As Byte, P As Integer, V As Integer)
        ' Only the low 16 bits are kept, so 4660 is stored as 34 12.
        D(P) = V And 255 : D(P + 1) = (V \ 256) And 255
    End Sub
    Public Sub IntToDD(D(,) As Byte, Z As Integer, P As Integer, V As Integer)
        D(Z, P) = V And 255 : D(Z, P + 1) = (V \ 256) And 255
    End Sub
    Public Function HEXss(B As Byte) As String
        ' Values are padded to two digits, so 10 becomes "0A".
        Return Hex(B).PadLeft(2, "0"c)
    End Function
    Public Function VBL(V As Object) As Boolean
        ' Any nonzero value counts as True.
        Return CInt(V) <> 0
    End Function
    '字节 P1..P2 转为 "XX XX .." 
    Public Function Array_string(D() As Byte, P1 As Integer, P2 As Integer) As String
        Dim S As New System.Text.StringBuilder
        For I As Integer = P1 To P2
            ' A space goes between bytes but not after the last one, giving text like "01 A0 FF".
            If I > P1 Then S.Append(" ")
            S.Append(HEXss(D(I)))
        Next
        Return S.ToString
    End Function
    Public Sub EindexClear(EP() As Integer, EZ() As Integer, N As Integer)
        ' Indexes 0..N inclusive are cleared, so both arrays need at least N+1 elements.
        For I As Integer = 0 To N
            EP(I) = 0 : EZ(I) = 0
        Next
    End Sub
    ''' <summary>
    ''' CH(Z,P) 在 Min..Max 之外时改写为 DF 并记录
    ''' </summary>
    Public Function DDCheck(D(,) As Byte, Z As Integer, P As Integer, Min As Integer, Max As Integer, DF As Integer, Mess As String) As Integer
        Dim V As Integer = D(Z, P)
        ' An out-of-range value is logged, replaced in the array itself by DF, and DF is returned.
        ' With Min 0, Max 3 and DF 1, a stored 9 becomes 1.
        If V < Min Or V > Max Then
            运行记录用时(TVDebug, False, Mess & " 第" & Z & "列 出界=" & V, 0)
            D(Z, P) = DF : V = DF
        End If
        Return V
    End Function
    Public Function CHCheckInt(D(,) As Byte, Z As Integer, P As Integer, Min As Integer, Max As Integer, DF As String) As Integer
        Dim V As Integer = DDint(D, Z, P)
        If V < Min Or V > Max Then
            运行记录用时(TVDebug, False, "第" & Z & "列 [" & P & "] 出界=" & V, 0)
            ' The default arrives as a string, is parsed with Val, and is then written back as two
            ' little-endian bytes.
            V = Val(DF) : IntToDD(D, Z, P, V)
        End If
        Return V
    End Function
    Public Function CHcheckByte(Z As Integer, P As Integer, Min As Integer, Max As Integer, DF As String) As Integer
        Return DDCheck(CH, Z, P, Min, Max, Val(DF), "")
    End Function
    '频率 4字节 BCD, 单位 10Hz, 低字节在前
    Public Function CHFreqMHz(Z As Integer, P As Integer) As Double
        ' The bytes are joined from high to low to read the digits in order. Bytes 00 50 62 43
        ' give "43625000", which is 436.25 MHz.
        Dim S As String = HEXss(CH(Z, P + 3)) & HEXss(CH(Z, P + 2)) & HEXss(CH(Z, P + 1)) & HEXss(CH(Z, P))
        ' Any nibble above 9, as in an FF-filled slot, makes the text non-numeric, and the result
        ' is 0.
        If Not IsNumeric(S) Then Return 0
        Return CLng(S) / 100000
    End Function
    Public Sub FreqToCH(D(,) As Byte, Z As Integer, P As Integer, F As Double)
        ' 436.25 becomes "43625000", and the loop stores the digit pairs from the right, giving 00
        ' 50 62 43.
        Dim S As String = Format(CLng(F * 100000), "00000000")
        For I As Integer = 0 To 3
            D(Z, P + I) = Val("&H" & Mid(S, 7 - I * 2, 2))
        Next
    End Sub
    ''' <summary>
    ''' 列表刷新: NoneS 不为空时作为第0项, 其后为 Namebuf(EP(0..N-1))
    ''' </summary>
    Public Function ComboBox刷新1(CB As ComboBox, NoneS As String, EP() As Integer, Namebuf() As String, N As Integer) As Boolean
        Return 名称项刷新(CB.Items, NoneS, EP, Namebuf, N)
    End Function
    Public Function ListBox刷新1(LT As ListBox, NoneS As String, EP() As Integer, Namebuf() As String, N As Integer) As Boolean
        Return 名称项刷新(LT.Items, NoneS, EP, Namebuf, N)
    End Function
    Function 名称项刷新(Items As IList, NoneS As String, EP() As Integer, Namebuf() As String, N As Integer) As Boolean
        Items.Clear()
        ' With a NoneS item present, list index k+1 corresponds to EP(k).
        If NoneS <> "" Then Items.Add(NoneS)
        For I As Integer = 0 To N - 1
            Items.Add(Namebuf(EP(I)))
        Next
        Return True
    End Function
    Public Function 定宽文字(S As String, N As Integer) As String
        ' The text is padded or cut to N characters, so "AB" with N = 4 gives "AB  " and "ABCDEF"
        ' gives "ABCD".
        Return Left(S & Space(N), N)
    End Function
    Public Function 定宽数字(V As Integer, N As Integer) As String
        Return CStr(V).PadLeft(N)
    End Function
    Public Sub Sleep(ms As Integer)
        System.Threading.Thread.Sleep(ms)
    End Sub
    'ASCII 字符串写入 L 字节, 其余填 X
    Public Sub STRtoD(D() As Byte, P As Integer, S As String, L As Integer, X As Byte)
        For I As Integer = 0 To L - 1
            ' Each character becomes one byte, and the rest of the L bytes are filled with X. "AB"
            ' with L = 4 and X = 0 gives 41 42 00 00, and a longer string is cut to L.
            If I < Len(S) Then D(P + I) = Asc(Mid(S, I + 1, 1)) Else D(P + I) = X
        Next
    End Sub
    Public Function Data_Chr(D() As Byte, P1 As Integer, P2 As Integer) As String
        Dim S As String = ""
        For I As Integer = P1 To P2
            ' Reading stops at the first byte outside 32..126, so a 0 or FF byte ends the text.
            If D(I) < 32 Or D(I) > 126 Then Exit For
            S &= Chr(D(I))
        Next
        Return S
    End Function
    'WW01 的日期 (L 个字符), 无效时为 DF
    Public Function DateCheck(P As Integer, L As Integer, DF As String) As String
        Dim S As String = Data_Chr(WW01, P, P + L - 1)
        ' Fewer than L printable characters means the stored date is incomplete, so DF is
        ' returned.
        If Len(S) < L Then Return DF
        Return S
    End Function
    Public Function WriteDate_Get() As String
        ' These 14 digits form the body of the clock frame.
        Return Format(Now, "yyyyMMddHHmmss")
    End Function
    'E4ID 以 BCD 4字节 低字节在前 写入 WW04
    Public Sub E4IDtoWW04(Z As Integer, P As Integer)
        IDtoWW(WW04, P, E4ID(Z))
    End Sub
    'ID 以 BCD 4字节 低字节在前 写入 (WWtoID 的逆运算)
    Public Sub IDtoWW(D() As Byte, P As Integer, V As Long)
        ' The ID 1234 becomes "00001234" and is stored as 34 12 00 00.
        Dim S As String = Format(V, "00000000")
        For I As Integer = 0 To 3
            D(P + I) = Val("&H" & Mid(S, 7 - I * 2, 2))
        Next
    End Sub
    '存档行: 标记 + 字节 P1..P2
    Public Sub ADDLine(D() As Byte, S As String, P1 As Integer, P2 As Integer, ByRef L As Integer, Disp As Boolean)
        L += 1
        File.WDAT(L) = S & Array_string(D, P1, P2)
    End Sub
    Public Sub ADDEmptyLine(ByRef L As Integer, Disp As Boolean)
        L += 1
        File.WDAT(L) = ""
    End Sub
    Public Function FileSave11(Path As String, D() As String, N As Integer, Disp As Boolean) As Boolean
        Try
            ' Only the first N lines of D are written.
            Dim S(N - 1) As String
            Array.Copy(D, S, N)
            System.IO.File.WriteAllLines(Path, S)
            Return True
        Catch ex As Exception
            运行记录用时(TVDebug, False, Path & " " & ex.Message, 0)
            ' The message box appears only when Disp is set, but the error is logged in both
            ' cases.
            If Disp Then FormMsgBox(LangStr(500), 213, ex.Message)
            Return False
        End Try
    End Function
    Public Function FormMsgBox1(Title As String, Code As Integer, Mess As String) As Integer
        Return MsgBox.FormMsgBox(Title, Code, Mess)
    End Function

    '列表预置 N 项: 文字由语言过程写入; First >= 0 时为数值 First, First+1 ..
    Public Sub 列表项(OB As Object, N As Integer, Optional First As Integer = -1)
        For I As Integer = 0 To N - 1
            ' With First < 0 the items are blank placeholders. First = 1 and N = 3 give "1", "2"
            ' and "3".
            OB.Items.Add(IIf(First < 0, "", CStr(First + I)))
        Next
    End Sub
    ''' <summary>
    ''' 最简布局: 表格在上, 其余逐行排列 (标签与其后的数值控件同一行), 满 600 高换列
    ''' </summary>
    Public Sub 控件布局(F As Form, ParamArray C() As Control)
        ' CX is the current column's x, Y is the next row's top, and Top is where columns restart
        ' below any grids.
        Dim CX As Integer = 8, Y As Integer = 8, Top As Integer = 8, H As Integer
        Dim Grid As Boolean = False, Pair As Boolean = False
        F.AutoScroll = True
        F.ClientSize = New Size(1000, 640)
        For I As Integer = 0 To C.Length - 1
            Dim K As Control = C(I)
            F.Controls.Add(K)
            If TypeOf K Is DataGridView Then
                With CType(K, DataGridView)
                    .AllowUserToAddRows = False : .RowHeadersVisible = False : .ReadOnly = True
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                End With
                ' Grids sit side by side at the top, 480 wide with 8 pixels between them.
                K.SetBounds(CX, Y, 480, 240) : CX += 488 : Grid = True
                Continue For
            End If
            ' The first control after the grids starts a new area 248 pixels lower, which is the
            ' grid height plus 8.
            If Grid Then Y += 248 : Top = Y : CX = 8 : Grid = False
            If TypeOf K Is ComboBox Then CType(K, ComboBox).DropDownStyle = ComboBoxStyle.DropDownList
            If TypeOf K Is GroupBox Then K.Font = New Font(F.Font, FontStyle.Bold)
            H = IIf(TypeOf K Is ListBox, 80, 24)
            If Pair Then
                K.SetBounds(CX + 160, Y, 160, H) : Pair = False
            ElseIf TypeOf K Is Label And I < C.Length - 1 AndAlso (TypeOf C(I + 1) Is ComboBox Or TypeOf C(I + 1) Is TextBox Or TypeOf C(I + 1) Is NumericUpDown) Then
                K.SetBounds(CX, Y, 155, H) : Pair = True
                Continue For
            Else
                K.SetBounds(CX, Y, 320, H)
            End If
            Y += H + 4
            ' Once a column passes 600 pixels, the next one starts 330 pixels to the right at Top.
            If Y > 600 Then Y = Top : CX += 330
        Next
    End Sub
End Module
