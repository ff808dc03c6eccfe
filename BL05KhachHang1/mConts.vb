''' <summary>
''' Texts shared by the customer dialog.
''' </summary>
Friend Module mConts
    Friend Const sTitle As String = "Sales ID"
End Module
