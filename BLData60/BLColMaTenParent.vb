''' <summary>
''' The rows of an ID/Ma/Ten lookup table.
''' </summary>
Public Class BLColMaTenParent
    Inherits BLColIndex
    Public Sub New(ByVal Table As String)
        MyBase.New(Table)
    End Sub
    Protected Overrides Function NewItem() As BLIndex
        Return New BLMaTenParent(TableName)
    End Function
End Class
