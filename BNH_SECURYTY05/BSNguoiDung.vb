''' <summary>
''' A program user, a row of SYS_NguoiDung (ID, UserName, Description, FullName). It shows as its
''' UserName.
''' </summary>
Public Class BSNguoiDung
    Inherits BLData60.BLIndex
    Public Property UserName() As String = ""
    Public Property Description() As String = ""
    Public Property FullName() As String = ""

    Public Sub New()
        MyBase.New("SYS_NguoiDung")
    End Sub
    Protected Overrides Sub GetObject(ByVal Row As IDataRecord)
        ID = Row(0)
        UserName = Row(1) & ""
        Description = Row(2) & ""
        FullName = Row(3) & ""
    End Sub
    Public Overrides Function ToString() As String
        Return UserName
    End Function
End Class
