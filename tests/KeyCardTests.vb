Imports NorlaRex
Imports Xunit

Public Class KeyCardTests
    <Fact>
    Public Sub FindAllChildrent_KeepsTheRecordsOfOneParent()
        Dim col As New DATA_FOLogKeyCard_COLL()
        For i As Integer = 1 To 4
            ' Parent cycles 1, 0, 1, 0 for IDs 1 to 4.
            col.Add(New DATA_FOLogKeyCard_CLS With {.ID = i, .Parent = i Mod 2})
        Next
        Dim found As DATA_FOLogKeyCard_COLL = col.FindAllChildrent(DATA_FOLogKeyCard_CLS.LockStatus.CreateKeySuccess)
        ' CreateKeySuccess matches Parent 1, so IDs 1 and 3 are kept.
        Assert.Equal({1, 3}, found.Cast(Of DATA_FOLogKeyCard_CLS).Select(Function(r) r.ID).ToArray())
        ' The found collection holds the same objects, not copies.
        Assert.Same(col.Item(CObj(3)), found.Item(CObj(3)))
    End Sub
End Class
