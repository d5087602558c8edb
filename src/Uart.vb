''' <summary>
''' Keeps the shared port tables and drives AF.SerialPort1. A scan fills ComListID with port numbers
''' taken from the system port names. It then fills Com可用清单 with the names that pass an
''' open-and-close probe. The list routines copy Com可用清单(1..Com可用清单n) into LTcom and the three
''' CBcomlist boxes, so entry i shows at zero-based index i-1, while Com可用清单(0) and ComportINI hold
''' the chosen port. Each open or rename first closes the port, so only one port is held at a time,
''' and Forminit is raised while selections are changed from code.
''' </summary>
Module Uart

    ''' <summary>
    ''' Upper bound of every port table; a parsed number must be below it, so COM1 to COM299 fit and
    ''' index 0 stays free.
    ''' </summary>
    Public Const ComMax = 300
    Public WWn As Integer, RRn As Integer, RRn1 As Integer
    Public WWss As String, RRss As String, RRss1 As String
    Public TT1 As Integer, TT2 As Integer
    Public RR() As Byte
    Public ComportNow As String


    Public R读取间隔 As Integer = 5

    ''' <summary>
    ''' Emptied for indexes 0 to ComMax at the start of each scan.
    ''' </summary>
    Public CList(ComMax) As String

    ''' <summary>
    ''' Port numbers from the last scan in ascending order, at indexes 1 to ComListn.
    ''' </summary>
    Public ComListID(ComMax) As Integer

    ''' <summary>
    ''' Index 0 holds the selected port name; indexes 1 to Com可用清单n hold names such as "COM3" that
    ''' passed 端口状态检查.
    ''' </summary>
    Public Com可用清单(ComMax) As String
    Public ComListR(ComMax) As String

    ''' <summary>
    ''' ComListn counts numbered ports found by the scan; Com可用清单n counts those that could also be
    ''' opened.
    ''' </summary>
    Public ComListn As Integer
    Public Com可用清单n As Integer


    ''' <summary>
    ''' Rescans, which can already move the selection through ComListCheck, then rebuilds the lists
    ''' around ComportINI; returns True whatever the scan finds.
    ''' </summary>
    Function Com端口初始化(ByVal S As String) As Boolean
        Get_PortName3(True)
        ComList_set()

        Return True
    End Function

    '端口状态检查，0表示可用,1表示不可用
    Function 端口状态检查(ByVal Port As Integer) As Integer
        With AF.SerialPort1
            Try
                ' Closing first means a probe during a scan drops any open connection and leaves
                ' PortName at the last number tried; callers set the name again afterwards.
                If .IsOpen Then .Close()
                .PortName = "COM" & Port.ToString
                Sleep(5)
                .Open()
                Sleep(5)
                .Close()
                Return 0
            Catch ex As Exception
                ' A failure in closing, renaming or opening lands here and reports the port as not
                ' usable.
                GoTo ErrorHandler
            End Try
        End With
        Exit Function
ErrorHandler:
        With AF.SerialPort1
        End With
        Return 1
    End Function

    ''' <summary>
    ''' Stores S in ComportINI, PortName and Com可用清单(0), moves all four lists to index L and saves
    ''' the settings; the port is left closed, and an exception silently skips the remaining steps.
    ''' </summary>
    Sub Com设置(ByVal L As Integer, ByVal S As String)
        Forminit = True

        With AF.SerialPort1
            Try
                If .IsOpen Then .Close()
                ComportINI = S
                .PortName = S
                Com可用清单(0) = S
                AFcom.LTcom.SelectedIndex = L
                AF读频.CBcomlist.SelectedIndex = L
                AF写频.CBcomlist.SelectedIndex = L
                AFISP.CBcomlist.SelectedIndex = L
                SettingINI_save()
            Catch ex As Exception
            End Try
        End With
        Forminit = False

    End Sub

    ''' <summary>
    ''' Fills all four lists from Com可用清单 and selects ComportINI where it appears; on a match the
    ''' port is also renamed to it.
    ''' </summary>
    Sub ComList_set()
        Dim i As Integer
        Dim LL1 As Integer = -1
        With AFcom
            .LTcom.Items.Clear()
            If Com可用清单n > 0 Then
                For i = 1 To Com可用清单n
                    .LTcom.Items.Add(Com可用清单(i))
                    ' LL1 starts at -1, so when ComportINI is not found no entry is selected and
                    ' the port is left as it is.
                    If Com可用清单(i) = ComportINI Then LL1 = i - 1
                Next
            End If

            If LL1 <> -1 Then
                Try
                    .LTcom.SelectedIndex = LL1

                    With AF.SerialPort1
                        If .IsOpen Then .Close()
                        .PortName = ComportINI
                        Com可用清单(0) = ComportINI
                    End With

                Catch ex As Exception
                End Try
            End If
        End With

        With AF读频.CBcomlist
            .Items.Clear()
            For i = 1 To Com可用清单n
                .Items.Add(Com可用清单(i))
            Next
            Try
                ' An index of -1 clears the selection; the Try keeps a rejected index from
                ' stopping the remaining boxes.
                .SelectedIndex = LL1
            Catch ex As Exception
            End Try

        End With
        With AF写频.CBcomlist
            .Items.Clear()
            For i = 1 To Com可用清单n
                .Items.Add(Com可用清单(i))
            Next
            Try
                .SelectedIndex = LL1
            Catch ex As Exception
            End Try
        End With

        With AFISP.CBcomlist
            .Items.Clear()
            For i = 1 To Com可用清单n
                .Items.Add(Com可用清单(i))
            Next

            Try
                .SelectedIndex = LL1
            Catch ex As Exception
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Same scan as Get_PortName3 but without the empty-list handling or the final ComListCheck, so
    ''' only the tables, Com可用清单n and the probe renaming change.
    ''' </summary>
    Sub Get_PortName2()

        Dim tlong1, tlong As Object
        Dim Cl(ComMax) As Integer

        Dim temp, temp1, i, j As Integer
        Dim ts As String
        Dim tt As String
        Dim PortNames() As Object
        Dim m As Integer

        tlong1 = My.Computer.Clock.TickCount


        ComListn = 0

        With AF.SerialPort1

            '初始化端口列表
            For j = 0 To ComMax
                CList(j) = ""
                ComListR(j) = ""
            Next

            PortNames = System.IO.Ports.SerialPort.GetPortNames()
            ComListn = UBound(PortNames) + 1

            If j = -1 Then
                Exit Sub
            End If
            For i = 0 To ComListn - 1
                ts = PortNames(i).ToString
                Try
                    If ts.Length > 3 Then
                        ' Takes the text after the first three characters, so "COM12" gives 12 and
                        ' sets Cl(12) = 12; a tail that is not a number gives 0 and is dropped.
                        tt = Mid(ts, 4, ts.Length - 3)
                        Try
                            temp = CInt(tt)
                        Catch ex As Exception
                            temp = 0
                        End Try

                        If temp < ComMax And temp <> 0 Then Cl(temp) = temp
                    End If
                Catch ex As Exception
                End Try

            Next
            temp = 0

            ' Collects marked slots upward, so names COM7 and COM3 give ComListID(1) = 3 and
            ' ComListID(2) = 7; stops once as many numbers as names are found.
            For j = 1 To ComMax
                If Cl(j) > 0 Then
                    temp = temp + 1
                    ComListID(temp) = Cl(j)
                End If
                If temp = ComListn Then Exit For

            Next

            运行记录用时(TVDebug, True, "端口数=" & temp, 0)
            ComListn = temp

        End With

        temp = 0
        tt = ""

        ' Usable names are packed to the front because temp never passes i; with COM3 failing and
        ' COM7 passing, Com可用清单(1) becomes "COM7" and Com可用清单n is 1.
        For i = 1 To ComListn
            j = ComListID(i)
            m = 端口状态检查(j)
            Com可用清单(i) = m
            If m = 0 Then
                tt &= j
                If i <> ComListn Then tt &= ","
                temp = temp + 1
                Com可用清单(temp) = "COM" & j.ToString
            End If
        Next
        运行记录用时(TVDebug, True, "可用端口 =" & tt, 0)

        Com可用清单n = temp
    End Sub


    ''' <summary>
    ''' Closes the port if open and logs when Disp or TVDebug is set; True unless Close throws.
    ''' </summary>
    Function ComCloseD(ByVal Disp As Boolean) As Boolean
        Tnow9 = My.Computer.Clock.TickCount
        With AF.SerialPort1
            Try
                If .IsOpen Then .Close()
                If Disp Or TVDebug Then 运行记录用时(TVDebug, True, .PortName & " close", Tnow9)
                Return True

            Catch ex As Exception
                运行记录用时(TVDebug, True, .PortName & " close fail!", Tnow9)
                Return False
            End Try
        End With
    End Function
    ''' <summary>
    ''' Opens port S after closing any open port; returns False when the name is rejected or Open
    ''' fails.
    ''' </summary>
    Function ComOpen(ByVal S As String) As Boolean
        With AF.SerialPort1
            Try
                If .IsOpen Then .Close()
                .PortName = S
                .Open()
                运行记录用时(TVDebug, True, .PortName & " Open")
                Return True

            Catch ex As Exception
                运行记录用时(TVDebug, True, .PortName & " close fail!")
                Return False
            End Try
        End With
    End Function
    ''' <summary>
    ''' Same as ComOpen, but BL is passed to 运行记录用时 with each message.
    ''' </summary>
    Function ComOpenD(ByVal S As String, ByVal BL As Boolean) As Boolean
        With AF.SerialPort1
            Try
                If .IsOpen Then .Close()
                .PortName = S
                .Open()

                运行记录用时(TVDebug, BL, S & " Open")
                Return True

            Catch ex As Exception
                运行记录用时(TVDebug, BL, S & " Open fail!")
                Return False
            End Try
        End With
    End Function

    ''' <summary>
    ''' An empty S reopens the port under its current PortName instead of renaming it.
    ''' </summary>
    Function ComOpenDS(ByVal S As String, ByVal BL As Boolean) As Boolean
        With AF.SerialPort1
            Try
                If .IsOpen Then .Close()
                If S = "" Then
                    S = .PortName
                Else
                    .PortName = S
                End If
                .Open()
                运行记录用时(TVDebug, BL, S & " Open")
                Return True
            Catch ex As Exception
                运行记录用时(TVDebug, BL, S & " Open fail!")
                Return False
            End Try
        End With
    End Function

    '串口列表刷新
    Sub ComListInit(ByVal OB As ComboBox, ByVal JJ As Integer)
        Dim k As Integer
        ' Forminit is not lowered here; COMupdata lowers it after its three calls.
        Forminit = True

        With OB
            .Items.Clear()
            For k = 1 To Com可用清单n
                .Items.Add(Com可用清单(k))
            Next
            ' JJ of -1 leaves the box unselected, since the Clear above already removed the
            ' selection.
            If JJ <> -1 Then .SelectedIndex = JJ
        End With
    End Sub

    '=========================================

    '串口信息刷新
    Sub COMupdata()
        Dim TP1 As Integer
        Dim S As String
        S = AF.SerialPort1.PortName
        Get_PortName3(True)

        If ComListn = 0 Then Exit Sub
        Dim LL1 As Integer = -1
        For i = 1 To Com可用清单n
            If Com可用清单(i) = S Then LL1 = i - 1 : GoTo MM6
        Next
MM6:
        ComListInit(AF读频.CBcomlist, LL1)
        ComListInit(AF写频.CBcomlist, LL1)
        ComListInit(AFISP.CBcomlist, LL1)
        Forminit = False
    End Sub

End Module
