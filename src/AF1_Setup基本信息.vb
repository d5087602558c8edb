''' <summary>
''' Fills the basic-information form AF1 from the read buffer WW01, and provides helpers that turn
''' buffer bytes into numbers or text. AF1setup calls CommaCheck first, so WorkComma matches the
''' current culture before the firmware version text is formatted. The ID helpers read four bytes at
''' an offset and return 1 on any exception. The Dstring helpers each scan an inclusive byte range
''' and differ in which bytes they keep and where they stop.
''' </summary>
Module AF1_Setup基本信息
    Public Function AF1setup() As Boolean
        Dim T As String
        With AF1
            CommaCheck()
            .TT机型名称.Text = Modelname
            .LLB机型名称.Text = Modelname
            .TT机型名称.Visible = True
            .CB对讲机型号.Visible = False
            .TT序列号.Text = DDtoUniName(WW01, P1序列号, 16)
            .TT硬件.Text = DDtoUniName(WW01, P1硬件, 32)
            .LLB机型名称.Text = Modelname
            T = DDtoUniName(WW01, P1固件, 7)
            ' WorkComma comes from the CommaCheck call above. When it is set, every dot in the
            ' firmware text becomes a comma.
            If WorkComma = True Then T = Replace(T, ".", ",",, -1)
            .LLB固件版本.Text = T
            MCUDate = DateCheck(208, 10, MCUDateDF)
            .LLB固件日期.Text = MCUDate
            T = MLtoUniName(WW01, P1CPS软件版本, 8)
            ProgDate = DateCheck(106, 10, ProgDateDF)
            .LLB软件版本.Text = T & " " & ProgDate
            T = Data_Chr(WW01, P1写频日期, 78)
            ' The stored text is cut by position into groups of 4, 2, 2, 2, 2 and 2 characters,
            ' laid out as ####-##-## ##:##:##. If the text is shorter, Mid returns empty strings
            ' for the missing groups.
            .LLB最后编程日期.Text = Mid(T, 1, 4) & "-" & Mid(T, 5, 2) & "-" & Mid(T, 7, 2) & " " &
            Mid(T, 9, 2) & ":" & Mid(T, 11, 2) & ":" & Mid(T, 13, 2)
            .LLB频率范围.Text = F起始频率.ToString & " - " & F终止频率.ToString & "MHz"
        End With
        ' This method never assigns Runcode, so the result is whatever value it already held.
        Return Runcode
    End Function
    Public Sub CommaCheck()
        ' Formats 1.1 with the current culture. A comma in that text means the culture's decimal
        ' separator is a comma.
        Dim D As Double = 1.1
        Dim s As String = D.ToString
        WorkComma = False
        If InStr(s, ",") > 0 Then
            WorkComma = True
        End If
    End Sub

    ''' <summary>
    ''' Reads four bytes of row z from P1 upward and joins the HEXss text of each, highest byte
    ''' first, then converts the joined text with CInt. If the three lower bytes are all 255, the
    ''' high byte is ignored and the result is 16777215. An index outside the array, or text CInt
    ''' cannot convert, leaves the result at 1.
    ''' </summary>
    Public Function DDtoID(D(,) As Byte, z As Integer, P1 As Integer) As Integer
        Dim DS As Integer = 1
        Try
            Dim b4 As Byte = D(z, P1 + 3)
            Dim b3 As Byte = D(z, P1 + 2)
            Dim b2 As Byte = D(z, P1 + 1)
            Dim b1 As Byte = D(z, P1)
            Dim s As String
            If b3 = 255 And b2 = 255 And b1 = 255 Then
                s = "16777215"
            Else
                s = HEXss(b4) & HEXss(b3) & HEXss(b2) & HEXss(b1)
            End If
            DS = CInt(s)
        Catch ex As Exception

        End Try
        Return DS
    End Function
    ''' <summary>
    ''' Same as DDtoID but for a one-dimensional buffer. A bad index or bad text also returns 1.
    ''' </summary>
    Public Function WWtoID(D() As Byte, P1 As Integer) As Integer
        Dim DS As Integer = 1
        Try
            Dim b4 As Byte = D(P1 + 3)
            Dim b3 As Byte = D(P1 + 2)
            Dim b2 As Byte = D(P1 + 1)
            Dim b1 As Byte = D(P1)
            Dim s As String
            If b3 = 255 And b2 = 255 And b1 = 255 Then
                s = "16777215"
            Else
                s = HEXss(b4) & HEXss(b3) & HEXss(b2) & HEXss(b1)
            End If
            DS = CInt(s)
        Catch ex As Exception
        End Try
        Return DS
    End Function
    Public Sub AFE7bnset()
        With AFE7加密
            ' Delete stays enabled only while more than one entry exists. Add is disabled once
            ' E7num equals E7max.
            If E7num > 1 Then .BNDel.Enabled = True Else .BNDel.Enabled = False
            If E7num = E7max Then .BNAdd.Enabled = False Else .BNAdd.Enabled = True
        End With
    End Sub
    ''' <summary>
    ''' Copies bytes p1 through p2 and stops after a zero byte, so that zero is kept as the last
    ''' character.
    ''' </summary>
    Public Function Dstringmcu(d As Byte(), p1 As Integer, p2 As Integer) As Object
        Dim s As String = ""
        Dim b As Byte
        For j As Integer = p1 To p2
            b = d(j)
            s += Chr(b)
            If b = 0 Then Exit For
        Next
        Return s
    End Function
    ''' <summary>
    ''' Bytes outside 32–122 become spaces, so for p2 ≥ p1 the result always has p2 − p1 + 1
    ''' characters.
    ''' </summary>
    Public Function Dstringall(d As Byte(), p1 As Integer, p2 As Integer) As Object
        Dim s As String = ""
        Dim b As Byte
        For j As Integer = p1 To p2
            b = d(j)
            Select Case b
                Case 32 To 122
                    s += Chr(b)
                Case Else
                    s += " "
            End Select
        Next
        Return s
    End Function
    ''' <summary>
    ''' Keeps only the leading run of ASCII digits: bytes 49, 50, 65, 51 give "12".
    ''' </summary>
    Public Function Dstring(d As Byte(), p1 As Integer, p2 As Integer) As Object
        Dim s As String = ""
        Dim b As Byte
        For j As Integer = p1 To p2
            b = d(j)
            Select Case b
                Case 48 To 57
                    s += Chr(b)
                Case Else
                    Exit For
            End Select
        Next
        Return s
    End Function
    ''' <summary>
    ''' Stops before a zero byte, so unlike Dstringmcu the zero is not included.
    ''' </summary>
    Public Function DstringModel(d As Byte(), p1 As Integer, p2 As Integer) As Object
        Dim s As String = ""
        Dim b As Byte
        For j As Integer = p1 To p2
            b = d(j)
            If b = 0 Then Exit For
            s += Chr(b)
        Next
        Return s
    End Function
End Module
