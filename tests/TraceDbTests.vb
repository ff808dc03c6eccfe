Imports System.Data.SqlClient
Imports BSHotelSercurity
Imports Xunit

Public Class TraceDbTests
    Implements IDisposable
    Private ReadOnly db As SqlConnection = OpenDb()
    ''' <summary>
    ''' Random Parent and ObjectID values keep each test's rows apart.
    ''' </summary>
    Private ReadOnly rnd As New Random()

    Private Function NewTrace() As BSTraceInHouse
        Return New BSTraceInHouse With {.DBWork = db, .Parent = rnd.Next(1, 900000), .ObjectID = rnd.Next(1, 900000), .ActionCode = BSTraceInHouse.TypeActionCode.ChangeRoom, .ActionName = "Change Room", .OldString = "101", .NewString = "202", .NewDouble = 1.5, .UserName = "admin"}
    End Function
    Private Function Count(ByVal Where As String) As Integer
        Return Scalar(db, "SELECT COUNT(*) FROM DATA_FOTraceInHouse WHERE " & Where)
    End Function

    <Fact>
    Public Sub CreateNewTrace_WritesTheRowWithActionNameAndServerTime_OrGivesFalse()
        Dim objectID As Integer = rnd.Next(1, 900000)
        ' Only the action code is given; the row gets its name, "Change Rate", from that code.
        Assert.True(BSTraceInHouse.CreateNewTrace(db, objectID, BSTraceInHouse.TypeActionCode.ChangeRate, "admin", "100", "120", NewDate:=#12/24/2026#))
        Dim cmd As New SqlCommand("SELECT ActionName, TGTN, NewDate, OldString FROM DATA_FOTraceInHouse WHERE ObjectID = @id", db)
        cmd.Parameters.AddWithValue("@id", objectID)
        Using r As SqlDataReader = cmd.ExecuteReader()
            Assert.True(r.Read())
            Assert.Equal("Change Rate", r(0))
            ' TGTN is set at insert, so it must fall within a minute of the test's clock.
            Assert.InRange(CDate(r(1)), Now.AddMinutes(-1), Now.AddMinutes(1))
            Assert.Equal(#12/24/2026#, r(2))
            Assert.Equal("100", r(3))
        End Using
        Using w As New DialogWatcher()
            ' An unopened connection gives False without showing any box.
            Assert.False(BSTraceInHouse.CreateNewTrace(New SqlConnection(), objectID, BSTraceInHouse.TypeActionCode.ChangeRate, "admin"))
            Assert.Empty(w.Boxes)
        End Using
    End Sub

    <Fact>
    Public Sub Save_InsertsThenUpdates_AndLoadReadsItBack()
        Dim t As BSTraceInHouse = NewTrace()
        ' The first Save inserts and sets a positive ID.
        Assert.True(t.Save())
        Assert.True(t.ID > 0)
        t.NewString = "303"
        ' The second Save updates that row, so the count below stays 1.
        Assert.True(t.Save())
        Dim back As New BSTraceInHouse With {.DBWork = db, .ID = t.ID}
        Assert.True(back.Load())
        Assert.Equal({"Change Room", "101", "303", "admin"}, {back.ActionName, back.OldString, back.NewString, back.UserName})
        Assert.Equal(BSTraceInHouse.TypeActionCode.ChangeRoom, back.ActionCode)
        Assert.Equal(1.5, back.NewDouble)
        Assert.Equal(t.Parent, back.Parent)
        Assert.Equal(1, Count("ObjectID = " & t.ObjectID))
    End Sub

    <Fact>
    Public Sub Save_ThatFails_IsRolledBack_AndTheConnectionGoesOn()
        ' This constructor takes the table name; a missing table makes Save fail.
        Dim bad As New BSTraceInHouse("DATA_NoSuchTrace") With {.DBWork = db}
        Assert.False(bad.Save())
        ' The failed insert leaves ID at 0.
        Assert.Equal(0, bad.ID)
        Dim good As BSTraceInHouse = NewTrace()
        ' The same connection still saves, since the failed save was rolled back.
        Assert.True(good.Save())
        Assert.True(good.ID > 0)
    End Sub

    <Fact>
    Public Sub Delete_RemovesTheEntry_AndDeleteByParentAllOfItsParent()
        Dim a As BSTraceInHouse = NewTrace()
        a.Save()
        Assert.True(a.Delete())
        Assert.Equal(0, Count("ID = " & a.ID))
        Dim b As BSTraceInHouse = NewTrace()
        Dim c As BSTraceInHouse = NewTrace()
        ' Sharing one Parent lets DeleteByParent remove both rows.
        c.Parent = b.Parent
        b.Save()
        c.Save()
        Assert.True(b.DeleteByParent())
        Assert.Equal(0, Count("Parent = " & b.Parent))
    End Sub

    <Fact>
    Public Sub Copy_WithIsSave_WritesANewEntry()
        Dim t As BSTraceInHouse = NewTrace()
        t.Save()
        Dim firstID As Long = t.ID
        ' Copy with save returns a new record under a new ID, and the original keeps its own.
        Assert.NotEqual(firstID, t.Copy(False, True).ID)
        Assert.Equal(firstID, t.ID)
        Assert.Equal(2, Count("ObjectID = " & t.ObjectID))
    End Sub

    <Fact>
    Public Sub DoSQL_RunsTheStatement_AndReportsAFailure()
        Dim source As Integer = rnd.Next(1000, 900000)
        Dim cmd As New SqlCommand("INSERT INTO DATA_FOTransactRooms (ResSource, [Status]) VALUES (@s, 0)", db)
        cmd.Parameters.AddWithValue("@s", source)
        cmd.ExecuteNonQuery()
        ' The statement text runs as given; the third argument is Nothing.
        Assert.True(BSTraceInHouse.DoSQL(db, "update DATA_FOTransactRooms set ResSource = " & source + 1 & " where ResSource = " & source, Nothing))
        Assert.Equal(1, Scalar(db, "SELECT COUNT(*) FROM DATA_FOTransactRooms WHERE ResSource = " & source + 1))
        Using w As New DialogWatcher()
            Assert.False(BSTraceInHouse.DoSQL(db, "update NoSuchTable set a = 1", Nothing))
            ' The failure shows one box whose text starts "Do SQL: ".
            Assert.StartsWith("Do SQL: ", Assert.Single(w.Boxes))
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        db.Close()
    End Sub
End Class
