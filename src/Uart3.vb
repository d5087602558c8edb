''' <summary>
''' Holds the main port scan and the routines that publish its result. Get_PortName3 turns the
''' system port names into sorted numbers in ComListID and probes each through 端口状态检查. It packs the
''' usable names into Com可用清单, then calls ComListCheck. ComListCheck picks the entry to select,
''' fills the lists through ComList_seta, saves the settings and sets the port name. With no ports,
''' each CBcomlist instead gets a single "None" entry, which Com设置1 treats as no choice.
''' </summary>
Module Uart3

    ''' <summary>
    ''' True when the system reports at least one port name; otherwise the boxes are reset to "None"
    ''' and False is returned. Ports are only counted, not probed.
    ''' </summary>
    Public Function CommPortCfm(ByVal MP As Integer) As Boolean
        GetCommNumber()
        If ComListn > 0 Then Return True : Exit Function
        If ComListn = 0 Then CommNone() : Return False : Exit Function
        Return False

    End Function

    ''' <summary>
    ''' Gives each CBcomlist a lone "None" entry selected at index 0 and empties LTcom, so no stale
    ''' port stays listed.
    ''' </summary>
    Public Sub CommNone()
        Forminit = True

        Try
            AFcom.LTcom.Items.Clear()
            AF读频.CBcomlist.Items.Clear()
            AF读频.CBcomlist.Items.Add("None")
            AF读频.CBcomlist.SelectedIndex = 0
            AF写频.CBcomlist.Items.Clear()
            AF写频.CBcomlist.Items.Add("None")
            AF写频.CBcomlist.SelectedIndex = 0
            AFISP.CBcomlist.Items.Clear()
            AFISP.CBcomlist.Items.Add("None")
            AFISP.CBcomlist.SelectedIndex = 0
        Catch ex As Exception

        End Try
        Forminit = False

    End Sub

    ''' <summary>
    ''' Counts the names from GetPortNames into ComListn, leaving 0 if the call throws; the tables
    ''' are not touched.
    ''' </summary>
    Public Sub GetCommNumber()
        ComListn = 0
        Dim tt() As Object
        Try
            tt = System.IO.Ports.SerialPort.GetPortNames()
            ComListn = UBound(tt) + 1
        Catch ex As Exception
        End Try

    End Sub


    'COM口搜索2，可检查可用性，可用端口列表到Com可用清单(i)
    '端口状态：0=可用
    '        1=不可用
    Public Sub Get_PortName3(ByVal Disp As Boolean)

        Dim tlong1, tlong As Object
        Dim Cl(ComMax) As Integer

        Dim temp, temp1, i, j As Integer
        Dim ts As String
        Dim tt As String
        Dim PortNames() As Object
        Dim m As Integer

        tlong1 = My.Computer.Clock.TickCount


        ComListn = 0


        Try
            PortNames = System.IO.Ports.SerialPort.GetPortNames()
            ' UBound of an empty array is -1, so no ports gives ComListn = 0 and takes the "None"
            ' path below.
            ComListn = UBound(PortNames) + 1
            ' Set to the raw count here and replaced by the probed count at the end.
            Com可用清单n = ComListn
            If ComListn = 0 Then
                If TVDebug Then 运行记录用时(TVDebug, True, "查无可用端口!", 0)

                Try
                    AFcom.LTcom.Items.Clear()
                    AF读频.CBcomlist.Items.Clear()
                    AF读频.CBcomlist.Items.Add("None")
                    AF读频.CBcomlist.SelectedIndex = 0
                    AF写频.CBcomlist.Items.Clear()
                    AF写频.CBcomlist.Items.Add("None")
                    AF写频.CBcomlist.SelectedIndex = 0
                    AFISP.CBcomlist.Items.Clear()
                    AFISP.CBcomlist.Items.Add("None")
                    AFISP.CBcomlist.SelectedIndex = 0
                Catch ex As Exception
                End Try


                Exit Sub
            End If

            With AF.SerialPort1

                '初始化端口列表
                For j = 0 To ComMax
                    CList(j) = ""
                    ComListR(j) = ""
                Next

                Try
                    For i = 0 To ComListn - 1
                        ts = PortNames(i).ToString
                        Try
                            If ts.Length > 3 Then
                                ' As in Get_PortName2, "COM12" yields 12 and a tail that is not a
                                ' number yields 0 and is skipped. Numbers of ComMax or more are
                                ' dropped, and indexing Cl by the number removes duplicates.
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
                Catch ex As Exception
                End Try
                temp = 0

                ' Scanning Cl upward gives ascending order, e.g. COM7 and COM3 give ComListID 3
                ' then 7.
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

        Catch ex As Exception

        End Try

        ' Reached when names exist but none parsed to a number; unlike the empty case above, the
        ' lists keep their old contents.
        If ComListn = 0 Then
            If TVDebug Then 运行记录用时(TVDebug, True, "查无可用端口!" & temp, 0)
            Com可用清单n = 0
            Exit Sub
        End If
        temp = 0
        tt = ""

        ' Each probe closes the port, so PortName ends at the last number tried until ComListCheck
        ' sets it through Comname_set.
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
        ComListCheck()
    End Sub


    ''' <summary>
    ''' With one usable port, an empty ComportINI, or a ComportINI not in the list, the first entry
    ''' is taken and becomes ComportINI; otherwise its position is used. For example, the list COM3,
    ''' COM7 with ComportINI "COM7" gives LL1 = 1.
    ''' </summary>
    Public Sub ComListCheck()
        If ComListn = 0 Then AFcom.ShowDialog()
        Dim BS As Boolean = False
        Dim LL1 As Integer = 0

        ' Case 0 returns before any list is filled and before Forminit is lowered.
        Select Case Com可用清单n
            Case 0
                Exit Sub
            Case 1
                BS = True
            Case Else
                If ComportINI = "" Then
                    BS = True
                Else
                    BS = True
                    For i = 1 To Com可用清单n
                        If Com可用清单(i) = ComportINI Then LL1 = i - 1 : Com可用清单(0) = ComportINI : BS = False : Exit For
                    Next
                End If
        End Select
        If BS Then Com可用清单(0) = Com可用清单(1) : ComportINI = Com可用清单(1) : LL1 = 0

        Try
            ComList_seta(LL1)
        Catch ex As Exception

        End Try

        Try

            SettingINI_save()
            ' The port is renamed to the chosen entry but not opened.
            Comname_set(Com可用清单(0))
        Catch ex As Exception
        End Try
        Forminit = False

    End Sub

    ''' <summary>
    ''' Fills LTcom and the three CBcomlist boxes and selects zero-based index L in each. All four
    ''' steps share one Try, so an exception is logged and the later boxes are left unchanged.
    ''' </summary>
    Public Sub ComList_seta(ByVal L As Integer)
        Forminit = True

        Try

            With AFcom
                .LTcom.Items.Clear()
                If Com可用清单n > 0 Then
                    For i = 1 To Com可用清单n
                        .LTcom.Items.Add(Com可用清单(i))
                    Next
                End If
                .LTcom.SelectedIndex = L
            End With

            With AF读频.CBcomlist
                .Items.Clear()
                For i = 1 To Com可用清单n
                    .Items.Add(Com可用清单(i))
                Next
                .SelectedIndex = L
            End With
            With AF写频.CBcomlist
                .Items.Clear()
                For i = 1 To Com可用清单n
                    .Items.Add(Com可用清单(i))
                Next
                .SelectedIndex = L
            End With

            With AFISP.CBcomlist
                .Items.Clear()
                For i = 1 To Com可用清单n
                    .Items.Add(Com可用清单(i))
                Next
                .SelectedIndex = L
            End With
        Catch ex As Exception
            运行记录用时(TVDebug, True, "端口建表异常!", 0)
        End Try
        Forminit = False

    End Sub

    ''' <summary>
    ''' Same as ComList_seta but leaves LTcom untouched.
    ''' </summary>
    Public Sub ComList_seta1(ByVal L As Integer)
        Forminit = True

        Try


            With AF读频.CBcomlist
                .Items.Clear()
                For i = 1 To Com可用清单n
                    .Items.Add(Com可用清单(i))
                Next
                .SelectedIndex = L
            End With
            With AF写频.CBcomlist
                .Items.Clear()
                For i = 1 To Com可用清单n
                    .Items.Add(Com可用清单(i))
                Next

                .SelectedIndex = L
            End With

            With AFISP.CBcomlist
                .Items.Clear()
                For i = 1 To Com可用清单n
                    .Items.Add(Com可用清单(i))
                Next
                .SelectedIndex = L
            End With
        Catch ex As Exception
            运行记录用时(TVDebug, True, "端口建表异常!", 0)
        End Try
        Forminit = False
    End Sub

    ''' <summary>
    ''' Moves all four selections to L without rebuilding; the first list that rejects L stops the
    ''' rest.
    ''' </summary>
    Public Sub ComList_Index(ByVal L As Integer)
        Forminit = True
        Try

            AFcom.LTcom.SelectedIndex = L
            AF读频.CBcomlist.SelectedIndex = L
            AF写频.CBcomlist.SelectedIndex = L
            AFISP.CBcomlist.SelectedIndex = L
        Catch ex As Exception
        End Try
        Forminit = False
    End Sub


    ''' <summary>
    ''' Closes any open port and renames it to s without opening; False when the name is rejected.
    ''' </summary>
    Public Function Comname_set(ByVal s As String) As Boolean
        With AF.SerialPort1
            Try
                If .IsOpen Then .Close()
                .PortName = s

                Return True

            Catch ex As Exception
                Return False
            End Try

        End With
    End Function
    ''' <summary>
    ''' If no port was counted, CB is empty, or its only item is "None", AFcom.ShowDialog is called
    ''' first, and the selection is read again afterwards.
    ''' </summary>
    Sub Com设置1(ByVal CB As ComboBox)
        Dim M As Integer
        Dim S As String
        Dim L As Integer

        Forminit = True
        If ComListn = 0 Then
            AFcom.ShowDialog()
            GoTo HH1
        End If

        Try
            M = CB.Items.Count
        Catch ex As Exception
            M = 0
        End Try
        If M = 0 Then
            AFcom.ShowDialog()
            GoTo HH1
        End If

        S = CB.SelectedItem

        If UCase(S) = "NONE" And M = 1 Then
            AFcom.ShowDialog()
            GoTo HH1
        End If

HH1:
        S = CB.SelectedItem
        ' With no selection, SelectedItem is Nothing, which compares equal to "" in VB; neither it
        ' nor the "None" placeholder changes anything.
        If S = "" Or UCase(S) = "NONE" Then Forminit = False : Exit Sub

        L = CB.SelectedIndex

        ' A valid choice renames the port, stores it in ComportINI and Com可用清单(0), moves all four
        ' lists to the same index and saves the settings; the port stays closed.
        With AF.SerialPort1
            Try
                If .IsOpen Then .Close()
                .PortName = S
                ComportINI = S
                Com可用清单(0) = S
                Forminit = True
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
End Module
