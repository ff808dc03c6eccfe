''' <summary>
''' Holds one row of table DMUC_CHKhachHang, or of another table named at construction, in private
''' fields. It moves that row to and from SQL Server through stored procedures named TableName plus
''' a suffix, and has a narrower OleDb path that uses the same procedure names. Load and LoadByMa
''' fill the fields through GetObject, which then loads the BLDiaChi, BLIndex, BSNguoiDung and
''' BLMaTenParent objects the row links to on the same connection. Save chooses insert or update
''' from ID, fills empty GUIDs and stamps server time before sending. Show opens frmKhachHang1 on
''' this instance, and ShowToListView writes the fields into a ListView row.
''' </summary>
Public Class BLKhachHang1
    Inherits BLData60.BNHBaseDataClass
    ''' <summary>
    ''' Shared across every instance in the process. Each constructor adds one to it before copying
    ''' it into mvarCountMe, so the third object built gets 3. Copy also reads it.
    ''' </summary>
    Private Shared mintCount As Integer

    ''' <summary>
    ''' Creation number of this instance. It is taken from mintCount in the constructor, exposed
    ''' read-only through Count, and overwritten on the clone by Copy.
    ''' </summary>
    Private mvarCountMe As Integer
    Private mvarReportFileName As String
    ''' <summary>
    ''' Returns the creation number, not a number of records: the first instance built in the
    ''' process reports 1 and the next reports 2.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Return mvarCountMe
        End Get
    End Property
    Public Property ReportFileName() As String
        Get
            Return mvarReportFileName
        End Get
        Set(ByVal Value As String)
            mvarReportFileName = Value
        End Set
    End Property
    Private WithEvents cmdOK As System.Windows.Forms.Button
    Private WithEvents cmdCancel As System.Windows.Forms.Button
    Private WithEvents cmdNone As System.Windows.Forms.Button
    Private WithEvents cmdPrint As System.Windows.Forms.Button

#Region "Database fields"
    Private mvarID As Integer
    Private mvarGeoCode As Integer
    Private mvarMa As String
    Private mvarTen As String
    ''' <summary>
    ''' Created in both constructors. Load and LoadByMa set only its ID from column 4 and then call
    ''' its own Load, while the Save methods send only that ID.
    ''' </summary>
    Private mvarDiaChi As BLData60.BLDiaChi
    ''' <summary>
    ''' Stored beside mvarDiaChi as plain text. ShowToListView shows this text rather than anything
    ''' from the mvarDiaChi object, and GetDiaChiText reads the same column straight from the table.
    ''' </summary>
    Private mvarDiaChiText As String
    Private mvarGiamDoc As String
    Private mvarDienThoai As String
    Private mvarFax As String
    Private mvarTaiKhoan As String
    Private mvarMaSoThue As String
    Private mvarKeToanTruong As String
    Private mvarNguoiGiaoDich As String
    Private mvarWebSite As String
    Private mvarEmail As String
    Private mvarGhiChu As String
    ''' <summary>
    ''' Besides being stored as it is, Save copies its trimmed text into mvarTenDayDu whenever
    ''' mvarTenDayDu is blank.
    ''' </summary>
    Private mvarStore1 As String
    Private mvarStore2 As String
    Private mvarStore3 As Integer
    Private mvarStore4 As Double
    ''' <summary>
    ''' Built over DMUC_CHPhanLoaiKhachHang in the constructors. Only its ID is read from column 20
    ''' and saved, and GetObject calls its Load on every load.
    ''' </summary>
    Private mvarFlagType As BLData60.BLIndex
    Private mvarNguoiDung As BNH_SECURYTY05.BSNguoiDung
    Private mvarCapDo As Integer
    ''' <summary>
    ''' Read from column 23, with 1900-01-01 for null. The SQL Server Save always replaces it before
    ''' sending: with the server's time, or with 1900-01-01 when that cannot be read. Any value the
    ''' caller set is never what gets stored.
    ''' </summary>
    Private mvarTGTN As Date
    '-----Cac truong nay moi de them vao
    Private mvarRateCode As Integer
    Private mvarAccCode As String
    Private mvarSalesID As String
    Private mvarIsPrintRate As Boolean
    Private mvarIsRateNet As Boolean
    Private mvarTenDayDu As String
    ''' <summary>
    ''' Starts as Guid.Empty. The SQL Server Save replaces Empty with a new Guid before sending, and
    ''' does the same for the two GUID fields below, so that Save never sends Empty for any of the
    ''' three.
    ''' </summary>
    Private mvarGUID As System.Guid
    Private mvarDiaChiGUID As System.Guid
    Private mvarRCGUID As System.Guid
    Private mvarRateCode2 As Integer
    ''' <summary>
    ''' GetObject loads it only when column 34 gives an ID above 0. Save sends mvarNguoiDung's ID in
    ''' its place on inserts or while this ID is 0.
    ''' </summary>
    Private mvarNguoiDung2 As BNH_SECURYTY05.BSNguoiDung
    Private mvarTGTN2 As Date
    Private mvarIsVAT As Boolean
    Private mvarIsOTA As Boolean
    ''' <summary>
    ''' Built over DMUC_FOReservationSource. GetObject loads it only when its ID from column 38 is
    ''' above 0, and then points mvarOldResSource at this same object.
    ''' </summary>
    Private mvarResSource As BLData60.BLMaTenParent
    ''' <summary>
    ''' No Save sends it. After GetObject it is the same reference as mvarResSource, so the two
    ''' differ only once a new object is assigned through ResSource.
    ''' </summary>
    Private mvarOldResSource As BLData60.BLMaTenParent
    '-----------------------------------
    Public RateCodeMa As String = ""
    Public RateCodeTen As String = ""
    Public RateCode2Ma As String = ""
    Public RateCode2Ten As String = ""
    ''' <summary>
    ''' Defaults to 1900-01-01, the same date GetObject puts in when column 39 is null. Save sends
    ''' it unchanged.
    ''' </summary>
    Private mvarNamThanhLap As Date = New Date(1900, 1, 1)
    ''' <summary>
    ''' Created with its own table name when the field is initialized, before the constructor body
    ''' runs. GetObject sets only its ID from column 40 and, unlike mvarResSource, does not call its
    ''' Load.
    ''' </summary>
    Private mvarLoaiHinhHD As BLData60.BLMaTenParent = New BLData60.BLMaTenParent("DMUC_FOLoaiHinhHD")
    ''' <summary>
    ''' This value is kept twice: this object's ID from column 41 and the string in
    ''' mvarThiTruongChinh from column 42. Save sends both as they are, and nothing here derives one
    ''' from the other. The PT and HuongToi pairs below work the same way.
    ''' </summary>
    Private mvarThiTruongChinh_ID As BLData60.BLMaTenParent = New BLData60.BLMaTenParent("DMUC_FOCustomersMarket")
    Private mvarThiTruongChinh As String = ""
    Private mvarThiTruongPT_ID As BLData60.BLMaTenParent = New BLData60.BLMaTenParent("DMUC_FOCustomersMarket")
    Private mvarThiTruongPT As String = ""
    Private mvarThiTruongHuongToi_ID As BLData60.BLMaTenParent = New BLData60.BLMaTenParent("DMUC_FOCustomersMarket")
    Private mvarThiTruongHuongToi As String = ""
    ''' <summary>
    ''' Read from column 47, with 0 when null. Save sends it alongside mvarComimssionType's ID,
    ''' which comes from column 48.
    ''' </summary>
    Private mvarComimssion As Double
    Private mvarComimssionType As BLData60.BLMaTenParent = New BLData60.BLMaTenParent("DMUC_FOCommisionType")
#End Region

#Region "Properties"
    Public Property ComimssionType() As BLData60.BLMaTenParent
        Get
            Return mvarComimssionType
        End Get
        Set(ByVal Value As BLData60.BLMaTenParent)
            mvarComimssionType = Value
        End Set
    End Property
    Public Property Comimssion() As Double
        Get
            Return mvarComimssion
        End Get
        Set(ByVal Value As Double)
            mvarComimssion = Value
        End Set
    End Property
    Public Property ThiTruongHuongToi() As String
        Get
            Return mvarThiTruongHuongToi
        End Get
        Set(ByVal Value As String)
            mvarThiTruongHuongToi = Value
        End Set
    End Property
    Public Property ThiTruongHuongToi_ID() As BLData60.BLMaTenParent
        Get
            Return mvarThiTruongHuongToi_ID
        End Get
        Set(ByVal Value As BLData60.BLMaTenParent)
            mvarThiTruongHuongToi_ID = Value
        End Set
    End Property
    Public Property ThiTruongPT() As String
        Get
            Return mvarThiTruongPT
        End Get
        Set(ByVal Value As String)
            mvarThiTruongPT = Value
        End Set
    End Property
    Public Property ThiTruongPT_ID() As BLData60.BLMaTenParent
        Get
            Return mvarThiTruongPT_ID
        End Get
        Set(ByVal Value As BLData60.BLMaTenParent)
            mvarThiTruongPT_ID = Value
        End Set
    End Property
    Public Property ThiTruongChinh_ID() As BLData60.BLMaTenParent
        Get
            Return mvarThiTruongChinh_ID
        End Get
        Set(ByVal Value As BLData60.BLMaTenParent)
            mvarThiTruongChinh_ID = Value
        End Set
    End Property
    Public Property LoaiHinhHD() As BLData60.BLMaTenParent
        Get
            Return mvarLoaiHinhHD
        End Get
        Set(ByVal Value As BLData60.BLMaTenParent)
            mvarLoaiHinhHD = Value
        End Set
    End Property
    Public Property NamThanhLap() As Date
        Get
            Return mvarNamThanhLap
        End Get
        Set(ByVal Value As Date)
            mvarNamThanhLap = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigning here replaces only the reference. The next GetObject sets it back to whatever
    ''' mvarResSource holds at that time.
    ''' </summary>
    Public Property OldResSource() As BLData60.BLMaTenParent
        Get
            Return mvarOldResSource
        End Get
        Set(ByVal Value As BLData60.BLMaTenParent)
            mvarOldResSource = Value
        End Set
    End Property
    ''' <summary>
    ''' GetObject writes the loaded ID into the object held here at that moment, so an object
    ''' assigned before Load is the one that gets changed. Save and GetObject both read its ID, so a
    ''' Nothing here raises an exception in both.
    ''' </summary>
    Public Property ResSource() As BLData60.BLMaTenParent
        Get
            Return mvarResSource
        End Get
        Set(ByVal Value As BLData60.BLMaTenParent)
            mvarResSource = Value
        End Set
    End Property
    Public Property IsOTA() As Boolean
        Get
            Return mvarIsOTA
        End Get
        Set(ByVal Value As Boolean)
            mvarIsOTA = Value
        End Set
    End Property
    Public Property IsVAT() As Boolean
        Get
            Return mvarIsVAT
        End Get
        Set(ByVal Value As Boolean)
            mvarIsVAT = Value
        End Set
    End Property
    Public Property NguoiDung2() As BNH_SECURYTY05.BSNguoiDung
        Get
            Return mvarNguoiDung2
        End Get
        Set(ByVal Value As BNH_SECURYTY05.BSNguoiDung)
            mvarNguoiDung2 = Value
        End Set
    End Property
    ''' <summary>
    ''' Save sends this value as loaded, except on an insert or when NguoiDung2 has ID 0. In those
    ''' cases it first passes the field to BSHotelSercurity.BSHSubFunctions.GetServeDate.
    ''' </summary>
    Public Property TGTN2() As Date
        Get
            Return mvarTGTN2
        End Get
        Set(ByVal Value As Date)
            mvarTGTN2 = Value
        End Set
    End Property
    Public Property RateCode2() As Integer
        Get
            Return mvarRateCode2
        End Get
        Set(ByVal Value As Integer)
            mvarRateCode2 = Value
        End Set
    End Property
    Public Property RCGUID() As System.Guid
        Get
            Return mvarRCGUID
        End Get
        Set(ByVal Value As System.Guid)
            mvarRCGUID = Value
        End Set
    End Property
    Public Property DiaChiGUID() As System.Guid
        Get
            Return mvarDiaChiGUID
        End Get
        Set(ByVal Value As System.Guid)
            mvarDiaChiGUID = Value
        End Set
    End Property
    ''' <summary>
    ''' Setting Guid.Empty here makes the next SQL Server Save generate a fresh value. Any other
    ''' value is kept and sent.
    ''' </summary>
    Public Property GUID() As System.Guid
        Get
            Return mvarGUID
        End Get
        Set(ByVal Value As System.Guid)
            mvarGUID = Value
        End Set
    End Property
    ''' <summary>
    ''' A blank or whitespace value is replaced by the trimmed Store1 at the next SQL Server Save;
    ''' for example, a Store1 of " ABC " gives "ABC".
    ''' </summary>
    Public Property TenDayDu() As String
        Get
            Return mvarTenDayDu
        End Get
        Set(ByVal Value As String)
            mvarTenDayDu = Value
        End Set
    End Property
    Public Property IsPrintRate() As Boolean
        Get
            Return mvarIsPrintRate
        End Get
        Set(ByVal Value As Boolean)
            mvarIsPrintRate = Value
        End Set
    End Property
    Public Property IsRateNet() As Boolean
        Get
            Return mvarIsRateNet
        End Get
        Set(ByVal Value As Boolean)
            mvarIsRateNet = Value
        End Set
    End Property
    Public Property SalesID() As String
        Get
            Return mvarSalesID
        End Get
        Set(ByVal Value As String)
            mvarSalesID = Value
        End Set
    End Property
    Public Property RateCode() As Integer
        Get
            Return mvarRateCode
        End Get
        Set(ByVal Value As Integer)
            mvarRateCode = Value
        End Set
    End Property
    Public Property AccCode() As String
        Get
            Return mvarAccCode
        End Get
        Set(ByVal Value As String)
            mvarAccCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Zero marks an object not yet in the database. With 0, Save inserts and reads the new ID
    ''' back, Delete and DeleteByParent return True without touching the database, and Copy sets its
    ''' clone to this state.
    ''' </summary>
    Public Property ID() As Integer
        Get
            Return mvarID
        End Get
        Set(ByVal Value As Integer)
            mvarID = Value
        End Set
    End Property
    ''' <summary>
    ''' Also the only key that DeleteByParent passes to its procedure.
    ''' </summary>
    Public Property GeoCode() As Integer
        Get
            Return mvarGeoCode
        End Get
        Set(ByVal Value As Integer)
            mvarGeoCode = Value
        End Set
    End Property
    ''' <summary>
    ''' LoadByMa looks the row up by this value instead of by ID. Ma also leads the row in
    ''' ShowToListView for layouts of 2 and of 4 to 7 columns.
    ''' </summary>
    Public Property Ma() As String
        Get
            Return mvarMa
        End Get
        Set(ByVal Value As String)
            mvarMa = Value
        End Set
    End Property
    Public Property Ten() As String
        Get
            Return mvarTen
        End Get
        Set(ByVal Value As String)
            mvarTen = Value
        End Set
    End Property
    Public Property DiaChi() As BLData60.BLDiaChi
        Get
            Return mvarDiaChi
        End Get
        Set(ByVal Value As BLData60.BLDiaChi)
            mvarDiaChi = Value
        End Set
    End Property
    Public Property DiaChiText() As String
        Get
            Return mvarDiaChiText
        End Get
        Set(ByVal Value As String)
            mvarDiaChiText = Value
        End Set
    End Property
    Public Property GiamDoc() As String
        Get
            Return mvarGiamDoc
        End Get
        Set(ByVal Value As String)
            mvarGiamDoc = Value
        End Set
    End Property
    Public Property DienThoai() As String
        Get
            Return mvarDienThoai
        End Get
        Set(ByVal Value As String)
            mvarDienThoai = Value
        End Set
    End Property
    Public Property Fax() As String
        Get
            Return mvarFax
        End Get
        Set(ByVal Value As String)
            mvarFax = Value
        End Set
    End Property
    Public Property TaiKhoan() As String
        Get
            Return mvarTaiKhoan
        End Get
        Set(ByVal Value As String)
            mvarTaiKhoan = Value
        End Set
    End Property
    Public Property MaSoThue() As String
        Get
            Return mvarMaSoThue
        End Get
        Set(ByVal Value As String)
            mvarMaSoThue = Value
        End Set
    End Property
    Public Property KeToanTruong() As String
        Get
            Return mvarKeToanTruong
        End Get
        Set(ByVal Value As String)
            mvarKeToanTruong = Value
        End Set
    End Property
    Public Property NguoiGiaoDich() As String
        Get
            Return mvarNguoiGiaoDich
        End Get
        Set(ByVal Value As String)
            mvarNguoiGiaoDich = Value
        End Set
    End Property
    Public Property WebSite() As String
        Get
            Return mvarWebSite
        End Get
        Set(ByVal Value As String)
            mvarWebSite = Value
        End Set
    End Property
    Public Property Email() As String
        Get
            Return mvarEmail
        End Get
        Set(ByVal Value As String)
            mvarEmail = Value
        End Set
    End Property
    Public Property GhiChu() As String
        Get
            Return mvarGhiChu
        End Get
        Set(ByVal Value As String)
            mvarGhiChu = Value
        End Set
    End Property
    Public Property Store1() As String
        Get
            Return mvarStore1
        End Get
        Set(ByVal Value As String)
            mvarStore1 = Value
        End Set
    End Property
    Public Property Store2() As String
        Get
            Return mvarStore2
        End Get
        Set(ByVal Value As String)
            mvarStore2 = Value
        End Set
    End Property
    Public Property Store3() As Integer
        Get
            Return mvarStore3
        End Get
        Set(ByVal Value As Integer)
            mvarStore3 = Value
        End Set
    End Property
    Public Property Store4() As Double
        Get
            Return mvarStore4
        End Get
        Set(ByVal Value As Double)
            mvarStore4 = Value
        End Set
    End Property
    Public Property FlagType() As BLData60.BLIndex
        Get
            Return mvarFlagType
        End Get
        Set(ByVal Value As BLData60.BLIndex)
            mvarFlagType = Value
        End Set
    End Property
    Public Property NguoiDung() As BNH_SECURYTY05.BSNguoiDung
        Get
            Return mvarNguoiDung
        End Get
        Set(ByVal Value As BNH_SECURYTY05.BSNguoiDung)
            mvarNguoiDung = Value
        End Set
    End Property
    Public Property CapDo() As Integer
        Get
            Return mvarCapDo
        End Get
        Set(ByVal Value As Integer)
            mvarCapDo = Value
        End Set
    End Property
    Public Property TGTN() As Date
        Get
            Return mvarTGTN
        End Get
        Set(ByVal Value As Date)
            mvarTGTN = Value
        End Set
    End Property
#End Region

#Region "Data Information"
    ''' <summary>
    ''' The collections and this instance are all placed on the form before PrepareControls and
    ''' ShowObject are called. The method returns True only when the dialog closes with
    ''' DialogResult.OK. Any exception while preparing or showing the form is reported in a message
    ''' box and gives False. mColRateCode is typed Object and is handed on unchanged.
    ''' </summary>
    Public Function Show(ByRef mColPhanLoai As BLData60.BLColIndex, ByRef mColRateCode As Object, ByRef mColAllSales As BLData60.BLColMaTenParent, ByRef mObjLogin As BNH_SECURYTY05.BSNguoiDung, ByRef mColLoaiHinh As BLData60.BLColMaTenParent, ByRef mColCommisionType As BLData60.BLColMaTenParent, ByRef mColCustomerMarket As BLData60.BLColMaTenParent, Optional ByRef frmCaption As String = "", Optional ByRef bNotChangeKind As Boolean = False) As Boolean
        Dim frm As New frmKhachHang1
        Try
            With frm
                ' A blank or whitespace caption keeps the form's own title.
                If Trim(frmCaption) <> "" Then .Text = frmCaption
                ' The form is handed this instance itself, not a copy.
                .mObject = Me
                .ColFlagType = mColPhanLoai
                .ColRateCode = mColRateCode
                .ColSales = mColAllSales
                .mColCommisioType = mColCommisionType
                .mColCustomerMaket = mColCustomerMarket
                .mColLoaHinhHD = mColLoaiHinh

                .mObjUserLogin = mObjLogin
                .PrepareControls()
                .ShowObject()
                ' This runs after ShowObject and before the dialog opens, so the box stays locked
                ' for the whole time the user sees the form.
                If bNotChangeKind Then .cboFlagType.Enabled = False
                .ShowDialog()
                If .DialogResult = Windows.Forms.DialogResult.OK Then
                    Show = True
                Else
                    Show = False
                End If
            End With
            frm.Dispose()
            frm = Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns the trimmed AccCode of the row with this ID. It returns an empty string, without a
    ''' message, when the value is DBNull, when no row matches (ExecuteScalar then gives Nothing) or
    ''' when anything throws. The connection must already be open.
    ''' </summary>
    Public Shared Function GetAccountCode(ByVal DBW As SqlClient.SqlConnection, ByVal nID As Integer) As String
        Try
            Dim cmdTmp As New SqlClient.SqlCommand
            ' nID is an Integer, so its decimal form is appended; ID 42 gives WHERE ID=42.
            Dim strSQL As String = "SELECT  AccCode  FROM    DMUC_CHKhachHang WHERE ID=" & nID
            cmdTmp.CommandText = strSQL
            cmdTmp.Connection = DBW
            cmdTmp.CommandType = CommandType.Text
            Dim nTmp As Object = cmdTmp.ExecuteScalar()
            If Not IsDBNull(nTmp) Then
                If Not nTmp Is Nothing Then
                    Return CType(nTmp, String).Trim
                Else
                    Return ""
                End If
            Else
                Return ""
            End If
        Catch ex As Exception
            Return ""
        End Try
    End Function
    ''' <summary>
    ''' Looks up a row by exact Ten after trimming the input, and returns that row's ID while
    ''' filling retGUID from the same row. With no match it returns 0 and leaves retGUID as the
    ''' caller passed it. An error shows a message and also returns 0.
    ''' </summary>
    Public Shared Function GetID_FromTen(ByVal DBW As SqlClient.SqlConnection, ByVal sTen As String, ByRef retGUID As System.Guid) As Integer
        Try
            Dim cmdTmp As New SqlClient.SqlCommand
            Dim strSQL As String = "SELECT  [ID],[GUID]  FROM    DMUC_CHKhachHang WHERE Ten=@Ten"
            cmdTmp.CommandText = strSQL
            ' sTen must not be Nothing, because Trim runs on it here. That exception lands in the
            ' catch below.
            cmdTmp.Parameters.AddWithValue("@Ten", sTen.Trim)
            cmdTmp.Connection = DBW
            cmdTmp.CommandType = CommandType.Text
            Dim exReader As SqlClient.SqlDataReader = cmdTmp.ExecuteReader()
            Dim nID As Integer
            If exReader.Read Then
                ' Only the first row is read, so if several rows share the same Ten, the result
                ' depends on the order the server returns them in.
                nID = IIf(exReader.IsDBNull(0), 0, exReader.GetValue(0))
                retGUID = IIf(exReader.IsDBNull(1), System.Guid.Empty, exReader.GetValue(1))
            End If
            exReader.Close()
            exReader = Nothing
            cmdTmp = Nothing
            Return nID
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, "Get ID Customer", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End Try

    End Function
    ''' <summary>
    ''' Reads DiaChiText for one ID and returns it as a string, with an empty string when the column
    ''' is DBNull. On an exception it shows a message and the function ends without a Return, so the
    ''' caller gets Nothing.
    ''' </summary>
    Public Shared Function GetDiaChiText(ByRef DBW As SqlClient.SqlConnection, ByVal nID As Integer) As String
        Dim cmdTmp As New SqlClient.SqlCommand
        Try
            Dim StrSQL As String = "SELECT  DiaChiText FROM    DMUC_CHKhachHang   WHERE ID = " & nID
            cmdTmp.CommandText = StrSQL
            cmdTmp.Connection = DBW
            cmdTmp.CommandType = CommandType.Text
            Dim nTmp As Object = cmdTmp.ExecuteScalar()
            Dim strRet As String = ""
            If Not IsDBNull(nTmp) Then strRet = CStr(nTmp)
            cmdTmp = Nothing
            Return strRet
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, "Error Get DiaChiText", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Runs TableName_Load with the current mvarID, so ID must be set first, and hands the reader
    ''' to GetObject. It returns True even when no row matches; the fields then keep their previous
    ''' values. Only an exception gives False after a message, and that includes one raised while
    ''' loading a linked object.
    ''' </summary>
    Public Overloads Overrides Function Load() As Boolean
        Dim cmdTmp As New SqlClient.SqlCommand
        Dim strSQL As String = TableName & "_Load"
        cmdTmp.CommandText = strSQL
        cmdTmp.Connection = DBWork
        cmdTmp.Parameters.AddWithValue("@mvarID", mvarID)
        cmdTmp.CommandType = CommandType.StoredProcedure
        Try
            Dim exReader As SqlClient.SqlDataReader
            exReader = cmdTmp.ExecuteReader()
            ' GetObject closes the reader itself before it loads the linked objects.
            GetObject(exReader)
            exReader = Nothing
            cmdTmp = Nothing
            Return True
        Catch ex As Exception
            Load = False
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Expects columns in a fixed order, 0 to 48, and reads at most one row. The reader is closed
    ''' before the linked objects load, because a connection cannot run their queries while this
    ''' reader is open unless it allows multiple active result sets.
    ''' </summary>
    Private Function GetObject(ByRef myReader As SqlClient.SqlDataReader) As Boolean
        If myReader.Read Then
            ' IIf evaluates both of its branches, so GetValue runs even for a null column. That
            ' does no harm, because GetValue returns DBNull there. The chosen value is then
            ' converted to the field's type, so a null column 0 yields ID 0.
            mvarID = IIf(myReader.IsDBNull(0), 0, myReader.GetValue(0))
            mvarGeoCode = IIf(myReader.IsDBNull(1), 0, myReader.GetValue(1))
            mvarMa = IIf(myReader.IsDBNull(2), "", myReader.GetValue(2))
            mvarTen = IIf(myReader.IsDBNull(3), "", myReader.GetValue(3))
            ' Only the ID of the existing mvarDiaChi object is set here. Its other data comes from
            ' its own Load further down.
            mvarDiaChi.ID = IIf(myReader.IsDBNull(4), 0, myReader.GetValue(4))
            mvarDiaChiText = IIf(myReader.IsDBNull(5), "", myReader.GetValue(5))
            mvarGiamDoc = IIf(myReader.IsDBNull(6), "", myReader.GetValue(6))
            mvarDienThoai = IIf(myReader.IsDBNull(7), "", myReader.GetValue(7))
            mvarFax = IIf(myReader.IsDBNull(8), "", myReader.GetValue(8))
            mvarTaiKhoan = IIf(myReader.IsDBNull(9), "", myReader.GetValue(9))
            mvarMaSoThue = IIf(myReader.IsDBNull(10), "", myReader.GetValue(10))
            mvarKeToanTruong = IIf(myReader.IsDBNull(11), "", myReader.GetValue(11))
            mvarNguoiGiaoDich = IIf(myReader.IsDBNull(12), "", myReader.GetValue(12))
            mvarWebSite = IIf(myReader.IsDBNull(13), "", myReader.GetValue(13))
            mvarEmail = IIf(myReader.IsDBNull(14), "", myReader.GetValue(14))
            mvarGhiChu = IIf(myReader.IsDBNull(15), "", myReader.GetValue(15))
            mvarStore1 = IIf(myReader.IsDBNull(16), "", myReader.GetValue(16))
            mvarStore2 = IIf(myReader.IsDBNull(17), "", myReader.GetValue(17))
            mvarStore3 = IIf(myReader.IsDBNull(18), 0, myReader.GetValue(18))
            mvarStore4 = IIf(myReader.IsDBNull(19), 0, myReader.GetValue(19))
            mvarFlagType.ID = IIf(myReader.IsDBNull(20), 0, myReader.GetValue(20))
            mvarNguoiDung.ID = IIf(myReader.IsDBNull(21), 0, myReader.GetValue(21))
            mvarCapDo = IIf(myReader.IsDBNull(22), 0, myReader.GetValue(22))
            ' A null timestamp becomes 1900-01-01, the same date the constructors start with.
            mvarTGTN = IIf(myReader.IsDBNull(23), #1/1/1900#, myReader.GetValue(23))
            '-------------------------
            mvarRateCode = IIf(myReader.IsDBNull(24), 0, myReader.GetValue(24))
            mvarAccCode = IIf(myReader.IsDBNull(25), "", myReader.GetValue(25))
            mvarSalesID = IIf(myReader.IsDBNull(26), "", myReader.GetValue(26))
            ' The 0 converts to False, so a null flag reads as False.
            mvarIsPrintRate = IIf(myReader.IsDBNull(27), 0, myReader.GetValue(27))
            mvarIsRateNet = IIf(myReader.IsDBNull(28), 0, myReader.GetValue(28))

            mvarTenDayDu = IIf(myReader.IsDBNull(29), "", myReader.GetValue(29))
            mvarGUID = IIf(myReader.IsDBNull(30), System.Guid.Empty, myReader.GetValue(30))
            mvarDiaChiGUID = IIf(myReader.IsDBNull(31), System.Guid.Empty, myReader.GetValue(31))
            mvarRCGUID = IIf(myReader.IsDBNull(32), System.Guid.Empty, myReader.GetValue(32))

            mvarRateCode2 = IIf(myReader.IsDBNull(33), 0, myReader.GetValue(33))
            ' Columns 34 to 48 are read inside their own Try with an empty Catch. If any of them
            ' fails, for example because the procedure returns fewer columns, reading stops at
            ' that column, the remaining fields keep their earlier values, and loading carries on.
            Try
                mvarNguoiDung2.ID = IIf(myReader.IsDBNull(34), 0, myReader.GetValue(34))
                mvarTGTN2 = IIf(myReader.IsDBNull(35), #1/1/1900#, myReader.GetValue(35))

                mvarIsVAT = IIf(myReader.IsDBNull(36), 0, myReader.GetValue(36))
                mvarIsOTA = IIf(myReader.IsDBNull(37), 0, myReader.GetValue(37))

                mvarResSource.ID = IIf(myReader.IsDBNull(38), 0, myReader.GetValue(38))
                mvarNamThanhLap = IIf(myReader.IsDBNull(39), #1/1/1900#, myReader.GetValue(39))
                mvarLoaiHinhHD.ID = IIf(myReader.IsDBNull(40), 0, myReader.GetValue(40))
                mvarThiTruongChinh_ID.ID = IIf(myReader.IsDBNull(41), 0, myReader.GetValue(41))
                mvarThiTruongChinh = IIf(myReader.IsDBNull(42), "", myReader.GetValue(42))
                mvarThiTruongPT_ID.ID = IIf(myReader.IsDBNull(43), 0, myReader.GetValue(43))
                mvarThiTruongPT = IIf(myReader.IsDBNull(44), "", myReader.GetValue(44))
                mvarThiTruongHuongToi_ID.ID = IIf(myReader.IsDBNull(45), 0, myReader.GetValue(45))
                mvarThiTruongHuongToi = IIf(myReader.IsDBNull(46), "", myReader.GetValue(46))
                mvarComimssion = IIf(myReader.IsDBNull(47), 0, myReader.GetValue(47))
                mvarComimssionType.ID = IIf(myReader.IsDBNull(48), 0, myReader.GetValue(48))
                '------------

            Catch ex As Exception

            End Try
        End If
        ' The BLDiaChi, BLIndex and first BSNguoiDung objects are always loaded after this, with
        ' this object's connection and DataIOMethod, even when their ID is 0. The second user and
        ' the reservation source are loaded only for IDs above 0.
        myReader.Close()

        '    '--------------- GET PARENT OBJECT -----------------
        mvarDiaChi.DBWork = DBWork
        mvarDiaChi.DataIOMethod = DataIOMethod
        mvarDiaChi.Load()
        mvarFlagType.DBWork = DBWork
        mvarFlagType.DataIOMethod = DataIOMethod
        mvarFlagType.Load()
        mvarNguoiDung.DBWork = DBWork
        mvarNguoiDung.DataIOMethod = DataIOMethod
        mvarNguoiDung.Load()
        If mvarNguoiDung2.ID > 0 Then
            mvarNguoiDung2.DBWork = DBWork
            mvarNguoiDung2.DataIOMethod = DataIOMethod
            mvarNguoiDung2.Load()
        End If
        If mvarResSource.ID > 0 Then
            mvarResSource.DBWork = DBWork
            mvarResSource.DataIOMethod = DataIOMethod
            mvarResSource.Load()
        End If
        ' This also runs when no row was read, so after any SQL Server load the two fields name
        ' one object.
        mvarOldResSource = mvarResSource
    End Function
    ''' <summary>
    ''' OleDb counterpart of Load. It fills only columns 0 to 23 and the three always-loaded linked
    ''' objects, using ACCWork and each object's Load(True). Fields from RateCode onward are left as
    ''' they were. It returns True whenever no exception occurs, including when no row matches; an
    ''' exception shows a message and gives False.
    ''' </summary>
    Public Overloads Overrides Function Load(ByRef IsAccess As Boolean) As Boolean
        Dim cmdTmp As New OleDb.OleDbCommand
        Dim strSQL As String = TableName & "_Load"
        cmdTmp.CommandText = strSQL
        cmdTmp.Connection = ACCWork
        cmdTmp.Parameters.AddWithValue("@mvarID", mvarID)
        cmdTmp.CommandType = CommandType.StoredProcedure
        Try
            Dim exReader As OleDb.OleDbDataReader
            exReader = cmdTmp.ExecuteReader()
            If exReader.Read Then
                mvarID = IIf(exReader.IsDBNull(0), 0, exReader.GetValue(0))
                mvarGeoCode = IIf(exReader.IsDBNull(1), 0, exReader.GetValue(1))
                mvarMa = IIf(exReader.IsDBNull(2), "", exReader.GetValue(2))
                mvarTen = IIf(exReader.IsDBNull(3), "", exReader.GetValue(3))
                mvarDiaChi.ID = IIf(exReader.IsDBNull(4), 0, exReader.GetValue(4))
                mvarDiaChiText = IIf(exReader.IsDBNull(5), "", exReader.GetValue(5))
                mvarGiamDoc = IIf(exReader.IsDBNull(6), "", exReader.GetValue(6))
                mvarDienThoai = IIf(exReader.IsDBNull(7), "", exReader.GetValue(7))
                mvarFax = IIf(exReader.IsDBNull(8), "", exReader.GetValue(8))
                mvarTaiKhoan = IIf(exReader.IsDBNull(9), "", exReader.GetValue(9))
                mvarMaSoThue = IIf(exReader.IsDBNull(10), "", exReader.GetValue(10))
                mvarKeToanTruong = IIf(exReader.IsDBNull(11), "", exReader.GetValue(11))
                mvarNguoiGiaoDich = IIf(exReader.IsDBNull(12), "", exReader.GetValue(12))
                mvarWebSite = IIf(exReader.IsDBNull(13), "", exReader.GetValue(13))
                mvarEmail = IIf(exReader.IsDBNull(14), "", exReader.GetValue(14))
                mvarGhiChu = IIf(exReader.IsDBNull(15), "", exReader.GetValue(15))
                mvarStore1 = IIf(exReader.IsDBNull(16), "", exReader.GetValue(16))
                mvarStore2 = IIf(exReader.IsDBNull(17), "", exReader.GetValue(17))
                mvarStore3 = IIf(exReader.IsDBNull(18), 0, exReader.GetValue(18))
                mvarStore4 = IIf(exReader.IsDBNull(19), 0, exReader.GetValue(19))
                mvarFlagType.ID = IIf(exReader.IsDBNull(20), 0, exReader.GetValue(20))
                mvarNguoiDung.ID = IIf(exReader.IsDBNull(21), 0, exReader.GetValue(21))
                mvarCapDo = IIf(exReader.IsDBNull(22), 0, exReader.GetValue(22))
                mvarTGTN = IIf(exReader.IsDBNull(23), #1/1/1900#, exReader.GetValue(23))
            End If
            ' Closed before the linked objects are loaded on the same OleDb connection.
            exReader.Close()

            '--------------- GET PARENT OBJECT -----------------
            mvarDiaChi.ACCWork = ACCWork
            mvarDiaChi.DataIOMethod = DataIOMethod
            mvarDiaChi.Load(True)
            mvarFlagType.ACCWork = ACCWork
            mvarFlagType.DataIOMethod = DataIOMethod
            mvarFlagType.Load(True)
            mvarNguoiDung.ACCWork = ACCWork
            mvarNguoiDung.DataIOMethod = DataIOMethod
            mvarNguoiDung.Load(True)
            cmdTmp = Nothing
            Return True
        Catch ex As Exception
            Load = False
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function


    ''' <summary>
    ''' Same as Load but keyed on mvarMa through TableName_Load_ByMa. Unlike Load, a failure returns
    ''' False silently, without a message. Since GetObject reads at most one row, a Ma that matches
    ''' several rows yields the first one returned.
    ''' </summary>
    Public Function LoadByMa() As Boolean
        Dim cmdTmp As New SqlClient.SqlCommand
        Try
            Dim strSQL As String = TableName & "_Load_ByMa"
            cmdTmp.CommandText = strSQL
            cmdTmp.Connection = DBWork
            cmdTmp.Parameters.AddWithValue("@mvarMa", mvarMa)
            cmdTmp.CommandType = CommandType.StoredProcedure
            Dim exReader As SqlClient.SqlDataReader
            exReader = cmdTmp.ExecuteReader()
            GetObject(exReader)
            exReader = Nothing
            cmdTmp = Nothing
            Return True
        Catch ex As Exception
            LoadByMa = False
        End Try
    End Function
    ''' <summary>
    ''' Inserts through TableName_InsertWithID using the caller's own mvarID instead of a key from
    ''' the database. It sends only the fields up to IsRateNet, leaving out the GUIDs, TenDayDu, the
    ''' second user and the later fields. Unlike Save, it does not refresh mvarTGTN from the server
    ''' and sends whatever that field holds. An exception shows a message and gives False.
    ''' </summary>
    Public Function SaveWithID() As Boolean
        Dim cmdTmp As New SqlClient.SqlCommand
        cmdTmp.CommandText = TableName & "_InsertWithID"
        cmdTmp.Connection = DBWork
        cmdTmp.CommandType = CommandType.StoredProcedure
        cmdTmp.Parameters.AddWithValue("@mvarID", mvarID)
        cmdTmp.Parameters.AddWithValue("@mvarGeoCode", mvarGeoCode)
        cmdTmp.Parameters.AddWithValue("@mvarMa", mvarMa)
        cmdTmp.Parameters.AddWithValue("@mvarTen", mvarTen)
        cmdTmp.Parameters.AddWithValue("@mvarDiaChi", mvarDiaChi.ID)
        cmdTmp.Parameters.AddWithValue("@mvarDiaChiText", mvarDiaChiText)
        cmdTmp.Parameters.AddWithValue("@mvarGiamDoc", mvarGiamDoc)
        cmdTmp.Parameters.AddWithValue("@mvarDienThoai", mvarDienThoai)
        cmdTmp.Parameters.AddWithValue("@mvarFax", mvarFax)
        cmdTmp.Parameters.AddWithValue("@mvarTaiKhoan", mvarTaiKhoan)
        cmdTmp.Parameters.AddWithValue("@mvarMaSoThue", mvarMaSoThue)
        cmdTmp.Parameters.AddWithValue("@mvarKeToanTruong", mvarKeToanTruong)
        cmdTmp.Parameters.AddWithValue("@mvarNguoiGiaoDich", mvarNguoiGiaoDich)
        cmdTmp.Parameters.AddWithValue("@mvarWebSite", mvarWebSite)
        cmdTmp.Parameters.AddWithValue("@mvarEmail", mvarEmail)
        cmdTmp.Parameters.AddWithValue("@mvarGhiChu", mvarGhiChu)
        cmdTmp.Parameters.AddWithValue("@mvarStore1", mvarStore1)
        cmdTmp.Parameters.AddWithValue("@mvarStore2", mvarStore2)
        cmdTmp.Parameters.AddWithValue("@mvarStore3", mvarStore3)
        cmdTmp.Parameters.AddWithValue("@mvarStore4", mvarStore4)
        cmdTmp.Parameters.AddWithValue("@mvarFlagType", mvarFlagType.ID)
        cmdTmp.Parameters.AddWithValue("@mvarNguoiDung", mvarNguoiDung.ID)
        cmdTmp.Parameters.AddWithValue("@mvarCapDo", mvarCapDo)
        cmdTmp.Parameters.AddWithValue("@mvarTGTN", mvarTGTN)
        '------------------Parameters Information Insert
        cmdTmp.Parameters.AddWithValue("@mvarRateCode", mvarRateCode)
        cmdTmp.Parameters.AddWithValue("@mvarAccCode", mvarAccCode)
        cmdTmp.Parameters.AddWithValue("@mvarSalesID", mvarSalesID)
        cmdTmp.Parameters.AddWithValue("@mvarIsPrintRate", mvarIsPrintRate)
        cmdTmp.Parameters.AddWithValue("@mvarIsRateNet", mvarIsRateNet)
        '-----------------------------------------------------------------
        Try
            cmdTmp.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            SaveWithID = False
        End Try
    End Function

    ''' <summary>
    ''' Reads the database server's current time into mDateServe and returns True. If the connection
    ''' is not open, or the query throws, it sets mDateServe to 1900-01-01 and returns False without
    ''' a message. Save uses it to stamp mvarTGTN.
    ''' </summary>
    Public Shared Function GetServeDate(ByRef mDateServe As Date, ByRef SQLOpen As SqlClient.SqlConnection) As Boolean
        Try
            ' Checking State first avoids the exception ExecuteScalar would raise on a closed
            ' connection, and gives the same 1900-01-01 result.
            If SQLOpen.State = ConnectionState.Open Then
                Dim cmdTmp As New SqlClient.SqlCommand
                cmdTmp.Connection = SQLOpen
                cmdTmp.CommandText = "select getdate()"
                ' ExecuteScalar returns Object, and this implicit conversion to Date compiles only
                ' because Option Strict is off for this file.
                mDateServe = cmdTmp.ExecuteScalar
                cmdTmp = Nothing
                Return True
            Else
                mDateServe = New Date(1900, 1, 1)
                Return False
            End If
        Catch ex As Exception
            mDateServe = New Date(1900, 1, 1)
            Return False
        End Try
    End Function
    Public Overloads Overrides Function Save() As Boolean
        Dim cmdTmp As New SqlClient.SqlCommand
        If mvarID = 0 Then
            cmdTmp.CommandText = TableName & "_Insert"
            cmdTmp.Parameters.AddWithValue("@mvarID", mvarID)
            cmdTmp.Parameters("@mvarID").Direction = ParameterDirection.Output
        Else
            cmdTmp.Parameters.AddWithValue("@mvarID", mvarID)
            cmdTmp.CommandText = TableName & "_Update"
        End If
        cmdTmp.Connection = DBWork
        cmdTmp.CommandType = CommandType.StoredProcedure
        ' New GUIDs are generated only for Empty values, so a loaded object keeps the GUIDs the
        ' database already holds.
        If mvarGUID = System.Guid.Empty Then mvarGUID = System.Guid.NewGuid
        If mvarDiaChiGUID = System.Guid.Empty Then mvarDiaChiGUID = System.Guid.NewGuid
        If mvarRCGUID = System.Guid.Empty Then mvarRCGUID = System.Guid.NewGuid
        cmdTmp.Parameters.AddWithValue("@mvarGeoCode", mvarGeoCode)
        cmdTmp.Parameters.AddWithValue("@mvarMa", mvarMa)
        cmdTmp.Parameters.AddWithValue("@mvarTen", mvarTen)
        cmdTmp.Parameters.AddWithValue("@mvarDiaChi", mvarDiaChi.ID)
        cmdTmp.Parameters.AddWithValue("@mvarDiaChiText", mvarDiaChiText)
        cmdTmp.Parameters.AddWithValue("@mvarGiamDoc", mvarGiamDoc)
        cmdTmp.Parameters.AddWithValue("@mvarDienThoai", mvarDienThoai)
        cmdTmp.Parameters.AddWithValue("@mvarFax", mvarFax)
        cmdTmp.Parameters.AddWithValue("@mvarTaiKhoan", mvarTaiKhoan)
        cmdTmp.Parameters.AddWithValue("@mvarMaSoThue", mvarMaSoThue)
        cmdTmp.Parameters.AddWithValue("@mvarKeToanTruong", mvarKeToanTruong)
        cmdTmp.Parameters.AddWithValue("@mvarNguoiGiaoDich", mvarNguoiGiaoDich)
        cmdTmp.Parameters.AddWithValue("@mvarWebSite", mvarWebSite)
        cmdTmp.Parameters.AddWithValue("@mvarEmail", mvarEmail)
        cmdTmp.Parameters.AddWithValue("@mvarGhiChu", mvarGhiChu)
        cmdTmp.Parameters.AddWithValue("@mvarStore1", mvarStore1)
        cmdTmp.Parameters.AddWithValue("@mvarStore2", mvarStore2)
        cmdTmp.Parameters.AddWithValue("@mvarStore3", mvarStore3)
        cmdTmp.Parameters.AddWithValue("@mvarStore4", mvarStore4)
        cmdTmp.Parameters.AddWithValue("@mvarFlagType", mvarFlagType.ID)
        cmdTmp.Parameters.AddWithValue("@mvarNguoiDung", mvarNguoiDung.ID)
        cmdTmp.Parameters.AddWithValue("@mvarCapDo", mvarCapDo)
        'System Day Moi them vao khi extend
        GetServeDate(mvarTGTN, DBWork)
        ' mvarTGTN was just replaced by GetServeDate: with server time when the connection is
        ' open, otherwise with 1900-01-01. Whichever it got is sent as it is.
        cmdTmp.Parameters.AddWithValue("@mvarTGTN", mvarTGTN)
        '------------------Parameters Information Insert
        cmdTmp.Parameters.AddWithValue("@mvarRateCode", mvarRateCode)
        cmdTmp.Parameters.AddWithValue("@mvarAccCode", mvarAccCode)
        cmdTmp.Parameters.AddWithValue("@mvarSalesID", mvarSalesID)
        cmdTmp.Parameters.AddWithValue("@mvarIsPrintRate", mvarIsPrintRate)
        cmdTmp.Parameters.AddWithValue("@mvarIsRateNet", mvarIsRateNet)

        '-----------------------------------------------------------------
        If mvarTenDayDu.Trim = "" Then mvarTenDayDu = mvarStore1.Trim

        ' mvarTenDayDu was just defaulted from Store1 if blank, and that change stays in the
        ' object after the call.
        cmdTmp.Parameters.AddWithValue("@mvarTenDayDu", mvarTenDayDu)
        cmdTmp.Parameters.AddWithValue("@mvarGUID", mvarGUID)
        cmdTmp.Parameters.AddWithValue("@mvarDiaChiGUID", mvarDiaChiGUID)
        cmdTmp.Parameters.AddWithValue("@mvarRCGUID", mvarRCGUID)


        '------------------Parameters Information Insert
        cmdTmp.Parameters.AddWithValue("@mvarRateCode2", mvarRateCode2)
        ' On an insert, or while no second user is set, the first user's ID is sent as
        ' @mvarNguoiDung2; a new record by user 5 sends 5 for both. The mvarNguoiDung2 object
        ' itself is left unchanged.
        If mvarID = 0 Or mvarNguoiDung2.ID = 0 Then
            cmdTmp.Parameters.AddWithValue("@mvarNguoiDung2", mvarNguoiDung.ID)
            'System Lai them vao khi Extend
            BSHotelSercurity.BSHSubFunctions.GetServeDate(mvarTGTN2, DBWork)
        Else
            cmdTmp.Parameters.AddWithValue("@mvarNguoiDung2", mvarNguoiDung2.ID)
        End If
        cmdTmp.Parameters.AddWithValue("@mvarTGTN2", mvarTGTN2)
        cmdTmp.Parameters.AddWithValue("@mvarIsVAT", mvarIsVAT)
        cmdTmp.Parameters.AddWithValue("@mvarIsOTA", mvarIsOTA)
        cmdTmp.Parameters.AddWithValue("@mvarResSource", mvarResSource.ID)
        cmdTmp.Parameters.AddWithValue("@mvarNamThanhLap", mvarNamThanhLap)
        cmdTmp.Parameters.AddWithValue("@mvarLoaiHinhHD", mvarLoaiHinhHD.ID)
        cmdTmp.Parameters.AddWithValue("@mvarThiTruongChinh_ID", mvarThiTruongChinh_ID.ID)
        cmdTmp.Parameters.AddWithValue("@mvarThiTruongChinh", mvarThiTruongChinh)
        cmdTmp.Parameters.AddWithValue("@mvarThiTruongPT_ID", mvarThiTruongPT_ID.ID)
        cmdTmp.Parameters.AddWithValue("@mvarThiTruongPT", mvarThiTruongPT)
        cmdTmp.Parameters.AddWithValue("@mvarThiTruongHuongToi_ID", mvarThiTruongHuongToi_ID.ID)


        cmdTmp.Parameters.AddWithValue("@mvarThiTruongHuongToi", mvarThiTruongHuongToi)
        cmdTmp.Parameters.AddWithValue("@mvarComimssion", mvarComimssion)
        cmdTmp.Parameters.AddWithValue("@mvarComimssionType", mvarComimssionType.ID)
        Try
            cmdTmp.ExecuteNonQuery()
            ' Read back only for inserts. On updates, @mvarID was an input and mvarID already
            ' holds the key.
            If mvarID = 0 Then mvarID = cmdTmp.Parameters("@mvarID").Value
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
        cmdTmp = Nothing
    End Function
    Public Overloads Overrides Function Save(ByRef IsAccess As Boolean) As Boolean
        Dim cmdTmp As New OleDb.OleDbCommand
        If mvarID = 0 Then
            cmdTmp.CommandText = TableName & "_Insert"
        Else
            ' OleDb binds parameters by position, not by name. So @mvarID comes first here, and
            ' the order of the AddWithValue calls below has to match the procedure's parameter
            ' list.
            cmdTmp.Parameters.AddWithValue("@mvarID", mvarID)
            cmdTmp.CommandText = TableName & "_Update"
        End If
        cmdTmp.Connection = ACCWork
        cmdTmp.CommandType = CommandType.StoredProcedure
        cmdTmp.Parameters.AddWithValue("@mvarGeoCode", mvarGeoCode)
        cmdTmp.Parameters.AddWithValue("@mvarMa", mvarMa)
        cmdTmp.Parameters.AddWithValue("@mvarTen", mvarTen)
        cmdTmp.Parameters.AddWithValue("@mvarDiaChi", mvarDiaChi.ID)
        cmdTmp.Parameters.AddWithValue("@mvarDiaChiText", mvarDiaChiText)
        cmdTmp.Parameters.AddWithValue("@mvarGiamDoc", mvarGiamDoc)
        cmdTmp.Parameters.AddWithValue("@mvarDienThoai", mvarDienThoai)
        cmdTmp.Parameters.AddWithValue("@mvarFax", mvarFax)
        cmdTmp.Parameters.AddWithValue("@mvarTaiKhoan", mvarTaiKhoan)
        cmdTmp.Parameters.AddWithValue("@mvarMaSoThue", mvarMaSoThue)
        cmdTmp.Parameters.AddWithValue("@mvarKeToanTruong", mvarKeToanTruong)
        cmdTmp.Parameters.AddWithValue("@mvarNguoiGiaoDich", mvarNguoiGiaoDich)
        cmdTmp.Parameters.AddWithValue("@mvarWebSite", mvarWebSite)
        cmdTmp.Parameters.AddWithValue("@mvarEmail", mvarEmail)
        cmdTmp.Parameters.AddWithValue("@mvarGhiChu", mvarGhiChu)
        cmdTmp.Parameters.AddWithValue("@mvarStore1", mvarStore1)
        cmdTmp.Parameters.AddWithValue("@mvarStore2", mvarStore2)
        cmdTmp.Parameters.AddWithValue("@mvarStore3", mvarStore3)
        cmdTmp.Parameters.AddWithValue("@mvarStore4", mvarStore4)
        cmdTmp.Parameters.AddWithValue("@mvarFlagType", mvarFlagType.ID)
        cmdTmp.Parameters.AddWithValue("@mvarNguoiDung", mvarNguoiDung.ID)
        cmdTmp.Parameters.AddWithValue("@mvarCapDo", mvarCapDo)
        cmdTmp.Parameters.AddWithValue("@mvarTGTN", mvarTGTN)
        Try
            cmdTmp.ExecuteNonQuery()
            If mvarID = 0 Then
                Dim cmdGetID As New OleDb.OleDbCommand
                cmdGetID.Connection = ACCWork
                cmdGetID.CommandText = "SELECT @@IDENTITY "
                Try
                    ' @@IDENTITY gives the last identity value generated on this connection, so it
                    ' must run on ACCWork right after the insert.
                    mvarID = cmdGetID.ExecuteScalar()
                    cmdGetID = Nothing
                Catch ex As Exception
                    cmdGetID = Nothing
                    MessageBox.Show(ex.Message.ToString & "Can't get object's ID after inserted to database", Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Save = False
        End Try
        cmdTmp = Nothing
    End Function
#End Region
#Region "Constructors"
    ''' <summary>
    ''' Numbers the instance from the shared counter, sets every string field in the Database fields
    ''' region to an empty value, and gives each linked object a fresh instance. Load, Save and
    ''' ShowToListView can then read them without null checks. Dates start at 1900-01-01, GUIDs
    ''' start at Empty, and the table name defaults to DMUC_CHKhachHang.
    ''' </summary>
    Public Sub New()
        ' The counter is incremented before it is copied, so the first instance gets 1, not 0.
        mintCount += 1
        mvarCountMe = mintCount
        mvarGUID = System.Guid.Empty
        mvarDiaChiGUID = System.Guid.Empty
        mvarRCGUID = System.Guid.Empty
        mvarTenDayDu = ""
        mvarRateCode2 = 0
        mvarAccCode = ""
        mvarSalesID = ""

        mvarMa = ""
        mvarTen = ""
        mvarDiaChi = New BLData60.BLDiaChi
        mvarDiaChiText = ""
        mvarGiamDoc = ""
        mvarDienThoai = ""
        mvarFax = ""
        mvarTaiKhoan = ""
        mvarMaSoThue = ""
        mvarKeToanTruong = ""
        mvarNguoiGiaoDich = ""
        mvarWebSite = ""
        mvarEmail = ""
        mvarGhiChu = ""
        mvarStore1 = ""
        mvarStore2 = ""
        mvarFlagType = New BLData60.BLIndex("DMUC_CHPhanLoaiKhachHang")
        mvarNguoiDung = New BNH_SECURYTY05.BSNguoiDung
        mvarNguoiDung2 = New BNH_SECURYTY05.BSNguoiDung
        mvarTGTN2 = #1/1/1900#
        mvarTGTN = #1/1/1900#

        mvarIsOTA = False
        mvarResSource = New BLData60.BLMaTenParent("DMUC_FOReservationSource")
        mvarOldResSource = New BLData60.BLMaTenParent("DMUC_FOReservationSource")
        MyBase.TableName = "DMUC_CHKhachHang"
    End Sub
    ''' <summary>
    ''' Same setup as the parameterless constructor, except that the table name passed in replaces
    ''' DMUC_CHKhachHang. Every procedure name built from TableName, such as Table &amp; "_Load" or
    ''' Table &amp; "_Insert", then uses that table instead.
    ''' </summary>
    Public Sub New(ByVal Table As String)
        'Nhieu bang trong 1 database
        mintCount += 1
        mvarCountMe = mintCount
        mvarGUID = System.Guid.Empty
        mvarDiaChiGUID = System.Guid.Empty
        mvarRCGUID = System.Guid.Empty
        mvarTenDayDu = ""
        mvarRateCode2 = 0
        mvarAccCode = ""
        mvarSalesID = ""

        mvarMa = ""
        mvarTen = ""
        mvarDiaChi = New BLData60.BLDiaChi
        mvarDiaChiText = ""
        mvarGiamDoc = ""
        mvarDienThoai = ""
        mvarFax = ""
        mvarTaiKhoan = ""
        mvarMaSoThue = ""
        mvarKeToanTruong = ""
        mvarNguoiGiaoDich = ""
        mvarWebSite = ""
        mvarEmail = ""
        mvarGhiChu = ""
        mvarStore1 = ""
        mvarStore2 = ""
        mvarFlagType = New BLData60.BLIndex("DMUC_CHPhanLoaiKhachHang")
        mvarNguoiDung = New BNH_SECURYTY05.BSNguoiDung
        mvarNguoiDung2 = New BNH_SECURYTY05.BSNguoiDung
        mvarTGTN2 = #1/1/1900#
        mvarTGTN = #1/1/1900#

        mvarIsOTA = False
        mvarResSource = New BLData60.BLMaTenParent("DMUC_FOReservationSource")
        mvarOldResSource = New BLData60.BLMaTenParent("DMUC_FOReservationSource")
        MyBase.TableName = "DMUC_CHKhachHang"
        ' This overrides the default set on the line above.
        MyBase.TableName = Table
    End Sub
#End Region

    ''' <summary>
    ''' Given a ListView, it appends a new row. Given a ListViewItem, it rewrites that item in
    ''' place. Tag is set to this instance and the column count picks the layout; counts other than
    ''' 1 to 7 set only Tag. An exception, such as an existing item with too few subitems, shows a
    ''' message and returns False.
    ''' </summary>
    Public Overloads Function ShowToListView(ByRef Lv As Object) As Boolean
        Dim Items As Windows.Forms.ListViewItem
        Dim Lsv As System.Windows.Forms.ListView
        Dim Index As Integer
        Try
            If TypeOf Lv Is System.Windows.Forms.ListView Then
                Lsv = CType(Lv, System.Windows.Forms.ListView)
                Items = Lsv.Items.Add("")
                ' Items.Add already created subitem 0 for the item text, so the loop leaves
                ' Columns.Count + 1 subitems. With 4 columns the row has indices 0 to 4, and the
                ' layout below uses 0 to 3.
                For Index = 1 To Lsv.Columns.Count
                    Items.SubItems.Add("")
                Next
            Else
                Items = CType(Lv, System.Windows.Forms.ListViewItem)
                Lsv = Items.ListView
            End If
            With Items
                .Tag = Me
                ' 1 column shows Ten. 2 shows Ma and Ten. 3 shows Ten, DiaChiText and DienThoai. 4
                ' shows Ma, Ten, DiaChiText and DienThoai; 5 adds NguoiGiaoDich and 6 adds GhiChu.
                ' 7 is the 6-column layout with SalesID inserted after Ma.
                Select Case Lsv.Columns.Count
                    Case 1
                        .Text = mvarTen
                    Case 2
                        .Text = mvarMa
                        .SubItems(1).Text = mvarTen
                    Case 3
                        .Text = mvarTen
                        .SubItems(1).Text = mvarDiaChiText
                        .SubItems(2).Text = mvarDienThoai
                    Case 4
                        .Text = mvarMa
                        .SubItems(1).Text = mvarTen
                        .SubItems(2).Text = mvarDiaChiText
                        .SubItems(3).Text = mvarDienThoai
                    Case 5
                        .Text = mvarMa
                        .SubItems(1).Text = mvarTen
                        .SubItems(2).Text = mvarDiaChiText
                        .SubItems(3).Text = mvarDienThoai
                        .SubItems(4).Text = mvarNguoiGiaoDich

                    Case 6
                        .Text = mvarMa
                        .SubItems(1).Text = mvarTen
                        .SubItems(2).Text = mvarDiaChiText
                        .SubItems(3).Text = mvarDienThoai
                        .SubItems(4).Text = mvarNguoiGiaoDich
                        .SubItems(5).Text = mvarGhiChu
                    Case 7
                        .Text = mvarMa
                        .SubItems(1).Text = mvarSalesID
                        .SubItems(2).Text = mvarTen
                        .SubItems(3).Text = mvarDiaChiText
                        .SubItems(4).Text = mvarDienThoai
                        .SubItems(5).Text = mvarNguoiGiaoDich
                        .SubItems(6).Text = mvarGhiChu
                End Select
            End With
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Overwrites the existing row at index nPos, using the same layouts, instead of adding a row;
    ''' that row must already hold enough subitems. nPos is used only on the ListView path, and an
    ''' index outside the list ends in the catch with a message and False.
    ''' </summary>
    Public Overloads Function ShowToListView(ByRef Lv As Object, ByVal nPos As Integer) As Boolean
        Dim Items As Windows.Forms.ListViewItem
        Dim Lsv As System.Windows.Forms.ListView
        Try
            If TypeOf Lv Is System.Windows.Forms.ListView Then
                Lsv = CType(Lv, System.Windows.Forms.ListView)
                Items = Lsv.Items.Item(nPos)
            Else
                Items = CType(Lv, System.Windows.Forms.ListViewItem)
                Lsv = Items.ListView
            End If
            With Items
                .Tag = Me
                Select Case Lsv.Columns.Count
                    Case 1
                        .Text = mvarTen
                    Case 2
                        .Text = mvarMa
                        .SubItems(1).Text = mvarTen
                    Case 3
                        .Text = mvarTen
                        .SubItems(1).Text = mvarDiaChiText
                        .SubItems(2).Text = mvarDienThoai
                    Case 4
                        .Text = mvarMa
                        .SubItems(1).Text = mvarTen
                        .SubItems(2).Text = mvarDiaChiText
                        .SubItems(3).Text = mvarDienThoai
                    Case 5
                        .Text = mvarMa
                        .SubItems(1).Text = mvarTen
                        .SubItems(2).Text = mvarDiaChiText
                        .SubItems(3).Text = mvarDienThoai
                        .SubItems(4).Text = mvarNguoiGiaoDich

                    Case 6
                        .Text = mvarMa
                        .SubItems(1).Text = mvarTen
                        .SubItems(2).Text = mvarDiaChiText
                        .SubItems(3).Text = mvarDienThoai
                        .SubItems(4).Text = mvarNguoiGiaoDich
                        .SubItems(5).Text = mvarGhiChu
                    Case 7
                        .Text = mvarMa
                        .SubItems(1).Text = mvarSalesID
                        .SubItems(2).Text = mvarTen
                        .SubItems(3).Text = mvarDiaChiText
                        .SubItems(4).Text = mvarDienThoai
                        .SubItems(5).Text = mvarNguoiGiaoDich
                        .SubItems(6).Text = mvarGhiChu
                End Select
            End With
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Returns a shallow clone with ID 0, so its Save inserts a new record. With IsSave set, the
    ''' clone is saved right away, through Save(True) when IsAccess is set. Reference fields such as
    ''' mvarDiaChi, mvarFlagType and both users are shared with the source. The GUIDs are copied
    ''' too, so Save keeps any non-Empty GUID for the clone instead of generating one.
    ''' </summary>
    Public Function Copy(Optional ByVal IsAccess As Boolean = False, Optional ByVal IsSave As Boolean = False) As BLKhachHang1
        'Copy Object
        Try
            Copy = New BLKhachHang1()
            ' A field-by-field clone that keeps the creation number the new instance was given.
            Copy = CType(MemberwiseClone(), BLKhachHang1)
            Copy.mvarCountMe = mintCount
            Copy.ID = 0
            If IsSave Then
                If Not IsAccess Then
                    Copy.Save()
                Else
                    Copy.Save(True)
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

#Region "Data Delete"
    ''' <summary>
    ''' Runs TableName_Delete for mvarID; an object with ID 0 returns True at once without a
    ''' database call. A failure shows a message, and the function returns its default False. The
    ''' local fields, mvarID included, are not cleared after deleting.
    ''' </summary>
    Public Overloads Overrides Function Delete() As Boolean
        Dim cmdTmp As New SqlClient.SqlCommand
        If mvarID = 0 Then Return True
        cmdTmp.CommandText = TableName & "_Delete"
        cmdTmp.Connection = DBWork
        cmdTmp.CommandType = CommandType.StoredProcedure
        cmdTmp.Parameters.AddWithValue("@mvarID", mvarID)
        Try
            cmdTmp.ExecuteNonQuery()
            Delete = True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        cmdTmp = Nothing
    End Function
    ''' <summary>
    ''' OleDb counterpart over ACCWork, with the same ID-0 shortcut and the same result rules.
    ''' </summary>
    Public Overloads Overrides Function Delete(ByRef IsAccess As Boolean) As Boolean
        Dim cmdTmp As New OleDb.OleDbCommand
        If mvarID = 0 Then Return True

        cmdTmp.CommandText = TableName & "_Delete"
        cmdTmp.Connection = ACCWork
        cmdTmp.CommandType = CommandType.StoredProcedure
        cmdTmp.Parameters.AddWithValue("@mvarID", mvarID)
        Try
            cmdTmp.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Delete = False
        End Try
        cmdTmp = Nothing
    End Function

    ''' <summary>
    ''' Sends only mvarGeoCode to TableName_Delete_ByParent, so that procedure decides which rows go
    ''' from the GeoCode alone. mvarID matters only in that a value of 0 skips the call and returns
    ''' True.
    ''' </summary>
    Public Overloads Function DeleteByParent() As Boolean
        Dim cmdTmp As New SqlClient.SqlCommand
        If mvarID = 0 Then Return True
        cmdTmp.CommandText = TableName & "_Delete_ByParent"
        cmdTmp.Connection = DBWork
        cmdTmp.CommandType = CommandType.StoredProcedure
        cmdTmp.Parameters.AddWithValue("@mvarGeoCode", mvarGeoCode)
        Try
            cmdTmp.ExecuteNonQuery()
            DeleteByParent = True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        cmdTmp = Nothing
    End Function
    ''' <summary>
    ''' OleDb counterpart of DeleteByParent over ACCWork, with the same GeoCode key and ID-0
    ''' shortcut.
    ''' </summary>
    Public Overloads Function DeleteByParent(ByRef IsAccess As Boolean) As Boolean
        Dim cmdTmp As New OleDb.OleDbCommand
        If mvarID = 0 Then Return True

        cmdTmp.CommandText = TableName & "_Delete_ByParent"
        cmdTmp.Connection = ACCWork
        cmdTmp.CommandType = CommandType.StoredProcedure
        cmdTmp.Parameters.AddWithValue("@mvarGeoCode", mvarGeoCode)
        Try
            cmdTmp.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            DeleteByParent = False
        End Try
        cmdTmp = Nothing
    End Function
#End Region
#Region "class overrides"
    ''' <summary>
    ''' Gives the trimmed Ten, so lists that display items through ToString show Ten for this
    ''' object.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return mvarTen.Trim
    End Function
#End Region
End Class
