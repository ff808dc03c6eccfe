Imports System.Data.SqlClient
Imports BLData60
Imports BL05KhachHang1
Imports BNH_SECURYTY05
Imports SOLVIZADefine05

''' <summary>
''' The start of the program: FrontOffice.exe SERVER DATABASE USER PASSWORD opens the database,
''' loads the lookup lists the customer dialog takes and lists the customers. The first row adds
''' customers; a customer row opens its dialog and saves what comes back.
''' </summary>
Module Program
    ''' <summary>
    ''' These Ma/Ten lookup lists are loaded once in Main and then passed to every customer dialog,
    ''' so they change only when the program restarts.
    ''' </summary>
    Private mDB As SqlConnection
    Private mUser As BSNguoiDung
    Private mCol As BLColKhachHang1
    Private mColPhanLoai As BLColIndex
    Private mColRateCode, mColSales, mColLoaiHinh, mColCommision, mColMarket As BLColMaTenParent
    Private WithEvents lvCustomers As ListView

    Public Sub Main(ByVal args() As String)
        Application.EnableVisualStyles()
        If args.Length < 4 Then
            MessageBox.Show("FrontOffice SERVER DATABASE USER PASSWORD", "Front Office")
            Return
        End If
        ' OpenDatabase receives the arguments in the order 1, 0, 2, 3, and a False result ends
        ' Main before any window is built.
        If Not PRIRELORDefineBaseFunction.OpenDatabase(mDB, args(1), args(0), args(2), args(3)) Then Return
        ' Only the user name from the command line is set, since this object is never loaded, so
        ' its ID stays 0 when it reaches the dialog.
        mUser = New BSNguoiDung With {.UserName = args(2)}
        ' The customer kinds come from an ID/Ten table, so they use the plain BLColIndex, while
        ' the other lists read ID/Ma/Ten rows.
        mColPhanLoai = New BLColIndex("DMUC_CHPhanLoaiKhachHang") With {.DBWork = mDB}
        mColPhanLoai.LoadAll()
        mColRateCode = Lookup("DMUC_FORateCode")
        mColSales = Lookup("DMUC_FOReservationSource")
        mColLoaiHinh = Lookup("DMUC_FOLoaiHinhHD")
        mColCommision = Lookup("DMUC_FOCommisionType")
        mColMarket = Lookup("DMUC_FOCustomersMarket")

        Dim frm As New Form With {.Text = "Khách hàng - " & args(1), .ClientSize = New Size(900, 500)}
        lvCustomers = New ListView With {.Dock = DockStyle.Fill, .View = View.Details, .FullRowSelect = True}
        For Each sCol As String In {"Mã", "Nguồn", "Tên", "Địa chỉ", "Điện thoại", "Người giao dịch", "Ghi chú"}
            lvCustomers.Columns.Add(sCol, 125)
        Next
        frm.Controls.Add(lvCustomers)
        ShowCustomers()
        Application.Run(frm)
    End Sub

    Private Function Lookup(ByVal Table As String) As BLColMaTenParent
        Lookup = New BLColMaTenParent(Table) With {.DBWork = mDB}
        Lookup.LoadAll()
    End Function

    Private Sub ShowCustomers()
        ' Each call builds a new collection and replaces mCol, so the list always shows what the
        ' database holds after an input.
        mCol = New BLColKhachHang1 With {.DBWork = mDB, .DataIOMethod = BNHEnumData.BNHDatabeseIOMethod.IOSQLStringGet, .Title = "Khách hàng"}
        mCol.LoadAll()
        lvCustomers.Items.Clear()
        mCol.ShowToListView(lvCustomers, True)
    End Sub

    Private Sub lvCustomers_ItemActivate(ByVal sender As Object, ByVal e As EventArgs) Handles lvCustomers.ItemActivate
        Dim item As ListViewItem = lvCustomers.SelectedItems(0)
        ' A row whose Tag holds a BLKhachHang1 is edited in place; any other row starts InputData
        ' on the collection instead.
        If TypeOf item.Tag Is BLKhachHang1 Then
            Dim mObj As BLKhachHang1 = item.Tag
            ' Save runs only when Show gives True, and then just this row is redrawn from the
            ' object.
            If mObj.Show(mColPhanLoai, mColRateCode, mColSales, mUser, mColLoaiHinh, mColCommision, mColMarket) Then
                mObj.Save()
                mObj.ShowToListView(item)
            End If
        Else
            mCol.InputData(mColPhanLoai, mColRateCode, mColSales)
            ' InputData adds customers that have no rows yet, so the whole list is loaded again.
            ShowCustomers()
        End If
    End Sub
End Module
