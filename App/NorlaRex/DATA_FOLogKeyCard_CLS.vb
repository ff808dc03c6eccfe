' Holds one row of the key-card log and moves it between this object and the log table through the
' BNHBaseDataClass helpers. Each operation has two paths. The parameterless one uses SqlClient,
' and the IsAccess overload uses OleDb and returns False at once unless IsAccess is True. Load and
' Delete find the row by ID, so ID must be set first; Save always inserts a new row, and
' DeleteByParent removes all rows sharing a ParentID. The collection class fills records either by
' ID through Load() or row by row through the reader-based Load overload.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports BNH_SECURYTY05
Imports BSHotelSercurity
Imports BLData60
Namespace NorlaRex
Public Class DATA_FOLogKeyCard_CLS : Inherits BNHBaseDataClass
#Region " Collection "
#Region "Private Data"
    Private Shared mCounter As Integer
    Private mID As Integer
    Private mIsSpyAction As Boolean = True
    Private mReportFileName As String
    Private mParent As Integer
    Private mInHouse As Integer
    Private mCardNo As Integer
    Private mSession As Integer
    Private mSoPhong As String
    Private mDateIn As Date
    Private mDateOut As Date
    Private mValidUntil As Date
    Private mNguoiDung As BSNguoiDung
    Private mCapDo As Integer
    Private mNote As String
    Private mUserName As String
    Private mGuestName As String
    Private mIsCopyKey As Integer
    Private mRoomPass As String
#End Region

#Region "Property Data"
    ''' <summary>
    ''' Bắt đầu của các thuộc tính
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = 0
        End Get
    End Property
    Public Property IsSpyAction() As Boolean
        Get
            IsSpyAction = True
        End Get
        Set(ByVal Value As Boolean)

        End Set
    End Property
    Public Property ReportFileName() As String
        Get
            ReportFileName = mReportFileName
        End Get
        Set(ByVal value As String)
            mReportFileName = value
        End Set
    End Property
    ''' <summary>
    ''' Mật khẩu khóa phòng
    ''' </summary>
    Public Property RoomPass() As String
        Get
            RoomPass = mRoomPass
        End Get
        Set(ByVal Value As String)
            mRoomPass = Value
        End Set
    End Property
    ''' <summary>
    ''' Chọn chức năng tạo bản sao key
    ''' </summary>
    Public Property IsCopyKey() As Integer
        Get
            IsCopyKey = mIsCopyKey
        End Get
        Set(ByVal Value As Integer)
            mIsCopyKey = Value
        End Set
    End Property
    ''' <summary>
    ''' Người dùng chức năng này
    ''' </summary>
    Public Property UserName() As String
        Get
            UserName = mUserName
        End Get
        Set(ByVal Value As String)
            mUserName = Value
        End Set
    End Property
    ''' <summary>
    ''' Khách của chức năng này
    ''' </summary>
    Public Property GuestName() As String
        Get
            GuestName = mGuestName
        End Get
        Set(ByVal Value As String)
            mGuestName = Value
        End Set
    End Property
    Public Property ID() As Integer
        Get
            ID = mID
        End Get
        Set(ByVal Value As Integer)
            mID = Value
        End Set
    End Property
    ''' <summary>
    ''' Thuộc Tính Parent
    ''' </summary>
    Public Enum LockStatus
        CreateKey = 0
        CreateKeySuccess = 1
        CheckOutKey = 2
        CheckOutKeySucsess = 3
    End Enum
    ''' <summary>
    ''' Parent is typed LockStatus but stored in an Integer, so it carries the ParentID column
    ''' value. For example, CheckOutKey is stored and written to SQL as 2.
    ''' </summary>
    Public Property Parent() As LockStatus
        Get
            Parent = mParent
        End Get
        Set(ByVal Value As LockStatus)
            mParent = Value
        End Set
    End Property
    Public Property InHouse() As Integer
        Get
            InHouse = mInHouse
        End Get
        Set(ByVal Value As Integer)
            mInHouse = Value
        End Set
    End Property
    Public Property CardNo() As Integer
        Get
            CardNo = mCardNo
        End Get
        Set(ByVal Value As Integer)
            mCardNo = Value

        End Set
    End Property
    Public Property SoPhong() As String
        Get
            SoPhong = mSoPhong
        End Get
        Set(ByVal Value As String)
            mSoPhong = Value
        End Set
    End Property
    Public Property DateIn() As Date
        Get
            DateIn = mDateIn
        End Get
        Set(ByVal Value As Date)
            mDateIn = Value

        End Set
    End Property
    Public Property DateOut() As Date
        Get
            DateOut = mDateOut
        End Get
        Set(ByVal Value As Date)
            mDateOut = Value
        End Set
    End Property
    Public Property ValidUntil() As Date
        Get
            ValidUntil = mValidUntil
        End Get
        Set(ByVal Value As Date)
            mValidUntil = Value
        End Set
    End Property
    Public Property NguoiDung() As BSNguoiDung
        Get
            NguoiDung = mNguoiDung
        End Get
        Set(ByVal Value As BSNguoiDung)
            mNguoiDung = Value
        End Set
    End Property
    Public Property CapDo() As Integer
        Get

            CapDo = mCapDo
        End Get
        Set(ByVal Value As Integer)
            mCapDo = Value
        End Set
    End Property
    Public Property Note() As String
        Get
            Note = mNote
        End Get
        Set(ByVal Value As String)
            mNote = Value
        End Set
    End Property
#End Region

#End Region
    ''' <summary>
    ''' Columns are read by position, not by name: 0 to 6 and then 9. IsAccess is not used. This
    ''' fits the Load(IsAccess) select list, where position 9 is [Log], so Note receives Log;
    ''' Session and Level1 at 7 and 8 are skipped. Each call also replaces NguoiDung with a new
    ''' empty object.
    ''' </summary>
    Private Function FillFromOleDb(ByRef Dr As OleDbDataReader, ByRef IsAccess As Boolean) As Boolean
        With Me
            .ID = Dr(0)
            .Parent = Dr(1)
            .InHouse = Dr(2)
            .CardNo = Dr(3)
            .SoPhong = Dr(4)
            .DateIn = Dr(5)
            .DateOut = Dr(6)
            .NguoiDung = New BSNguoiDung()
            .Note = Dr(9)
        End With
        Return True
    End Function
    ''' <summary>
    ''' Columns are read by name through ColumnValue. Only ID through TGDI are copied; the other
    ''' selected columns are not read here.
    ''' </summary>
    Private Function FillFromSql(ByRef Reader As SqlDataReader) As Boolean
        With Me
            .ID = ColumnValue(Reader("ID"))
            .Parent = ColumnValue(Reader("ParentID"))
            .InHouse = ColumnValue(Reader("InHouse"))
            .CardNo = ColumnValue(Reader("CardNo"))
            .SoPhong = ColumnValue(Reader("NoRoom"))
            .DateIn = ColumnValue(Reader("TGDEN"))
            .DateOut = ColumnValue(Reader("TGDI"))
            .NguoiDung = New BSNguoiDung()
        End With
        Return True
    End Function
    ''' <summary>
    ''' Doubles every single quote so the value can sit inside a '...' SQL literal. For example,
    ''' O'Neil becomes O''Neil.
    ''' </summary>
    Private Shared Function SqlText(ByVal Value As String) As String
        Return Replace(Value, "'", "''")
    End Function
    ''' <summary>
    ''' Builds a single-row SELECT on ID. The result stays False when no reader comes back or the ID
    ''' matches no row.
    ''' </summary>
    Public Overrides Function Load() As Boolean
        Dim mStr As String
        mStr = "SELECT [ID],[ParentID], [InHouse], [CardNo], [NoRoom], [TGDEN], [TGDI], [Session], [Level1], [Log], [GuestName] "
        mStr += " FROM " & TableName & " "
        mStr += " WHERE [ID] = " & ID
        Dim DBX As Object = Nothing
        Dim Reader As SqlDataReader = Nothing
        Dim rFlag As Boolean = False
        InitDBSource(DBX)
        BuildReader(DBX, mStr, Reader)
        ' CloseDBSource is called only when a reader was built, and it closes the reader along
        ' with the source.
        If Not Reader Is Nothing Then
            If Reader.Read() Then rFlag = FillFromSql(Reader)
            CloseDBSource(DBX, Reader)
        End If
        Return rFlag

    End Function
    ''' <summary>
    ''' Reads the reader's next row into this record; False at the end of the rows.
    ''' </summary>
    Public Overloads Function Load(ByRef Reader As OleDbDataReader, ByRef IsAccess As Boolean) As Boolean
        ' Each call advances the caller's reader by one row, so a loop such as While
        ' x.Load(reader, True) walks the whole result. The caller owns and closes the reader.
        If Not Reader.Read() Then Return False
        Return FillFromOleDb(Reader, IsAccess)
    End Function
    ''' <summary>
    ''' Follows the same steps as Load(), but on the OleDb source.
    ''' </summary>
    Public Overrides Function Load(ByRef IsAccess As Boolean) As Boolean
        Dim nStr As String
        Dim conn As OleDbConnection = Nothing
        If IsAccess = False Then
            Return False
        End If
        ' The column order here fixes the positions FillFromOleDb reads: [Log] is at position 9.
        nStr = "sELECT [ID],[ParentID], [InHouse], [CardNo], [NoRoom], [TGDEN], [TGDI], [Session], [Level1], [Log] "
        nStr += " FROM " & TableName & " "
        nStr += " WHERE [ID]=" & ID
        Dim DBA As Object = Nothing
        Dim Reader As OleDbDataReader = Nothing
        Dim rFlag As Boolean = False
        InitDBSource(DBA, IsAccess)
        ' conn receives the OleDb connection opened for this reader, so it can be passed to
        ' CloseDBSource.
        BuildReader(DBA, nStr, Reader, conn)
        If Not Reader Is Nothing Then
            If Reader.Read() Then rFlag = FillFromOleDb(Reader, IsAccess)
            CloseDBSource(DBA, Reader, conn)
        End If
        Return rFlag
    End Function
    ''' <summary>
    ''' Always runs an INSERT, never an update, so saving an already stored record adds another row.
    ''' ID is not part of the column list, and this object's ID is not updated after the insert.
    ''' </summary>
    Public Overrides Function Save() As Boolean
        Dim mStr As String
        Dim hasError As Boolean = False
        Dim DBX As Object = Nothing
        mStr = "INSERT INTO " & TableName & " "
        mStr += "([ParentID] ,[InHouse], [CardNo], [NoRoom], [TGDEN], [TGDI], [Log],[GuestName],[IsCopyKey],[PassRoom]) "
        ' Numbers and enums are concatenated as their numeric text. Parent=CheckOutKey, InHouse=5
        ' and CardNo=3 give "VALUES (2, 5,3, ...". Dates use the MM/dd/yyyy HH:mm:ss pattern. Only
        ' Note carries the N prefix for a Unicode literal; the other strings go through SqlText.
        mStr += "VALUES (" & Parent & ", " & InHouse & "," & CardNo & ", '" & SqlText(SoPhong) & "','" & DateIn.ToString("MM/dd/yyyy HH:mm:ss") & "' ,'" & DateOut.ToString("MM/dd/yyyy HH:mm:ss") & "',N'" & SqlText(Note) & "','" & SqlText(GuestName) & "'," & IsCopyKey & ",'" & SqlText(RoomPass) & "')"
        InitDBSource(DBX)
        Try
            DBCommand(DBX, mStr)
        Catch ex As Exception
            ' Any exception from the command is turned into a False result. CloseDBSource runs
            ' either way because it comes after the Try block.
            hasError = True
        End Try
        CloseDBSource(DBX)
        If hasError = True Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Shared, so it always queries KEY_CARD_LOG_TABLE, whatever table an instance was built with.
    ''' It runs on the connection the caller passes in.
    ''' </summary>
    Public Shared Function GetMaxID(ByRef DBW As SqlConnection) As Integer
        Dim mStr As String
        mStr = "SELECT MAX(ID) FROM " & KEY_CARD_LOG_TABLE & " "
        ' Starts at 0 and is handed ByRef to the base helper to fill.
        Dim _Value = 0
        BNHBaseDataClass.GetMaxID(DBW, mStr, _Value)
        Return _Value

    End Function
    ''' <summary>
    ''' Builds the same INSERT text as Save(). It has no Try, so a failing command throws to the
    ''' caller instead of returning False.
    ''' </summary>
    Public Overrides Function Save(ByRef IsAccess As Boolean) As Boolean
        Dim mStr As String
        If IsAccess = False Then
            Return False
        End If
        Dim DBA As Object = Nothing
        InitDBSource(DBA, IsAccess)
        mStr = "INSERT INTO " & TableName & " "
        mStr += "([ParentID] ,[InHouse], [CardNo], [NoRoom], [TGDEN], [TGDI], [Log],[GuestName],[IsCopyKey],[PassRoom])"
        mStr += "VALUES (" & Parent & ", " & InHouse & "," & CardNo & ", '" & SqlText(SoPhong) & "','" & DateIn.ToString("MM/dd/yyyy HH:mm:ss") & "' ,'" & DateOut.ToString("MM/dd/yyyy HH:mm:ss") & "',N'" & SqlText(Note) & "','" & SqlText(GuestName) & "'," & IsCopyKey & ",'" & SqlText(RoomPass) & "')"
        DBCommand(DBA, mStr)
        CloseDBSource(DBA)
        Return True
    End Function
#Region "New"
    ''' <summary>
    ''' Nhóm hàm tạo - Copy - Delete
    ''' </summary>
    Public Sub New()
        ' The default constructor binds the record to KEY_CARD_LOG_TABLE; the other overload takes
        ' any table name.
        InitClass(KEY_CARD_LOG_TABLE)
    End Sub
    Public Sub New(ByVal Table As String)
        InitClass(Table)
    End Sub
    ''' <summary>
    ''' Tạo một bản sao của mFO
    ''' </summary>
    Public Function Copy(Optional ByVal IsAccess As Boolean = False, Optional ByVal IsSave As Boolean = False) As DATA_FOLogKeyCard_CLS
        ' The copy is always built with the default constructor, so it uses KEY_CARD_LOG_TABLE
        ' even if the source used another table. ReportFileName is not carried over.
        Copy = New DATA_FOLogKeyCard_CLS()
        Copy.ID = ID
        Copy.InHouse = InHouse
        Copy.CardNo = CardNo
        Copy.SoPhong = SoPhong
        Copy.DateIn = DateIn
        Copy.DateOut = DateOut
        Copy.CapDo = CapDo
        ' This assigns a reference, so both records share one BSNguoiDung object.
        Copy.NguoiDung = NguoiDung
        Copy.Note = Note
        Copy.Parent = Parent
        Copy.ValidUntil = ValidUntil
        Copy.UserName = UserName
        Copy.GuestName = GuestName
        Copy.IsCopyKey = IsCopyKey
        Copy.RoomPass = RoomPass
        ' The copy takes the source's DBWork and ACCWork, so a save made through it goes to the
        ' same data sources.
        Copy.DBWork = DBWork
        Copy.ACCWork = ACCWork
        ' When IsSave is set, the copy is inserted as a new row, through SqlClient or through
        ' OleDb if IsAccess is also set. The Save result is not returned; the copy is returned
        ' either way.
        If IsSave Then
            If Not IsAccess Then
                Copy.Save()
            Else
                Copy.Save(True)
            End If
        End If

    End Function
    ''' <summary>
    ''' Deletes the row whose ID matches, turning an exception into False. A missing ID still
    ''' returns True, because the DELETE simply affects no rows.
    ''' </summary>
    Public Overrides Function Delete() As Boolean
        Dim hasError As Boolean = False
        Dim DBX As Object = Nothing
        Dim mStr As String = "DELETE FROM " & TableName & " WHERE [ID]=" & ID
        InitDBSource(DBX)
        Try
            DBCommand(DBX, mStr)

        Catch ex As Exception
            hasError = True
        End Try
        CloseDBSource(DBX)

        If hasError = True Then
            Return False
        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' The OleDb delete has no Try, so errors propagate to the caller.
    ''' </summary>
    Public Overrides Function Delete(ByRef IsAccess As Boolean) As Boolean
        If IsAccess = False Then Return False
        Dim mStr As String = "DELETE  FROM " & TableName & " WHERE [ID]=" & ID
        Dim DBA As Object = Nothing
        InitDBSource(DBA, IsAccess)
        DBCommand(DBA, mStr)
        CloseDBSource(DBA)
        Return True
    End Function
    ''' <summary>
    ''' Removes every row whose ParentID equals Parent's numeric value. For example, Parent =
    ''' CreateKeySuccess deletes all rows with ParentID 1.
    ''' </summary>
    Public Function DeleteByParent() As Boolean
        Dim hasError As Boolean = False
        Dim DBX As Object = Nothing
        Dim mStr As String = " DELETE FROM " & TableName & " WHERE [ParentID] = " & Parent
        InitDBSource(DBX)
        Try
            DBCommand(DBX, mStr)

        Catch ex As Exception
            hasError = True
        End Try
        CloseDBSource(DBX)
        If hasError = True Then
            Return False

        Else
            Return True
        End If

    End Function
    ''' <summary>
    ''' The OleDb counterpart of DeleteByParent, with the same filter and no exception handling.
    ''' </summary>
    Public Function DeleteByParent(ByRef IsAccess As Boolean) As Boolean
        If IsAccess = False Then
            Return False
        End If
        Dim mStr As String = "DELETE FROM " & TableName & " " & _
        "WHERE [ParentID] = " & Parent
        Dim DBA As Object = Nothing
        InitDBSource(DBA, IsAccess)
        DBCommand(DBA, mStr)
        CloseDBSource(DBA)
        Return True
    End Function

#End Region
    ''' <summary>
    ''' When mObj is Nothing, it reports through Error_NotClass and returns False. Otherwise it
    ''' returns True without touching Lv.
    ''' </summary>
    Public Shared Function ShowToListView(ByRef mObj As DATA_FOLogKeyCard_CLS, ByRef Lv As ListView) As Boolean
        If mObj Is Nothing Then
            Error_NotClass()
            Return False
        End If
        Return True
    End Function




End Class
End Namespace
