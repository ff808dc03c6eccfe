Imports System.Data.SqlClient
Imports NorlaRex
Imports Xunit

Public Class KeyCardDbTests
    Implements IDisposable
    Private ReadOnly db As SqlConnection = OpenDb()

    ''' <summary>
    ''' Note carries a quote character and GuestName non-ASCII letters, so every save writes both.
    ''' </summary>
    Private Function NewCard(ByVal Parent As DATA_FOLogKeyCard_CLS.LockStatus, ByVal Room As String) As DATA_FOLogKeyCard_CLS
        Return New DATA_FOLogKeyCard_CLS With {.DBWork = db, .Parent = Parent, .InHouse = 7, .CardNo = 3, .SoPhong = Room, .DateIn = #12/15/2026 2:05:00 PM#, .DateOut = #12/17/2026 12:00:00 PM#, .Note = "Khách's key", .GuestName = "Nguyễn An", .RoomPass = "1234"}
    End Function
    Private Function SaveCard(ByVal Parent As DATA_FOLogKeyCard_CLS.LockStatus, ByVal Room As String) As Integer
        Assert.True(NewCard(Parent, Room).Save())
        ' The new ID is taken as the highest ID, so this assumes no other insert happens between
        ' Save and GetMaxID.
        Return DATA_FOLogKeyCard_CLS.GetMaxID(db)
    End Function
    Private Function LoadedCollection() As DATA_FOLogKeyCard_COLL
        Dim col As New DATA_FOLogKeyCard_COLL With {.DBWork = db}
        Assert.True(col.LoadAll())
        Return col
    End Function

    <Fact>
    Public Sub Save_ThenLoadByID_GivesTheRowBack_UnderTheNewMaxID()
        Dim before As Integer = DATA_FOLogKeyCard_CLS.GetMaxID(db)
        Dim id As Integer = SaveCard(DATA_FOLogKeyCard_CLS.LockStatus.CreateKey, "101")
        Assert.True(id > before)
        Dim back As New DATA_FOLogKeyCard_CLS With {.DBWork = db, .ID = id}
        Assert.True(back.Load())
        ' Comparing as strings lets one array check the room together with the two numbers.
        Assert.Equal({"101", "7", "3"}, {back.SoPhong, CStr(back.InHouse), CStr(back.CardNo)})
        Assert.Equal(#12/15/2026 2:05:00 PM#, back.DateIn)
        Assert.Equal(#12/17/2026 12:00:00 PM#, back.DateOut)
    End Sub

    <Fact>
    Public Sub Copy_WithIsSave_WritesTheWholeRecordAgain()
        ' A random room number is the only key used to find this row again.
        Dim room As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim card As DATA_FOLogKeyCard_CLS = NewCard(DATA_FOLogKeyCard_CLS.LockStatus.CheckOutKey, room)
        card.IsCopyKey = 1
        ' The second argument writes the copy to the database.
        card.Copy(False, True)
        Dim cmd As New SqlCommand("SELECT ParentID, GuestName, PassRoom, IsCopyKey FROM DATA_FOLogKeyCard WHERE NoRoom = @room", db)
        cmd.Parameters.AddWithValue("@room", room)
        Using r As SqlDataReader = cmd.ExecuteReader()
            Assert.True(r.Read())
            ' ParentID 2 is the stored value for CheckOutKey; PassRoom holds RoomPass and
            ' IsCopyKey the 1 set above.
            Assert.Equal({"2", "Nguyễn An", "1234", "1"}, {CStr(r(0)), CStr(r(1)), CStr(r(2)), CStr(r(3))})
        End Using
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheRow_AndDeleteByParentEveryRowOfTheParent()
        Dim card As New DATA_FOLogKeyCard_CLS With {.DBWork = db, .ID = SaveCard(DATA_FOLogKeyCard_CLS.LockStatus.CreateKey, "102")}
        Assert.True(card.Delete())
        ' Load gives False once the row is gone.
        Assert.False(card.Load())
        SaveCard(DATA_FOLogKeyCard_CLS.LockStatus.CheckOutKeySucsess, "103")
        SaveCard(DATA_FOLogKeyCard_CLS.LockStatus.CheckOutKeySucsess, "104")
        ' Only the card's Parent matters here, so an empty room is enough; every row with that
        ' parent is removed.
        Assert.True(NewCard(DATA_FOLogKeyCard_CLS.LockStatus.CheckOutKeySucsess, "").DeleteByParent())
        ' ParentID 3 is the value CheckOutKeySucsess is stored as.
        Assert.Equal(0, Scalar(db, "SELECT COUNT(*) FROM DATA_FOLogKeyCard WHERE ParentID = 3"))
    End Sub

    <Fact>
    Public Sub ColLoadAll_AndLoadByParent_LoadEachRecordThroughTheCollectionsConnection()
        Dim a As Integer = SaveCard(DATA_FOLogKeyCard_CLS.LockStatus.CheckOutKey, "201")
        Dim b As Integer = SaveCard(DATA_FOLogKeyCard_CLS.LockStatus.CreateKeySuccess, "202")
        Dim all As DATA_FOLogKeyCard_COLL = LoadedCollection()
        ' Items are keyed by the ID as an Object, so the key is boxed.
        Assert.Equal("201", all.Item(CObj(a)).SoPhong)
        Assert.Equal("202", all.Item(CObj(b)).SoPhong)
        Dim byParent As New DATA_FOLogKeyCard_COLL With {.DBWork = db}
        Assert.True(byParent.LoadByParent(DATA_FOLogKeyCard_CLS.LockStatus.CheckOutKey))
        Assert.Contains(a, byParent.Cast(Of DATA_FOLogKeyCard_CLS).Select(Function(r) r.ID))
        ' LoadByParent gives only rows of the requested parent.
        Assert.All(byParent.Cast(Of DATA_FOLogKeyCard_CLS), Sub(r) Assert.Equal(DATA_FOLogKeyCard_CLS.LockStatus.CheckOutKey, r.Parent))
    End Sub

    <Fact>
    Public Sub ColFindByID_FindsTheRecord_OrReportsTheMissingKey()
        Dim id As Integer = SaveCard(DATA_FOLogKeyCard_CLS.LockStatus.CreateKey, "301")
        Dim col As DATA_FOLogKeyCard_COLL = LoadedCollection()
        Assert.Equal("301", col.FindByID(id).SoPhong)
        Using w As New DialogWatcher()
            ' A missing ID gives Nothing and one box whose text names the key.
            Assert.Null(col.FindByID(-5))
            Assert.Contains("-5", Assert.Single(w.Boxes))
        End Using
    End Sub

    <Fact>
    Public Sub ColShowToComboBox_ListsTheIDs()
        Dim id As Integer = SaveCard(DATA_FOLogKeyCard_CLS.LockStatus.CreateKey, "401")
        Dim cb As New ComboBox()
        Assert.True(LoadedCollection().ShowToComboBox(cb))
        ' The combo box items are the IDs themselves, boxed.
        Assert.Contains(CObj(id), cb.Items.Cast(Of Object))
    End Sub

    <Fact>
    Public Sub ColSave_InsertsEveryRecord()
        Dim room As String = Guid.NewGuid().ToString("N").Substring(0, 8)
        ' The collection has no connection; each record saves through its own DBWork.
        Dim col As New DATA_FOLogKeyCard_COLL()
        Dim second As DATA_FOLogKeyCard_CLS = NewCard(DATA_FOLogKeyCard_CLS.LockStatus.CreateKey, room)
        ' A preset ID does not stop the insert: both records add a row.
        second.ID = 1
        col.Add(NewCard(DATA_FOLogKeyCard_CLS.LockStatus.CreateKey, room))
        col.Add(second)
        Assert.True(col.Save())
        Assert.Equal(2, Scalar(db, "SELECT COUNT(*) FROM DATA_FOLogKeyCard WHERE NoRoom = '" & room & "'"))
    End Sub

    <Fact>
    Public Sub ShowToListView_WithNothing_ReportsIt()
        Using w As New DialogWatcher()
            ' Nothing gives False and one message box.
            Assert.False(DATA_FOLogKeyCard_CLS.ShowToListView(Nothing, New ListView()))
            Assert.Single(w.Boxes)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Close()
    End Sub
End Class
