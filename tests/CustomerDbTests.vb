Imports System.Data.SqlClient
Imports BLData60
Imports BL05KhachHang1
Imports SOLVIZADefine05
Imports Xunit

''' <summary>
''' Tests BLKhachHang1 and BLColKhachHang1 against a live database. xUnit builds a new instance for
''' each test, so every test gets its own connection from OpenDb, and Dispose closes it afterwards.
''' Saved rows are never removed, so each test works with fresh random codes to avoid rows left by
''' earlier tests or runs.
''' </summary>
Public Class CustomerDbTests
    Implements IDisposable
    Private ReadOnly db As SqlConnection = OpenDb()

    ''' <summary>
    ''' Takes 12 hex digits of a new GUID. Codes are therefore unique across tests and runs, which
    ''' is what lets Count("Ma = ...") expect exact numbers. They also hold no quote characters, so
    ''' they can go straight into the WHERE text.
    ''' </summary>
    Friend Shared Function UniqueMa() As String
        Return Guid.NewGuid().ToString("N").Substring(0, 12)
    End Function
    ''' <summary>
    ''' Builds an unsaved customer. AccCode is padded with spaces around "131" &amp; Ma, and
    ''' GetAccountCode is later expected to return it trimmed. The lookup IDs set here (FlagType 3,
    ''' NguoiDung 1, ResSource 2 and so on) must exist in the database, because Load and
    ''' LoadByFlagType2 are expected to return their names. GeoCode is random in 100000–899999, so
    ''' DeleteByParent normally hits only this test's rows.
    ''' </summary>
    Friend Shared Function NewCustomer(ByVal db As SqlConnection, ByVal Ma As String) As BLKhachHang1
        Dim c As New BLKhachHang1 With {.DBWork = db, .Ma = Ma, .Ten = "Cty " & Ma, .DiaChiText = "12 Trần Phú", .AccCode = " 131" & Ma & " ", .RateCode = 2, .RateCode2 = 3, .GeoCode = New Random().Next(100000, 900000)}
        c.FlagType.ID = 3
        c.NguoiDung.ID = 1
        c.ResSource.ID = 2
        c.LoaiHinhHD.ID = 1
        c.ThiTruongChinh_ID.ID = 2
        Return c
    End Function
    ''' <summary>
    ''' Where is raw SQL appended to the query, so callers must quote string values themselves.
    ''' </summary>
    Private Function Count(ByVal Where As String) As Integer
        Return Scalar(db, "SELECT COUNT(*) FROM DMUC_CHKhachHang WHERE " & Where)
    End Function

    <Fact>
    Public Sub OpenDatabase_OpensWithTheLogin_AndGivesFalseForAWrongPassword()
        Assert.Equal(ConnectionState.Open, db.State)
        Dim other As SqlConnection = Nothing
        Using w As New DialogWatcher()
            ' The first overload is expected to show exactly one message box starting with "Login
            ' Database Error: ". The overload with sError must return the error text, and its box
            ' must be that prefix followed by the same text.
            Assert.False(PRIRELORDefineBaseFunction.OpenDatabase(other, Setting("HOTEL_DATABASE"), Setting("HOTEL_SERVER"), Setting("HOTEL_USER"), "wrong"))
            Assert.StartsWith("Login Database Error: ", Assert.Single(w.Boxes))
        End Using
        Assert.NotEqual(ConnectionState.Open, other.State)
        Dim sError As String = ""
        Using w As New DialogWatcher()
            Assert.False(PRIRELORDefineBaseFunction.OpenDatabase(other, Setting("HOTEL_DATABASE"), Setting("HOTEL_SERVER"), Setting("HOTEL_USER"), "wrong", sError))
            Assert.Equal("Login Database Error: " & sError, Assert.Single(w.Boxes))
        End Using
        Assert.NotEqual("", sError)
    End Sub

    <Fact>
    Public Sub GetHotelGUID_ReadsTheSettingsRow()
        Dim g As Guid = Guid.NewGuid()
        Dim cmd As New SqlCommand("UPDATE DMUC_CHHotelSetting SET [GUID] = @g WHERE ID = 1", db)
        cmd.Parameters.AddWithValue("@g", g)
        cmd.ExecuteNonQuery()
        Assert.Equal(g, PRIRELORDefineBaseFunction.GetHotelGUID(db))
    End Sub

    <Fact>
    Public Sub GetServeDate_GivesTheServerTime_Or1900WhenClosed()
        Dim d As Date
        Assert.True(BLKhachHang1.GetServeDate(d, db))
        Assert.InRange(d, Now.AddMinutes(-1), Now.AddMinutes(1))
        ' A new, unopened connection must make GetServeDate return False and set the date to 1
        ' January 1900.
        Assert.False(BLKhachHang1.GetServeDate(d, New SqlConnection()))
        Assert.Equal(#1/1/1900#, d)
    End Sub

    <Fact>
    Public Sub Save_InsertsWithNewIDGuidsAndServerTime_ThenUpdates_AndLoadReadsItBack()
        Dim c As BLKhachHang1 = NewCustomer(db, UniqueMa())
        ' The first Save inserts, so it must fill in ID, both GUIDs and the server time. The
        ' second Save must update the same row, which the count of 1 for this Ma confirms.
        Assert.True(c.Save())
        Assert.True(c.ID > 0)
        Assert.NotEqual(Guid.Empty, c.GUID)
        Assert.NotEqual(Guid.Empty, c.RCGUID)
        Assert.InRange(c.TGTN, Now.AddMinutes(-1), Now.AddMinutes(1))
        c.Ten = "Đổi tên"
        Assert.True(c.Save())
        Assert.Equal(1, Count("Ma = '" & c.Ma & "'"))

        Dim back As New BLKhachHang1 With {.DBWork = db, .ID = c.ID}
        Assert.True(back.Load())
        Assert.Equal({"Đổi tên", c.Ma, "12 Trần Phú"}, {back.Ten, back.Ma, back.DiaChiText})
        Assert.Equal(c.GUID, back.GUID)
        ' The times are compared only down to whole seconds, since the value read back from the
        ' server can differ from the in-memory one in its fractional part.
        Assert.Equal(c.TGTN.ToString("yyyyMMddHHmmss"), back.TGTN.ToString("yyyyMMddHHmmss"))
        Assert.Equal("Đại lý", back.FlagType.Ten)
        Assert.Equal("admin", back.NguoiDung.UserName)
        Assert.Equal("Đặt qua điện thoại", back.ResSource.Ten)
        ' NguoiDung2 is expected to be 1 even though NewCustomer sets only NguoiDung.
        Assert.Equal(1, back.NguoiDung2.ID)
    End Sub

    <Fact>
    Public Sub LoadByMa_FindsTheRecordByItsCode()
        Dim c As BLKhachHang1 = NewCustomer(db, UniqueMa())
        c.Save()
        Dim back As New BLKhachHang1 With {.DBWork = db, .Ma = c.Ma}
        Assert.True(back.LoadByMa())
        Assert.Equal(c.ID, back.ID)
    End Sub

    <Fact>
    Public Sub SaveWithID_InsertsUnderTheGivenID()
        Dim c As BLKhachHang1 = NewCustomer(db, UniqueMa())
        ' A random ID in 500000–899999 keeps it apart from the IDs that Save generates in the
        ' other tests.
        c.ID = New Random().Next(500000, 900000)
        Assert.True(c.SaveWithID())
        Dim back As New BLKhachHang1 With {.DBWork = db, .ID = c.ID}
        back.Load()
        Assert.Equal(c.Ma, back.Ma)
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheRow_AndDeleteByParentEveryRowOfTheGeoCode()
        Dim a As BLKhachHang1 = NewCustomer(db, UniqueMa())
        a.Save()
        Assert.True(a.Delete())
        Assert.Equal(0, Count("ID = " & a.ID))
        Dim b As BLKhachHang1 = NewCustomer(db, UniqueMa())
        Dim c As BLKhachHang1 = NewCustomer(db, UniqueMa())
        ' c is given b's GeoCode, so DeleteByParent must remove both rows to leave the count at
        ' zero.
        c.GeoCode = b.GeoCode
        b.Save()
        c.Save()
        Assert.True(b.DeleteByParent())
        Assert.Equal(0, Count("GeoCode = " & b.GeoCode))
    End Sub

    <Fact>
    Public Sub Copy_WithIsSave_InsertsANewRow()
        Dim c As BLKhachHang1 = NewCustomer(db, UniqueMa())
        c.Save()
        Dim firstID As Integer = c.ID
        ' With the second argument True, the copy must be saved as a new row while the original
        ' keeps its ID. Both rows then share Ma, giving a count of 2.
        Dim copy As BLKhachHang1 = c.Copy(False, True)
        Assert.NotEqual(firstID, copy.ID)
        Assert.Equal(firstID, c.ID)
        Assert.Equal(2, Count("Ma = '" & c.Ma & "'"))
    End Sub

    <Fact>
    Public Sub GetAccountCode_GetID_FromTen_AndGetDiaChiText_ReadTheRow()
        Dim c As BLKhachHang1 = NewCustomer(db, UniqueMa())
        c.Save()
        Assert.Equal("131" & c.Ma, BLKhachHang1.GetAccountCode(db, c.ID))
        Assert.Equal("", BLKhachHang1.GetAccountCode(db, -1))
        Dim g As Guid
        ' The name is passed with spaces around it, so the lookup is expected to trim it; the
        ' row's GUID comes back through g.
        Assert.Equal(c.ID, BLKhachHang1.GetID_FromTen(db, " " & c.Ten & " ", g))
        Assert.Equal(c.GUID, g)
        Assert.Equal("12 Trần Phú", BLKhachHang1.GetDiaChiText(db, c.ID))
    End Sub

    <Fact>
    Public Sub ColLoads_ByAllMaLikeMaAndFlagType()
        Dim prefix As String = UniqueMa()
        Dim a As BLKhachHang1 = NewCustomer(db, prefix & "A")
        Dim b As BLKhachHang1 = NewCustomer(db, prefix & "B")
        ' A random flag value keeps LoadByFlagType down to exactly these two rows.
        Dim flag As Integer = New Random().Next(1000, 900000)
        a.FlagType.ID = flag
        b.FlagType.ID = flag
        a.Save()
        b.Save()

        Dim all As New BLColKhachHang1 With {.DBWork = db}
        Assert.True(all.LoadAll())
        Assert.Equal("Cty " & a.Ma, all.FindByID(a.ID).Ten)
        Assert.Equal("Đặt qua điện thoại", all.FindByID(b.ID).ResSource.Ten)

        Dim byMa As New BLColKhachHang1 With {.DBWork = db}
        Assert.True(byMa.LoadByMa(a.Ma))
        Assert.Equal(a.ID, Assert.Single(byMa.Cast(Of BLKhachHang1)).ID)

        Dim likeMa As New BLColKhachHang1 With {.DBWork = db}
        Assert.True(likeMa.LoadLikeMa(prefix))
        ' The order matters here: a's row must come before b's.
        Assert.Equal({a.ID, b.ID}, likeMa.Cast(Of BLKhachHang1).Select(Function(x) x.ID).ToArray())

        Dim byFlag As New BLColKhachHang1 With {.DBWork = db}
        Assert.True(byFlag.LoadByFlagType(flag))
        Assert.Equal(2, byFlag.Count)
    End Sub

    <Fact>
    Public Sub LoadByFlagType2_TakesTheNamesFromTheJoinedRow()
        Dim c As BLKhachHang1 = NewCustomer(db, UniqueMa())
        c.Save()
        Dim col As New BLColKhachHang1 With {.DBWork = db}
        Assert.True(col.LoadByFlagType2(3))
        Dim back As BLKhachHang1 = col.FindByID(c.ID)
        Assert.Equal({"Đại lý", "admin", "PHONE", "Đặt qua điện thoại", "Giá công ty", "AGENT", "Công ty TNHH", "Châu Á"},
                     {back.FlagType.Ten, back.NguoiDung.UserName, back.ResSource.Ma, back.ResSource.Ten, back.RateCodeTen, back.RateCode2Ma, back.LoaiHinhHD.Ten, back.ThiTruongChinh_ID.Ten})
    End Sub

    <Fact>
    Public Sub ColSaveAndDelete_GoByEachRecordsDataIOMethod()
        Dim sqlRecord As BLKhachHang1 = NewCustomer(db, UniqueMa())
        Dim otherRecord As BLKhachHang1 = NewCustomer(db, UniqueMa())
        ' The value 7 is cast straight into the enum. The record it marks is expected to be
        ' skipped by Save, so its ID stays 0, while Delete still empties the collection.
        otherRecord.DataIOMethod = CType(7, BNHEnumData.BNHDatabeseIOMethod)
        Dim col As New BLColKhachHang1 With {.DBWork = db}
        col.Add(sqlRecord)
        col.Add(otherRecord)
        Assert.True(col.Save())
        Assert.True(sqlRecord.ID > 0)
        Assert.Equal(0, otherRecord.ID)
        Assert.True(col.Delete())
        Assert.Equal(0, Count("ID = " & sqlRecord.ID))
        Assert.Equal(0, col.Count)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Close()
    End Sub
End Class
