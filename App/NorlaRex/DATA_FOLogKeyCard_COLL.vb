' Keeps key-card log records in a SortedList and loads them from the log table. The SqlClient
' loads first read all matching IDs with one reader and close it, then fill each record through
' its own Load by ID. The OleDb loads instead stream "select *" rows into fresh records through
' the reader-based Load. Enumeration follows key order, and Save inserts each item in that order,
' stopping at the first failure.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports BNH_SECURYTY05
Imports BSHotelSercurity
Imports BLData60
Namespace NorlaRex
Public Class DATA_FOLogKeyCard_COLL : Inherits BNHBaseDataClass
    Implements IEnumerable
#Region " Collection "
    ''' <summary>
    ''' Key order drives enumeration, For Each and positional Item. Keys are usually record IDs.
    ''' Adding a duplicate key throws, and mixing key types makes key comparison throw.
    ''' </summary>
    Private mCol As SortedList
    Private mIsSaveInput As Boolean = True
    Private mNguoiDung As BSNguoiDung
    Private mReportFileName As String
    Private mTableNameNguoiDung As String
    ''' <summary>
    ''' trạng thái lưu dữ liệu
    ''' </summary>
    Public Property IsSaveInput() As Boolean
        Get
            IsSaveInput = mIsSaveInput
        End Get
        Set(ByVal value As Boolean)
            mIsSaveInput = value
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
    Public Property ReportFileName() As String
        Get
            ReportFileName = mReportFileName
        End Get
        Set(ByVal Value As String)
            mReportFileName = Value
        End Set
    End Property
    Public Property TableNameNguoiDung() As String
        Get
            TableNameNguoiDung = mTableNameNguoiDung
        End Get
        Set(ByVal Value As String)
            mTableNameNguoiDung = Value
        End Set
    End Property
    ''' <summary>
    ''' Nhóm hàm Add
    ''' </summary>
    Public Sub Add(ByRef mObj As DATA_FOLogKeyCard_CLS)
        ' Keys by record ID, so a second record with the same ID throws. Unloaded records, which
        ' all have ID 0, collide with each other.
        mCol.Add(mObj.ID, mObj)

    End Sub
    Public Sub Add(ByRef mObj As DATA_FOLogKeyCard_CLS, ByRef ColCount As Integer)

        ' The key is Count + 1, so with 3 items the key is 4. ColCount is ignored, and this key
        ' can clash with an existing key after removals.
        mCol.Add(mCol.Count + 1, mObj)
    End Sub
    Public Sub Add(ByRef mObj As DATA_FOLogKeyCard_CLS, ByRef Key As Object)
        mCol.Add(Key, mObj)

    End Sub
    Public Sub Add(ByRef mObj As DATA_FOLogKeyCard_CLS, ByRef KeyID As Boolean)
        ' KeyID is ignored; this behaves exactly like Add(mObj).
        mCol.Add(mObj.ID, mObj)
    End Sub
    ''' <summary>
    ''' IsAccess picks the OleDb load, otherwise the SqlClient one. The item is added only when its
    ''' load succeeds.
    ''' </summary>
    Private Function LoadItem(ByRef mObj As DATA_FOLogKeyCard_CLS, ByRef prg As Object, ByRef IsAccess As Boolean) As Boolean
        If IsAccess Then
            ' Loads the single row by ID through OleDb.
            If mObj.Load(IsAccess) Then
                Add(mObj)
                Return True
            End If
        ElseIf mObj.Load() Then
            Add(mObj)
            Return True
        End If
        Return False
    End Function
    Private Function LoadItem(ByRef mObj As DATA_FOLogKeyCard_CLS, ByRef prg As Object) As Boolean
        ' Always takes the SqlClient path.
        Return LoadItem(mObj, prg, False)
    End Function
    ''' <summary>
    ''' Load tất cả phụ thuộc lớp cha
    ''' </summary>
    Public Function LoadAll(Optional ByRef prg As Object = Nothing) As Boolean
        Dim mStr As String
        ' The list is cleared first, so a failed load leaves it empty.
        mCol.Clear()
        mStr = "SELECT [ID] FROM " & TableName & ""
        Dim DBX As Object = Nothing
        Dim _Reader As SqlDataReader = Nothing
        Dim IDs As New List(Of Integer)
        InitDBSource(DBX)
        BuildReader(DBX, mStr, _Reader)
        If _Reader Is Nothing Then Return False
        While _Reader.Read()
            IDs.Add(CInt(_Reader(0)))
        End While
        ' All IDs are collected and the reader closed before any record loads, because each
        ' record's Load opens and closes its own reader through the same helpers.
        CloseDBSource(DBX, _Reader)
        Dim mObj As DATA_FOLogKeyCard_CLS
        For Each itemID As Integer In IDs
            mObj = New DATA_FOLogKeyCard_CLS()
            mObj.ID = itemID
            ' Passes this collection's DBWork to each record, so it reads from the same source.
            mObj.DBWork = DBWork
            ' The LoadItem result is ignored. For example, if one of 5 IDs fails to load, the list
            ' holds 4 records and LoadAll still returns True.
            LoadItem(mObj, prg)
        Next
        Return True
    End Function
    Public Function LoadAll(ByRef IsAccess As Boolean) As Boolean
        Dim mStr As String
        Dim conn As OleDbConnection = Nothing
        If IsAccess = False Then Return False
        mCol.Clear()
        ' With select *, the column positions follow the table's layout, and FillFromOleDb relies
        ' on positions 0 to 6 and 9.
        mStr = "select * from " & TableName & ""
        Dim DBA As Object = Nothing
        Dim mObj As New DATA_FOLogKeyCard_CLS
        Dim _Reader As OleDbDataReader = Nothing
        InitDBSource(DBA, IsAccess)
        BuildReader(DBA, mStr, _Reader, conn)
        If Not _Reader Is Nothing Then
            ' The loop ends when the reader-based Load finds no further row.
            While mObj.Load(_Reader, True)
                Add(mObj)
                ' A fresh instance is needed per row. Reusing mObj would put the same object in
                ' the list again and again.
                mObj = New DATA_FOLogKeyCard_CLS
            End While
            CloseDBSource(DBA, _Reader, conn)
            Return True

        End If
        Return False
    End Function
    Public Function FindAllChildrent(ByRef ParentID As Integer) As DATA_FOLogKeyCard_COLL
        ' Filters records already in memory without querying. The result holds the same record
        ' objects, keyed by ID, under the default table.
        Dim ReVal As New DATA_FOLogKeyCard_COLL
        Dim _Value As DATA_FOLogKeyCard_CLS
        For Each _Value In Me
            ' Compares the LockStatus value numerically with ParentID.
            If _Value.Parent = ParentID Then
                ReVal.Add(_Value)
            End If
        Next
        Return ReVal
    End Function
    ''' <summary>
    ''' Phu thuoc lop cha
    ''' </summary>
    Public Function LoadByParent(ByRef Parent As DATA_FOLogKeyCard_CLS.LockStatus, Optional ByRef prg As Object = Nothing) As Boolean
        Dim mStr As String
        mCol.Clear()
        ' The enum is concatenated as its number, so Parent = CheckOutKey filters on ParentID=2.
        ' The load then follows LoadAll's two phases: read IDs, then load each record.
        mStr = "SELECT [ID] FROM " & TableName & " " & _
                "WHERE [ParentID]=" & Parent
        Dim DBX As Object = Nothing
        Dim _Reader As SqlDataReader = Nothing
        Dim IDs As New List(Of Integer)
        InitDBSource(DBX)
        BuildReader(DBX, mStr, _Reader)
        If _Reader Is Nothing Then Return False
        While _Reader.Read()
            IDs.Add(CInt(_Reader(0)))
        End While
        CloseDBSource(DBX, _Reader)
        Dim mObj As DATA_FOLogKeyCard_CLS
        For Each itemID As Integer In IDs
            mObj = New DATA_FOLogKeyCard_CLS()
            mObj.ID = itemID
            mObj.DBWork = DBWork
            LoadItem(mObj, prg)
        Next
        Return True
    End Function
    ''' <summary>
    ''' The OleDb overload takes a plain Integer parent and streams rows like LoadAll(IsAccess).
    ''' </summary>
    Public Function LoadByParent(ByRef Parent As Integer, ByRef IsAccess As Boolean) As Boolean
        Dim mStr As String
        Dim conn As OleDbConnection = Nothing
        If IsAccess = False Then Return False
        mCol.Clear()
        mStr = "Select * from " & TableName & " " & _
                "Where [ParentID]=" & Parent
        Dim DBA As Object = Nothing
        Dim mObj As New DATA_FOLogKeyCard_CLS
        Dim _Reader As OleDbDataReader = Nothing
        InitDBSource(DBA, IsAccess)
        BuildReader(DBA, mStr, _Reader, conn)
        If Not _Reader Is Nothing Then
            While mObj.Load(_Reader, True)
                Add(mObj)
                mObj = New DATA_FOLogKeyCard_CLS
            End While
            CloseDBSource(DBA, _Reader, conn)
            Return True
        End If
        Return False
    End Function
    Public Overrides Function Delete() As Boolean
        ' Returns True without removing anything from the list or the database.
        Return True
    End Function
    Public Overrides Function Save() As Boolean
        Dim ReVal As Boolean
        Dim item As DATA_FOLogKeyCard_CLS
        For Each item In Me
            ' Each item's Save is an INSERT, so saving records that were loaded from the table
            ' adds them again as new rows. Rows inserted before a failure stay in the table.
            ReVal = item.Save()
            If ReVal = False Then
                Return False
            End If
        Next
        Return True
    End Function
    Default Public ReadOnly Property Item(ByVal vntIndexKey As Object) As DATA_FOLogKeyCard_CLS
        Get
            ' A key that is not present gives Nothing rather than an error.
            Item = mCol(vntIndexKey)
        End Get
    End Property
    Default Public ReadOnly Property Item(ByVal nPos As Integer) As DATA_FOLogKeyCard_CLS
        Get
            ' An Integer argument binds to this overload, so Item(5) means the sixth entry in key
            ' order, not ID 5. With keys 10 and 20, Item(1) returns the record with ID 20. An
            ' index out of range throws.
            Item = mCol.GetByIndex(nPos)
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            Count = mCol.Count
        End Get
    End Property
    Public Function GetEnumerator() As System.Collections.IEnumerator Implements System.Collections.IEnumerable.GetEnumerator
        ' Enumerates values in key order. Changing mCol during a For Each throws.
        GetEnumerator = mCol.Values.GetEnumerator()
    End Function
    Public Sub Remove(ByRef mObj As DATA_FOLogKeyCard_CLS)
        ' Removing an ID that is not present does nothing.
        mCol.Remove(mObj.ID)
    End Sub
    Public Sub Remove(ByRef mObj As DATA_FOLogKeyCard_CLS, ByRef KeyID As Boolean)
        mCol.Remove(mObj.ID)
    End Sub
    Public Sub Remove(ByRef mObj As DATA_FOLogKeyCard_CLS, ByRef ColCount As Integer)
        ' Removes the key equal to the current Count and ignores mObj. This removes the last entry
        ' only when keys came from Add with ColCount.
        mCol.Remove(mCol.Count)
    End Sub
    Public Sub Remove(ByRef Key As Object)
        mCol.Remove(Key)
    End Sub
    Public Sub New()
        InitClass(KEY_CARD_LOG_TABLE)
        ' The list must be created here, because every Add, Remove and Load uses mCol.
        mCol = New SortedList()
    End Sub
    Public Sub New(ByVal Table As String)
        InitClass(Table)
        mCol = New SortedList()
    End Sub
#End Region
    Public Overridable Function ShowToComboBox(ByRef cbShow As ComboBox) As Boolean
        ' Returns False without clearing the box when Initialise is False. Otherwise it lists each
        ' record's ID in key order.
        If Initialise = False Then
            Return False
        Else
            cbShow.Items.Clear()
        End If
        Dim _Value As DATA_FOLogKeyCard_CLS
        For Each _Value In Me
            cbShow.Items.Add(_Value.ID)
        Next
        Return True
    End Function
    ''' <summary>
    ''' Tìm bản ghi thẻ khóa theo ID
    ''' </summary>
    ''' <param name="ID">Mã</param>
    ''' <returns>Nếu tìm thấy trả về bản ghi. Ngược lại phát sinh lỗi và trả về Nothing</returns>
    Public Function FindByID(ByRef ID As Integer) As DATA_FOLogKeyCard_CLS
        ' Returns Nothing silently when Initialise is False.
        If Initialise = False Then
            Return Nothing
        End If
        Dim _Value As DATA_FOLogKeyCard_CLS
        ' Runs a linear scan by the ID property rather than a key lookup, so it also finds records
        ' stored under other keys.
        For Each _Value In Me
            If _Value.ID = ID Then Return _Value
        Next
        ' Reaches Error_NotKey only when no record matched.
        Call Error_NotKey(ID)
        Return Nothing
    End Function
    Public Sub RemoveAll()
        mCol.Clear()

    End Sub
    ''' <summary>
    ''' Lưu với trạng thái offline
    ''' </summary>
    Public Overrides Function Save(ByRef IsAccess As Boolean) As Boolean
        ' IsAccess is ignored, and each item is saved through SqlClient.
        Return Save()
    End Function
    Public Overrides Function Delete(ByRef IsAccess As Boolean) As Boolean
        ' Delegates to Delete(), so nothing is removed.
        Return Delete()
    End Function
End Class
End Namespace
