Imports BL05KhachHang1
Imports Xunit

Public Class CustomerTests
    ''' <summary>
    ''' Builds an in-memory customer without touching the database. Every text field is derived from
    ''' Ma, so the cells expected for a list row can be predicted.
    ''' </summary>
    Private Shared Function Customer(ByVal Ma As String, ByVal Ten As String, Optional ByVal ID As Integer = 0) As BLKhachHang1
        Return New BLKhachHang1 With {.ID = ID, .Ma = Ma, .Ten = Ten, .SalesID = "S" & Ma, .DiaChiText = "addr " & Ma, .DienThoai = "090" & Ma, .NguoiGiaoDich = "contact " & Ma, .GhiChu = "note " & Ma}
    End Function

    <Fact>
    Public Sub ShowToListView_FillsTheRowByColumnLayout()
        ' Each array gives the cells expected for a list with that many columns. For example, 3
        ' columns give name, address and phone without the code, and 7 columns also add SalesID
        ' "SM1" right after the code.
        Dim expected As String()() = {
            New String() {"Ten"},
            New String() {"M1", "Ten"},
            New String() {"Ten", "addr M1", "090M1"},
            New String() {"M1", "Ten", "addr M1", "090M1"},
            New String() {"M1", "Ten", "addr M1", "090M1", "contact M1"},
            New String() {"M1", "Ten", "addr M1", "090M1", "contact M1", "note M1"},
            New String() {"M1", "SM1", "Ten", "addr M1", "090M1", "contact M1", "note M1"}}
        For Each cells As String() In expected
            Dim lv As New ListView()
            For i As Integer = 1 To cells.Length
                lv.Columns.Add("c" & i)
            Next
            Dim c As BLKhachHang1 = Customer("M1", "Ten")
            Assert.True(c.ShowToListView(lv))
            Dim item As ListViewItem = lv.Items(0)
            Assert.Same(c, item.Tag)
            ' Only the first cells.Length sub-items are compared, so any extra sub-items the
            ' method adds are not checked.
            Assert.Equal(cells, item.SubItems.Cast(Of ListViewItem.ListViewSubItem).Take(cells.Length).Select(Function(s) s.Text).ToArray())
        Next
    End Sub

    <Fact>
    Public Sub ColShowToListView_PutsTheAddNewRowFirst()
        Dim col As New BLColKhachHang1()
        col.Add(Customer("A", "Alpha"))
        col.Add(Customer("B", "Beta"))
        Dim lv As New ListView()
        lv.Columns.Add("Ma")
        lv.Columns.Add("Ten")
        ' The True argument asks for the "<Thêm mới...>" row, tagged "BNH_ADDNEW", ahead of the
        ' records.
        col.ShowToListView(lv, True)
        Assert.Equal(3, lv.Items.Count)
        Assert.Equal("BNH_ADDNEW", lv.Items(0).Tag)
        Assert.Equal("<Thêm mới...>", lv.Items(0).Text)
        Assert.Equal({"A", "B"}, {lv.Items(1).Text, lv.Items(2).Text})
        Assert.Equal("Beta", lv.Items(2).SubItems(1).Text)
    End Sub

    <Fact>
    Public Sub Collection_KeysByCountOrID_AndFindsByPositionAndID()
        Dim col As New BLColKhachHang1()
        Dim a As BLKhachHang1 = Customer("A", "Alpha", 10)
        Dim b As BLKhachHang1 = Customer("B", "Beta", 20)
        Dim c As BLKhachHang1 = Customer("C", "Gamma", Integer.MaxValue)
        col.Add(a)
        col.Add(b)
        ' The True argument is expected to key c by its ID, which is why it is found under
        ' Integer.MaxValue. The Object overload of Item looks up by key, while the Integer
        ' overload looks up by position and gives Nothing past the end.
        col.Add(c, True)
        Assert.Same(a, col.Item(CObj(a.Count)))
        Assert.Same(c, col.Item(CObj(Integer.MaxValue)))
        Assert.Same(b, col.Item(1))
        Assert.Null(col.Item(3))
        Assert.Same(b, col.FindByID(20))
        Assert.Null(col.FindByID(99))
        col.Remove(a)
        ' Removal works both by object and by key; after both removals, b must be at position 0.
        col.Remove(CObj(Integer.MaxValue))
        Assert.Equal(1, col.Count)
        Assert.Same(b, col.Item(0))
    End Sub

    <Fact>
    Public Sub ColDeleteWithTheAccessFlag_EmptiesTheCollection_HoweverKeyed()
        Dim col As New BLColKhachHang1()
        col.Add(Customer("A", "Alpha"))
        col.Add(Customer("B", "Beta"))
        col.Add(Customer("C", "Gamma"), True)
        Using w As New DialogWatcher()
            ' Delete(True) must empty the collection, including the record keyed by ID, without
            ' showing any message box.
            Assert.True(col.Delete(True))
            Assert.Empty(w.Boxes)
        End Using
        Assert.Equal(0, col.Count)
    End Sub
End Class
