' Provides shared Encoding instances to pass to the Encoding parameters of DeviceConverter's
' string methods, including Shift_JIS obtained by code page 932, each created once when the class
' is first used.
Namespace MelsecCommunication
Public Class PLCEncoding
    ''' <summary>ShiftJISEncoding</summary>
    Public Shared ReadOnly Property ShiftJIS As System.Text.Encoding = System.Text.Encoding.GetEncoding(932)

    ''' <summary>ASCIIEncoding</summary>
    Public Shared ReadOnly Property ASCII As System.Text.Encoding = System.Text.Encoding.ASCII

    ''' <summary>UTF8Encoding</summary>
    Public Shared ReadOnly Property UTF8 As System.Text.Encoding = System.Text.Encoding.UTF8

    ''' <summary>UnicodeEncoding</summary>
    Public Shared ReadOnly Property Unicode As System.Text.Encoding = System.Text.Encoding.Unicode
End Class
End Namespace
