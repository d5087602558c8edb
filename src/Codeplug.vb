''' <summary>
''' 数据文件: 新建 (频段的默认文件), 打开, 保存. 文件各行为 RWW2.WWxxToFILE 的格式.
''' </summary>
Module Codeplug
    ''' <summary>
    ''' Returns the eleven buffers themselves in a fixed order, and WWbackup and WWrestore pair
    ''' their entries by this position.
    ''' </summary>
    Function WWs() As Byte()()
        Return {WW01, WW02, WW03, WW04, WW05, WW06, WW07, WW08, WW0A, WWKL, WWML}
    End Function
    '备份 WW (先打包页面上未保存的改动), 打开或读频失败时以此恢复
    Public Function WWbackup() As Object
        ' DataToWrite first packs unsaved page edits into the buffers, so the backup matches what
        ' the user sees.
        DataToWrite()
        Dim B As New List(Of Byte())
        For Each D As Byte() In WWs()
            ' Clone gives each buffer an independent copy that later writes into the live arrays
            ' do not change.
            B.Add(D.Clone())
        Next
        Return B
    End Function
    Sub WWrestore(Old As Object)
        Dim I As Integer = 0
        For Each D As Byte() In WWs()
            ' Array.Copy fills the existing arrays in place, by position, so other code holding
            ' references to them sees the restored bytes.
            Array.Copy(Old(I), D, D.Length) : I += 1
        Next
    End Sub

    ''' <summary>
    ''' WW 转数组; 失败时提示, 并恢复 Old 的数据
    ''' </summary>
    Public Function CodeplugDecode(Old As Object) As Boolean
        ' AndAlso stops at the first decoder that fails, so the later lists are then not rebuilt.
        Dim OK As Boolean = DtoCH(WW08, 16, 70, 2, TVDebug) AndAlso DtoE4(WW04, 16, 38, 2, TVDebug) AndAlso
            DtoE5(WW04, 8016, 65, 1, TVDebug) AndAlso DtoE7(WW02, 144, 0, 1, TVDebug) AndAlso DtoEM(WW05, 16, 45, 1, TVDebug) AndAlso
            DtoML(WWML, 16, 0, 2, TVDebug) AndAlso ROLDtoE0(WW07, 16, 32, 2) AndAlso RoldtoE1(WW06, 16, 54, 2)
        If OK Then
            MCUversionR = DDtoUniName(WW01, 192, 7) : MCUDateR = DateCheck(208, 10, "----/--/--")
            Return True
        End If
        MsgBox.FormMsgBox(LangStr(500), 213, LangStr(93) & " NG")
        ' After restoring, the old bytes are decoded again to rebuild the lists. Nothing is passed
        ' so a second failure cannot restore and recurse again.
        If Old IsNot Nothing Then WWrestore(Old) : CodeplugDecode(Nothing)
        Return False
    End Function

    ''' <summary>
    ''' 标记行写回 WW (WWxxToFILE 的逆运算)
    ''' </summary>
    Function LineToWW(S As String) As Boolean
        ' A line is a 6-character tag, one separator, and hex data starting at character 8.
        Dim Tag As String = Left(S, 6)
        Dim D() As Byte, P As Integer
        ' Characters 5 and 6 of the tag are a 1-based hex record number. For example, "08CH0A"
        ' gives N=10 and offset 16+9*72=664 in WW08.
        Dim N As Integer = Val("&H" & Mid(Tag, 5, 2))
        Select Case Left(Tag, 4)
            ' For the 0100 tags, N from 1 to 10 picks one of these fixed offsets instead of a
            ' stride.
            Case "0100" : D = WW01 : P = Choose(N, 16, 48, 54, 64, 96, 128, 160, 192, 224, 256)
            Case "02E7" : D = WW02 : P = 144 + (N - 1) * 68
            Case "04E4" : D = WW04 : P = 16 + (N - 1) * 40
            Case "04E5" : D = WW04 : P = 8016 + (N - 1) * 72
            Case "05EM" : D = WW05 : P = 16 + (N - 1) * 48
            Case "08CH" : D = WW08 : P = 16 + (N - 1) * 72
            Case "07E0" : D = WW07 : P = 16 + (N - 1) * 68
            Case "06E1" : D = WW06 : P = 16 + (N - 1) * 90
            Case "KL00" : D = WWKL : P = 16 + (N - 1) * 4
            Case "ML00" : D = WWML : P = 16 + (N - 1) * 516
            Case Else
                Select Case Tag
                    Case "020000" : D = WW02 : P = 16
                    Case "020100" : D = WW02 : P = 24
                    Case "02CODE" : D = WW02 : P = 44
                    Case "020200" : D = WW02 : P = 76
                    Case "020300" : D = WW02 : P = 84
                    Case "020301" : D = WW02 : P = 94
                    Case "020400" : D = WW02 : P = 100
                    Case "02 KEY" : D = WW02 : P = 104
                    Case "020700" : D = WW02 : P = 140
                    Case "030000" : D = WW03 : P = 16
                    Case "050000" : D = WW05 : P = 784
                    ' 08C100 writes just past 255 channel records, at offset 16+255*72=18376.
                    Case "08C100" : D = WW08 : P = 16 + 255 * 72
                    Case "0A0000" : D = WW0A : P = 16
                    Case Else : Return False
                End Select
        End Select
        Dim B() As Byte = HexToBytes(Mid(S, 8))
        ' Array.Copy throws if the data would run past the end of the buffer, and CodeplugOpen
        ' catches this as a bad line.
        Array.Copy(B, 0, D, P, B.Length)
        Return True
    End Function

    ''' <summary>
    ''' 打开数据文件; 有不能识别的行或转数组失败时提示, 原数据不变
    ''' </summary>
    Public Function CodeplugOpen(Path As String) As Boolean
        Dim N As Integer
        ' FileLoad fills File.WDAT, and N is the number of lines read.
        If Not File.FileLoad(Path, File.WDAT, N) Then Return False
        ' The backup is taken before anything is cleared, so every later failure can return to the
        ' exact previous state.
        Dim Old As Object = WWbackup()
        ' Each list buffer goes through WWclear before any line is applied.
        WWclear(WW02, E7max, E7J, E7n) : WWclear(WW04, E4max, E4J, E4n) : WWclear(WW04, E5max, E5J, E5n)
        WWclear(WW05, EMmax, EMJ, EMn) : WWclear(WW06, E1max, E1J, E1n) : WWclear(WW07, E0max, E0J, E0n)
        WWclear(WW08, CHmax, CHJ, CHwn) : WWclear(WWML, EMLmax, EMLJ, EMLn)
        ' The current model name stays unless a Model= line replaces it. It is committed only
        ' after a successful decode.
        Dim M As String = Modelname
        For I As Integer = 0 To N - 1
            Dim S As String = Trim(File.WDAT(I))
            If S = "" Then Continue For
            Dim OK As Boolean
            Try
                ' Any exception while parsing a line counts as an unrecognised line.
                If Left(S, 6) = "Model=" Then M = Mid(S, 7) : OK = True Else OK = LineToWW(S)
            Catch ex As Exception
                OK = False
            End Try
            If Not OK Then
                ' One bad line undoes the whole load. The message gives the 1-based line number
                ' and the first 20 characters.
                WWrestore(Old)
                MsgBox.FormMsgBox(LangStr(500), 213, LangStr(93) & " NG: " & I + 1 & " " & Left(S, 20))
                Return False
            End If
        Next
        ' On failure, CodeplugDecode has already restored the backup and shown its own message.
        If Not CodeplugDecode(Old) Then Return False
        Modelname = M
        AF.TreeView1.Nodes(0).Text = Modelname
        DATname = Path
        ALL_LoadformOP()
        Return True
    End Function
    Public Function CodeplugSave(Path As String) As Boolean
        Dim L As Integer
        ' OrElse skips WWxxToFILE when packing fails. L is the last line index, so L+1 lines are
        ' saved.
        If Not DataToWrite() OrElse Not WWxxToFILE(L) Then
            MsgBox.FormMsgBox(LangStr(500), 213, LangStr(94) & " NG")
            Return False
        End If
        If Not FileSave11(Path, File.WDAT, L + 1, True) Then Return False
        DATname = Path
        Return True
    End Function
    Public Function CodeplugNew() As Boolean
        ' A new file is opened from a template under the startup folder, chosen by the current
        ' band.
        Return CodeplugOpen(Application.StartupPath & NewLoadList(BandIndex))
    End Function
    Public Function CodeplugOpenAs() As Boolean
        Using D As New OpenFileDialog
            D.Filter = "*.dat|*.dat|*.*|*.*" : D.InitialDirectory = Filepath
            If D.ShowDialog() <> DialogResult.OK Then Return False
            ' The chosen folder is remembered and saved even if opening the file then fails.
            Filepath = System.IO.Path.GetDirectoryName(D.FileName) : SettingINI_save()
            Return CodeplugOpen(D.FileName)
        End Using
    End Function
    Public Function CodeplugSaveAs() As Boolean
        Using D As New SaveFileDialog
            D.Filter = "*.dat|*.dat" : D.InitialDirectory = Filepath
            If D.ShowDialog() <> DialogResult.OK Then Return False
            Filepath = System.IO.Path.GetDirectoryName(D.FileName) : SettingINI_save()
            Return CodeplugSave(D.FileName)
        End Using
    End Function
End Module
