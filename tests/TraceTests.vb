Imports BSHotelSercurity
Imports Xunit

Public Class TraceTests
    <Fact>
    Public Sub GetActionName_NamesTheCode_OrKeepsTheName()
        Dim t As New BSTraceInHouse With {.ActionCode = BSTraceInHouse.TypeActionCode.ChangeRoom}
        t.GetActionName()
        Assert.Equal("Change Room", t.ActionName)
        ' Transfer has no name of its own in GetActionName, so the earlier name "Change Room"
        ' stays.
        t.ActionCode = BSTraceInHouse.TypeActionCode.Transfer
        t.GetActionName()
        Assert.Equal("Change Room", t.ActionName)
    End Sub
End Class
