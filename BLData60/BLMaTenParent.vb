''' <summary>
''' One row of an ID/Ma/Ten lookup table (sources, markets, contract and commission kinds, rate
''' codes). It shows as its Ten.
''' </summary>
Public Class BLMaTenParent
    Inherits BLIndex
    Public Property Ma() As String = ""

    Public Sub New(ByVal Table As String)
        MyBase.New(Table)
    End Sub
    Protected Friend Overrides Sub GetObject(ByVal Row As IDataRecord)
        ID = Row(0)
        Ma = Row(1) & ""
        Ten = Row(2) & ""
    End Sub
End Class
