''' <summary>
''' Builds the tone list shown in the tone selectors and converts between a list position and a
''' channel's two tone bytes. The constructor fills the list in a fixed order: entry 0 for none,
''' then the CTCSS frequencies, then the CDCSS codes as normal, then the same codes again as
''' inverted. For each entry it records the list position under its code value in CtcssIndex,
''' CdcssIndex or CdcssInvIndex. ToneToCH turns a position back into bytes, and ToneListInit copies
''' the list into a combo or list box.
''' </summary>
Module Form初始化
    'CTCSS 频率 (0.1Hz 为单位存储), CDCSS 码 (八进制)
    Public ReadOnly CTCSS() As Integer = {670, 693, 719, 744, 770, 797, 825, 854, 885, 915, 948, 974, 1000, 1035, 1072, 1109, 1148, 1188, 1230, 1273,
        1318, 1365, 1413, 1462, 1500, 1514, 1567, 1598, 1622, 1655, 1679, 1713, 1738, 1773, 1799, 1835, 1862, 1899, 1928, 1966, 1995, 2035, 2065, 2107,
        2181, 2257, 2291, 2336, 2418, 2503, 2541}
    Public ReadOnly CDCSS() As Integer = {&O23, &O25, &O26, &O31, &O32, &O36, &O43, &O47, &O51, &O53, &O54, &O65, &O71, &O72, &O73, &O74, &O114, &O115,
        &O116, &O122, &O125, &O131, &O132, &O134, &O143, &O145, &O152, &O155, &O156, &O162, &O165, &O172, &O174, &O205, &O212, &O223, &O225, &O226, &O243,
        &O244, &O245, &O246, &O251, &O252, &O255, &O261, &O263, &O265, &O266, &O271, &O274, &O306, &O311, &O315, &O325, &O331, &O332, &O343, &O346, &O351,
        &O356, &O364, &O365, &O371, &O411, &O412, &O413, &O423, &O431, &O432, &O445, &O446, &O452, &O454, &O455, &O462, &O464, &O465, &O466, &O503, &O506,
        &O516, &O523, &O526, &O532, &O546, &O565, &O606, &O612, &O624, &O627, &O631, &O632, &O654, &O662, &O664, &O703, &O712, &O723, &O731, &O732, &O734,
        &O743, &O754}
    '码值 -> 亚音列表序号 (0 = 无; CTCSS, CDCSS 正码, CDCSS 反码 依次排列)
    Public CtcssIndex(4095), CdcssIndex(4095), CdcssInvIndex(4095) As Integer
    Public ToneList As New List(Of String)

    Sub New()
        ToneList.Add("")
        For I As Integer = 0 To CTCSS.Length - 1
            CtcssIndex(CTCSS(I)) = ToneList.Count
            ' CTCSS values are in units of 0.1 Hz, so 670 is listed as "67.0".
            ToneList.Add(Format(CTCSS(I) / 10, "0.0"))
        Next
        For I As Integer = 0 To CDCSS.Length - 1
            CdcssIndex(CDCSS(I)) = ToneList.Count
            ' Codes are shown as three octal digits, so &O23 becomes "D023N".
            ToneList.Add("D" & Oct(CDCSS(I)).PadLeft(3, "0"c) & "N")
        Next
        For I As Integer = 0 To CDCSS.Length - 1
            CdcssInvIndex(CDCSS(I)) = ToneList.Count
            ToneList.Add("D" & Oct(CDCSS(I)).PadLeft(3, "0"c) & "I")
        Next
    End Sub
    ''' <summary>
    ''' 亚音列表序号写回 CH(z, J), J+1 (Toneindex 的逆运算), 0 为 255,255
    ''' </summary>
    Public Sub ToneToCH(z As Integer, J As Integer, Index As Integer)
        Dim V As Integer = 255, K As Integer = 255
        Dim N As Integer = CTCSS.Length, M As Integer = CDCSS.Length
        Select Case Index
            Case 1 To N
                ' Index 1 gives 670, which is stored as 9E 02, with the high bits in the second
                ' byte.
                V = CTCSS(Index - 1) : K = 0
            Case N + 1 To N + M
                ' CDCSS entries set bit 7 of the second byte, and inverted ones set bits 7 and 6.
                ' &O23 is stored as 13 80 when normal and 13 C0 when inverted.
                V = CDCSS(Index - N - 1) : K = &H80
            Case N + M + 1 To N + M * 2
                V = CDCSS(Index - N - M - 1) : K = &HC0
        End Select
        ' Index 0, or any index past the end of the list, stores FF FF.
        If K = 255 Then CH(z, J) = 255 : CH(z, J + 1) = 255 : Exit Sub
        CH(z, J) = V And 255
        CH(z, J + 1) = K Or (V \ 256)
    End Sub
    Public Sub ToneListInit(OB As Object)
        OB.Items.Clear()
        For Each S As String In ToneList
            OB.Items.Add(S)
        Next
        OB.Items(0) = LangNone & ""
    End Sub
End Module
