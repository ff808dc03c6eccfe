''' <summary>
''' A rate code, a row of DMUC_FORateCode (ID, Ma, Ten): the dialog turns rate-code IDs into names
''' through it.
''' </summary>
Public Class BFORateCode_A
    Inherits BLData60.BLMaTenParent
    Public Sub New()
        MyBase.New("DMUC_FORateCode")
    End Sub
End Class
