' Holds BLKhachHang1 records in a key-sorted list and fills it from SQL Server stored procedures
' whose names are built from TableName. Each Load method reads every row of its procedure into
' arrays and closes the reader. It then turns each row into a record through GetObject, or
' GetObject2 for LoadByFlagType2, adds it with the one-argument Add, and advances an optional
' late-bound progress control. GetObject gives each record this collection's DBWork, TableName,
' DataIOMethod and Title and then loads its related objects one call at a time, while GetObject2
' fills them from extra columns of the same row. Errors are caught and shown in message boxes
' instead of being thrown, so callers see False, Nothing or no effect rather than an exception.
Imports BLData60

Public Class BLColKhachHang1
    Inherits BNHBaseDataClass
    Implements IEnumerable
    ''' <summary>
    ''' Records are kept in key order, whichever Add overload supplied the key, and For Each, the
    ''' positional Item and FindByID all walk them in that order. Keys from different overloads
    ''' share one ordering, so they must compare with each other; a repeated or non-comparable key
    ''' makes SortedList.Add throw.
    ''' </summary>
    Private mCol As New SortedList
    Private mvarIsSaveInput As Boolean
    ''' <summary>
    ''' Copied into each record built by GetObject or GetObject2, but only when it is not Nothing,
    ''' so each record otherwise keeps its own value.
    ''' </summary>
    Private mvarReportFileName As String
    ''' <summary>
    ''' When set, this name and the two below replace the table names of each loaded record's
    ''' DiaChi, FlagType and NguoiDung objects before GetObject loads them; left as Nothing, those
    ''' objects keep their own names.
    ''' </summary>
    Private mvarTableNameDiaChi As String
    Private mvarTableNameFlagType As String
    Private mvarTableNameNguoiDung As String
    Public Property IsSaveInput() As Boolean
        Get
            Return mvarIsSaveInput
        End Get
        Set(ByVal value As Boolean)
            mvarIsSaveInput = value
        End Set
    End Property
    Public Property ReportFileName() As String
        Get
            Return mvarReportFileName
        End Get
        Set(ByVal value As String)
            mvarReportFileName = value
        End Set
    End Property
    Public Property TableNameDiaChi() As String
        Get
            Return mvarTableNameDiaChi
        End Get
        Set(ByVal value As String)
            mvarTableNameDiaChi = value
        End Set
    End Property
    Public Property TableNameFlagType() As String
        Get
            Return mvarTableNameFlagType
        End Get
        Set(ByVal value As String)
            mvarTableNameFlagType = value
        End Set
    End Property
    Public Property TableNameNguoiDung() As String
        Get
            Return mvarTableNameNguoiDung
        End Get
        Set(ByVal value As String)
            mvarTableNameNguoiDung = value
        End Set
    End Property
    ''' <summary>
    ''' Keys the record by its own Count value. This is the overload every Load method uses. On a
    ''' key already in the list, SortedList.Add throws, only a message box appears, and the caller
    ''' is not told, so a Load method still returns True.
    ''' </summary>
    Public Sub Add(ByRef mObj As BLKhachHang1)
        Try
            mCol.Add(mObj.Count, mObj)
        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' A Boolean passed as the key binds to the Boolean overload below instead of this one, so the
    ''' record is then keyed by its ID rather than by the given value.
    ''' </summary>
    Public Sub Add(ByRef mObj As BLKhachHang1, ByRef Key As Object)
        Try
            mCol.Add(Key, mObj)
        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' The Boolean's value is never read, so True and False both key the record by mObj.ID; only
    ''' the parameter's type picks this overload.
    ''' </summary>
    Public Sub Add(ByRef mObj As BLKhachHang1, ByRef KeyID As Boolean)
        Try
            mCol.Add(mObj.ID, mObj)
        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a new record from one row of a _Load_ procedure using the fixed column layout 0 to
    ''' 38, then loads its related objects. It returns True on success. Any failure outside the
    ''' inner Try shows a message and falls through to the default False, and mObj may then hold a
    ''' half-filled record.
    ''' </summary>
    Private Function GetObject(ByRef mObj As BLKhachHang1, ByRef mRow As Object) As Boolean
        Try
            mObj = New BLKhachHang1
            mObj.DBWork = DBWork
            mObj.TableName = TableName
            mObj.DataIOMethod = DataIOMethod
            mObj.Title = Title
            If Not ReportFileName Is Nothing Then
                mObj.ReportFileName = ReportFileName
            End If

            '0
            mObj.ID = IIf(IsDBNull(mRow(0)) = False, mRow(0), 0)
            ' IIf evaluates both branches, so every mRow(i) is read even when it is DBNull. DBNull
            ' becomes the third argument: 0, empty text, 1/1/1900 or Guid.Empty.
            mObj.GeoCode = IIf(IsDBNull(mRow(1)) = False, mRow(1), 0)
            mObj.Ma = IIf(IsDBNull(mRow(2)) = False, mRow(2), "")
            mObj.Ten = IIf(IsDBNull(mRow(3)) = False, mRow(3), "")
            ' Only the ID of DiaChi comes from the row; its other values arrive later from
            ' DiaChi.Load.
            mObj.DiaChi.ID = IIf(IsDBNull(mRow(4)) = False, mRow(4), 0)
            mObj.DiaChiText = IIf(IsDBNull(mRow(5)) = False, mRow(5), "")
            mObj.GiamDoc = IIf(IsDBNull(mRow(6)) = False, mRow(6), "")

            mObj.DienThoai = IIf(IsDBNull(mRow(7)) = False, mRow(7), "")
            mObj.Fax = IIf(IsDBNull(mRow(8)) = False, mRow(8), "")
            mObj.TaiKhoan = IIf(IsDBNull(mRow(9)) = False, mRow(9), "")
            mObj.MaSoThue = IIf(IsDBNull(mRow(10)) = False, mRow(10), "")
            mObj.KeToanTruong = IIf(IsDBNull(mRow(11)) = False, mRow(11), "")
            mObj.NguoiGiaoDich = IIf(IsDBNull(mRow(12)) = False, mRow(12), "")
            mObj.WebSite = IIf(IsDBNull(mRow(13)) = False, mRow(13), "")
            mObj.Email = IIf(IsDBNull(mRow(14)) = False, mRow(14), "")
            mObj.GhiChu = IIf(IsDBNull(mRow(15)) = False, mRow(15), "")
            mObj.Store1 = IIf(IsDBNull(mRow(16)) = False, mRow(16), "")

            mObj.Store2 = IIf(IsDBNull(mRow(17)) = False, mRow(17), "")
            mObj.Store3 = IIf(IsDBNull(mRow(18)) = False, mRow(18), 0)
            mObj.Store4 = IIf(IsDBNull(mRow(19)) = False, mRow(19), 0)
            mObj.FlagType.ID = IIf(IsDBNull(mRow(20)) = False, mRow(20), 0)
            mObj.NguoiDung.ID = IIf(IsDBNull(mRow(21)) = False, mRow(21), 0)
            mObj.CapDo = IIf(IsDBNull(mRow(22)) = False, mRow(22), 0)
            mObj.TGTN = IIf(IsDBNull(mRow(23)) = False, mRow(23), #1/1/1900#)
            mObj.RateCode = IIf(IsDBNull(mRow(24)) = False, mRow(24), 0)
            mObj.AccCode = IIf(IsDBNull(mRow(25)) = False, mRow(25), 0)
            mObj.SalesID = IIf(IsDBNull(mRow(26)) = False, mRow(26), "")

            mObj.IsPrintRate = IIf(IsDBNull(mRow(27)) = False, mRow(27), 0)
            mObj.IsRateNet = IIf(IsDBNull(mRow(28)) = False, mRow(28), 0)
            mObj.TenDayDu = IIf(IsDBNull(mRow(29)) = False, mRow(29), "")
            mObj.GUID = IIf(IsDBNull(mRow(30)) = False, mRow(30), Guid.Empty)
            mObj.DiaChiGUID = IIf(IsDBNull(mRow(31)) = False, mRow(31), Guid.Empty)
            mObj.RCGUID = IIf(IsDBNull(mRow(32)) = False, mRow(32), Guid.Empty)
            mObj.RateCode2 = IIf(IsDBNull(mRow(33)) = False, mRow(33), 0)
            ' Reading an index past the end of the row array throws, and this Try lets procedures
            ' that return fewer columns still load. For example, with 36 columns (0 to 35),
            ' NguoiDung2.ID and TGTN2 are set, reading mRow(36) throws, and IsVAT, IsOTA and
            ' ResSource.ID keep their defaults.
            Try
                mObj.NguoiDung2.ID = IIf(IsDBNull(mRow(34)) = False, mRow(34), 0)
                mObj.TGTN2 = IIf(IsDBNull(mRow(35)) = False, mRow(35), #1/1/1900#)
                mObj.IsVAT = IIf(IsDBNull(mRow(36)) = False, mRow(36), 0)
                mObj.IsOTA = IIf(IsDBNull(mRow(37)) = False, mRow(37), 0)
                mObj.ResSource.ID = IIf(IsDBNull(mRow(38)) = False, mRow(38), 0)
            Catch Exp As Exception

            End Try
            ' The related objects get their connection and IO method only after their IDs were set
            ' from the row, so each Load below runs against the ID just read. That costs up to
            ' four extra loads per row.
            mObj.DiaChi.DBWork = DBWork
            mObj.DiaChi.DataIOMethod = DataIOMethod
            If Not TableNameDiaChi Is Nothing Then
                mObj.DiaChi.TableName = TableNameDiaChi
            End If
            mObj.DiaChi.Load()

            mObj.FlagType.DBWork = DBWork
            mObj.FlagType.DataIOMethod = DataIOMethod
            If Not TableNameFlagType Is Nothing Then
                mObj.FlagType.TableName = TableNameFlagType
            End If
            mObj.FlagType.Load()

            mObj.NguoiDung.DBWork = DBWork
            mObj.NguoiDung.DataIOMethod = DataIOMethod
            If Not TableNameNguoiDung Is Nothing Then
                mObj.NguoiDung.TableName = TableNameNguoiDung
            End If
            mObj.NguoiDung.Load()
            ' ResSource is loaded only when its ID is above 0, so a DBNull, a zero or a missing
            ' column 38 skips the call.
            mObj.ResSource.DBWork = DBWork
            If mObj.ResSource.ID > 0 Then
                mObj.ResSource.Load()
            End If
            ' Set after ResSource has finished loading, so OldResSource starts out matching what
            ' the record was loaded with.
            mObj.OldResSource = mObj.ResSource
            Return True
        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Builds a record from the wider layout of columns 0 to 66 read by LoadByFlagType2. It never
    ''' calls Load on related objects; it copies their lookup text (Ten, UserName, FullName, Ma)
    ''' from joined columns. Because column 33 here holds a FlagType value where GetObject reads
    ''' RateCode2, each layout must stay paired with its own procedure.
    ''' </summary>
    Private Function GetObject2(ByRef mObj As BLKhachHang1, ByRef mRow As Object) As Boolean
        Try
            mObj = New BLKhachHang1
            mObj.DBWork = DBWork
            mObj.TableName = TableName
            mObj.DataIOMethod = DataIOMethod
            mObj.Title = Title
            If Not ReportFileName Is Nothing Then
                mObj.ReportFileName = ReportFileName
            End If

            '0
            mObj.ID = IIf(IsDBNull(mRow(0)) = False, mRow(0), 0)
            mObj.GeoCode = IIf(IsDBNull(mRow(1)) = False, mRow(1), 0)
            mObj.Ma = IIf(IsDBNull(mRow(2)) = False, mRow(2), "")
            mObj.Ten = IIf(IsDBNull(mRow(3)) = False, mRow(3), "")
            mObj.DiaChi.ID = IIf(IsDBNull(mRow(4)) = False, mRow(4), 0)
            mObj.DiaChiText = IIf(IsDBNull(mRow(5)) = False, mRow(5), "")
            mObj.GiamDoc = IIf(IsDBNull(mRow(6)) = False, mRow(6), "")

            mObj.DienThoai = IIf(IsDBNull(mRow(7)) = False, mRow(7), "")
            mObj.Fax = IIf(IsDBNull(mRow(8)) = False, mRow(8), "")
            mObj.TaiKhoan = IIf(IsDBNull(mRow(9)) = False, mRow(9), "")
            mObj.MaSoThue = IIf(IsDBNull(mRow(10)) = False, mRow(10), "")
            mObj.KeToanTruong = IIf(IsDBNull(mRow(11)) = False, mRow(11), "")
            mObj.NguoiGiaoDich = IIf(IsDBNull(mRow(12)) = False, mRow(12), "")
            mObj.WebSite = IIf(IsDBNull(mRow(13)) = False, mRow(13), "")
            mObj.Email = IIf(IsDBNull(mRow(14)) = False, mRow(14), "")
            mObj.GhiChu = IIf(IsDBNull(mRow(15)) = False, mRow(15), "")
            mObj.Store1 = IIf(IsDBNull(mRow(16)) = False, mRow(16), "")

            mObj.Store2 = IIf(IsDBNull(mRow(17)) = False, mRow(17), "")
            mObj.Store3 = IIf(IsDBNull(mRow(18)) = False, mRow(18), 0)
            mObj.Store4 = IIf(IsDBNull(mRow(19)) = False, mRow(19), 0)
            mObj.FlagType.ID = IIf(IsDBNull(mRow(20)) = False, mRow(20), 0)
            mObj.NguoiDung.ID = IIf(IsDBNull(mRow(21)) = False, mRow(21), 0)
            mObj.CapDo = IIf(IsDBNull(mRow(22)) = False, mRow(22), 0)
            mObj.TGTN = IIf(IsDBNull(mRow(23)) = False, mRow(23), #1/1/1900#)
            ' A RateCode that fails to read or convert is skipped alone, leaving the default, and
            ' the remaining columns still load.
            Try
                mObj.RateCode = IIf(IsDBNull(mRow(24)) = False, mRow(24), 0)
            Catch Exp As Exception

            End Try

            mObj.AccCode = IIf(IsDBNull(mRow(25)) = False, mRow(25), 0)
            mObj.SalesID = IIf(IsDBNull(mRow(26)) = False, mRow(26), "")

            mObj.IsPrintRate = IIf(IsDBNull(mRow(27)) = False, mRow(27), 0)
            mObj.IsRateNet = IIf(IsDBNull(mRow(28)) = False, mRow(28), 0)
            mObj.TenDayDu = IIf(IsDBNull(mRow(29)) = False, mRow(29), "")
            mObj.GUID = IIf(IsDBNull(mRow(30)) = False, mRow(30), Guid.Empty)
            mObj.DiaChiGUID = IIf(IsDBNull(mRow(31)) = False, mRow(31), Guid.Empty)
            mObj.RCGUID = IIf(IsDBNull(mRow(32)) = False, mRow(32), Guid.Empty)

            mObj.FlagType.DBWork = DBWork
            mObj.FlagType.DataIOMethod = DataIOMethod

            ' This value from column 33 replaces the FlagType.ID taken from column 20 above.
            mObj.FlagType.ID = IIf(IsDBNull(mRow(33)) = False, mRow(33), 0)
            mObj.FlagType.Ten = IIf(IsDBNull(mRow(34)) = False, mRow(34), "")

            mObj.NguoiDung.DBWork = DBWork
            mObj.NguoiDung.DataIOMethod = DataIOMethod
            mObj.NguoiDung.UserName = IIf(IsDBNull(mRow(35)) = False, mRow(35), "")
            mObj.NguoiDung.Description = IIf(IsDBNull(mRow(36)) = False, mRow(36), "")
            mObj.NguoiDung.FullName = IIf(IsDBNull(mRow(37)) = False, mRow(37), "")

            ' As in GetObject, a shorter result set stops this block at the first missing index.
            ' With 45 columns (0 to 44), everything through ResSource.ID is set, and ResSource.Ma
            ' onward keep their defaults.
            Try
                mObj.NguoiDung2.DBWork = DBWork
                mObj.RateCode2 = IIf(IsDBNull(mRow(38)) = False, mRow(38), 0)
                mObj.NguoiDung2.ID = IIf(IsDBNull(mRow(39)) = False, mRow(39), 0)
                mObj.TGTN2 = IIf(IsDBNull(mRow(40)) = False, mRow(40), #1/1/1900#)
                mObj.IsVAT = IIf(IsDBNull(mRow(41)) = False, mRow(41), 0)
                mObj.NguoiDung2.UserName = IIf(IsDBNull(mRow(42)) = False, mRow(42), "")
                mObj.IsOTA = IIf(IsDBNull(mRow(43)) = False, mRow(43), 0)
                mObj.ResSource.DBWork = DBWork
                mObj.ResSource.ID = IIf(IsDBNull(mRow(44)) = False, mRow(44), 0)
                mObj.ResSource.Ma = IIf(IsDBNull(mRow(45)) = False, mRow(45), "")
                mObj.ResSource.Ten = IIf(IsDBNull(mRow(46)) = False, mRow(46), "")
                mObj.RateCodeMa = IIf(IsDBNull(mRow(47)) = False, mRow(47), "")
                mObj.RateCodeTen = IIf(IsDBNull(mRow(48)) = False, mRow(48), "")
                mObj.RateCode2Ma = IIf(IsDBNull(mRow(49)) = False, mRow(49), "")
                mObj.RateCode2Ten = IIf(IsDBNull(mRow(50)) = False, mRow(50), "")
            Catch Exp As Exception

            End Try
            ' The LoaiHinhHD, ComimssionType, ThiTruong* and NamThanhLap columns 51 to 66 have
            ' their own Try, so a result set that ends at column 50 still yields a complete record
            ' for the earlier fields.
            Try
                mObj.LoaiHinhHD.ID = IIf(IsDBNull(mRow(51)) = False, mRow(51), 0)
                mObj.LoaiHinhHD.Ma = IIf(IsDBNull(mRow(52)) = False, mRow(52), "")
                mObj.LoaiHinhHD.Ten = IIf(IsDBNull(mRow(53)) = False, mRow(53), "")

                mObj.ComimssionType.ID = IIf(IsDBNull(mRow(54)) = False, mRow(54), 0)
                mObj.ComimssionType.Ma = IIf(IsDBNull(mRow(55)) = False, mRow(55), "")
                mObj.ComimssionType.Ten = IIf(IsDBNull(mRow(56)) = False, mRow(56), "")

                mObj.ThiTruongChinh_ID.ID = IIf(IsDBNull(mRow(57)) = False, mRow(57), 0)
                mObj.ThiTruongChinh_ID.Ma = IIf(IsDBNull(mRow(58)) = False, mRow(58), "")
                mObj.ThiTruongChinh_ID.Ten = IIf(IsDBNull(mRow(59)) = False, mRow(59), "")

                mObj.ThiTruongPT_ID.ID = IIf(IsDBNull(mRow(60)) = False, mRow(60), 0)
                mObj.ThiTruongPT_ID.Ma = IIf(IsDBNull(mRow(61)) = False, mRow(61), "")
                mObj.ThiTruongPT_ID.Ten = IIf(IsDBNull(mRow(62)) = False, mRow(62), "")

                mObj.ThiTruongHuongToi_ID.ID = IIf(IsDBNull(mRow(63)) = False, mRow(63), 0)
                mObj.ThiTruongHuongToi_ID.Ma = IIf(IsDBNull(mRow(64)) = False, mRow(64), "")
                mObj.ThiTruongHuongToi_ID.Ten = IIf(IsDBNull(mRow(65)) = False, mRow(65), "")
                mObj.NamThanhLap = IIf(IsDBNull(mRow(66)) = False, mRow(66), #1/1/1900#)
            Catch Exp As Exception

            End Try
            Return True
        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Appends every row of TableName_Load_All to the list without clearing it first, so calling it
    ''' twice tries to add each record again. It returns True only if GetObject succeeded for every
    ''' row, and False when the query itself fails.
    ''' </summary>
    Public Function LoadAll(Optional ByRef prg As Object = Nothing) As Boolean
        Dim SQLString As String
        Dim mCmd As New SqlClient.SqlCommand
        Dim mRow As Object
        Dim mRd As SqlClient.SqlDataReader
        ' mRows holds the raw rows, while Add below writes to the mCol field's SortedList.
        Dim mRows As New ArrayList
        Dim mObj As BLKhachHang1
        Dim bAllRead As Boolean = True
        Try
            ' With the default TableName this calls the procedure DMUC_CHKhachHang_Load_All.
            SQLString = "" & TableName & "_Load_All"
            mCmd.CommandText = SQLString
            mCmd.Connection = DBWork
            mCmd.CommandType = CommandType.StoredProcedure
            ' A CommandTimeout of 0 makes SqlCommand wait without limit for the procedure.
            mCmd.CommandTimeout = 0
            mRd = mCmd.ExecuteReader
            ' Reading all rows first lets the reader close before GetObject runs the per-row Load
            ' calls that are given the same DBWork, since a SqlConnection without MARS allows only
            ' one open reader.
            Do While mRd.Read
                Dim Target(mRd.FieldCount - 1) As Object
                mRd.GetValues(Target)
                mRows.Add(Target)
            Loop
            mRd.Close()
            If Not (prg Is Nothing) Then
                prg.Maximum = mRows.Count
                prg.Value = 0
            End If
            For Each mRow In mRows
                ' After GetObject's error message the half-filled record is left out, the other
                ' rows still load, and the result is False.
                If GetObject(mObj, mRow) Then
                    Add(mObj)
                Else
                    bAllRead = False
                End If
                If Not (prg Is Nothing) Then
                    prg.Value += 1
                End If
                mObj = Nothing
            Next
            If Not (prg Is Nothing) Then prg.Value = 0
            mCmd = Nothing
            Return bAllRead

        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try

    End Function
    Public Function LoadByMa(ByRef Ma As String, Optional ByRef prg As Object = Nothing) As Boolean
        Dim SQLString As String
        Dim mCmd As New SqlClient.SqlCommand
        Dim mRow As Object
        Dim mRd As SqlClient.SqlDataReader
        Dim mRows As New ArrayList
        Dim mObj As BLKhachHang1
        Dim bAllRead As Boolean = True
        Try
            SQLString = "" & TableName & "_Load_ByMa"
            mCmd.CommandText = SQLString
            mCmd.Connection = DBWork
            mCmd.Parameters.AddWithValue("@mvarMa", Ma)
            mCmd.CommandType = CommandType.StoredProcedure
            mCmd.CommandTimeout = 0
            mRd = mCmd.ExecuteReader
            Do While mRd.Read
                Dim Target(mRd.FieldCount - 1) As Object
                mRd.GetValues(Target)
                mRows.Add(Target)
            Loop
            mRd.Close()
            If Not (prg Is Nothing) Then
                prg.Maximum = mRows.Count
                prg.Value = 0
            End If
            For Each mRow In mRows
                If GetObject(mObj, mRow) Then
                    Add(mObj)
                Else
                    bAllRead = False
                End If
                If Not (prg Is Nothing) Then
                    prg.Value += 1
                End If
                mObj = Nothing
            Next
            If Not (prg Is Nothing) Then prg.Value = 0
            mCmd = Nothing
            Return bAllRead

        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try

    End Function
    Public Function LoadLikeMa(ByRef Ma As String, Optional ByRef prg As Object = Nothing) As Boolean
        Dim SQLString As String
        Dim mCmd As New SqlClient.SqlCommand
        Dim mRow As Object
        Dim mRd As SqlClient.SqlDataReader
        Dim mRows As New ArrayList
        Dim mObj As BLKhachHang1
        Dim bAllRead As Boolean = True
        Try
            SQLString = "" & TableName & "_Load_LikeMa"
            mCmd.CommandText = SQLString
            mCmd.Connection = DBWork
            mCmd.Parameters.AddWithValue("@mvarMa", Ma)
            mCmd.CommandType = CommandType.StoredProcedure
            mCmd.CommandTimeout = 0
            mRd = mCmd.ExecuteReader
            Do While mRd.Read
                Dim Target(mRd.FieldCount - 1) As Object
                mRd.GetValues(Target)
                mRows.Add(Target)
            Loop
            mRd.Close()
            If Not (prg Is Nothing) Then
                prg.Maximum = mRows.Count
                prg.Value = 0
            End If
            For Each mRow In mRows
                If GetObject(mObj, mRow) Then
                    Add(mObj)
                Else
                    bAllRead = False
                End If
                If Not (prg Is Nothing) Then
                    prg.Value += 1
                End If
                mObj = Nothing
            Next
            If Not (prg Is Nothing) Then prg.Value = 0
            mCmd = Nothing
            Return bAllRead

        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Calls Delete(True) on records whose DataIOMethod is IODSPStringGet and Delete() on those
    ''' with IOSQLStringGet, and skips any other method. The loop only reads mCol, so enumerating it
    ''' is allowed.
    ''' </summary>
    Public Overrides Function Delete() As Boolean
        Try
            Dim mObj As BLKhachHang1
            Dim nEnum As IDictionaryEnumerator = mCol.GetEnumerator()
            Do While nEnum.MoveNext
                mObj = nEnum.Value
                If mObj.DataIOMethod = BNHEnumData.BNHDatabeseIOMethod.IODSPStringGet Then
                    mObj.Delete(True)
                ElseIf mObj.DataIOMethod = BNHEnumData.BNHDatabeseIOMethod.IOSQLStringGet Then
                    mObj.Delete()
                End If
            Loop
            ' The list is cleared only after every record's delete ran. If one throws, the later
            ' records are not deleted, the list stays intact, and the result is False.
            RemoveAll()
            Return True
        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Uses the same DataIOMethod dispatch as Delete(). It returns True whatever each record's Save
    ''' returned, and False only when one throws, which stops the loop at that record.
    ''' </summary>
    Public Overrides Function Save() As Boolean
        Try
            Dim mObj As BLKhachHang1
            Dim nEnum As IDictionaryEnumerator = mCol.GetEnumerator()
            Do While nEnum.MoveNext
                mObj = nEnum.Value
                If mObj.DataIOMethod = BNHEnumData.BNHDatabeseIOMethod.IODSPStringGet Then
                    mObj.Save(True)
                ElseIf mObj.DataIOMethod = BNHEnumData.BNHDatabeseIOMethod.IOSQLStringGet Then
                    mObj.Save()
                End If
            Loop
            Return True
        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Looks up by key. A key that is absent gives Nothing, because SortedList returns null for a
    ''' missing key. An Integer argument never reaches this overload: it binds to the positional one
    ''' below.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As BLKhachHang1
        Get
            Try
                Item = CType(mCol.Item(vntIndexKey), BLKhachHang1)
            Catch Exp As Exception
                MessageBox.Show(Exp.Message)
            End Try
        End Get
    End Property
    ''' <summary>
    ''' Returns the record at a zero-based position in key order, or Nothing past the end. For keys
    ''' 5, 12 and 30, Item(1) is the record under 12, and Item(12) is Nothing.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal nPos As Integer) As BLKhachHang1
        Get
            Try
                Dim mObj As BLKhachHang1
                Dim iCount As Integer
                For Each mObj In Me
                    If iCount = nPos Then
                        Return mObj
                    End If
                    iCount += 1
                Next
            Catch Exp As Exception
                MessageBox.Show(Exp.Message)
            End Try
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Count = mCol.Count
        End Get
    End Property
    ''' <summary>
    ''' Values come out in key order, and this enumerator also drives every For Each over Me in this
    ''' class.
    ''' </summary>
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements IEnumerable.GetEnumerator
        Return mCol.Values.GetEnumerator
    End Function
    ''' <summary>
    ''' Removes the record itself, under whatever key it was added.
    ''' </summary>
    Public Sub Remove(ByRef mObj As BLKhachHang1)
        ' ContainsValue and IndexOfValue match by Equals and take the first match. A record that
        ' is not in the list is ignored, with no message.
        If mCol.ContainsValue(mObj) Then mCol.RemoveAt(mCol.IndexOfValue(mObj))
    End Sub
    ''' <summary>
    ''' SortedList.Remove does nothing for an absent key; a Nothing key throws and is reported in a
    ''' message box.
    ''' </summary>
    Public Sub Remove(ByRef Key As Object)
        Try
            mCol.Remove(Key)
        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
    ''' <summary>
    ''' The default table name also sets the prefix of every _Load_ procedure except
    ''' LoadByFlagType2's.
    ''' </summary>
    Public Sub New()
        TableName = "DMUC_CHKhachHang"
    End Sub
    ''' <summary>
    ''' The default is assigned first and then replaced by Table, so Table fully decides the
    ''' procedure prefix.
    ''' </summary>
    Public Sub New(ByVal Table As String)
        TableName = "DMUC_CHKhachHang"
        TableName = Table
    End Sub
    ''' <summary>
    ''' Opens frmKhachHang1 modally to enter a new record, handing it this collection and the lookup
    ''' collections for flag types, rate codes and sales. It returns True only when the dialog
    ''' closes with OK, and False if anything throws.
    ''' </summary>
    Public Function InputData(ByRef mColPhanLoai As BLData60.BLColIndex, ByRef mColRateCode As Object, ByRef mColAllSales As BLData60.BLColMaTenParent, Optional ByRef frmCaption As String = "", Optional ByRef bIsSaveInput As Boolean = True, Optional ByRef bNotChangeKind As Boolean = False, Optional ByVal mObjLoaiDefault As BLData60.BLIndex = Nothing) As Boolean
        Dim mFrm As New frmKhachHang1
        Try
            With mFrm
                .InputData = True
                .IsSaveInput = bIsSaveInput
                .Col = Me
                ' The blank record gets this collection's TableName, so it would be saved to the
                ' same table the Load methods read.
                .mObject = New BLKhachHang1(TableName)
                .ColFlagType = mColPhanLoai
                .ColRateCode = mColRateCode
                .ColSales = mColAllSales
                If Trim(frmCaption) <> "" Then
                    .Text = frmCaption
                End If
                .PrepareControls()

                If Not (mObjLoaiDefault Is Nothing) Then
                    ' FindStringExact returns -1 when no item has exactly mObjLoaiDefault.Ten, and
                    ' a SelectedIndex of -1 leaves the combo with no selection.
                    .cboFlagType.SelectedIndex = .cboFlagType.FindStringExact(mObjLoaiDefault.Ten)
                End If
                .ShowObject()
                If bNotChangeKind Then
                    .cboFlagType.Enabled = False
                End If
                .ShowDialog()
                ' The form's InputData is overwritten from the dialog result, so any value the
                ' form set while open is replaced before it is read back below.
                If .DialogResult = DialogResult.OK Then
                    .InputData = True
                Else
                    .InputData = False
                End If
            End With
            InputData = mFrm.InputData
            mFrm.Dispose()
            mFrm = Nothing
        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Removing the sorter keeps rows in the order they are added. With AddItem, a bold placeholder
    ''' row tagged BNH_ADDNEW goes first, so handlers can tell it apart from records. The function
    ''' always returns True.
    ''' </summary>
    Public Function ShowToListView(ByVal Lv As System.Windows.Forms.ListView, Optional ByVal AddItem As Boolean = False) As Boolean
        If Not Lv Is Nothing Then Lv.ListViewItemSorter = Nothing
        Dim mObj As BLKhachHang1
        Dim Item As System.Windows.Forms.ListViewItem
        If AddItem Then
            'Add More
            Item = New System.Windows.Forms.ListViewItem
            Item.Text = "<Thêm mới...>"
            Item.Tag = "BNH_ADDNEW"
            Dim i As Integer
            Lv.Items.Add(Item)
            ' Adds one blank subitem per column on top of the item text. With 4 columns the row
            ' holds its text plus 4 blanks.
            For i = 1 To Lv.Columns.Count
                Item.SubItems.Add("")
            Next
            Item.Font = New System.Drawing.Font(Item.Font, Item.Font.Style Or System.Drawing.FontStyle.Bold)
        End If
        ' Each record adds its own row, so the columns shown are decided by
        ' BLKhachHang1.ShowToListView, in key order.
        For Each mObj In mCol.Values
            mObj.ShowToListView(Lv)
        Next
        Return True
    End Function
    ''' <summary>
    ''' Adds the record objects themselves, so without a DisplayMember the combo shows each one's
    ''' ToString, and SelectedItem gives back the BLKhachHang1.
    ''' </summary>
    Public Function ShowToComboBox(ByRef cbShow As System.Windows.Forms.ComboBox) As Boolean
        Try
            cbShow.Items.Clear()
            Dim mObj As BLKhachHang1
            For Each mObj In mCol.Values
                cbShow.Items.Add(mObj)
            Next
            Return True
        Catch Exp As Exception
            MessageBox.Show(Exp.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try

    End Function
    ''' <summary>
    ''' Adds whole collection objects, not their records, as items, replacing whatever the combo
    ''' held. The error title is fixed because a Shared method has no Title.
    ''' </summary>
    Public Shared Function ShowToComboBox(ByRef cbShow As System.Windows.Forms.ComboBox, ByVal mColAdd() As BLColKhachHang1) As Boolean
        Try
            cbShow.Items.Clear()
            cbShow.Items.AddRange(mColAdd)
            Return True
        Catch Exp As Exception
            MessageBox.Show(Exp.ToString, "Show to Combo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Like the overload above, but with bRemainOldItems set to True the new collections are
    ''' appended after the existing items.
    ''' </summary>
    Public Shared Function ShowToComboBox(ByRef cbShow As System.Windows.Forms.ComboBox, ByVal mColAdd() As BLColKhachHang1, ByVal bRemainOldItems As Boolean) As Boolean
        Try
            If bRemainOldItems = False Then
                cbShow.Items.Clear()
            End If
            cbShow.Items.AddRange(mColAdd)
            Return True
        Catch Exp As Exception
            MessageBox.Show(Exp.ToString, "Show to Combo", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Like the parameterless-flag instance overload, but with bRemainOldItems set to True the
    ''' records are appended after the existing items.
    ''' </summary>
    Public Function ShowToComboBox(ByRef cbShow As System.Windows.Forms.ComboBox, ByVal bRemainOldItems As Boolean) As Boolean
        Try
            If bRemainOldItems = False Then
                cbShow.Items.Clear()
            End If
            Dim mObj As BLKhachHang1
            For Each mObj In mCol.Values
                cbShow.Items.Add(mObj)
            Next
            Return True
        Catch Exp As Exception
            MessageBox.Show(Exp.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Empties only the in-memory list; nothing is removed from the database.
    ''' </summary>
    Public Sub RemoveAll()
        mCol.Clear()
    End Sub
    ''' <summary>
    ''' Passes IsAccess to every record's Save regardless of its DataIOMethod, unlike the
    ''' parameterless Save. The first exception stops the loop and gives False.
    ''' </summary>
    Public Overrides Function Save(ByRef IsAccess As Boolean) As Boolean
        Try
            For Each mObj As BLKhachHang1 In Me
                mObj.Save(IsAccess)
            Next
            Return True
        Catch Exp As Exception
            MessageBox.Show(Exp.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function
    Public Overrides Function Delete(ByRef IsAccess As Boolean) As Boolean
        Try
            ' The values are copied into a new ArrayList because Remove changes mCol, and changing
            ' a SortedList while enumerating it directly would throw. If one Delete throws, the
            ' records already handled stay removed and the rest stay in the list.
            For Each mObj As BLKhachHang1 In New ArrayList(mCol.Values)
                mObj.Delete(IsAccess)
                Remove(mObj)
            Next
            Return True
        Catch Exp As Exception
            MessageBox.Show(Exp.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function


    Public Function LoadByFlagType(ByRef FlagType As Integer, Optional ByRef prg As Object = Nothing) As Boolean
        Dim SQLString As String
        Dim mCmd As New SqlClient.SqlCommand
        Dim mRow As Object
        Dim mRd As SqlClient.SqlDataReader
        Dim mRows As New ArrayList
        Dim mObj As BLKhachHang1
        Dim bAllRead As Boolean = True
        Try
            SQLString = "" & TableName & "_Load_ByFlagType"
            mCmd.CommandText = SQLString
            mCmd.Connection = DBWork
            mCmd.Parameters.AddWithValue("@mvarFlagType", FlagType)
            mCmd.CommandType = CommandType.StoredProcedure
            mCmd.CommandTimeout = 0
            mRd = mCmd.ExecuteReader
            Do While mRd.Read
                Dim Target(mRd.FieldCount - 1) As Object
                mRd.GetValues(Target)
                mRows.Add(Target)
            Loop
            mRd.Close()
            If Not (prg Is Nothing) Then
                prg.Maximum = mRows.Count
                prg.Value = 0
            End If
            For Each mRow In mRows
                If GetObject(mObj, mRow) Then
                    Add(mObj)
                Else
                    bAllRead = False
                End If
                If Not (prg Is Nothing) Then
                    prg.Value += 1
                End If
                mObj = Nothing
            Next
            If Not (prg Is Nothing) Then prg.Value = 0
            mCmd = Nothing
            Return bAllRead

        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function
    Public Function LoadByFlagType2(ByRef FlagType As Integer, Optional ByRef prg As Object = Nothing) As Boolean
        Dim SQLString As String
        Dim mCmd As New SqlClient.SqlCommand
        Dim mRow As Object
        Dim mRd As SqlClient.SqlDataReader
        Dim mRows As New ArrayList
        Dim mObj As BLKhachHang1
        Dim bAllRead As Boolean = True
        Try
            ' The procedure name is fixed and does not follow TableName, so a collection made with
            ' New(Table) still reads DMUC_CHKhachHang data here.
            SQLString = "DMUC_CHKhachHang_Load_ByFlagType2"
            mCmd.CommandText = SQLString
            mCmd.Connection = DBWork
            mCmd.Parameters.AddWithValue("@mvarFlagType", FlagType)
            mCmd.CommandType = CommandType.StoredProcedure
            mCmd.CommandTimeout = 0
            mRd = mCmd.ExecuteReader
            Do While mRd.Read
                Dim Target(mRd.FieldCount - 1) As Object
                mRd.GetValues(Target)
                mRows.Add(Target)
            Loop
            mRd.Close()
            If Not (prg Is Nothing) Then
                prg.Maximum = mRows.Count
                prg.Value = 0
            End If
            For Each mRow In mRows
                ' This result set has the wider layout, so it must go through GetObject2;
                ' GetObject would read columns 33 onward wrongly.
                If GetObject2(mObj, mRow) Then
                    Add(mObj)
                Else
                    bAllRead = False
                End If
                If Not (prg Is Nothing) Then
                    prg.Value += 1
                End If
                mObj = Nothing
            Next
            If Not (prg Is Nothing) Then prg.Value = 0
            mCmd = Nothing
            Return bAllRead

        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function
    ''' <summary>
    ''' Scans the records in key order and returns the first whose ID equals the argument, or
    ''' Nothing when none does. It works whichever Add overload set the keys.
    ''' </summary>
    Public Function FindByID(ByRef ID As Integer) As BLKhachHang1
        Try
            For Each mObj As BLKhachHang1 In Me
                If mObj.ID = ID Then
                    Return (mObj)
                End If
            Next
        Catch Exp As Exception
            MessageBox.Show(Exp.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Function
        End Try
    End Function
End Class
