' Reads any set of bit devices using as few contiguous block reads as possible. Read groups the
' requested offsets by device code, removes duplicates, and sorts them. It then splits each sorted
' list into runs of consecutive offsets, makes one BitReader read per run, and keys every value by
' its BitAddress text. Dispose only marks the instance as disposed, since the instance holds
' nothing but a reference to the CPU object.
Option Explicit On
Imports System.Collections.Generic

Namespace MelsecCommunication
Public Class RandomBitReader
    Implements IDisposable
    ''' <summary>
    ''' The connection object passed to each BitReader created in Read; this class does not dispose
    ''' it.
    ''' </summary>
    Private _MelsecCPU As MelsecCPU

    Public Sub New(MelsecCPU As RecipeEditorViaMC3eJet.MelsecCommunication.MelsecCPU)
        _MelsecCPU = MelsecCPU
    End Sub

    '重複した呼び出しを検出する
    Private disposedValue As Boolean

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
            End If
            Me.disposedValue = True
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(disposing As Boolean) に記述します。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>データ取得します。</summary>
    ''' <param name="Devices">読込デバイスコレクション</param>
    ''' <returns></returns>
    Public Function Read(Devices As RecipeEditorViaMC3eJet.MelsecCommunication.BitDeviceCollection) As Dictionary(Of String, Boolean)
        ' 結果格納用バッファ
        Dim result As New Dictionary(Of String, Boolean)
        Dim devicegroups As New Dictionary(Of BitDeviceFlags, List(Of Integer))
        Dim results As List(Of Boolean)
        Dim run As List(Of Integer)
        Dim offset As Integer

        ' 論理連番デバイスに丸め込む。
        For Each bdd As BitDevice In Devices.Items
            If devicegroups.ContainsKey(bdd.Address.DeviceCode) = False Then
                devicegroups.Add(bdd.Address.DeviceCode, New List(Of Integer))
            End If
            ' Duplicate devices collapse into a single offset, so each address is read and
            ' reported once.
            If devicegroups(bdd.Address.DeviceCode).Contains(bdd.Address.Offset) = False Then
                devicegroups(bdd.Address.DeviceCode).Add(bdd.Address.Offset)
            End If
        Next
        ' ソート
        For Each v As List(Of Integer) In devicegroups.Values
            v.Sort()
        Next

        ' 連番デバイスブロック単位でRead
        For Each dc As BitDeviceFlags In devicegroups.Keys
            run = New List(Of Integer)
            For i As Integer = 0 To devicegroups(dc).Count - 1
                offset = devicegroups(dc).Item(i)
                run.Add(offset)
                ' A run closes at the last offset or wherever the next offset is not exactly one
                ' higher; offsets 3, 4, 5 and 9 give a 3-bit read from 3 and then a 1-bit read
                ' from 9.
                If i >= devicegroups(dc).Count - 1 OrElse devicegroups(dc)(i + 1) <> offset + 1 Then
                    Using reader As New BitReader(_MelsecCPU)
                        results = reader.Read(New BitAddress(run(0), dc), run.Count)
                    End Using
                    For s As Integer = 0 To run.Count - 1
                        ' results(s) lines up with run(s) because the block starts at run(0) and
                        ' the offsets in a run are consecutive.
                        result.Add(New BitAddress(run(s), dc).ToString, results(s))
                    Next
                    run = New List(Of Integer)
                End If
            Next
        Next

        Return result
    End Function

End Class
End Namespace
