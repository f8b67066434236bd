' Tests, sets, clears and toggles a single bit of a 16-bit or 32-bit unsigned value, with bit 0 as
' the least significant. The public set, reset and invert methods all go through the private
' three-argument BitSet, and invert reads the bit with BitTest first. For a position outside the
' width, the test returns False and the other methods return the value unchanged.
Imports System.Runtime.CompilerServices
Namespace MelsecCommunication
Public Class WordOperation

    ''' <summary>値の指定位置のBitテストを行います。</summary>
    ''' <param name="Source">対象の値</param>
    ''' <param name="BitPosition">Bit位置 (最下位:0)</param>
    ''' <returns>位置がONの場合にTrue、それ以外、又は位置指定範囲外の場合にFalseを返します。</returns>
    Public Shared Function BitTest(source As UInt16, bitPosition As UInt16) As Boolean
        ' 指定位置が範囲（0<=x<16)より外の場合
        If bitPosition < 0 Or bitPosition > 15 Then
            ' bitPosition is unsigned, so only the upper bound can ever reject it.
            Return False
        End If

        ' 2 ^ bitPosition is a Double narrowed to a one-bit mask; BitTest(&H0008, 3) masks with 8
        ' and returns True.
        Dim bit As UInt16 = CUShort(2 ^ bitPosition)
        Return ((Source And bit) = bit)
    End Function

    ''' <summary>値の指定位置のBitテストを行います。</summary>
    ''' <param name="source"></param>
    ''' <param name="bitPosition"></param>
    ''' <returns></returns>
    Public Shared Function BitTest(source As UInt32, bitPosition As UInt16) As Boolean
        ' 指定位置が範囲（0<=x<32)より外の場合
        If bitPosition < 0 Or bitPosition > 31 Then
            Return False
        End If

        Dim bit As UInt32 = CUInt(2 ^ bitPosition)
        Return ((source And bit) = bit)
    End Function

    ''' <summary>値の指定位置をONにします。</summary>
    ''' <param name="source"></param>
    ''' <param name="bitPosition"></param>
    ''' <returns></returns>
    Public Shared Function BitSet(source As UInt16, bitPosition As UInt16) As UInt16
        Return BitSet(source, bitPosition, True)
    End Function

    ''' <summary>値の指定位置をONにします。</summary>
    ''' <param name="source"></param>
    ''' <param name="bitPosition"></param>
    ''' <returns></returns>
    Public Shared Function BitSet(source As UInt32, bitPosition As UInt16) As UInt32
        Return BitSet(source, bitPosition, True)
    End Function

    ''' <summary>値の指定位置をOFFにします。</summary>
    ''' <param name="source"></param>
    ''' <param name="bitPosition"></param>
    ''' <returns></returns>
    Public Shared Function BitReset(source As UInt16, bitPosition As UInt16) As UInt16
        Return BitSet(source, bitPosition, False)
    End Function

    ''' <summary>値の指定位置をOFFにします。</summary>
    ''' <param name="source"></param>
    ''' <param name="bitPosition"></param>
    ''' <returns></returns>
    Public Shared Function BitReset(source As UInt32, bitPosition As UInt16) As UInt32
        Return BitSet(source, bitPosition, False)
    End Function

    ''' <summary>値の指定位置を反転します。</summary>
    ''' <param name="source"></param>
    ''' <param name="bitPosition"></param>
    ''' <returns></returns>
    Public Shared Function BitInvert(source As UInt16, bitPosition As UInt16) As UInt16
        ' Reads the bit and writes back its opposite; inverting bit 0 of 6 gives 7, and inverting
        ' bit 0 of 7 gives 6.
        Return BitSet(source, bitPosition, Not BitTest(source, bitPosition))
    End Function

    ''' <summary>値の指定位置を反転します。</summary>
    ''' <param name="source"></param>
    ''' <param name="bitPosition"></param>
    ''' <returns></returns>
    Public Shared Function BitInvert(source As UInt32, bitPosition As UInt16) As UInt32
        Return BitSet(source, bitPosition, Not BitTest(source, bitPosition))
    End Function

    ''' <summary>
    ''' The position check comes first, so an out-of-range position returns source untouched for
    ''' both set and clear.
    ''' </summary>
    Private Shared Function BitSet(source As UInt16, bitPosition As UInt16, value As Boolean) As UInt16
        ' 指定位置が範囲（0<=x<16)より外の場合
        If bitPosition < 0 Or bitPosition > 15 Then
            Return source
        End If

        If value Then
            Return source Or CUShort(2 ^ bitPosition)
        Else
            ' XOR with all ones gives a mask with every bit set except the target, and AND with it
            ' clears only that bit; clearing bit 3 of &HFFFF gives &HFFF7.
            Dim bit As UInt16 = &HFFFFUS Xor CUShort(2 ^ bitPosition)
            Return source And bit
        End If
    End Function
    Private Shared Function BitSet(source As UInt32, bitPosition As UInt16, value As Boolean) As UInt32
        ' 指定位置が範囲（0<=x<32)より外の場合
        If bitPosition < 0 Or bitPosition > 31 Then
            Return source
        End If

        If value Then
            Return source Or CUInt(2 ^ bitPosition)
        Else
            ' Same clearing mask as the 16-bit version, widened to 32 bits; bit 31 can still be
            ' reached because 2 ^ 31 fits in a UInt32.
            Dim bit As UInt32 = &HFFFFFFFFUI Xor CUInt(2 ^ bitPosition)
            Return source And bit
        End If
    End Function

End Class
End Namespace
