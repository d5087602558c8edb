Imports System.Runtime.CompilerServices
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

'*******************************************************
Module SC
	''' <summary>
	''' Bounds are upper indexes, so CI holds 100 bytes and SS, EE hold 4096 each.
	''' </summary>
	Public CI(99) As Byte            '编码 CI
	Public SS(4095) As Byte            '锁定状态
	Public EE(4095) As Byte            'EEPROM 核心版
	Public DM(7) As Byte            ' DM 指令 0~7
	Public RF(3) As Byte            ' RF 指令 0B0C~0B0F
	Public PL(135) As Byte         'PL 数字音量 12 段
	Public AF1(1023) As Byte
	Public Dealer(639) As Byte
	Public EM(9999) As Byte         '指令 EM 区存储器
	''' <summary>
	''' Sized as 999 records of 29 bytes, which gives 28971 bytes, indexes 0 to 28970.
	''' </summary>
	Public EM_SM((999 * 29) - 1) As Byte        '指令 EM 有效指令单头 短信单头
	Public MC1((99 * 528) - 1) As Byte
	Public Txt_Buff((7 * 40) - 1) As Byte
	Public E1((99 * 40) - 1) As Byte
	Public E4((99 * 40) - 1) As Byte
	Public E5((99 * 40) - 1) As Byte

	Public ALLNAME((999 * 32) - 1) As Byte

	Public AL0((99 * 32) - 1) As Byte
	Public AL1((99 * 32) - 1) As Byte
	Public AL2((99 * 32) - 1) As Byte

	Public LEAD((999 * 10) - 1) As Byte       '取消
	Public DongTai As Byte            '切换顺序 True 动态显示 、False 顺序切换
	Public CMD_RLT As Byte            '读取 EM 指令的返回
	Public NWWI As Integer
	Public NWWK As Integer
	Public LINKEM5(99) As Integer
	''' <summary>
	''' 2 ^ 14 is a Double; the bound converts to 16383, so WW00 holds 16384 bytes.
	''' </summary>
	Public WW00((2 ^ 14) - 1) As Byte             'WW00 16K字节
	Public WW01((2 ^ 11) - 1) As Byte             'WW01
	Public WW02((2 ^ 13) - 1) As Byte             'WW02
	Public WW04((2 ^ 15) - 1) As Byte             'WW04
	Public WW05((2 ^ 11) - 1) As Byte             'WW05 2K字节
	Public WW06((2 ^ 12) - 1) As Byte             'WW06 4K字节
	Public WW07((2 ^ 11) - 1) As Byte             'WW07 2K字节
	Public WW08(16 + 256 * 72 - 1) As Byte        'WW08 256 信道 x 72
	Public WWML(16 + 32 * 516 - 1) As Byte        'WWML 32 短信 x 516
	Public WW03(50) As Byte                       'WW03 DMR基本设置
	Public WW0A(52) As Byte                       'WW0A 提示音
	Public WWKL(42) As Byte                       'WWKL 一键通 6 x 4
	'读频缓存, 大小见 D_ReadToLoad.RRclear
	Public RR01(), RR02(), RR03(), RR04(), RR05(), RR06(), RR07(), RR0A(), RRFF(), RR32(), RRKL(), RRML() As Byte
	Public RR08(16 + 256 * 72 - 1) As Byte
	Public Const SC断开 As Byte = &H26            '连接断开
	'按键功能码表, 第 KeyNoneIndex 项为 无
	Public BSK1S() As Byte = {1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 0}
	Public BSK1L() As Byte = BSK1S.Clone()
	Public BSK2S() As Byte = BSK1S.Clone()
	Public BSK2L() As Byte = BSK1S.Clone()
	Public BTKS() As Byte = BSK1S.Clone()
	Public BTKL() As Byte = BSK1S.Clone()
End Module
