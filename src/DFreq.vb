''' <summary>
''' Holds the sixteen European channel frequencies, writes them as text into the frequency combo and
''' list boxes of two forms, and selects the entry whose index matches a given frequency.
''' </summary>
Module DFreq
    Public EUFREQ(16) As Double                                '欧标无线电频道 
    Public Sub EUfreq_CREAT()                       '创建欧标无线电频道
        Dim S As String

        ' Channels rise in steps of 0.0125, e.g. 446.00625 + 0.0125 = 446.01875 at index 1.
        EUFREQ(0) = 446.00625
        EUFREQ(1) = 446.01875
        EUFREQ(2) = 446.03125
        EUFREQ(3) = 446.04375
        EUFREQ(4) = 446.05625
        EUFREQ(5) = 446.06875
        EUFREQ(6) = 446.08125
        EUFREQ(7) = 446.09375
        EUFREQ(8) = 446.10625
        EUFREQ(9) = 446.11875
        EUFREQ(10) = 446.13125
        EUFREQ(11) = 446.14375
        EUFREQ(12) = 446.15625
        EUFREQ(13) = 446.16875
        EUFREQ(14) = 446.18125
        EUFREQ(15) = 446.19375

        Dim i As Integer

        For i = 0 To 15
            S = EUFREQ(i).ToString
            ' Items(i) is overwritten, not added, so each list must already hold at least 16
            ' entries.
            AFCA.CB接收频率.Items(i) = S
            AFCA.CB发射频率.Items(i) = S
            AFCA.LT接收频率.Items(i) = S
            AFCA.LT发射频率.Items(i) = S

            AF6数字信道1.CB接收频率.Items(i) = S
            AF6数字信道1.CB发射频率.Items(i) = S
            AF6数字信道1.LT接收频率.Items(i) = S
            AF6数字信道1.LT发射频率.Items(i) = S
        Next i
    End Sub
    Public Function EUfreqFind(ByVal FF As Double) As Integer
        Dim i As Integer
        For i = 0 To 15
            ' Exact Double comparison: 446.03125 gives 2, and any value not stored identically
            ' gives -1.
            If FF = EUFREQ(i) Then
                Return (i)
            End If
        Next
        Return (-1)
    End Function
    Public Sub EUFREQCB(ByVal FF As Double, ByVal CB As ComboBox)
        Dim a As Integer
        a = EUfreqFind(FF)
        Try
            Forminit = True
            CB.SelectedIndex = a

        Catch ex As Exception
        End Try
        ' Forminit is cleared outside the Try, so it is reset even if the assignment throws; an
        ' index of -1 clears the selection.
        Forminit = False
    End Sub
    Public Sub EUFREQLT(ByVal FF As Double, ByVal CB As ListBox)
        Dim a As Integer
        a = EUfreqFind(FF)
        Try
            Forminit = True
            CB.SelectedIndex = a
        Catch ex As Exception
        End Try
        Forminit = False
    End Sub
End Module
