Namespace MelsecCommunication
''' <summary>
''' Chooses between word access and single-bit access, which pairs with the WordDeviceFlags or
''' BitDeviceFlags codes below.
''' </summary>
Public Enum AccessClassFlags
    Word = 0
    Bit = 1
End Enum

''' <summary>
''' Each value is the device code sent to the controller for that area, so the numbers must stay
''' exactly as they are. Renaming a member is harmless.
''' </summary>
Public Enum WordDeviceFlags
    ''' <summary>
    ''' (SD)
    ''' </summary>
    SD = &HA9
    ''' <summary>
    ''' (D)
    ''' </summary>
    D = &HA8
    ''' <summary>
    ''' (W)
    ''' </summary>
    W = &HB4
    ''' <summary>
    ''' (TN)
    ''' </summary>
    TN = &HC2
    ''' <summary>
    ''' (RTN)
    ''' </summary>
    RTN = &HC8
    ''' <summary>
    ''' (CN)
    ''' </summary>
    CN = &HC5
End Enum

    ''' <summary>
    ''' 三菱的寄存器代号
    ''' </summary>
Public Enum BitDeviceFlags
    ''' <summary>
    ''' (SM)
    ''' </summary>
    SM = &H91
    ''' <summary>
    ''' (X)
    ''' </summary>
    X = &H9C
    ''' <summary>
    ''' (Y)
    ''' </summary>
    Y = &H9D
    ''' <summary>
    ''' (M)
    ''' </summary>
    M = &H90
    ''' <summary>
    ''' (L)
    ''' </summary>
    L = &H92
    ''' <summary>
    ''' (F)
    ''' </summary>
    F = &H93
    ''' <summary>
    ''' (V)
    ''' </summary>
    V = &H94
    ''' <summary>
    ''' (B)
    ''' </summary>
    B = &HA0
    ''' <summary>
    ''' (TS)
    ''' </summary>
    TS = &HC1
    ''' <summary>
    ''' (TC)
    ''' </summary>
    TC = &HC0
    ''' <summary>
    ''' (RTS)
    ''' </summary>
    RTS = &HC7
    ''' <summary>
    ''' (RTC)
    ''' </summary>
    RTC = &HC6
    ''' <summary>
    ''' (CS)
    ''' </summary>
    CS = &HC4
    ''' <summary>
    ''' (CC)
    ''' </summary>
    CC = &HC3
End Enum

    ''' <summary>
    ''' 三菱可读写的数据类型
    ''' </summary>
Public Enum NumericDataTypeFlags
    ''' <summary>
    ''' 16位有符号(-32768 to 32767)
    ''' </summary>
    SignedSingleInt = 0
    ''' <summary>
    ''' 16位无符号(0 to 65535)
    ''' </summary>
    UnsignedSingleInt = 1
    ''' <summary>
    ''' 32位有符号(-2147483648 to 2147483647)
    ''' </summary>
    SignedDoubleInt = 2
    ''' <summary>
    ''' 32位无符号(0 to 4294967295)
    ''' </summary>
    UnsignedDoubleInt = 3
    ''' <summary>
    ''' 32位浮点
    ''' </summary>
    SingleFloat = 4
    ''' <summary>
    ''' 64位浮点
    ''' </summary>
    DoubleFloat = 5
End Enum

Public Enum CPUTypeFlags
    ''' <summary>
    ''' 使用Q系列的PLC，也兼容L系列
    ''' </summary>
    QSeries = 0
    ''' <summary>
    ''' 使用R系列的PLC
    ''' </summary>
    RSeries = 1
End Enum

Public Enum AccessModeFlags
    ''' <summary>
    ''' 标识读取操作
    ''' </summary>
    Read = 0
    ''' <summary>
    ''' 标识写入操作
    ''' </summary>
    Write = 1
End Enum
Public Enum DataSizeFlags
    ''' <summary>
    ''' 标识单字操作
    ''' </summary>
    SingleWord = 0
    ''' <summary>
    ''' 标识双字操作
    ''' </summary>
    DoubleWord = 1
End Enum

''' <summary>
''' Values 0 to 5 equal those of NumericDataTypeFlags. ASCIIText exists only here, so a value of 6
''' has no match in NumericDataTypeFlags.
''' </summary>
Public Enum DataTypeFlags
    ''' <summary>
    ''' 16位有符号(-32768 to 32767)
    ''' </summary>
    SignedSingleInt = 0
    ''' <summary>
    ''' 16位无符号(0 to 65535)
    ''' </summary>
    UnsignedSingleInt = 1
    ''' <summary>
    ''' 32位有符号(-2147483648 to 2147483647)
    ''' </summary>
    SignedDoubleInt = 2
    ''' <summary>
    ''' 32位无符号(0 to 4294967295)
    ''' </summary>
    UnsignedDoubleInt = 3
    ''' <summary>
    ''' 32位浮点
    ''' </summary>
    SingleFloat = 4
    ''' <summary>
    ''' 64位浮点
    ''' </summary>
    DoubleFloat = 5
    ''' <summary>
    ''' ASCII文字列型(每个字占一个字符半角)
    ''' </summary>
    ASCIIText = 6
End Enum


''' <summary>
''' Each value is a Windows code page number, so it can be passed straight to Encoding.GetEncoding.
''' For example, 65001 gives UTF-8 and 1200 gives little-endian UTF-16.
''' </summary>
Public Enum TextEncodeFlags
    ''' <summary>
    ''' 日本シフトJIS
    ''' </summary>
    ShiftJIS = 932
    ''' <summary>
    ''' 美国英文
    ''' </summary>
    ASCII = 20127
    ''' <summary>
    ''' UTF-8
    ''' </summary>
    UTF8 = 65001
    ''' <summary>
    ''' UTF-16
    ''' </summary>
    Unicode = 1200
End Enum
End Namespace
