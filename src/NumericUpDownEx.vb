''' <summary>
''' NumericUpDown whose SetSafety clamps input into Minimum..Maximum, so assigning Value cannot
''' throw its out-of-range exception.
''' </summary>
Public Class NumericUpDownEx
    Inherits NumericUpDown

    Public Sub New()

    End Sub
    Public Sub SetSafety(value As Decimal)
        ' With Minimum 0 and Maximum 100, passing 150 sets 100.
        Select Case True
            Case value < Minimum
                Me.Value = Minimum
            Case value > Maximum
                Me.Value = Maximum
            Case Else
                Me.Value = value
        End Select
    End Sub
End Class
