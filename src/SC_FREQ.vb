''' <summary>
''' Sets Fstart and Fstop from BandStart and BandStop at BandIndex.
''' </summary>
Module SC_FREQ
    ''' <summary>
    ''' 当前频段的频率范围 (MHz)
    ''' </summary>
    Public Sub Freqrange(ByRef Fstop As Double, ByRef Fstart As Double)
        Fstart = BandStart(BandIndex)
        Fstop = BandStop(BandIndex)
    End Sub
End Module
