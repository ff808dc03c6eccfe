''' <summary>
''' A customer's address, a row of DMUC_DiaChi (ID, Ten).
''' </summary>
Public Class BLDiaChi
    Inherits BLIndex
    Public Sub New()
        MyBase.New("DMUC_DiaChi")
    End Sub
End Class
