''' <summary>
''' Helpers shared by the dialogs.
''' </summary>
Public Class BNHDataLibrary
    ''' <summary>
    ''' True for a key a number box takes: a digit, the decimal point, or an editing key such as
    ''' Backspace.
    ''' </summary>
    Public Shared Function IsNumber(ByVal e As KeyPressEventArgs) As Boolean
        Return Char.IsDigit(e.KeyChar) OrElse e.KeyChar = "."c OrElse Char.IsControl(e.KeyChar)
    End Function
End Class
