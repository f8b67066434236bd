' Converts values between .NET numbers, strings and bit arrays and the byte sequences used in
' request and reply frames, and splits device names into a device code and an address. The header
' helpers build fixed-width byte fields by way of a hexadecimal string. The typed helpers use
' BitConverter and so follow the platform's byte order. The List overloads read from the front of
' a buffer and by default remove what they read, so repeated calls move through a reply one field
' at a time. GetDeviceAddress depends on GetWordDeviceCode and GetBitDeviceCode returning 0 when
' no code matches.
Option Explicit On
Imports System.Text.RegularExpressions
Imports System.Collections.Generic

Namespace MelsecCommunication
''' <summary>
''' Holds only Shared members and no state, so every helper is called without creating an instance.
''' </summary>
Public Class DeviceConverter

    ''' <summary>ヘッダーデータ変換を行います(Byte配列リトルエンディアン)。</summary>
    ''' <param name="Value"></param>
    ''' <param name="Arrays">格納するバイト数</param>
    ''' <param name="Invert"></param>
    ''' <returns></returns>
    Public Shared Function EncodeHeaderByte(Value As Integer, Arrays As Integer, Invert As Boolean) As Byte()
        ' Works through text: the value is written as hex, left-padded with zeros to exactly two
        ' digits per byte, and each pair becomes one byte with the most significant first; Invert
        ' reverses this to least significant first. Example: Value 26, Arrays 2, Invert True gives
        ' "001A", then {&H00, &H1A}, then {&H1A, &H00}.
        Dim result As New List(Of Byte)
        ' Right keeps only the lowest Arrays*2 digits, so a value too wide for the field loses its
        ' high bytes; 300 in one byte is "0012C" cut to "2C".
        Dim hexdigits As String = Microsoft.VisualBasic.Right(StrDup(Arrays * 2, "0") & Hex(Value), Arrays * 2)
        ' Hex値シリアル分割
        For i As Integer = 1 To Arrays Step 1
            ' Mid is 1-based, so byte i is built from digits 2i-1 and 2i.
            result.Add(CByte(CInt("&H" & Mid(hexdigits, i * 2 - 1, 2))))
        Next
        ' 配列リバース
        If Invert Then result.Reverse()
        Return result.ToArray

    End Function

    ''' <summary>Byte配列からヘッダーデータ値を取得します。(Byte配列リトルエンディアン)</summary>
    ''' <param name="ValueArray"></param>
    ''' <param name="Invert"></param>
    ''' <returns></returns>
    Public Shared Function DecodeHeaderByte(ValueArray() As Byte, Invert As Boolean) As Integer
        ' Reverses EncodeHeaderByte: with Invert True the bytes are taken as least significant
        ' first and flipped before joining, then the hex text is parsed by CInt; {&H1A, &H00} with
        ' Invert True becomes "&H001A", which is 26.
        Dim bytes As New List(Of Byte)
        Dim result As String = "&H"
        bytes.AddRange(ValueArray)

        ' 配列リバース
        If Invert Then bytes.Reverse()

        ' 上位バイトより結合
        For Each v As Byte In bytes
            ' Padding each byte to two digits stops a byte such as &H0A from shifting the digits
            ' that follow it.
            result &= Microsoft.VisualBasic.Right("00" & Hex(v), 2)
        Next

        Return CInt(result)

    End Function

    ''' <summary>UInt16からByte配列を取得します。</summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    Public Shared Function UInt16ToByteArray(Value As Object) As Byte()
        ' CUShort converts the Object first, so strings and other numeric types are accepted, but
        ' the value must fit the UInt16 range or the conversion raises an overflow.
        Return BitConverter.GetBytes(CUShort(Value))
    End Function

    ''' <summary>Byte配列からUInt16を取得します。</summary>
    ''' <param name="Source"></param>
    ''' <returns></returns>
    Public Shared Function ByteToUInt16(Source As Byte()) As UInt16
        ' Decodes only the first two bytes of Source; any further bytes are ignored.
        Return BitConverter.ToUInt16(Source, 0)
    End Function

    ''' <summary>Byte配列ListからUInt16を取得します。</summary>
    ''' <param name="Source">Byte配列</param>
    ''' <returns></returns>
    Public Shared Function ByteToUInt16(Source As List(Of Byte), Optional CleanUpSource As Boolean = True) As UInt16
        Dim w As UInt16
        Dim bytes As Byte() = New Byte(1) {}
        ' Copies the first two bytes into a scratch array and decodes them with the array
        ' overload; when CleanUpSource is True they are then removed, so the next call starts at
        ' the following field. Source must hold at least two bytes.
        Source.CopyTo(0, bytes, 0, 2)
        w = ByteToUInt16(bytes)
        If CleanUpSource Then Source.RemoveRange(0, 2)
        Return w
    End Function

    ''' <summary>Int16からByte配列を取得します。</summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    Public Shared Function Int16ToByteArray(Value As Object) As Byte()
        ' Same as UInt16ToByteArray, but CShort requires the value to fit the Int16 range.
        Return BitConverter.GetBytes(CShort(Value))
    End Function

    ''' <summary>Byte配列からInt16を取得します。</summary>
    ''' <param name="Source"></param>
    ''' <returns></returns>
    Public Shared Function ByteToInt16(Source As Byte()) As Int16
        Return BitConverter.ToInt16(Source, 0)
    End Function

    ''' <summary>Byte配列ListからInt16を取得します。</summary>
    ''' <param name="Source">Byte配列</param>
    ''' <returns></returns>
    Public Shared Function ByteToInt16(Source As List(Of Byte), Optional CleanUpSource As Boolean = True) As Int16
        Dim w As Int16
        Dim bytes As Byte() = New Byte(1) {}
        ' Same consume-from-the-front pattern as the UInt16 List overload, with a two-byte field.
        Source.CopyTo(0, bytes, 0, 2)
        w = ByteToInt16(bytes)
        If CleanUpSource Then Source.RemoveRange(0, 2)
        Return w
    End Function

    ''' <summary>UInt32からByte配列を取得します。</summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    Public Shared Function UInt32ToByteArray(Value As Object) As Byte()
        Return BitConverter.GetBytes(CUInt(Value))
    End Function

    ''' <summary>Byte配列からUInt32を取得します。</summary>
    ''' <param name="Source"></param>
    ''' <returns></returns>
    Public Shared Function ByteToUInt32(Source As Byte()) As UInt32
        Return BitConverter.ToUInt32(Source, 0)
    End Function

    ''' <summary>Byte配列ListからUInt32を取得します。</summary>
    ''' <param name="Source">Byte配列</param>
    ''' <returns></returns>
    Public Shared Function ByteToUInt32(Source As List(Of Byte), Optional CleanUpSource As Boolean = True) As UInt32
        Dim w As UInt32
        Dim bytes As Byte() = New Byte(3) {}
        ' Same pattern with a four-byte field, so Source needs at least four bytes.
        Source.CopyTo(0, bytes, 0, 4)
        w = ByteToUInt32(bytes)
        If CleanUpSource Then Source.RemoveRange(0, 4)
        Return w
    End Function

    ''' <summary>Int32からByte配列を取得します。</summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    Public Shared Function Int32ToByteArray(Value As Object) As Byte()
        Return BitConverter.GetBytes(CInt(Value))
    End Function

    ''' <summary>Byte配列からInt32を取得します。</summary>
    ''' <param name="Source"></param>
    ''' <returns></returns>
    Public Shared Function ByteToInt32(Source As Byte()) As Int32
        Return BitConverter.ToInt32(Source, 0)
    End Function

    ''' <summary>Byte配列ListからInt32を取得します。</summary>
    ''' <param name="Source">Byte配列</param>
    ''' <returns></returns>
    Public Shared Function ByteToInt32(Source As List(Of Byte), Optional CleanUpSource As Boolean = True) As Int32
        Dim w As Int32
        Dim bytes As Byte() = New Byte(3) {}
        ' Same four-byte consume-from-the-front pattern, decoded as a signed value.
        Source.CopyTo(0, bytes, 0, 4)
        w = ByteToInt32(bytes)
        If CleanUpSource Then Source.RemoveRange(0, 4)
        Return w
    End Function

    ''' <summary>SingleからByte配列を取得します。</summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    Public Shared Function SingleToByteArray(Value As Object) As Byte()
        Return BitConverter.GetBytes(CSng(Value))
    End Function

    ''' <summary>Byte配列からSingleを取得します。</summary>
    ''' <param name="Source"></param>
    ''' <returns></returns>
    Public Shared Function ByteToSingle(Source As Byte()) As Single
        Return BitConverter.ToSingle(Source, 0)
    End Function

    ''' <summary>Byte配列ListからSingleを取得します。</summary>
    ''' <param name="Source">Byte配列</param>
    ''' <returns></returns>
    Public Shared Function ByteToSingle(Source As List(Of Byte), Optional CleanUpSource As Boolean = True) As Single
        Dim w As Single
        Dim bytes As Byte() = New Byte(3) {}
        ' Four bytes are taken and decoded as a single-precision float.
        Source.CopyTo(0, bytes, 0, 4)
        w = ByteToSingle(bytes)
        If CleanUpSource Then Source.RemoveRange(0, 4)
        Return w
    End Function

    ''' <summary>DoubleからByte配列を取得します。</summary>
    ''' <param name="Value"></param>
    ''' <returns></returns>
    Public Shared Function DoubleToByteArray(Value As Object) As Byte()
        Return BitConverter.GetBytes(CDbl(Value))
    End Function

    ''' <summary>Byte配列からDoubleを取得します。</summary>
    ''' <param name="Source"></param>
    ''' <returns></returns>
    Public Shared Function ByteToDouble(Source As Byte()) As Double
        Return BitConverter.ToDouble(Source, 0)
    End Function

    ''' <summary>Byte配列ListからDoubleを取得します。</summary>
    ''' <param name="Source">Byte配列</param>
    ''' <returns></returns>
    Public Shared Function ByteToDouble(Source As List(Of Byte), Optional CleanUpSource As Boolean = True) As Double
        Dim w As Double
        Dim bytes As Byte() = New Byte(7) {}
        ' Eight bytes are taken here, the widest field among these helpers.
        Source.CopyTo(0, bytes, 0, 8)
        w = ByteToDouble(bytes)
        If CleanUpSource Then Source.RemoveRange(0, 8)
        Return w
    End Function

    ''' <summary>StringからByte配列(Word単位)を取得します。</summary>
    ''' <param name="Value"></param>
    ''' <param name="FormatWords">データ長(Word単位)</param>
    ''' <param name="Encoding">エンコーディング</param>
    ''' <returns></returns>
    Public Shared Function StringToByteArray(Value As Object, FormatWords As UInt16, Encoding As System.Text.Encoding) As Byte()
        Dim bytes As Byte() = Encoding.GetBytes(Value.ToString)
        ' The result is always exactly FormatWords*2 bytes. The encoded text is first cut to
        ' FormatWords-1 words and then widened by one word, so the last word is always two zero
        ' bytes. Example: ASCII "ABCDEFG" with FormatWords 3 gives 7 bytes, which are cut to
        ' "ABCD" and then extended to 6 bytes ending in two zeros.
        ReDim Preserve bytes(((FormatWords - 1) * 2) - 1)
        ' ReDim Preserve fills the added elements with zero, which also pads text shorter than the
        ' field out to its full width.
        ReDim Preserve bytes(((FormatWords - 0) * 2) - 1)
        Return bytes
    End Function

    ''' <summary>Byte配列からString(Word単位)を取得します。</summary>
    ''' <param name="Source"></param>
    ''' <returns></returns>
    Public Shared Function ByteToString(Source() As Byte, Encoding As System.Text.Encoding) As String
        ' Trim removes zero characters from both ends, stripping the padding added by
        ' StringToByteArray; zero characters inside the text are kept.
        Return Encoding.GetString(Source).Trim(Chr(0))
    End Function

    ''' <summary>Byte配列ListからString(Word単位)を取得します。</summary>
    ''' <param name="Source">Byte配列</param>
    ''' <param name="FormatWords">データ長(Word単位)</param>
    ''' <param name="Encoding">エンコーディング</param>
    ''' <returns></returns>
    Public Shared Function ByteToString(Source As List(Of Byte), FormatWords As UInt16, Encoding As System.Text.Encoding, Optional CleanUpSource As Boolean = True) As String
        Dim w As String
        Dim bytes As Byte() = New Byte(((FormatWords * 2) - 1)) {}
        ' Takes FormatWords*2 bytes, the same width that StringToByteArray writes, so a field
        ' written and read with the same FormatWords and encoding lines up.
        Source.CopyTo(0, bytes, 0, FormatWords * 2)
        w = ByteToString(bytes, Encoding)
        If CleanUpSource Then Source.RemoveRange(0, FormatWords * 2)
        Return w
    End Function

    ''' <summary>UInt16からBit配列に分割します。</summary>
    ''' <param name="Source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SingleWordToBits(Source As UInt16) As Boolean()
        ' Element 0 of the result is the least significant bit of Source.
        Return WordToBits(Source, DataSizeFlags.SingleWord)
    End Function

    ''' <summary>UInt32からBit配列に分割します。</summary>
    ''' <param name="Source"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DoubleWordToBits(Source As UInt32) As Boolean()
        Return WordToBits(Source, DataSizeFlags.DoubleWord)
    End Function

    ''' <summary>WordからBit配列に分割します。</summary>
    ''' <param name="Source"></param>
    ''' <param name="DataSize"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function WordToBits(Source As UInt64, DataSize As DataSizeFlags) As Boolean()
        ' result starts as Nothing, and ReDim Preserve simply allocates it with 16 or 32 elements;
        ' any other size flag returns Nothing.
        Dim result As Boolean()
        Dim bit As UInt32
        Select Case DataSize
            Case DataSizeFlags.SingleWord
                ReDim Preserve result(15)
            Case DataSizeFlags.DoubleWord
                ReDim Preserve result(31)
            Case Else
                Return Nothing
        End Select

        For i As Integer = 0 To result.Count - 1
            ' 2 ^ i is computed as a Double and narrowed to a UInt32 mask, and i never goes above
            ' 31, which still fits. For example, 5 as a single word gives True, False, True
            ' followed by thirteen False.
            bit = 2 ^ i
            result(i) = ((Source And bit) = bit)
        Next

        '  Return Boolean配列
        Return result
    End Function

    ''' <summary>Bit配列をUInt16に変換します。</summary>
    ''' <param name="Source"></param>
    ''' <returns></returns>
    Public Shared Function BitsToSingleWord(Source() As Boolean) As UInt16
        ' BitsToWord sets no bit above 15 for a single word, so narrowing its UInt32 result to
        ' UInt16 cannot overflow.
        Return BitsToWord(Source, DataSizeFlags.SingleWord)
    End Function

    ''' <summary>Bit配列をUInt32に変換します。</summary>
    ''' <param name="Source"></param>
    ''' <returns></returns>
    Public Shared Function BitsToDoubleWord(Source() As Boolean) As UInt32
        Return BitsToWord(Source, DataSizeFlags.DoubleWord)
    End Function

    ''' <summary>Bit配列をWordに変換します。</summary>
    ''' <param name="Source"></param>
    ''' <param name="DataSize"></param>
    ''' <returns></returns>
    Private Shared Function BitsToWord(Source() As Boolean, DataSize As DataSizeFlags) As UInt32
        ' Resizing works on a copy, so the caller's array is not changed. ReDim Preserve drops
        ' bits beyond the word size and pads a short array with False; {True, False, True} as a
        ' single word gives 5.
        Dim BitArray As Boolean() = Source.ToArray
        Dim result As UInt32 = 0
        Dim bit As UInt32
        Select Case DataSize
            Case DataSizeFlags.SingleWord
                ReDim Preserve BitArray(15)
            Case DataSizeFlags.DoubleWord
                ReDim Preserve BitArray(31)
            Case Else
                Return 0
        End Select

        For i As Integer = 0 To BitArray.Count - 1
            If BitArray(i) Then
                bit = 2 ^ i
                result = CUInt(result Or bit)
            End If
        Next

        Return result
    End Function

    ''' <summary>[デバイスコード]を表すWordデバイスフラグコードを取得します。</summary>
    ''' <param name="Value">デバイス([デバイスコード]**(コード番号))</param>
    ''' <remarks></remarks>
    Public Shared Function GetWordDeviceCode(Value As String) As WordDeviceFlags
        ' Word系デバイス表現パターン
        Dim deviceregex As New Regex("^(?<DeviceCode>(" & Join([Enum].GetNames(GetType(WordDeviceFlags)), "|") & ")).+$", RegexOptions.IgnoreCase)
        ' The pattern accepts, case-insensitively, any WordDeviceFlags name at the start followed
        ' by at least one more character, so a code with nothing after it does not match.
        ' Alternatives are tried in the order GetNames returns them, so when one name is a prefix
        ' of another, the one listed first wins.
        Dim deviceregexmatch As Match = deviceregex.Match(Value)

        ' Wordデバイスのうち、文字一致があるデバイス名があればそれを返す。(重複一致を避けるため、デバイス名の最長文字数順で回す。)
        If deviceregexmatch.Success Then
            For Each dc As WordDeviceFlags In [Enum].GetValues(GetType(WordDeviceFlags))
                ' The matched text is mapped back to its enum value by comparing upper-cased
                ' names, because the regex ignored case.
                If [Enum].GetName(GetType(WordDeviceFlags), dc).ToUpper = deviceregexmatch.Groups("DeviceCode").Value.ToUpper Then
                    Return dc
                End If
            Next
        End If

        ' 0 means no match; GetDeviceAddress relies on this by testing for a value above 0.
        Return 0
    End Function

    ''' <summary>
    ''' Applies the same matching rules as GetWordDeviceCode to the BitDeviceFlags names and returns
    ''' 0 when nothing matches.
    ''' </summary>
    Public Shared Function GetBitDeviceCode(Value As String) As BitDeviceFlags
        Dim deviceregex As New Regex("^(?<DeviceCode>(" & Join([Enum].GetNames(GetType(BitDeviceFlags)), "|") & ")).+$", RegexOptions.IgnoreCase)
        Dim deviceregexmatch As Match = deviceregex.Match(Value)

        ' Bitデバイスのうち、文字一致があるデバイス名があればそれを返す。(重複一致を避けるため、デバイス名の最長文字数順で回す。)
        If deviceregexmatch.Success Then
            For Each dc As BitDeviceFlags In [Enum].GetValues(GetType(BitDeviceFlags))
                If [Enum].GetName(GetType(BitDeviceFlags), dc).ToUpper = deviceregexmatch.Groups("DeviceCode").Value.ToUpper Then
                    Return dc
                End If
            Next
        End If

        Return 0
    End Function

    ''' <summary>デバイスコードを除くその数値部分を取得する。</summary>
    ''' <param name="Value">デバイス([デバイスコード]**(コード番号))</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetDeviceAddress(Value As String) As Integer
        ' Returns the number after the device code, or -1 when no known code leads the name or the
        ' rest does not parse. Word codes are tried before bit codes, so a name that fits both is
        ' read as a word device.
        Dim deviceregex As Regex
        Dim deviceregexmatch As Match
        If GetWordDeviceCode(Value) > 0 Then
            ' The regex is rebuilt from the matched code's enum name, so everything after the code
            ' is captured as the Address group.
            deviceregex = New Regex("^" & GetWordDeviceCode(Value).ToString & "(?<Address>.+)$", RegexOptions.IgnoreCase)
            deviceregexmatch = deviceregex.Match(Value)
            If GetWordDeviceCode(Value) = WordDeviceFlags.W Then
                ' W addresses are read as hexadecimal by prefixing "&H", so "W1A" gives 26.
                If deviceregexmatch.Success AndAlso IsNumeric("&H" & deviceregexmatch.Groups("Address").Value) Then
                    Return CInt("&H" & deviceregexmatch.Groups("Address").Value)
                Else
                    Return -1
                End If
            Else
                ' Other word devices use decimal addresses: "100" after the code gives 100, while
                ' "1A" fails IsNumeric and returns -1.
                If deviceregexmatch.Success AndAlso IsNumeric(deviceregexmatch.Groups("Address").Value) Then
                    Return CInt(deviceregexmatch.Groups("Address").Value)
                Else
                    Return -1
                End If
            End If
        ElseIf GetBitDeviceCode(Value) > 0 Then
            deviceregex = New Regex("^" & GetBitDeviceCode(Value).ToString & "(?<Address>.+)$", RegexOptions.IgnoreCase)
            deviceregexmatch = deviceregex.Match(Value)
            ' X, Y and B addresses are hexadecimal, so "X1F" gives 31; the remaining bit devices
            ' are read as decimal.
            If GetBitDeviceCode(Value) = BitDeviceFlags.X Or GetBitDeviceCode(Value) = BitDeviceFlags.Y Or GetBitDeviceCode(Value) = BitDeviceFlags.B Then
                If deviceregexmatch.Success AndAlso IsNumeric("&H" & deviceregexmatch.Groups("Address").Value) Then
                    Return CInt("&H" & deviceregexmatch.Groups("Address").Value)
                Else
                    Return -1
                End If
            Else
                If deviceregexmatch.Success AndAlso IsNumeric(deviceregexmatch.Groups("Address").Value) Then
                    Return CInt(deviceregexmatch.Groups("Address").Value)
                Else
                    Return -1
                End If
            End If
        Else
            Return -1
        End If
    End Function

End Class
End Namespace
