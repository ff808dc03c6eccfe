Imports System.Data.SqlClient
Imports System.Reflection
Imports BLData60
Imports BL05KhachHang1
Imports BNH_SECURYTY05
Imports Xunit

''' <summary>
''' The customer dialog, opened as the program opens it and driven by a DialogWatcher.
''' </summary>
Public Class DialogTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test gets its own connection, and
    ''' Dispose closes it.
    ''' </summary>
    Private ReadOnly db As SqlConnection = OpenDb()
    Private ReadOnly kinds As New BLColIndex("DMUC_CHPhanLoaiKhachHang") With {.DBWork = db}
    ''' <summary>
    ''' Field initializers run in declaration order, so db is already open when Lookup loads this
    ''' table.
    ''' </summary>
    Private ReadOnly rates As BLColMaTenParent = Lookup("DMUC_FORateCode")
    Private ReadOnly user As New BSNguoiDung With {.UserName = "admin"}

    Public Sub New()
        kinds.LoadAll()
    End Sub
    ''' <summary>
    ''' Each call builds and loads a fresh lookup from the named table on this connection.
    ''' </summary>
    Private Function Lookup(ByVal Table As String) As BLColMaTenParent
        Lookup = New BLColMaTenParent(Table) With {.DBWork = db}
        Lookup.LoadAll()
    End Function
    ''' <summary>
    ''' Show runs under a watcher that answers message boxes with Answer and passes the dialog to
    ''' OnForm. The Boxes texts are copied out before the watcher is disposed.
    ''' </summary>
    Private Function ShowCustomer(ByVal c As BLKhachHang1, ByVal Answer As DialogResult, ByVal OnForm As Action(Of Form), Optional ByRef Boxes As List(Of String) = Nothing) As Boolean
        Using w As New DialogWatcher(Answer, OnForm)
            ShowCustomer = c.Show(kinds, rates, Lookup("DMUC_FOReservationSource"), user, Lookup("DMUC_FOLoaiHinhHD"), Lookup("DMUC_FOCommisionType"), Lookup("DMUC_FOCustomersMarket"))
            Boxes = w.Boxes
        End Using
    End Function
    Private Function Count(ByVal Table As String, ByVal Where As String) As Integer
        ' Scalar returns Object, and the return statement narrows it to Integer implicitly.
        Return Scalar(db, "SELECT COUNT(*) FROM " & Table & " WHERE " & Where)
    End Function

    <Fact>
    Public Sub InputData_SavesEachEnteredRecord_AndAddsItToTheCollection()
        Dim col As New BLColKhachHang1 With {.DBWork = db}
        ' What each entry chooses (Nothing: left as the dialog shows it), then what it saves.
        Dim kindChosen As String() = {Nothing, "Công ty", Nothing, Nothing}
        Dim sourceChosen As String() = {"Đặt qua điện thoại", Nothing, "Đặt phòng trực tuyến", Nothing}
        ' The first entry keeps the kind as shown and saves 0. The second chooses the named kind
        ' and saves 2, and the last two leave it alone yet still save 2, so the kind carries over
        ' to the next entry.
        Dim kindSaved As Integer() = {0, 2, 2, 2}
        ' Sources behave the other way: 2 and 3 are saved where a source is chosen, and 0 where
        ' none is, so the source does not carry over.
        Dim sourceSaved As Integer() = {2, 0, 3, 0}
        ' Fresh codes keep rows from earlier runs out of the counts below.
        Dim codes As String() = Enumerable.Range(0, 4).Select(Function(i) CustomerDbTests.UniqueMa()).ToArray()
        ' OnForm runs once for the one dialog, which stays open while all four entries are made.
        Using w As New DialogWatcher(OnForm:=Sub(f)
                                                 Try
                                                     For i As Integer = 0 To 3
                                                         If kindChosen(i) IsNot Nothing Then Choose(f, "cboFlagType", kindChosen(i))
                                                         If sourceChosen(i) IsNot Nothing Then Choose(f, "cboSalesID", sourceChosen(i))
                                                         Enter(f, "txtMa", codes(i))
                                                         Enter(f, "txtTen", "Cty " & codes(i))
                                                         Click(f, "cmdOk")
                                                     Next
                                                 Finally
                                                     ' cmdNone ends the input loop even if a step above
                                                     ' throws, so InputData can return.
                                                     Click(f, "cmdNone")
                                                 End Try
                                             End Sub)
            Assert.True(col.InputData(kinds, rates, Lookup("DMUC_FOReservationSource")))
            ' No message box and no unhandled exception appeared during the four saves.
            Assert.Empty(w.Boxes)
        End Using
        Dim saved As BLKhachHang1() = col.Cast(Of BLKhachHang1).ToArray()
        ' The collection holds the saved records in the order they were entered.
        Assert.Equal(codes, saved.Select(Function(c) c.Ma).ToArray())
        For i As Integer = 0 To 3
            Assert.Equal(1, Count("DMUC_CHKhachHang", "ID = " & saved(i).ID & " AND Ma = '" & codes(i) & "' AND FlagType = " & kindSaved(i) & " AND ResSource = " & sourceSaved(i)))
        Next
    End Sub

    <Fact>
    Public Sub InputData_WithABadNumber_ShowsTheErrorAndSavesNothing()
        Dim col As New BLColKhachHang1 With {.DBWork = db}
        Dim ma As String = CustomerDbTests.UniqueMa()
        Using w As New DialogWatcher(OnForm:=Sub(f)
                                                 Choose(f, "cboFlagType", "Công ty")
                                                 Enter(f, "txtMa", ma)
                                                 Enter(f, "txtTen", "Cty " & ma)
                                                 ' The letter in the geo code makes the save fail.
                                                 Enter(f, "txtGeoCode", "12a")
                                                 Click(f, "cmdOk")
                                                 Click(f, "cmdNone")
                                             End Sub)
            ' No source lookup is passed, and none is chosen.
            col.InputData(kinds, rates, Nothing)
            ' The failure shows exactly one box, with its text starting "Take Object: ".
            Assert.StartsWith("Take Object: ", Assert.Single(w.Boxes))
        End Using
        Assert.Equal(0, col.Count)
        Assert.Equal(0, Count("DMUC_CHKhachHang", "Ma = '" & ma & "'"))
    End Sub

    <Fact>
    Public Sub Show_CopiesTheEditsBackOnOK_AndNotOnCancel()
        Dim c As BLKhachHang1 = CustomerDbTests.NewCustomer(db, CustomerDbTests.UniqueMa())
        ' The customer is stored with source 0 before the dialog opens.
        c.ResSource.ID = 0
        c.Save()
        Assert.True(ShowCustomer(c, DialogResult.OK, Sub(f)
                                                         Enter(f, "txtTen", "Khách sửa")
                                                         Choose(f, "cboRateCode", "Giá niêm yết")
                                                         Click(f, "cmdOk")
                                                     End Sub))
        Assert.Equal("Khách sửa", c.Ten)
        ' The chosen rate item saves as RateCode 1.
        Assert.Equal(1, c.RateCode)
        ' Cancel returns False and leaves Ten unchanged, even though the box text was edited.
        Assert.False(ShowCustomer(c, DialogResult.OK, Sub(f)
                                                          Enter(f, "txtTen", "Bỏ qua")
                                                          Click(f, "cmdCancel")
                                                      End Sub))
        Assert.Equal("Khách sửa", c.Ten)
    End Sub

    <Fact>
    Public Sub ChangingTheSalesSource_AsksAndMovesTheOpenBookings()
        ' Random source IDs keep this test's bookings apart from other rows.
        Dim source As Integer = New Random().Next(10000, 900000)
        For Each id As Integer In {source, source + 1}
            Dim cmd As New SqlCommand("INSERT INTO DMUC_FOReservationSource (ID, Ma, Ten) VALUES (@id, @ma, @ten)", db)
            cmd.Parameters.AddWithValue("@id", id)
            cmd.Parameters.AddWithValue("@ma", "S" & id)
            cmd.Parameters.AddWithValue("@ten", "Nguồn " & id)
            cmd.ExecuteNonQuery()
        Next
        ' Three bookings on the first source, with statuses 0, 1 and 2.
        For Each status As Integer In {0, 1, 2}
            Dim cmd As New SqlCommand("INSERT INTO DATA_FOTransactRooms (ResSource, [Status]) VALUES (@s, @st)", db)
            cmd.Parameters.AddWithValue("@s", source)
            cmd.Parameters.AddWithValue("@st", status)
            cmd.ExecuteNonQuery()
        Next
        Dim saved As BLKhachHang1 = CustomerDbTests.NewCustomer(db, CustomerDbTests.UniqueMa())
        saved.ResSource.ID = source
        saved.Save()
        ' A new instance loaded from the database gives the dialog the stored source.
        Dim c As New BLKhachHang1 With {.DBWork = db, .ID = saved.ID}
        c.Load()
        Dim boxes As List(Of String) = Nothing
        ' Yes answers the question about moving the bookings.
        Assert.True(ShowCustomer(c, DialogResult.Yes, Sub(f)
                                                          Choose(f, "cboSalesID", "Nguồn " & (source + 1))
                                                          Click(f, "cmdOk")
                                                      End Sub, boxes))
        Assert.StartsWith("Sales ID: Sales ID has changed!", Assert.Single(boxes))
        ' SalesID takes the Ma of the newly chosen source.
        Assert.Equal("S" & (source + 1), c.SalesID)
        ' The bookings with statuses 0 and 1 move to the new source, while the one with status 2
        ' stays on the old source.
        Assert.Equal(2, Count("DATA_FOTransactRooms", "ResSource = " & (source + 1)))
        Assert.Equal(1, Count("DATA_FOTransactRooms", "ResSource = " & source & " AND [Status] = 2"))
    End Sub

    <Fact>
    Public Sub CommissionBox_LetsOnlyNumberKeysThrough()
        Dim handled As New List(Of Boolean)
        ShowCustomer(New BLKhachHang1 With {.DBWork = db}, DialogResult.OK,
                     Sub(f)
                         Dim box As Control = f.Controls.Find("txtCommision", True)(0)
                         For Each key As Char In "5a"
                             Dim e As New KeyPressEventArgs(key)
                             ' OnKeyPress is protected, so reflection calls it; that runs the
                             ' box's KeyPress handlers just as typing would.
                             GetType(Control).GetMethod("OnKeyPress", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(box, {e})
                             handled.Add(e.Handled)
                         Next
                         Click(f, "cmdCancel")
                     End Sub)
        ' The digit passes through, and the letter is marked handled, so it is dropped.
        Assert.Equal({False, True}, handled)
    End Sub

    ''' <summary>
    ''' xUnit calls this after each test.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        db.Close()
    End Sub
End Class
