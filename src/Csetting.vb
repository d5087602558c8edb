''' <summary>
''' Keeps the program's settings and language table as module-wide state and keeps them in step with
''' Setting.ini in the startup folder. SettingINI writes a default file through Setting重建 when none
''' exists, loads the lines into SettingLines, parses each key = value line into globals and form
''' controls, then applies the language through LangShow and LangCheck. SettingINI_save writes the
''' current globals back as a new file. The model menu built by ModelMenu_set calls that save on
''' every pick, so SettingINI should run first or the saved UpDataLoad, Path and Comport values come
''' out blank. SN0000 is a separate zero-padding helper.
''' </summary>
Module Csetting
    Public LangCode As Integer, LangCodeOld As Integer, LangFlag As Boolean
    Public TVDebug As Boolean = False, Logsave As Boolean = False
    Public DEbugWrite As String, Setnum As Int16
    Public DebugeVisible As Boolean = False      'false不显示debug

    Public LS(3, 2000) As String '语言表 LS(语言代码 0中文/1English/2韩文, 文字序号)
    ''' <summary>
    ''' Setnum counts how many leading entries of SettingLines hold lines of the settings file.
    ''' </summary>
    Public SettingLines(1000) As String, SetINI(1000) As String, ComportINI As String = ""
    Public Version As String = "1.0.0.0"
    Public UpDataLoad As String, Filepath As String

    Public Sub SettingINI()
        Dim Xn As Integer
        Dim INIfile As String
        INIfile = Application.StartupPath & "\Setting.ini"
        ' When the file is missing, a default one is written first so that the load below has a
        ' file to read.
        If Dir(INIfile) = Nothing Then
            Setting重建(SettingLines, Setnum)
        End If
        Try
            ' On a load failure the loop still walks the first Setnum entries of SettingLines.
            Runcode = File.FileLoad(INIfile, SettingLines, Setnum)
        Catch ex As Exception
            Runcode = False
        End Try
        If Runcode = False Then
        End If

        Dim Cmp As String, STR1 As String, STR2 As String, Fa As Integer, Str3 As String
        ComportINI = ""
        ' Lines without "=", such as the [Run] header, are ignored. For "Language = English" the
        ' lowercased line has "=" at position 10, giving STR1 "language" and STR2 "english".
        For Xn = 0 To Setnum - 1
            Cmp = Trim(SettingLines(Xn))
            If Cmp = "" Then Continue For
            Str3 = Cmp
            Cmp = Cmp.ToLower
            Fa = InStr(Cmp, "=")
            If Fa > 0 Then
                STR1 = Trim(Mid(Cmp, 1, Fa - 1))
                ' STR2 is cut from the lowercased line; Str3 keeps the case, for UpDataLoad and Path.
                STR2 = Trim(Mid(Cmp, Fa + 1, Cmp.Length - Fa))
                Str3 = Trim(Mid(Str3, Fa + 1, Cmp.Length - Fa))
                Select Case STR1
                    ' These keys are matched but change nothing while the file is read.
                    Case "modeldf"

                    Case "model"

                    Case "language"
                        Select Case STR2.ToLower
                            Case "chinese"
                                LangCode = 0
                                Langss = "Chinese"
                            Case "korean"
                                LangCode = 2
                                Langss = "Korean"
                            Case "english"
                                LangCode = 1
                                Langss = "English"
                            ' An empty value leaves Langss empty, and the check after the loop
                            ' then hides the language menu items.
                            Case ""                         '修正未使用時,但要有LangSS值
                                LangCode = 1
                                Langss = ""
                            ' An unknown language name still selects English, while Langss follows
                            ' WorkENG.
                            Case Else
                                LangCode = 1
                                If WorkENG Then
                                    Langss = "English"
                                Else
                                    Langss = "Chinese"
                                End If
                        End Select
                    ' Any debug key, even one set to false, sets DebugeVisible, so every later
                    ' save writes the debug line again. A true value forces Chinese and overrides
                    ' a language line read earlier, but a language line placed after it wins.
                    Case "debuge", "debug"
                        DebugeVisible = True            '允許顯示debug=true
                        If STR2 = "true" Then
                            TVDebug = True
                            DEbugWrite = "debug=true"
                            Langss = "Chinese"
                            LangCode = 0
                            AF.ToolRunMess.Visible = True
                        Else
                            TVDebug = False
                            DEbugWrite = "debug=false"
                            AF.ToolRunMess.Visible = False
                        End If

                    Case "updataload"
                        UpDataLoad = Trim(Str3)
                        AFISP.TextBox1.Text = Trim(Str3)

                    Case "version"
                        Version = UCase(STR2)

                    Case "path"
                        Filepath = Str3
                    Case "comport"      '自動抓串口
                        ' For "com3", Val("3") is 3, so ComportINI becomes "COM3" and fills the
                        ' first entry of Com可用清单. "com0" and "comx" give 0 and leave ComportINI
                        ' empty.
                        If STR2.Length > 3 Then
                            If Mid(STR2, 1, 3).ToUpper = "COM" And Val(Mid(STR2, 4, STR2.Length - 3)) > 0 Then
                                ComportINI = STR2.ToUpper
                                Com可用清单(0) = ComportINI

                            End If
                        Else

                        End If
                End Select
            End If
        Next Xn


        ' Langss is not reset at the start of this sub, so when the file has no language line it
        ' keeps the value it held before the call.
        If Langss = "" Then
            LangCode = 1
            LangShow(False)
        Else
            LangShow(True)
        End If
        LangCheck(LangCode)
    End Sub
    Public Sub LangShow(BL As Boolean)
        AF.Toolchinese.Visible = BL
        AF.ToolEnglish.Visible = BL
        AF.LEnglish.Visible = BL
        AF.LChinese.Visible = BL
    End Sub
    '机型菜单: 每个机型名称一项
    Public Sub ModelMenu_set()
        ' Clearing first lets repeated calls rebuild the menu without duplicate items. Empty model
        ' names get no item.
        AF.ModelMenuitem.DropDownItems.Clear()
        For Each S As String In ModelList
            If S = "" Then Continue For
            AddHandler AF.ModelMenuitem.DropDownItems.Add(S).Click, AddressOf ModelMenuitem_click
        Next
    End Sub
    Private Sub ModelMenuitem_click(sender As System.Object, e As System.EventArgs)
        Modelname = sender.text
        ' Entry 10 of each language row is set, so the model name shows whatever language is
        ' active.
        LS(0, 10) = Modelname
        LS(1, 10) = Modelname
        LS(2, 10) = Modelname
        AF.TreeView1.Nodes.Item(0).Text = Modelname
        AF1.TT对讲机类型.Text = Modelname
        ' SettingINI_save rebuilds SettingLines from index 0 and writes its own ModelDF line in
        ' place of this one.
        SettingLines(0) = "ModelDF= " & Modelname
        SettingINI_save()
    End Sub


    ''' <summary>
    ''' 1 ticks English, 2 ticks Korean, and any other value, 0 included, ticks Chinese. N is stored
    ''' as given, so 5 ticks Chinese but leaves LangCode at 5.
    ''' </summary>
    Public Sub LangCheck(N As Integer)
        With AF
            Select Case N
                Case 1
                    .LChinese.Checked = False
                    .LEnglish.Checked = True
                    .L韩文.Checked = False

                Case 2
                    .L韩文.Checked = True
                    .LEnglish.Checked = False
                    .LChinese.Checked = False

                Case Else
                    .LEnglish.Checked = False
                    .L韩文.Checked = False
                    .LChinese.Checked = True
            End Select
            LangCode = N    '語系參數
        End With
    End Sub


    Public Sub Setting重建(ByRef d() As String, ByRef N As Integer)

        Version = "1.0.0.0"
        Dim Setting As Integer = 0
        d(0) = "[Run]"
        ' The Language line is written only when WorkENG is False. The count passed to FileSave11
        ' is then 5, or 4 without that line.
        If WorkENG = False Then
            Setting += 1
            d(Setting) = "Language = English"
        End If
        Setting += 1
        d(Setting) = "UpDataLoad ="
        Setting += 1
        d(Setting) = "Path ="
        Setting += 1
        d(Setting) = "Comport ="

        Setting += 1
        d(Setting) = ""
        FileSave11(Application.StartupPath & "\Setting.ini", d, Setting, False)

    End Sub
    ''' <summary>
    ''' Rebuilds SettingLines from index 0 and resets Setnum, so any other loaded lines are dropped from
    ''' the file.
    ''' </summary>
    Public Sub SettingINI_save()
        ' With a model "A", Langss "English" and no debug line, entries 0 to 5 are filled, Setting
        ' ends at 5 and Setnum becomes 6.
        Dim Setting As UInt32 = 0
        SettingLines(Setting) = "[Run]"
        If Modelname <> "" Then Setting += 1 : SettingLines(Setting) = "ModelDF = " & Modelname
        If Langss <> "" Then
            Setting += 1
            SettingLines(Setting) = "Language = " & Langss
        End If
        If DebugeVisible = True Then
            Setting += 1
            SettingLines(Setting) = DEbugWrite
        End If
        Setting += 1
        SettingLines(Setting) = "UpDataLoad = " & UpDataLoad
        Setting += 1
        SettingLines(Setting) = "Path = " & Filepath
        Setting += 1
        SettingLines(Setting) = "Comport = " & ComportINI
        Setnum = Setting + 1
        FileSave11(Application.StartupPath & "\Setting.ini", SettingLines, Setting + 1, True)
    End Sub

    ''' <summary>
    ''' Pads S with leading zeros to N characters. SN0000("42", 4) gives "0042", and "12345" with N
    ''' = 4 gives "0000". Text whose Val is 0, such as "abc" with N = 3, first becomes "0" and is
    ''' then padded to "000".
    ''' </summary>
    Public Function SN0000(S As String, N As Integer) As String
        Dim Fa As Integer, Sb As Integer, n1 As Integer
        Fa = Len(S)
        Sb = Val(S)

        If Sb = 0 Then S = "0" : Fa = 1
        Select Case Fa
            Case Is < N
                If Len(S) < N Then
                    For n1 = 1 To N - Len(S)
                        S = "0" & S
                    Next
                End If
            Case N
            Case Is > N
                S = ""
                For n1 = 1 To N
                    S = S & "0"
                Next
            Case Else

        End Select
        Return S
    End Function

End Module
