''' <summary>
''' Names are measured, trimmed, written into byte buffers and read back here. Writers put a name's
''' UTF-16 bytes, or one byte per character, at a given offset, and most then add a 00 00 end mark
''' and fill the rest of a fixed area with 255. DDtoUniName and DDtoUniNameDF read a name back by
''' stopping at the first 00 00 or FF FF pair, so they match that layout. The shared Forminit flag
''' is set True while a TextBox or grid is changed and set False afterwards. NewName_CheckCH and
''' NSname_Check pick and test names against existing lists.
''' </summary>
Module ZZ_name

    ''' <summary>
    ''' 名称长度检查
    ''' </summary>
    Public Function RadioAliasLengthCheck(TT As TextBox, mess As String, AL As Integer) As String
        Dim LL As Integer
        Dim L0 As Integer
        Dim NS As String
        RadioAliasLengthCheck = "" : NS = TT.Text
        Try
            ' Returning here skips the write-back below, so an empty box is left as it is.
            If NS = "" Then Exit Function
            ' Drops the last character until the weighted length fits AL. With AL=5, "ab中文" weighs
            ' 1+1+2+2=6, so 文 is dropped and "ab中" (4) is kept. An exception stops the loop, and
            ' the text trimmed so far is still written back.
            Do
                L0 = Len(NS)
                LL = AliasLengthGet(NS, mess)
                If LL > AL Then NS = Mid(NS, 1, L0 - 1)
            Loop Until LL < AL + 1
        Catch ex As Exception
        End Try
        Forminit = True : TT.Text = NS : TT.Refresh() : Forminit = False
        Return NS
    End Function


    ''' <summary>
    ''' 名称的加权长度: 非 ASCII 字符计 2, 其余计 1
    ''' </summary>
    Public Function AliasLengthGet(NS As String, mess As String) As Integer
        Dim L0 As Integer
        Dim DD() As Byte
        Dim p6 As Integer
        L0 = Len(NS)
        AliasLengthGet = L0
        Try
            DD = System.Text.Encoding.Unicode.GetBytes(NS)
            AliasLengthGet = 0
            ' A UTF-16 code unit counts 2 when its high byte is non-zero, that is above U+00FF, so
            ' é (U+00E9) counts 1. Each half of a surrogate pair is counted on its own.
            For k0 = 0 To L0 - 1
                p6 = k0 * 2
                If DD(p6 + 1) > 0 Then
                    AliasLengthGet = AliasLengthGet + 2
                Else
                    AliasLengthGet = AliasLengthGet + 1
                End If
            Next
        Catch ex As Exception
            运行记录用时(Csetting.TVDebug, Runcode, mess + "长度检查失败!" & L0 & "," & NS, Tnow9)
        End Try
    End Function

    ''' <summary>
    ''' UTF-16 字节数 L 超过 MaxL 时返回 True (失败)
    ''' </summary>
    Public Function Alias长度检查失败(NS As String, ByRef L As Integer, ByRef MaxL As Integer, Mess As String) As Boolean
        Dim DD() As Byte
        Try
            L = 0 : DD = System.Text.Encoding.Unicode.GetBytes(NS)
            ' L is the UTF-16 byte count, two per code unit, so MaxL=32 allows 16 units. MaxL
            ' itself is never changed. If GetBytes throws, for example on a Nothing string, L
            ' stays 0 and the check is reported as failed.
            L = DD.Length : If Not L > MaxL Then Return (False)
        Catch ex As Exception
        End Try
        运行记录用时(Csetting.TVDebug, Runcode, Mess & "长度检查失败!" & L & "," & NS, Tnow9)
        Return (True)
    End Function


    ''' <summary>
    ''' 更换表格中的名称
    ''' </summary>
    Public Sub DGVnamechange(DGV As DataGridView, CI As Integer, OLDNS As String, NS As String)
        Dim II As Integer
        Dim NS0 As String
        With DGV
            ' The grid is unlocked for the edits and left read-only afterwards, whatever its state
            ' was before.
            .ReadOnly = False
            II = .Rows.Count
            For k0 = 0 To II - 1
                Forminit = True
                ' Cells are compared after Trim, but NS is written as given. Every matching row is
                ' changed, and the grid is redrawn with events pumped after each change.
                NS0 = Trim(.Rows(k0).Cells(CI).Value)
                If NS0 = OLDNS Then .Rows(k0).Cells(CI).Value = NS : .RefreshEdit() : .Refresh() : Application.DoEvents()
            Next
            .ReadOnly = True
        End With
        Forminit = False
    End Sub


    ''' <summary>
    ''' 名称以 UTF-16 写入 DD(Z, J..), 不限长度
    ''' </summary>
    Public Sub UpdataNameDD(ByRef DD(,) As Byte, Z As Integer, J As Integer, NS As String)
        Dim II As Integer
        Dim SS() As Byte
        ' Writes 2 bytes per code unit from J, with no end mark or padding, so the caller must
        ' leave room for them. An empty name gives UBound -1 and writes nothing.
        SS = System.Text.Encoding.Unicode.GetBytes(NS)
        II = UBound(SS)
        For I1 = 0 To II
            DD(Z, J + I1) = SS(I1)
        Next
    End Sub


    ''' <summary>
    ''' 名称以 UTF-16 写入 D(J..), 不限长度
    ''' </summary>
    Public Sub UpdataNameD(ByRef D() As Byte, J As Integer, NS As String)
        Dim II As Integer
        Dim DD() As Byte
        DD = System.Text.Encoding.Unicode.GetBytes(NS)
        II = UBound(DD)
        For I1 = 0 To II
            D(J + I1) = DD(I1)
        Next
    End Sub

    ''' <summary>
    ''' CH长度是16，16组
    ''' </summary>
    Public Sub UpdataNameCH(ByRef DD(,) As Byte, Z As Integer, P As Integer, NS As String)
        Dim II As Integer
        Dim SS() As Byte
        SS = System.Text.Encoding.Unicode.GetBytes(NS)
        ' The name is capped at 32 bytes, so a name over 16 code units is cut to its first 16.
        II = UBound(SS) : If II > 31 Then II = 31
        For I1 = 0 To II
            DD(Z, P + I1) = SS(I1)
        Next
        ' Names under 14 units get a 00 00 end mark, then cells up to P + 31 of row Z get 255.
        ' "AB" gives II=3, end mark at P+4 and P+5, 255 at P+6 to P+31.
        If II < 28 Then : DD(Z, P + II + 1) = 0 : DD(Z, P + II + 2) = 0 : II = II + 2
        End If
        ' A 15-unit name ends at P+29 and gets no end mark; only P+30 and P+31 become 255. An
        ' empty name gets its end mark at P and P+1.
        If II < 31 Then
            For I1 = II + 1 To 31 : DD(Z, P + I1) = 255 : Next
        End If
    End Sub
    ''' <summary>
    ''' 名称以 UTF-16 写入 D(P..), 其后填 255 至 L
    ''' </summary>
    Public Sub UpdataName_English1(ByRef D() As Byte, P As Integer, NS As String, L As Integer)
        Dim II As Integer
        Dim SS() As Byte
        SS = System.Text.Encoding.Unicode.GetBytes(NS)
        II = UBound(SS)
        For I1 = 0 To II
            D(P + I1) = SS(I1)
        Next
        ' Padding runs from the byte after the name through offset L itself, so "AB" with L=8
        ' fills P+4 to P+8. A name of L or more bytes is written whole and gets no padding.
        If L > (II + 1) Then
            For I1 = II + 1 To L
                D(P + I1) = 255
            Next
        End If
    End Sub

    Public Sub STRtoWWX(WW() As Byte, P As Integer, NS As String, L As Integer, X As Byte)
        Try
            ' All L bytes are first set to X, and the characters then overwrite from P. A trimmed
            ' name longer than L runs past P+L-1.
            For k0 = 0 To L - 1 : WW(k0 + P) = X : Next
            ' Comparing with Nothing treats "" the same way, so an empty name leaves only the X
            ' fill.
            If NS <> Nothing Then
                NS = Trim$(NS)
                For k0 = 0 To NS.Length - 1
                    ' One byte per character from Asc; a code that does not fit a byte throws, and
                    ' bytes already written stay. The failure is logged.
                    WW(P + k0) = Asc(Mid$(NS, k0 + 1, 1))
                Next
            End If
        Catch ex As Exception
            运行记录用时(TVDebug, False, "STRtoWWX " & NS & " " & ex.Message, 0)
        End Try
    End Sub
    Public Sub STRtoWW(WW() As Byte, P As Integer, NS As String, L As Integer)
        Try
            ' An empty or Nothing name zeroes L bytes. Otherwise only the name's characters are
            ' written, untrimmed, and the bytes after them keep their old values.
            If NS = Nothing Then
                For k0 = 0 To L - 1 : WW(k0 + P) = 0 : Next
            Else
                For k0 = 0 To NS.Length - 1
                    WW(P + k0) = Asc(Mid$(NS, k0 + 1, 1))
                Next
            End If
        Catch ex As Exception
            运行记录用时(TVDebug, False, "STRtoWW " & NS & " " & ex.Message, 0)
        End Try
    End Sub


    ''' <summary>
    ''' 名称回存: 长度 (2字节) 在 P-2, UTF-16 名称在 P, 其后填 255 至 P+510
    ''' </summary>
    Public Sub 别名回存WWML(WW() As Byte, P As Integer, NS As String)
        Dim SS() As Byte
        Dim II As Integer, LL As Integer
        SS = System.Text.Encoding.Unicode.GetBytes(NS)
        II = UBound(SS)
        ' The stored length is the character count, which is half the number of bytes written
        ' below.
        LL = Len(NS)
        Call IntToD(WW, P - 2, LL)          '长度在名称前 2 字节 (记录 +2, 名称 +4)
        For k0 = 0 To II : WW(P + k0) = SS(k0) : Next
        Try
            ' For names under 256 characters, 255 fills from the end of the name through P+510, so
            ' WW must reach that offset. An empty name fills P to P+510. Longer names get no fill.
            If LL < 256 Then
                For k0 = II + 1 To 510 : WW(P + k0) = 255 : Next
            End If
        Catch ex As Exception
            LL = 10
        End Try
    End Sub

    ''' <summary>
    ''' 名称回存L=32位
    ''' </summary>
    Public Sub 别名回存WW(WW() As Byte, P As Integer, NS As String)
        Dim SS() As Byte
        Dim II As Integer, LL As Integer
        If NS = "" Then
            ReDim SS(31) : For k0 = 0 To 31 : SS(k0) = 255 : Next
        Else
            ' Names are cut to WorkAliasLength characters. A 16-character name fills all 32 bytes
            ' and gets no end mark.
            If Len(NS) > WorkAliasLength Then NS = Mid(NS, 1, WorkAliasLength)
            SS = System.Text.Encoding.Unicode.GetBytes(NS)
        End If
        II = UBound(SS)
        For k0 = 0 To II : WW(P + k0) = SS(k0) : Next
        ' Under 16 characters, a 00 00 end mark follows the name and 255 fills to offset 31. "AB"
        ' gives bytes 0-3, 00 00 at 4-5, 255 at 6-31. An empty name keeps its 32 bytes of 255.
        LL = Len(NS) : If LL > 0 And LL < 16 Then
            WW(P + II + 1) = 0 : WW(P + II + 2) = 0
            For k0 = II + 3 To 31 : WW(P + k0) = 255 : Next
        End If
    End Sub
    Public Function MLtoUniName(D() As Byte, J As Integer, L As Integer) As String
        ' DName is resized and overwritten on every call. All L bytes are decoded, including 00 00
        ' and FF FF pairs. Any exception, such as reading past the end of D, gives "".
        ReDim DName(L - 1)
        MLtoUniName = ""
        Try
            For k0 = 0 To L - 1 : DName(k0) = D(J + k0) : Next
            MLtoUniName = System.Text.Encoding.Unicode.GetString(DName, 0, DName.Length)
        Catch ex As Exception
        End Try
    End Function
    Public Function DDtoUniName(D() As Byte, J As Integer, L As Integer) As String
        Dim k6 As Integer, k1 As Integer, LL As Integer
        ' L counts characters. The pairs at J, J+2, and so on are scanned, and the first 00 00 or
        ' FF FF pair ends the name. If none is found, k1 leaves the loop equal to L and all 2L
        ' bytes are used. Bytes 41 00 42 00 00 00 give k1=2, LL=4 and "AB". A mixed pair such as
        ' 00 FF does not end the name.
        For k1 = 0 To L - 1
            k6 = J + k1 * 2
            If D(k6) = 0 And D(k6 + 1) = 0 Then Exit For
            If D(k6) = 255 And D(k6 + 1) = 255 Then Exit For
        Next
        ' A name that starts with an end pair comes back as "".
        LL = k1 * 2 : If LL = 0 Then Return ("")
        ReDim DName(LL - 1)
        For k1 = 0 To LL - 1 : DName(k1) = D(J + k1) : Next
        Return (System.Text.Encoding.Unicode.GetString(DName, 0, DName.Length))
    End Function
    Public Function DDtoUniNameDF(D() As Byte, J As Integer, L As Integer, DF As String) As String
        Dim k6 As Integer, k1 As Integer, LL As Integer
        For k1 = 0 To L - 1
            k6 = J + k1 * 2
            If D(k6) = 0 And D(k6 + 1) = 0 Then Exit For
            If D(k6) = 255 And D(k6 + 1) = 255 Then Exit For
        Next
        ' The scan is the same as in DDtoUniName, but an empty name yields DF instead of "".
        LL = k1 * 2 : If LL = 0 Then Return (DF)
        ReDim DName(LL - 1)
        For k1 = 0 To LL - 1 : DName(k1) = D(J + k1) : Next
        Return (System.Text.Encoding.Unicode.GetString(DName, 0, DName.Length))
    End Function
    ''' <summary>
    ''' 检查是否有重复名称，False是检查不通过
    ''' </summary>
    Public Function NSname_Check(D() As String, NS As String, NN As Integer) As Boolean
        ' Only D(0) to D(NN-1) are compared, by exact match. With NN=0, any name passes.
        NSname_Check = True
        For k1 = 0 To NN - 1
            If NS = D(k1) Then Return (False)
        Next
    End Function

    ''' <summary>
    ''' 产生新名称,TS=需要附加的字符前头
    ''' </summary>
    Public Function NewName_CheckCH(NameMax As Integer, Namebuf() As String, TS As String, EZ() As Integer) As String
        Dim k1 As Integer, FF As Boolean
        ' This value is returned only when NameMax is below 1. Otherwise the loop's last candidate
        ' stands, so when every candidate is taken the result is TS followed by NameMax.
        NewName_CheckCH = TS & Trim(Str(NameMax + 1))
        For k1 = 1 To NameMax
            ' Candidates TS & 1, TS & 2 and so on are tried in order, and Trim drops the leading
            ' space that Str gives positive numbers. With TS="CH" and only Namebuf(1)="CH1"
            ' flagged by EZ, "CH2" is returned.
            NewName_CheckCH = TS & Trim(Str(k1))
            FF = True
            For k5 = 1 To Math.Min(255, UBound(EZ))
                ' Only Namebuf entries 1 to 255 whose EZ flag is 1 count as taken; index 0 is
                ' never checked.
                If EZ(k5) = 1 Then If Namebuf(k5) = NewName_CheckCH Then FF = False : Exit For
            Next
            If FF Then Exit For
        Next
    End Function


End Module
