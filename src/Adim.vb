''' <summary>
''' Keeps the program's shared state as Public module fields and constants, so any form or routine
''' can read or write them without qualification, and every change is visible everywhere. The
''' integer constants fall into groups: positions within a row, sizes, and upper limits. Their
''' values match the bounds of the byte buffers declared further down, such as CH for channels,
''' DataEM, Area, Scan, DataML, DataE4, DataE5 and DataE7. Next to each buffer sit parallel arrays
''' of names, positions and copy slots with the same row count. The two functions only return the
''' Runcode flag.
''' </summary>
Module Adim
    Public DATname As String
    Public WorkComma, BL单呼停用紧急报警系统 As Boolean
    Public ReadMachName, Wsn, SN抬头, SN流水号 As String
    Public RFFp, SNddd, SNmax, RWXX, RWYY, KJnone, Errn, Modeln, ModelTtype As Integer
    Public MCUupdata As String
    Public CPSname, ProgVer, ProgVerDF, Prog版本 As String 'CPS测试版本号
    Public ProgDate, ProgDateDF, ProgDateY, ProgDateM, ProgDateD As String 'CPS软件发版日期
    Public ProgMM, Progdd As Byte
    Public AboutName, Progname, Modelname, ProgTitle, ModelnameSetting, ModelnameR, MCUname As String
    Public MCUversion, MCUversionR, MCUversionDF As String   '固件软件版本号
    Public MCUDate, MCUDateR, MCUDateDF As String   '固件软件发版日期
    Public BLSNwrite As Boolean
    Public BandIndex As Integer
    ''' <summary>
    ''' BandIndexDF is 1, which selects the second entry of the band arrays: "\NewLoad.dat", 400 to
    ''' 470 and default 400.125. That is the same range UHFstart/UHFend hold and
    ''' CHFreqStart/CHFreqStop start with.
    ''' </summary>
    Public Const BandIndexDF As Integer = 1
    Public TreeViewText As String
    Public PathNewLoad As String
    Public Runng As String
    Public Superkey As Object
    Public MCUdata As String
    Public ISPcancel As Boolean
    Public XAF, YAFTC As Integer
    Public MimaCheck As Boolean
    Public Keyincode As String
    Public Passwordok As Integer
    Public Password As String
    Public ID本机, Pri1V, Pri2V, LBcallTY As Integer

    ''' <summary>
    ''' The VHF pair 136–174 equals BandStart(0)/BandStop(0), and the UHF pair 400–470 equals
    ''' BandStart(1)/BandStop(1).
    ''' </summary>
    Public Const UHFstart As Integer = 400 '400-470 136-174的开机提示
    Public Const UHFend As Integer = 470
    Public Const VHFstart As Integer = 136
    Public Const VHFend As Integer = 174
    Public F起始频率, F终止频率 As Double
    Public MVersion As Integer

    Public RWmodelcheck As Boolean
    Public ModelTXT As Integer '创建正式固件的那个序号  '与配置软件序号1:1对应
    Public LangNone As String
    Public Const LangNoneCN As String = "无"
    Public Const LangNoneEN As String = "None"
    Public Lang当前信道, LastProgDate, Readstep As String '语言监视
    Public W数据包, Unn, TTnow, Tnow9 As Integer
    Public LogonRead, Working, Forminit, Runcode As Boolean
    Public FormMsgBoxbutton1 As Integer
    Public TCpp As Integer
    Public NS As String
    Public P As Integer
    ''' <summary>
    ''' 16776415 is 800 below E4IDall, which is 16777215, the largest unsigned value that fits in 24
    ''' bits. E4IDmax repeats this same limit.
    ''' </summary>
    Public Const IDmax As Integer = 16776415 'E2 呼叫ID
    Public DName() As Byte
    'P1和1页全部    
    Public Const P1CPS软件版本 As Integer = 96
    Public Const P1固件 As Integer = 192 'S版本号
    Public Const P1序列号 As Integer = 224 'SN
    Public Const P1硬件 As Integer = 256 'R版本号
    Public Const P1写频日期 As Integer = 64 'D版本号
    Public Const P内置麦克风增益 As Integer = 17
    Public Const PMIC自动增益 As Integer = 18
    Public Const P模拟麦克风增益 As Integer = 19
    '[D1],D2写频密码选项
    Public Const P2PwdEn As Integer = 24
    Public Const P2RWPwd As Integer = 44
    Public Const J2PWDEN As Integer = 24
    Public Const D2RWPWD As Integer = 44
    Public Const D2最大音量 As Integer = 76 '[D2] 基本设置
    Public Const D2最小音量 As Integer = 77
    Public Const D2SqlLevel As Integer = 84
    Public Const D2ScanMode As Integer = 85
    Public Const D2Vox As Integer = 86
    Public Const D2发送结束提示音 As Integer = 87
    Public Const D2MachineMode As Integer = 92
    Public Const D2高灵敏度 As Integer = 93
    ''' <summary>
    ''' D2省电模式 and D2延时时间 share position 94, so reading or writing through either name touches the
    ''' same byte.
    ''' </summary>
    Public Const D2省电模式 As Integer = 94
    Public Const D2延时时间 As Integer = 94
    Public Const D2语音播报 As Integer = 95
    'tone
    Public Const P2ToneCfg As Integer = 100 '[D2]Tone信令
    Public Const P2ToneCfg1 As Integer = 101
    Public Const P2长按时间 As Integer = 104
    Public Const JP2TKS As Integer = 106
    Public Const JP2TKL As Integer = 107
    Public Const JP2SK1S As Integer = 108
    Public Const JP2SK1L As Integer = 109
    Public Const JP2SK2S As Integer = 110
    Public Const JP2SK2L As Integer = 111
    '密码 加密设置
    Public Const P2EncryptCfg As Integer = 140 '[D2]密码
    Public Const P2加密列表 As Integer = 144
    '[D3]DTMF设置
    Public Const P3本机ID数字 As Integer = 16
    Public Const P3头帧 As Integer = 35
    Public Const P3前导 As Integer = 36
    Public Const P3组呼保持时间 As Integer = 37
    Public Const P3个呼保持时间 As Integer = 38
    Public Const P3混合呼保持时间 As Integer = 39
    Public Const P3DecodeCfg As Integer = 40
    Public Const P3远程监听持续时间 As Integer = 41
    ''' <summary>
    ''' P3DecodeCfg2 and P3遥毙解码 share position 42.
    ''' </summary>
    Public Const P3DecodeCfg2 As Integer = 42
    Public Const P3遥毙解码 As Integer = 42
    Public Const P3优先信道保持时间 As Integer = 43
    Public Const P3遥毙解码源ID As Integer = 44
    '[DA]语言选择/提示开关
    Public Const PARecordEnable As Integer = 16 'DA
    Public Const PA倒放 As Integer = 18 '[DA]
    Public Const PA倒放预警报警时间 As Integer = 19
    Public Const PA倒放延时 As Integer = 20
    Public Const PA倒放启动角度 As Integer = 21
    Public Const PA固定提示音音量等级 As Integer = 22
    Public Const PA遥毙 As Integer = 23
    Public Const PA激活 As Integer = 24
    Public Const PA错误操作警告 As Integer = 25
    Public Const PA遇忙禁发 As Integer = 26
    Public Const PA通话超时 As Integer = 27
    Public Const PA通话超时预提醒 As Integer = 28
    Public Const PA呼出 As Integer = 29
    Public Const PA单呼 As Integer = 30
    Public Const PA组呼 As Integer = 31
    Public Const PA全呼 As Integer = 32
    Public Const PA低电提醒 As Integer = 33
    Public Const PA空信道 As Integer = 34
    Public Const PA扫描列表为空 As Integer = 35
    Public Const PA联系人列表为空 As Integer = 36
    Public Const PA报警停留 As Integer = 37
    Public Const PA开机 As Integer = 38
    Public Const PA报警提示音 As Integer = 39
    Public Const PA呼叫提示 As Integer = 40
    Public Const PA优先信道提示音 As Integer = 41
    Public Const PA发送失败提示音 As Integer = 42
    Public Const PA未设置快捷键功能 As Integer = 43
    Public Const PA功能进入 As Integer = 44
    Public Const PA功能退出 As Integer = 45
    Public Const PA低功率 As Integer = 46
    Public Const PA高功率 As Integer = 47
    Public Const PA扫描开 As Integer = 48
    Public Const PA扫描 As Integer = 49
    'D5独立工作
    Public Const D5独立工作设置 As Integer = 784
    Public Const D5独立工作响应时间 As Integer = 785
    Public Const D5独立工作预警时间 As Integer = 786 'D5
    '[C1][C2][C3]
    Public Const CH上限 As Integer = 27 '[C1]CH数据：
    ''' <summary>
    ''' CHmax 256 matches the channel bound of CopyCH, CHP and CHTY, and CHmax1 300 matches CH and
    ''' CHname. CHwn 72 is the last column index, so a channel row holds 73 bytes (0..72).
    ''' </summary>
    Public Const CHmax As Integer = 256
    Public Const CHmax1 As Integer = 300
    Public Const CHwn As Integer = 72
    Public Const CHJ As Integer = 16
    Public F6DGV1edit As String
    Public F6DGV2edit As String
    Public CH模式, Copy信道总数, CHDJ, CHAJ, CHDn, F4num, CHAn, F5num, CHMAn, CHMDn, CHnn As Integer
    ''' <summary>
    ''' The D8 positions repeat the CH positions. 0, 32, 33, 35, 36, 40, 44 to 47 and 70 equal CH别名,
    ''' CH类型, CHTXRXCfg, CHDMixCfg, CHrxfreq, CHtxfreq, the four timeout fields and CH信道序号.
    ''' </summary>
    Public Const D8Alias As Integer = 0
    Public Const D8CHtype As Integer = 32
    Public Const D8TXRXCfg As Integer = 33
    Public Const D8message As Integer = 34
    Public Const D8MixCfg As Integer = 35
    Public Const D8RXFreq As Integer = 36
    Public Const D8TXFreq As Integer = 40
    Public Const D8超时禁发 As Integer = 44
    Public Const D8预警时间 As Integer = 45
    Public Const D8再按时间 As Integer = 46
    Public Const D8恢复时间 As Integer = 47
    Public Const D8列表序号 As Integer = 70
    Public CHJJ As Integer 'F0
    ''' <summary>
    ''' These titles end with a space, as do E0Title, E1Title, E4Title, E5Title and E7title; EMtitle
    ''' and EMLTitle do not.
    ''' </summary>
    Public Const CHDTitle As String = "DChannel "
    Public Const CHATitle As String = "AChannel "
    Public Const CHDPTitle As String = "DigProChan "
    Public Const CHAPTitle As String = "AnaProChan "
    ''' <summary>
    ''' The 16 bytes starting at 0 end well before CH类型 at 32.
    ''' </summary>
    Public Const CH别名 As Integer = 0 '15+\0  16
    Public Const CH别名长度 As Integer = 16 '15+\0  16
    Public Const CH类型 As Integer = 32 '     1
    Public Const CHTXRXCfg As Integer = 33 ' 模拟/数字发33  接收34
    Public Const CHDMixCfg As Integer = 35
    ''' <summary>
    ''' Receive at 36 and transmit at 40 leave four bytes for each frequency, ending just before
    ''' CH超时禁发 at 44.
    ''' </summary>
    Public Const CHrxfreq As Integer = 36 '4   36     FF FF FF FF
    Public Const CHtxfreq As Integer = 40 '4   40     FF FF FF FF
    Public Const CH超时禁发 As Integer = 44 '1
    Public Const CHTOT预告警 As Integer = 45 '     1     b
    Public Const CHTOT再按键 As Integer = 46 '1     46     0~255
    Public Const CHTOT复位 As Integer = 47 '1     47     0~255
    ''' <summary>
    ''' CH信道序号, CHJ信道序号 and CHJ信道列号 are all 70, so they name one byte.
    ''' </summary>
    Public Const CHJ信道No As Integer = 66 '16
    Public Const CH信道序号 As Integer = 70 '     1
    Public Const CHJ信道序号 As Integer = 70 ' 1
    Public Const CHJ信道列号 As Integer = 70 ' 1
    '###### D
    Public Const CHD联系人 As Integer = 48 '2 .48    1
    Public Const CHD接收组 As Integer = 50 '2 .50    1
    Public Const CHDManageCfg As Integer = 52
    Public Const CHD发射允许条件 As Integer = 53
    ''' <summary>
    ''' CHD发射允许条件 and CHD通话标准 are both 53.
    ''' </summary>
    Public Const CHD通话标准 As Integer = 53
    Public Const CHDTimingLeader As Integer = 54 '1
    Public Const CHD警急报警系统 As Integer = 56 '1
    Public Const CHDEMGCfg As Integer = 57 '1
    Public Const CHD扫描列表序号 As Integer = 58 '1
    Public Const CHDMiscellaneousCfg As Integer = 59 '1
    Public Const CHD加密 As Integer = 60
    Public Const CHD加密密钥 As Integer = 61
    Public Const CHD直通双时隙 As Integer = 62
    ''' <summary>
    ''' DLTpower to DSCAN run 4–9 and JARXfreq to JAscan run 2–8. These are consecutive small
    ''' numbers, well below the 48–62 row positions above.
    ''' </summary>
    Public Const DLTpower As Integer = 4 'CHDDD
    Public Const DCC As Integer = 5
    Public Const D时隙 As Integer = 6
    Public Const D发射联系人 As Integer = 7
    Public Const D接收组 As Integer = 8
    Public Const DSCAN As Integer = 9
    '#### A
    Public Const CHAEMGSysIndex As Integer = 52 '     1
    Public Const CHA扫描列表序号 As Integer = 54 '1
    Public Const CHAMiscellaneous1Cfg As Integer = 55 '1
    Public Const CHAMiscellaneous2Cfg As Integer = 56 '1
    Public Const CHA亚音解码 As Integer = 58 '2
    Public Const CHA亚音编码 As Integer = 60 '2
    Public Const CHA接收静噪模式 As Integer = 62 '1
    Public Const JARXfreq As Integer = 2
    Public Const JATXfreq As Integer = 3
    Public Const JA功率 As Integer = 4
    Public Const JArxonly As Integer = 5
    Public Const JRXtone As Integer = 6
    Public Const JTXtone As Integer = 7
    Public Const JAscan As Integer = 8
    ''' <summary>
    ''' EMmax 16 and EMn 48 match DataEM(16, 48) and CopyDataEM, which give 17 rows of 49 bytes. All
    ''' EMJ positions (0–47) fall inside one row.
    ''' </summary>
    Public Const EMmax As Integer = 16
    Public Const EMn As Integer = 48
    Public Const EMJ As Integer = 16
    Public Const EMJ别名 As Integer = 0
    Public Const EMJ跳转信道 As Integer = 32
    Public Const EMJCFG As Integer = 34
    Public Const EMJ不礼貌 As Integer = 35
    Public Const EMJ礼貌 As Integer = 36
    Public Const EMJcycle As Integer = 37
    Public Const EMJ热麦克持续时间 As Integer = 38
    Public Const EMJ接收持续时间 As Integer = 39
    Public Const EMJ列号 As Integer = 45
    Public Const EMJ排序号 As Integer = 47 'ID
    Public EMnum As Integer
    Public Const EMtitle As String = "DigiSys"
    ''' <summary>
    ''' E0max 16 and E0n 68 match Area(16, 68) and CopyArea. With E0J成员清单 at 36, sixteen two-byte
    ''' entries would end exactly at 36 + 16 × 2 = 68.
    ''' </summary>
    Public Const E0max As Integer = 16
    Public Const E0n As Integer = 68
    Public Const E0J As Integer = 16
    Public Const E0J别名 As Integer = 0
    Public Const E0J排序号 As Integer = 30 'Number
    Public Const E0J列号 As Integer = 32
    Public Const E0J成员数 As Integer = 34
    Public Const E0J成员清单 As Integer = 36
    Public Const E0mbmax As Integer = 16 '成员数最大值
    Public E0num As Integer
    Public CopyE0num As Integer
    Public E0DGVUnn As Integer 'DGV号
    Public E0DGVedit As Integer 'DGV号
    Public Const E0Title As String = "Zone "
    ''' <summary>
    ''' E1max 32 and E1n 90 match Scan(32, 90), and 58 + 16 × 2 = 90. The D6 positions 54, 56 and 58
    ''' equal E1J列号, E1J成员数 and E1J成员清单.
    ''' </summary>
    Public Const E1max As Integer = 32
    Public Const E1n As Integer = 90
    Public Const E1mbmax As Integer = 16 '成员数最大值
    Public Const E1成员数 As Integer = 16
    Public Const E1J As Integer = 16
    Public Const E1J别名 As Integer = 0
    Public Const E1J排序号 As Integer = 53
    Public Const E1J列号 As Integer = 54
    Public Const E1J成员数 As Integer = 56
    Public Const E1J成员清单 As Integer = 58
    Public E1DGVUnn As Integer 'DGV号
    Public E1DGVedit As Integer 'DGV号
    Public Const E1Title As String = "Scan "
    Public Const D6Alias As Integer = 0
    Public Const D6Pri As Integer = 32
    Public Const D6RevertChannel As Integer = 33
    Public Const D6DesigndTXChannel As Integer = 34
    Public Const D6PriChannel1 As Integer = 36
    Public Const D6PriChannel2 As Integer = 38
    Public Const D6PriSweepTime As Integer = 40
    Public Const D6HangTime As Integer = 42
    Public Const D6ScanCfg As Integer = 44
    Public Const D6列号 As Integer = 54
    Public Const D6成员数 As Integer = 56
    Public Const D6成员清单 As Integer = 58
    Public KP指定信道n As Integer
    ''' <summary>
    ''' EMLmax 32 matches DataML(32, 517). Its column bound 517 is one beyond EMLn 516. The info
    ''' length sits at 2 and the info itself starts at 4.
    ''' </summary>
    Public Const EMLmax As Integer = 32
    Public Const EMLn As Integer = 516
    Public Const EMLJ As Integer = 16
    Public Const EMLJID As Integer = 0
    Public Const EMLJ信息长度 As Integer = 2
    Public Const EMLJ信息 As Integer = 4
    Public EMLnum As Integer
    Public EMLDGVedit As Integer
    Public Const EMLTitle As String = "HELLO"
    Public OKDGV, OKcol, OKDGVedit As Integer
    ''' <summary>
    ''' E4max 200 matches DataE4(200, 41). Each row has indices 0..41, one beyond E4n 40. E4JID at
    ''' 32 leaves four bytes before E4JTY at 36.
    ''' </summary>
    Public Const E4max As Integer = 200
    Public Const E4n As Integer = 40
    Public Const E4J As Integer = 16
    Public Const E4J别名 As Integer = 0
    Public Const E4JID As Integer = 32
    Public Const E4JTY As Integer = 36
    Public Const E4J排序号 As Integer = 37
    Public Const E4J联系人列表 As Integer = 38
    Public Const E4IDmax As Integer = 16776415 'E4 呼叫ID单个ID
    Public Const E4IDall As Integer = 16777215 'E4 呼叫ID    
    Public Const E4Title As String = "Group "
    Public E4Row, E4Col, E4DGVedit As Integer
    ''' <summary>
    ''' E5max 32 matches DataE5, E5D and CopyDataE5(32, 73). The list and member-list names both sit
    ''' at 32, and the two count names both sit at 64, so a 16-entry two-byte list fits exactly
    ''' between them (32 + 16 × 2 = 64).
    ''' </summary>
    Public Const E5max As Integer = 32
    Public Const E5n As Integer = 72
    Public Const E5mbmax As Integer = 16 '成员数最大值
    Public Const E5J As Integer = 8016
    Public Const E5J别名 As Integer = 0
    Public Const E5J联系清单 As Integer = 32
    Public Const E5J成员清单 As Integer = 32
    Public Const E5J成员数 As Integer = 64
    Public Const E5J联系数 As Integer = 64
    Public Const E5J组呼列号 As Integer = 65
    Public Const E5J排序号 As Integer = 71
    Public Const E5Title As String = "GroupList "
    Public E5Col, E5DGVedit As Integer
    ''' <summary>
    ''' E7EncryptCfg and E7addr/E7J equal P2EncryptCfg 140 and P2加密列表 144. E7max equals 加密列表max at
    ''' 30, and E7J密码值 equals D2密码值 at 36. E7IDmax 255 is the largest one-byte value.
    ''' </summary>
    Public Const E7max As Integer = 30
    Public Const E7n As Integer = 68
    Public Const E7EncryptCfg As Integer = 140 '[D2]密码
    Public Const E7addr As Integer = 144
    Public Const E7J As Integer = 144
    Public Const E7Jkeytype As Integer = 2
    Public Const E7J排序号 As Integer = 3
    Public Const E7J密码值 As Integer = 36
    Public Const E7J列号 As Integer = 0
    Public Const E7J别名 As Integer = 4
    Public I加密() As Integer
    Public I加密n As Integer
    Public Const D2密码值 As Integer = 36
    Public Const 加密列表max As Integer = 30
    Public Const E7title As String = "Key "
    Public E7num, E7密钥ListN As Integer
    Public Const E7IDmax As Integer = 255
    Public E7Row, E7Col, E7DGVedit As Integer
    Public ModelType As Integer = 11
    Public WorkOneKeyPD As Boolean = False  '一摸一样
    Public WorkAilasHover As Boolean = True
    Public WorkENG As Boolean = False
    Public Langss As String = ""
    Public WorkClone As Boolean = False  '克隆
    Public SNSN As String = "--------"  '一样序列号
    Public SNonly As String = "--------" '唯一序列号
    Public WorkFactory As Boolean = False  '出厂
    ''' <summary>
    ''' RFF holds 20001 × 4 strings, allocated when the module is first initialized.
    ''' </summary>
    Public RFF(20000, 3) As String 'FF列表
    Public SNSSS As String = ""
    Public RR01SN(274) As Byte  'SN
    ''' <summary>
    ''' These five-entry arrays line up by band index. For example, index 4 gives "\NewLoad520.dat",
    ''' 450 to 520 and default 450.125. Each default lies inside its own start–stop range.
    ''' </summary>
    Public NewLoadList As String() = {"\NewLoad174.dat", "\NewLoad.dat", "\NewLoad520.dat", "", "\NewLoad520.dat"}
    Public BandStart As Integer() = {136, 400, 136, 400, 450}
    Public BandStop As Integer() = {174, 470, 470, 480, 520}
    Public DFFreq As Double() = {137.125, 400.125, 450.125, 400.125, 450.125}
    Public DFFreqByte() As Byte = {0, 0, 0, 0}
    ''' <summary>
    ''' WorkAliasLength starts equal to CH别名长度 (16), while RadioAliasLength is 13.
    ''' </summary>
    Public WorkAliasLength As Integer = 16
    Public RadioAliasLength As Integer = 13
    Public WorkENC As Boolean = True
    Public WorkKeyEM As Boolean = True
    Public WorkKeyEMcheck As Boolean = False
    Public KeyNoneIndex As Integer = 21
    Public WorkSort As Boolean = True
    Public ModelList(200) As String
    Public R连结断开 As Boolean = True
    Public W连结断开 As Boolean = True
    Public ComAutoCheck As Boolean = False
    ''' <summary>
    ''' With no As clause, these module fields are typed Object and hold the strings as Object
    ''' values.
    ''' </summary>
    Public MCUname1 = "LK86B"
    Public MCUname2 = "LK85B"
    Public FreqBand As Integer = 1
    Public CHFreqStart As Integer = 400 '大范围最小值
    Public CHFreqStop As Integer = 470 '大范围最大值
    Public KU(1024) As Integer 'FF列
    Public TCJJ() As Integer = {11, 28, 13, 17, 45, 23, 24, 12, 32, 24, 22, 16, 18, 466, 190}
    Public TCSS(100) As String  'FF值
    Public CA(256) As Integer
    Public CA2(256, 2) As Byte
    ''' <summary>
    ''' The write total is 11 bytes more than the read total.
    ''' </summary>
    Public R总字节 As Integer = 36807 '读总字节
    Public W总字节 As Integer = 36818 '写总字节
    Public DPwrite As Boolean = False
    Public LogonLoad As Boolean = True
    Public Twait As Integer = 100 '设置等待时间
    Public Tout As Integer = 2000 '超时
    Public TRms As Integer = 5 '重发次数
    Public FormMsgBoxbuttoncode As Integer = 0
    Public TCTabPages语言index(30) As Integer
    Public DGV1RI, DGV2RI As Integer
    ''' <summary>
    ''' These five-slot arrays match the first dimension of CopyCH, CopyCHname, CHZP and CHCP.
    ''' </summary>
    Public CH信道数(4), Copy信道数(4) As Integer
    ''' <summary>
    ''' CopyCH holds 5 × 257 × 73 = 93,805 bytes, and every row has the same 73-byte layout as CH.
    ''' </summary>
    Public CopyCH(4, 256, 72) As Byte
    Public CopyCHname(4, 256) As String
    Public CH(300, 72) As Byte
    Public CHname(300) As String
    Public CHK(20) As Integer
    ''' <summary>
    ''' All four arrays are Integer. CHI, CHDI and CHAI have 301 slots like CH; CHMAI has 257.
    ''' </summary>
    Public CHI(300), CHDI(300), CHAI(300), CHMAI(256) As Integer
    Public CHZP(4, 256), CHCP(4, 256) As Integer
    Public CHTY(256) As Integer
    Public CHP(256), CHz(256) As Integer
    Public F4P(256), F5P(256) As Integer
    Public CHNamebuf(256) As String
    Public DataEM(16, 48), CopyDataEM(16, 48) As Byte
    Public EMP(16), EMz(16) As Integer
    Public EMNamebuf(16) As String
    Public EMDGV As Integer 'EM 告警页 DGV 的行号
    Public 报警跳转信道List(256) As Integer
    Public E0Namebuf(16) As String
    ''' <summary>
    ''' E0M gives 17 zones by 17 member slots, matching E0max and E0mbmax. E0UU and E0UP have 257
    ''' slots, one per channel up to CHmax.
    ''' </summary>
    Public E0M(16, 16) As Integer
    Public E0Mn(16) As Integer
    Public E0Mp(16) As Integer
    Public E0MM(16) As Integer
    Public E0UU(256) As Integer
    Public E0UP(256) As Integer
    Public E0DGV As Integer 'E0DataGridview1的行列序号
    Public E0DGU As Integer
    Public E0DGM As Integer
    Public E0DU(256) As Integer
    Public E0DM(256) As Integer
    Public E0P(16), E0z(16) As Integer
    Public Area(16, 68), CopyArea(16, 68) As Byte
    Public E1num As Integer = 0
    Public E1Namebuf(32) As String
    ''' <summary>
    ''' E1M is 33 scan lists by 17 member slots, matching E1max and E1mbmax.
    ''' </summary>
    Public E1M(32, 16) As Integer
    Public E1Mn(32) As Integer
    Public E1Mp(32) As Integer
    Public E1MM(16) As Integer
    Public E1UU(256) As Integer
    Public E1UP(256) As Integer
    Public E1DGV As Integer 'E1DataGridview1的行列序号
    Public E1DGM As Integer
    Public E1DGU As Integer
    Public Scan(32, 90) As Byte
    ''' <summary>
    ''' -1 is below every array index, so these cannot name a stored row until they are set to 0 or
    ''' more.
    ''' </summary>
    Public CopyAREAp As Integer = -1
    Public CopySCANp As Integer = -1
    Public CopyE1num As Integer = 0
    Public CopyE4num As Integer = 0
    Public CopyE5num As Integer = 0
    Public CopyE6num As Integer = 0
    Public CopyE7num As Integer = 0
    Public CopyF0num As Integer = 0
    Public CopyF2num As Integer = 0
    Public CopyCHn(2) As Integer
    Public CopyF7num As Integer = 0
    Public CopyF9num As Integer = 0
    Public CopyFCnum As Integer = 0
    Public E1P(32), E1z(32) As Integer
    Public KP指定信道(256) As Integer
    Public DataML(32, 517), CopyML(32, 517) As Byte
    Public EMLNamebuf(32) As String
    Public EMLP(200), EMLz(200) As Integer
    Public EMLDGV As Integer
    Public OKClist(200) As Integer
    ''' <summary>
    ''' With no As clause, both are typed Object. They start at 27, the same as CH上限 and the length
    ''' of CHaddr.
    ''' </summary>
    Public DGV信道数 = 27  '列表的行数
    Public DGV信道数1 = 27  '列表的行数
    ''' <summary>
    ''' The 27 values are 7, then 1 to 6, then 8 to 10, then 21 to 37; 11 to 20 do not appear.
    ''' </summary>
    Public CHaddr() As Integer =
            {7, 1, 2, 3, 4, 5, 6, 8, 9, 10, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 36, 37}
    Public DGVHeight As Integer = 46
    Public EMLDGVHeight As Integer = 46

    Public E4num As Integer = 0
    ''' <summary>
    ''' The E4 arrays have 201 slots, matching E4max 200, and DataE4/CopyE4 rows use the E4J
    ''' positions.
    ''' </summary>
    Public E4Namebuf(200) As String
    Public DataE4(200, 41), CopyE4(200, 41) As Byte
    Public E4ID(200) As Long
    Public E4TY(200) As Integer
    Public E4IDt(200), E4IDd(200) As Long
    Public 呼叫类型(2) As String
    Public E4DGV As Integer
    Public E4KP(200) As Integer
    Public E4P(200), E4z(200) As Integer
    Public E4UU(200), E4UP(200) As Integer
    '[E5] 组呼列表
    Public E5num As Integer = 0
    Public E5Namebuf(32) As String
    Public DataE5(32, 73) As Byte
    Public E5D(32, 73) As Byte
    Public CopyDataE5(32, 73) As Byte
    ''' <summary>
    ''' E5M has 33 lists by 17 member slots, matching E5max and E5mbmax.
    ''' </summary>
    Public E5M(32, 16) As Integer
    Public E5Mn(32) As Integer
    Public E5Mp(32) As Integer
    Public E5A(32) As Integer
    Public E5UU(200) As Integer
    Public E5UP(200) As Integer
    Public E5DGV As Integer 'E5DataGridview1的行列序号
    Public E5DGU As Integer
    Public E5DGM As Integer
    Public E5KP(32) As Integer
    Public E5P(32), E5z(32) As Integer
    Public 语音加密开关 As Boolean = False
    Public E7coden As Integer = 0
    Public DataE7(30, 68) As Byte
    Public CopyDataE7(30, 68) As Byte
    Public E7Namebuf(30) As String
    Public E7KTY(30) As Integer
    Public E7密钥List(30) As String
    ''' <summary>
    ''' E7密钥Key has 31 rows of 33 bytes, and E7KEY1 is one 33-byte row.
    ''' </summary>
    Public E7密钥Key(30, 32) As Byte
    Public E7KEY1(32) As Byte
    Public E7ID(30), E7nn(30) As Integer
    Public E7newkey(68) As Byte
    Public E7P(30), E7Z(30) As Integer
    Public FDENc(100) As Integer
    Public E7ENc(100) As Integer
    Public E7IDd(30) As Integer
    ''' <summary>
    ''' Both start at 5.
    ''' </summary>
    Public E7加密位数 As Integer = 5
    Public E7加密字节数 As Integer = 5
    Public E7DGV As Integer
    ''' <summary>
    ''' Bitor and Bitand each have eight slots and are not filled here.
    ''' </summary>
    Public Bitor(7) As Byte
    Public Bitand(7) As Byte
    ''' <summary>
    ''' BitV(i) is 2^i and BitVN(i) is 255 − BitV(i). So x Or BitV(3) sets bit 3 and x And BitVN(3)
    ''' clears it: 13 And 247 = 5.
    ''' </summary>
    Public BitV() As Byte = {1, 2, 4, 8, 16, 32, 64, 128}
    Public BitVN() As Byte = {254, 253, 251, 247, 239, 223, 191, 127}
    Public 功率表(1) As String
    Public 时隙表(1) As String
    Public FreqPP As Integer = 0
    Public FreqPPA As Integer = 0
    ''' <summary>
    ''' RRzone and RRzone1 both return Runcode unchanged and have no side effects, so either one
    ''' reports whatever was last stored in that flag.
    ''' </summary>
    Public Function RRzone() As Boolean
        Return Runcode
    End Function
    Public Function RRzone1() As Boolean
        Return Runcode
    End Function
End Module
