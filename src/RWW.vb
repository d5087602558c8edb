'*******************************************************************
Module RWW
	''' <summary>
	''' Fills Max consecutive records of NNN bytes with 255, record KK starting at JJJ + KK * NNN;
	''' for JJJ = 16, NNN = 40 and KK = 2 that is bytes 96 to 135. The caller's array changes in
	''' place despite ByVal, since only the reference is copied, and the shared P is left at the
	''' last record's start. A Max of zero writes nothing.
	''' </summary>
	Public Sub WWclear(ByVal WWxx() As Byte, ByVal Max As Integer, ByVal JJJ As Integer, ByVal NNN As Integer)
		Dim KK As Integer, II As Integer
		For KK = 0 To Max - 1
			P = JJJ + KK * NNN
			For II = 0 To NNN - 1
				WWxx(P + II) = 255
			Next
		Next
	End Sub

	''' <summary>
	''' Stages run in this order. An exception or a False result in any stage returns False, and
	''' later buffers keep their previous contents.
	''' </summary>
	Public Function DataToWrite() As Boolean
		' The date stage returns no result, so only an exception from it stops the write; the
		' later stages report failure through their Boolean, kept in the shared Runcode.
		Try
			WW01回存写频日期()
		Catch ex As Exception
			Return False
		End Try
		Try
			Runcode = 回存WW02_E7()
		Catch ex As Exception
			Return False
		End Try
		If Not Runcode Then Return False

		Try
			Runcode = 回存WW04()
		Catch ex As Exception
			Return False
		End Try
		If Not Runcode Then Return False

		Try
			' Contact records end at byte 8015 (16 + 200 * 40), so the receive-group table starts
			' right after them at 8016.
			Runcode = 回存WW04E5()
		Catch ex As Exception
			Return False
		End Try
		If Not Runcode Then Return False
		Try
			Runcode = 回存WW05()
		Catch ex As Exception
			Return False
		End Try
		If Not Runcode Then Return False
		Try
			Runcode = 回存WW06_扫描()
		Catch ex As Exception
			Return False
		End Try
		If Not Runcode Then Return False
		Try
			Runcode = 回存WW07_区域()
		Catch ex As Exception
			Return False
		End Try
		If Not Runcode Then Return False

		' Before copying, the channel stage renumbers columns 66, 67, 70 and 71 of the shared CH
		' table in place, so those changes stay even if a later stage fails.
		Try
			Runcode = 回存W08_信道()
		Catch ex As Exception
			Return False
		End Try
		If Not Runcode Then Return False

		Try
			Runcode = 回存WWML_短信()
		Catch ex As Exception
			Return False
		End Try
		If Not Runcode Then Return False
		Return True
	End Function
End Module
'********************************************************************
Module RWW0
	Public Sub WW01回存写频日期()
		Dim txt As String, II As Integer
		txt = WriteDate_Get()
		' Each character of the date text goes to one byte from P1写频日期 on, as its character code.
		For II = 0 To Len(txt) - 1
			P = P1写频日期 + II
			WW01(P) = Asc(Mid(txt, II + 1, 1))
		Next
		别名回存WW(WW01, P1序列号, AF1.TT序列号.Text)	'不能写0x0FFF选项.发数据帧不正确.
		别名回存WW(WW01, 160, Modelname)
		UpdataNameD(WW01, P1CPS软件版本, Trim(ProgVerDF))
		' Bytes 104 and 105 are set to 255 before the program date text is placed from 106.
		WW01(104) = 255
		WW01(105) = 255
		txt = Trim(ProgDateDF)
		STRtoD(WW01, 106, txt, 22, 255)

		' The dashed placeholder means no firmware version was read back, so the default is
		' written and also kept in MCUversionR.
		If MCUversionR = "-.-.-.-" Then MCUversionR = MCUversionDF
		UpdataNameD(WW01, P1固件, Trim(MCUversionR))
		' Same fallback for the firmware date, which is placed from byte 208.
		If MCUDateR = "----/--/--" Then MCUDateR = MCUDateDF
		STRtoD(WW01, 208, Trim(MCUDateR), 10, 255)
		'MCUlanguageRW.Text 不处理

	End Sub
	'*************************************************************************************
	'加密密钥 E7 (M级)
	Public Function 回存WW02_E7() As Boolean
		Dim II As Integer
		Dim E7P_Value As Object
		Dim StrA, StrB As Object
		Dim KeyV As Object
		Dim ALen, iiNum, YN As Object
		WW02(141) = E7coden
		WWclear(WW02, E7max, E7J, E7n)

		Dim FIX, JJ, KK As Integer
		Try
			For KK = 0 To E7num - 1
				II = KK
				E7P_Value = E7P(KK)
				' Each key record is 68 bytes from 144: byte 0 its position, byte 1 the key's
				' digit count before padding, byte 2 its type, byte 3 the sort index, the name
				' from 4 and the key bytes from 36.
				P = 144 + KK * 68
				' E7P maps output position KK to a source entry, so records come out in E7P order.
				KeyV = E7密钥List(E7P_Value)

				别名回存WW(WW02, P + 4, E7Namebuf(E7P_Value))

				WW02(P) = KK + 1
				WW02(P + 1) = Len(KeyV)
				WW02(P + 2) = E7KTY(E7P_Value)
				If WorkSort Then
					WW02(P + 3) = KK + 1
				End If
				If (Len(KeyV)) Mod 2 > 0 Then
					KeyV = KeyV & "F"
				End If
				' For a 10-digit key: the length is even, so no extra F; FF makes 12; 12 Mod 8 = 4
				' adds four F, giving 16 digits, that is two 8-digit groups.
				KeyV = KeyV & "FF"
				FIX = Len(KeyV) Mod 8
				If FIX > 0 Then
					For JJ = 1 To FIX
						KeyV = KeyV & "F"
					Next JJ
				End If
				FIX = Len(KeyV) \ 8
				For JJ = 0 To FIX - 1
					StrA = Mid(KeyV, 1 + JJ * 8, 8)
					ALen = Len(StrA) \ 2
					' Within each 8-digit group the pairs are stored last byte first: for group
					' 12345678 with JJ = 0, bytes P+39, P+38, P+37 and P+36 get &H12, &H34, &H56
					' and &H78.
					YN = JJ * 4 + 3
					For iiNum = 0 To ALen - 1
						StrB = Mid(StrA, 1 + iiNum * 2, 2)
						WW02(P + 36 + YN) = Val("&H" & StrB)
						YN -= 1
					Next iiNum

				Next JJ
			Next KK
			Return True
		Catch ex As Exception
			运行记录(TVDebug, True, "WW02 E7 Line [" & II & "] Fail. " & ex.Message, 0)
			Return False
		End Try
	End Function
	'************************************************************   联系人表 (M级)
	Public Function 回存WW04() As Boolean

		WWclear(WW04, E4max, E4J, E4n)
		Dim N As Integer
		Dim E4P_Value As Object
		For N = 0 To E4num - 1
			Try
				E4P_Value = E4P(N)
				' Contact records are 40 bytes from 16: name at 0, ID from 32, type at 36, sort
				' index at 37 and position number at 38; N = 3 gives P = 136.
				P = 16 + N * 40
				别名回存WW(WW04, P + 0, E4Namebuf(E4P_Value))
				E4IDtoWW04(E4P_Value, P + 32)
				WW04(P + 36) = E4TY(E4P_Value)
				' The position number follows E4P order, not the source index.
				IntToD(WW04, P + 38, N + 1)
				If WorkSort Then WW04(P + 37) = N + 1
			Catch ex As Exception
				运行记录(TVDebug, True, "回存WW04 FAIL [" & N & "] " &
					  ex.Message, 0)
				Return False
			End Try
		Next
		Return True
	End Function
	'接收组 E5******************************************
	Public Function 回存WW04E5() As Boolean
		WWclear(WW04, E5max, E5J, E5n)
		Dim E5P_Value As Object
		Dim LM, II As Object
		Dim ID1 As Integer
		For ID1 = 0 To E5num - 1
			Try
				E5P_Value = E5P(ID1)
				' Group records are 72 bytes: name at 0, two-byte members from 32 (16 fit before
				' 64), member count at 64, position at 65 and sort index at 71; ID1 = 1 gives P =
				' 8088.
				P = 8016 + ID1 * 72
				别名回存WW(WW04, P + 0, E5Namebuf(E5P_Value))
				LM = E5Mn(E5P_Value)
				WW04(P + 64) = LM
				For II = 0 To LM - 1
					IntToD(WW04, P + 32 + II * 2, E5M(E5P_Value, II))
				Next
				WW04(P + 65) = ID1 + 1
				If WorkSort Then WW04(P + 71) = ID1 + 1
			Catch ex As Exception
				运行记录(TVDebug, True, "回存WW05 FAIL [" & ID1 & "] " &
					  ex.Message, 0)
				Return False
			End Try
		Next
		Return True
	End Function
	'************************************************************   数字告警表 (M级)
	Public Function 回存WW05() As Boolean

		WWclear(WW05, EMmax, EMJ, EMn)
		Dim N, M As Integer
		Dim EMP_Value As Object
		For N = 0 To EMnum - 1
			Try
				EMP_Value = EMP(N)
				P = 16 + N * 48
				' 告警名称
				别名回存WW(WW05, P + 0, EMNamebuf(EMP_Value))
				' Bytes 32 to 47 are copied from DataEM first, so the position written at 45, and
				' the sort index at 47 when WorkSort is set, replace the copied values.
				For M = 32 To 47
					WW05(P + M) = DataEM(EMP_Value, M)
				Next
				WW05(P + 45) = N + 1
				If WorkSort Then WW05(P + 47) = N + 1
			Catch ex As Exception
				运行记录(TVDebug, True, "回存WW05 FAIL [" & N & "]" & ex.Message, 0)
				Return False
			End Try
		Next
		Return True
	End Function
	'************************************************************   扫描设置表 (M级)
	Public Function 回存WW06_扫描() As Boolean
		WWclear(WW06, E1max, E1J, E1n)
		Dim N, M As Integer, E1P_Value As Object, MC As Object, MM As Object
		For N = 0 To E1num - 1
			Try
				E1P_Value = E1P(N)
				' Scan records are 90 bytes from 16; fields 32 to 44 come from Scan and 45 to 53
				' are filled with 255, then 53 takes the sort index when WorkSort is set.
				P = 16 + N * 90
				For M = 32 To 44
					WW06(P + M) = Scan(E1P_Value, M)
				Next
				For M = 45 To 53
					WW06(P + M) = 255
				Next

				别名回存WW(WW06, P + 0, E1Namebuf(E1P_Value))
				If WorkSort Then WW06(P + 53) = N + 1
				IntToD(WW06, P + 54, N + 1)
				MC = E1Mn(E1P_Value)
				IntToD(WW06, P + 56, MC)
				' Member slot 0 at 58 is always written as 0; members 1 to MC - 1 come from E1M at
				' 58 + MM * 2, and the count at 56 includes that slot.
				IntToD(WW06, P + 58, 0)
				For MM = 1 To MC - 1
					IntToD(WW06, P + 58 + MM * 2, E1M(E1P_Value, MM))
				Next
			Catch ex As Exception
				运行记录(TVDebug, True, "回存WW06 FAIL [" & N & "]" & ex.Message, 0)
				Return False
			End Try
		Next
		Return True
	End Function
	'************************************************************   区域名称表 (M级)
	Public Function 回存WW07_区域() As Boolean

		WWclear(WW07, E0max, E0J, E0n)
		Dim N As Integer, M As Object
		Dim E0P_Value As Object
		For N = 0 To E0num - 1
			Try
				E0P_Value = E0P(N)
				' Zone records are 68 bytes from 16: name at 0, sort index at 30, position at 32,
				' member count at 34 and members as two-byte values from 36.
				P = 16 + N * 68
				别名回存WW(WW07, P + 0, E0Namebuf(E0P_Value))
				IntToD(WW07, P + 32, N + 1)
				If WorkSort Then WW07(P + 30) = N + 1
				Dim MC As Object = E0Mn(E0P_Value)
				IntToD(WW07, P + 34, MC)
				For M = 0 To MC - 1
					IntToD(WW07, P + 36 + M * 2, E0M(E0P_Value, M))
				Next
			Catch ex As Exception
				运行记录(TVDebug, True, "回存WW07 FAIL [" & N & "]" & ex.Message, 0)
				Return False
			End Try
		Next
		Return True
	End Function
	'***************************************************************************************************
	'***************************************************************************************************
	'  短信 M级 模版  单头+模版
	Public Function 回存WWML_短信() As Boolean
		WWclear(WWML, EMLmax, EMLJ, EMLn)
		' A count other than one is only logged; the loop still writes EMLnum records, and none
		' when it is zero.
		If EMLnum <> 1 Then
			运行记录用时(TVDebug, True, " EMLnum=" & EMLnum, 0)
		End If
		Dim N As Integer, EMLP_Value As Object
		Dim EMLNameBufN As Object
		For N = 0 To EMLnum - 1
			Try
				EMLP_Value = EMLP(N)
				' Template records are 516 bytes: number at P, the text's Len at P+2 and the text
				' from P+4.
				P = 16 + N * 516
				EMLNameBufN = EMLNamebuf(EMLP_Value)
				IntToD(WWML, P, N + 1)              ' 模版号
				IntToD(WWML, P + 2, Len(EMLNameBufN))   '模版字节长度
				If EMLNameBufN <> "" Then
					' A failure writing the text is only logged, so the record keeps its number
					' and length over the 255 fill and the loop goes on.
					Try
						别名回存WWML(WWML, P + 4, EMLNameBufN)
					Catch
						运行记录用时(TVDebug, True, "NG >EMLNamebuf=" & EMLNameBufN, 0)
					End Try
				End If
			Catch ex As Exception
				运行记录(TVDebug, True, "回存WWML FAIL [" & N & "]" & ex.Message, 0)
				Return False
			End Try
		Next
		Return True
	End Function

	'****************************************************************************
	'信道表 CH(N,yy)
	Public Function 回存W08_信道() As Boolean
		Dim CHi_N As Integer
		Dim CHtotal As Integer
		Dim N As Integer
		CHtotal = CHDn + CHAn
		WWclear(WW08, CHmax, CHJ, CHwn)
		' CH rows are 1-based; columns 66, 67, 70 and 71 of every row are reset to 255, so
		' channels listed in neither CHDI nor CHAI keep 255 there.
		For N = 1 To CHmax
			CH(N, 70) = 255
			CH(N, 71) = 255
			CH(N, 66) = 255
			CH(N, 67) = 255
		Next
		Dim LL As Integer
		' Channels in CHDI, then those in CHAI, get column 70 set to their own channel number and
		' column 66 to their 1-based position within their own list, so each list counts from 1.
		For LL = 0 To CHDn - 1
			Try
				CHi_N = CHDI(LL)
				IntToDD(CH, CHi_N, 70, CHi_N)
				IntToDD(CH, CHi_N, 66, LL + 1)
			Catch ex As Exception
				运行记录(TVDebug, True, "回存W08_信道 整理序号 [" & LL & "]" & ex.Message, 0)
				Return False
			End Try

		Next LL
		For LL = 0 To CHAn - 1
			Try
				CHi_N = CHAI(LL)
				IntToDD(CH, CHi_N, 70, CHi_N)
				IntToDD(CH, CHi_N, 66, LL + 1)
			Catch ex As Exception
				运行记录(TVDebug, True, "回存W08_信道 整理序号 [" & LL & "]" & ex.Message, 0)
				Return False
			End Try
		Next LL
		Dim MM As Integer
		' All 256 rows go into 72-byte records from 16, row N + 1 into record N; the name is
		' written at each record's start after the copy, so it takes precedence over the CH
		' columns there.
		For N = 0 To 255
			P = 16 + N * 72
			For MM = 0 To 71
				WW08(P + MM) = CH(N + 1, MM)
				别名回存WW(WW08, P + 0, CHname(N + 1))
			Next
		Next
		Return True
	End Function
End Module
'*********************************************************************************
