' Constants and native declarations for ROCKEY2.DLL: open modes, write-protect flags, result codes
' and six entry points. RY2_Open returns its handle through the ByRef hid argument, and the other
' calls take that value as handle. Every failure code shares the A010 high word and differs only
' in the low word.
Option Explicit On

Module modRockey2

    '// R2_Open合法模式
    Public Const AUTO_MODE As Short = 0
    Public Const HID_MODE As Short = -1           ' Working on HID mode

    '// R2_Read和R2_Write的锁定参数
    Public Const ROCKEY2_DISABLE_WRITE_PROTECT As Short = 0        '// 不锁定
    ''' <summary>
    ''' These Short values widen to the Integer isProtect argument of RY2_GenUID, the only declared
    ''' call that takes a protect flag.
    ''' </summary>
    Public Const ROCKEY2_ENSABLE_WRITE_PROTECT As Short = 1        '// 锁定

    '// ========== Rockey函数返回值 ==========
    '// ROCKEY返回值
    Public Const RY2ERR_SUCCESS As Short = &H0                       '// 操作成功
    ''' <summary>
    ''' VB reads a 32-bit hex literal above &amp;H7FFFFFFF as a negative Integer, so &amp;HA0100001
    ''' is -1609564159 and matches the DLL's Integer results without a cast.
    ''' </summary>
    Public Const RY2ERR_NO_SUCH_DEVICE As Integer = &HA0100001             '// 没有找到设备
    Public Const RY2ERR_NOT_OPENED_DEVICE As Integer = &HA0100002             '// 设备没有被打开
    Public Const RY2ERR_WRONG_UID As Integer = &HA0100003             '// UID不匹配
    Public Const RY2ERR_WRONG_INDEX As Integer = &HA0100004             '// 索引超出范围
    Public Const RY2ERR_TOO_LONG_SEED As Integer = &HA0100005             '// 种子太长
    Public Const RY2ERR_WRITE_PROTECT As Integer = &HA0100006             '// 写锁定

    '// WINDOWS返回值
    Public Const RY2ERR_OPEN_DEVICE As Integer = &HA0100007             '// 打开USB Rockey设备时操作系统错误
    Public Const RY2ERR_READ_REPORT As Integer = &HA0100008             '// 从USB Rockey读数据时操作系统错误
    Public Const RY2ERR_WRITE_REPORT As Integer = &HA0100009             '// 写数据到USB Rockey时操作系统错误
    Public Const RY2ERR_SETUP_DI_GET_DEVICE_INTERFACE_DETAIL As Integer = &HA010000A             '// 枚举HID设备操作系统错误
    Public Const RY2ERR_GET_ATTRIBUTES As Integer = &HA010000B             '// 获取HID设备属性操作系统错误
    Public Const RY2ERR_GET_PREPARSED_DATA As Integer = &HA010000C             '// 获取HID数据指针操作系统错误
    Public Const RY2ERR_GETCAPS As Integer = &HA010000D             '// 获取HID设备能力操作系统错误
    Public Const RY2ERR_FREE_PREPARSED_DATA As Integer = &HA010000E             '// 释放HID数据指针操作系统错误
    Public Const RY2ERR_FLUSH_QUEUE As Integer = &HA010000F             '// 清空操作系统读队列错误
    Public Const RY2ERR_SETUP_DI_CLASS_DEVS As Integer = &HA0100010             '// 获取HID设备列表操作系统错误
    Public Const RY2ERR_GET_SERIAL As Integer = &HA0100011             '// 获取Rockey序列号错误
    Public Const RY2ERR_GET_PRODUCT_STRING As Integer = &HA0100012             '// 获取Rockey产品字符串错误
    Public Const RY2ERR_TOO_LONG_DEVICE_DETAIL As Integer = &HA0100013             '// 错误详细信息过长

    '// 内部错误
    Public Const RY2ERR_UNKNOWN_DEVICE As Integer = &HA0100020             '// 内部错误(未知设备）
    Public Const RY2ERR_VERIFY As Integer = &HA0100021             '// 内部错误(校验失败)
    Public Const RY2ERR_UNKNOWN_ERROR As Integer = &HA010FFFF             '// 未知错误

    '// Rockey 2头文件
    Declare Function RY2_Find Lib "ROCKEY2.DLL" () As Integer

    Declare Function RY2_Open Lib "ROCKEY2.DLL" (ByVal mode As Integer, ByVal uid As Integer, ByRef hid As Integer) As Integer

    Declare Sub RY2_Close Lib "ROCKEY2.DLL" (ByVal handle As Integer)

    Declare Function RY2_GenUID Lib "ROCKEY2.DLL" (ByVal handle As Integer, ByRef uid As Integer, ByVal seed As String, ByVal isProtect As Integer) As Integer

    ''' <summary>
    ''' In a Declare, a ByVal String is passed as a buffer the DLL may write into, and changes are
    ''' copied back. A read therefore needs a string already long enough for the block.
    ''' </summary>
    Declare Function RY2_Read Lib "ROCKEY2.DLL" (ByVal handle As Integer, ByVal block_index As Short, ByVal buffer512 As String) As Integer

    Declare Function RY2_Write Lib "ROCKEY2.DLL" (ByVal handle As Integer, ByVal block_index As Short, ByVal buffer512 As String) As Integer


End Module
