' Edits one BLKhachHang1 record held in mvarObjCurrent, either as a modal single edit or as a
' repeated entry loop that feeds the mvarCol collection. Public properties and fields supply the
' lists and the current object. PrepareControls must fill the combo boxes before ShowObject copies
' the object into the controls. Combo and check box handlers write choices straight into the
' object as they change, while TakeObject copies the text boxes back when OK is pressed. In input
' mode each OK may save the object, then adds it to mvarCol and starts a fresh object with the
' collection's settings.
Imports System.Data.SqlClient
Imports BLData60
Imports BSHotelSercurity
Imports BNH_SECURYTY05

Friend Class frmKhachHang1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Collection that input mode adds each finished entry to; its DBWork, DataIOMethod, TableName,
    ''' Title and ReportFileName are copied onto every entry before it is added.
    ''' </summary>
    Private mvarCol As BLColKhachHang1
    ''' <summary>
    ''' True selects repeated entry mode, where OK adds the record to mvarCol and clears the form;
    ''' False makes OK close the dialog with DialogResult.OK.
    ''' </summary>
    Private mvarInputData As Boolean

    ''' <summary>
    ''' Record bound to the controls. Combo handlers write into it as soon as a selection changes,
    ''' and TakeObject copies the text boxes and check boxes into it.
    ''' </summary>
    Private mvarObjCurrent As BLKhachHang1
    ''' <summary>
    ''' Only read in input mode: when True, each entry goes through Save before it is added to
    ''' mvarCol.
    ''' </summary>
    Private mvarIsSaveInput As Boolean

    Private mvarColSales As BLData60.BLColMaTenParent

    Public Property ColSales() As BLData60.BLColMaTenParent
        Set(ByVal value As BLData60.BLColMaTenParent)
            mvarColSales = value
        End Set
        Get
            Return mvarColSales
        End Get
    End Property

    ''' <summary>
    ''' Held as Object and used late bound, so any value other than Nothing or a String must provide
    ''' ShowToComboBox at run time.
    ''' </summary>
    Private mvarColRateCode As Object
    Public Property ColRateCode() As Object
        Set(ByVal Value As Object)
            mvarColRateCode = Value
        End Set
        Get
            Return mvarColRateCode
        End Get
    End Property


    ''' <summary>
    ''' Fills cboFlagType in PrepareControls; unlike the other lists it isn't checked for Nothing,
    ''' so a missing value raises the exception PrepareControls catches.
    ''' </summary>
    Private mvarColFlagType As BLColIndex
    Public Property ColFlagType() As BLColIndex
        Set(ByVal Value As BLColIndex)
            mvarColFlagType = Value
        End Set
        Get
            Return mvarColFlagType
        End Get
    End Property

    Public Property IsSaveInput() As Boolean
        Set(ByVal Value As Boolean)
            mvarIsSaveInput = Value
        End Set
        Get
            IsSaveInput = mvarIsSaveInput
        End Get
    End Property

    Public Property mObject() As BLKhachHang1
        Set(ByVal Value As BLKhachHang1)
            mvarObjCurrent = Value
        End Set
        Get
            mObject = mvarObjCurrent
        End Get
    End Property

    ''' <summary>
    ''' Passed to DoSQL when TakeObject moves bookings to a new sales source.
    ''' </summary>
    Public mObjUserLogin As BNH_SECURYTY05.BSNguoiDung
    ''' <summary>
    ''' Fills cboThiTruongChinh, cboThiTruongMucTieu and cboThiTruongPT from the same list in
    ''' PrepareControls.
    ''' </summary>
    Public mColCustomerMaket As BLData60.BLColMaTenParent
    Public mColCommisioType As BLData60.BLColMaTenParent
    Public mColLoaHinhHD As BLData60.BLColMaTenParent

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Returns True for any input, so the validation step in cmdOk_Click lets every entry through
    ''' to TakeObject.
    ''' </summary>
    Private Function CheckValid() As Boolean
        Return True
    End Function

    Public Property Col() As BLColKhachHang1
        Set(ByVal Value As BLColKhachHang1)
            mvarCol = Value
        End Set
        Get
            Col = mvarCol
        End Get
    End Property

    Public Property InputData() As Boolean
        Set(ByVal Value As Boolean)
            mvarInputData = Value
        End Set
        Get
            InputData = mvarInputData
        End Get
    End Property

    ''' <summary>
    ''' A conversion failure in TakeObject returns False and leaves here before anything is saved or
    ''' added, though fields copied before the failing box stay on the object.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click

        If Not CheckValid() Then Exit Sub
        If Not TakeObject() Then Exit Sub


        If mvarInputData = True Then
            ' Collection settings are copied before Save so Save runs with the collection's
            ' DBWork, DataIOMethod and TableName.
            mvarObjCurrent.DBWork = mvarCol.DBWork
            mvarObjCurrent.DataIOMethod = mvarCol.DataIOMethod
            mvarObjCurrent.TableName = mvarCol.TableName
            mvarObjCurrent.Title = mvarCol.Title
            mvarObjCurrent.ReportFileName = mvarCol.ReportFileName

            If mvarIsSaveInput = True Then
                mvarObjCurrent.Save()
            End If


            ' A fresh object is then built for the next entry with the collection's settings and
            ' ACCWork, and the current flag type selection carries over so consecutive entries
            ' keep it.
            mvarCol.Add(mvarObjCurrent)
            mvarObjCurrent = New BLKhachHang1(mvarCol.TableName)
            mvarObjCurrent.DBWork = mvarCol.DBWork
            mvarObjCurrent.ACCWork = mvarCol.ACCWork
            mvarObjCurrent.DataIOMethod = mvarCol.DataIOMethod
            mvarObjCurrent.Title = mvarCol.Title
            mvarObjCurrent.TableName = mvarCol.TableName
            If cboFlagType.SelectedItem IsNot Nothing Then mvarObjCurrent.FlagType = cboFlagType.SelectedItem

            ' ShowObject loads the fresh object into the controls, which raises change handlers
            ' that turn cmdOk on; OK and Cancel are switched off afterwards, so these lines must
            ' stay after ShowObject.
            ShowObject()
            cmdOk.Enabled = False
            cmdCancel.Enabled = False
            txtMa.Select()
        Else
            ' Edit mode: the dialog closes with OK and leaves the filled object in mObject.
            DialogResult = System.Windows.Forms.DialogResult.OK
        End If


    End Sub

    ''' <summary>
    ''' Closes with OK without calling TakeObject, so text box edits since the last OK aren't
    ''' copied; selections already written by the combo handlers remain on the object.
    ''' </summary>
    Private Sub cmdNone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNone.Click
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Runs when the form is first shown, after any earlier ShowObject call has enabled cmdOk, so
    ''' OK starts disabled until the user changes something.
    ''' </summary>
    Private Sub frmKhachHang_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmdOk.NotifyDefault(True)
        cmdOk.Enabled = False

        ' In edit mode cmdNone is hidden and the buttons shift: OK takes Cancel's old position and
        ' Cancel takes None's, reusing the hidden button's place.
        If mvarInputData = True Then
            cmdNone.Enabled = True
            cmdNone.Visible = True
        Else
            cmdNone.Enabled = False
            cmdNone.Visible = False
            cmdOk.Location = cmdCancel.Location
            cmdCancel.Location = cmdNone.Location
        End If

        ' cboSalesID is laid exactly over the hidden txtSalesID, so the sales source is picked
        ' from the list, while SalesID itself is set by cboSalesID_SelectedIndexChanged.
        cboSalesID.Size = txtSalesID.Size
        cboSalesID.Top = txtSalesID.Top
        cboSalesID.Left = txtSalesID.Left

        ' Only the year is shown, but dtpYear.Value keeps a full date, and TakeObject stores that
        ' whole value in NamThanhLap.
        dtpYear.Format = DateTimePickerFormat.Custom
        dtpYear.CustomFormat = "yyyy"

        txtSalesID.Visible = False
    End Sub

    ''' <summary>
    ''' Any of these boxes enables OK, but only while txtTen holds non-blank text; many of them are
    ''' also handled by txt_KeyChange, which enables OK on their own text, so both handlers run for
    ''' one change.
    ''' </summary>
    Private Sub txtMa_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMa.TextChanged, txtTen.TextChanged, txtDiaChiText.TextChanged, txtDienThoai.TextChanged, txtFax.TextChanged, txtTaiKhoan.TextChanged, txtMaSoThue.TextChanged, txtKeToanTruong.TextChanged, txtNguoiGiaoDich.TextChanged, txtWebSite.TextChanged, txtEmail.TextChanged, txtGhiChu.TextChanged, txtGiamDoc.TextChanged, txtSalesID.TextChanged, txtAccCode.TextChanged
        If txtTen.Text.Trim <> "" Then
            cmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Each selection is written straight into mvarObjCurrent rather than held until OK. When a
    ''' selection is cleared to index -1, as ShowObject and ResetControls do, SelectedItem is
    ''' Nothing and Nothing is stored. A setter exception is shown with the object's Title, and OK
    ''' stays as it was.
    ''' </summary>
    Public Sub Combo_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLoaiHinhHD.SelectedIndexChanged, cboCommisionType.SelectedIndexChanged, cboThiTruongMucTieu.SelectedIndexChanged, cboThiTruongPT.SelectedIndexChanged, cboThiTruongChinh.SelectedIndexChanged, cboDiaChi.SelectedIndexChanged, cboFlagType.SelectedIndexChanged, cboNguoiDung.SelectedIndexChanged
        Try
            ' Select Case True runs the first Case whose reference test matches the sender.
            Select Case True
                Case sender Is cboCommisionType
                    mvarObjCurrent.ComimssionType = cboCommisionType.SelectedItem
                Case sender Is cboLoaiHinhHD
                    mvarObjCurrent.LoaiHinhHD = cboLoaiHinhHD.SelectedItem
                Case sender Is cboThiTruongPT
                    mvarObjCurrent.ThiTruongPT_ID = cboThiTruongPT.SelectedItem
                Case sender Is cboThiTruongMucTieu
                    mvarObjCurrent.ThiTruongHuongToi_ID = cboThiTruongMucTieu.SelectedItem
                Case sender Is cboThiTruongChinh
                    mvarObjCurrent.ThiTruongChinh_ID = cboThiTruongChinh.SelectedItem
                Case sender Is cboDiaChi
                    mvarObjCurrent.DiaChi = cboDiaChi.SelectedItem
                Case sender Is cboFlagType
                    mvarObjCurrent.FlagType = cboFlagType.SelectedItem
                Case sender Is cboNguoiDung
                    mvarObjCurrent.NguoiDung = cboNguoiDung.SelectedItem
            End Select

            cmdOk.Enabled = True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, mObject.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Must run before ShowObject, because ShowObject selects items with FindStringExact and finds
    ''' nothing in an empty list. On an exception the message is shown and the function ends without
    ''' Return, so it yields False.
    ''' </summary>
    Friend Function PrepareControls() As Boolean
        Try
            mvarColFlagType.ShowToComboBox(cboFlagType)

            If mvarColRateCode Is Nothing Then
                'Continue
            ElseIf TypeOf mvarColRateCode Is String Then
                'continue
            Else
                ' Both rate code combo boxes take the same list, so RateCode and RateCode2 choose
                ' from one set.
                mvarColRateCode.ShowToComboBox(Me.cboRateCode)
                mvarColRateCode.ShowToComboBox(Me.cboRateCode2)
            End If

            If Not mColLoaHinhHD Is Nothing Then
                mColLoaHinhHD.ShowToComboBox(cboLoaiHinhHD)
            End If

            If Not mColCustomerMaket Is Nothing Then
                mColCustomerMaket.ShowToComboBox(cboThiTruongChinh)
                mColCustomerMaket.ShowToComboBox(cboThiTruongMucTieu)
                mColCustomerMaket.ShowToComboBox(cboThiTruongPT)
            End If

            If Not mColCommisioType Is Nothing Then
                mColCommisioType.ShowToComboBox(cboCommisionType)
            End If

            If Not mvarColSales Is Nothing Then
                mvarColSales.ShowToComboBox(cboSalesID)
            End If
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, mObject.Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' Combos are matched by exact display text, and FindStringExact returns -1 when nothing
    ''' matches, which clears that selection. One Try covers everything, so an exception at any line
    ''' stops the fill there, leaves later controls as they were and returns False.
    ''' </summary>
    Public Function ShowObject() As Boolean
        Try
            With mvarObjCurrent
                cboCommisionType.SelectedIndex = cboCommisionType.FindStringExact(.ComimssionType.Ten.Trim())
                cboLoaiHinhHD.SelectedIndex = cboLoaiHinhHD.FindStringExact(.LoaiHinhHD.Ten.Trim())
                cboThiTruongChinh.SelectedIndex = cboThiTruongChinh.FindStringExact(.ThiTruongChinh_ID.Ten.Trim())
                cboThiTruongMucTieu.SelectedIndex = cboThiTruongMucTieu.FindStringExact(.ThiTruongHuongToi_ID.Ten.Trim())
                cboThiTruongPT.SelectedIndex = cboThiTruongPT.FindStringExact(.ThiTruongPT_ID.Ten.Trim())
                dtpYear.Value = .NamThanhLap
                txtCommision.Text = .Comimssion
                chkIsOTA.Checked = .IsOTA
                chkIsPrintRate.Checked = .IsPrintRate
                chkIsRateNet.Checked = .IsRateNet
                chkVAT.Checked = .IsVAT

                txtSalesID.Text = .SalesID
                ' IIf evaluates both branches, so the format call always runs; zero is shown as 0
                ' because ###,### renders zero as an empty string, while 1234567 shows as
                ' 1,234,567 with the current culture's group separator.
                txtGeoCode.Text = IIf(.GeoCode <> 0, .GeoCode.ToString("###,###"), 0)
                txtMa.Text = .Ma
                txtTen.Text = .Ten
                txtDiaChiText.Text = .DiaChiText
                txtGiamDoc.Text = .GiamDoc
                txtDienThoai.Text = .DienThoai
                txtFax.Text = .Fax
                txtTaiKhoan.Text = .TaiKhoan
                txtMaSoThue.Text = .MaSoThue
                txtKeToanTruong.Text = .KeToanTruong
                txtNguoiGiaoDich.Text = .NguoiGiaoDich
                txtWebSite.Text = .WebSite
                txtEmail.Text = .Email
                txtGhiChu.Text = .GhiChu
                txtStore1.Text = .Store1
                txtStore2.Text = .Store2
                txtStore3.Text = IIf(.Store3 <> 0, .Store3.ToString("###,###"), 0)
                txtStore4.Text = IIf(.Store4 <> 0, .Store4.ToString("###,###"), 0)

                cboFlagType.SelectedIndex = cboFlagType.FindStringExact(.FlagType.Ten)
                cboNguoiDung.SelectedIndex = cboNguoiDung.FindStringExact(.NguoiDung.UserName)


                ' Rate codes are loaded by ID to get their names for matching; a value of 0 or
                ' less leaves the combo as it was, and any load error is dropped so the rest of
                ' the form still fills.
                Try
                    If mvarObjCurrent.RateCode > 0 Then
                        Dim objRateCode As New BFORateCode_A
                        objRateCode.DBWork = mvarObjCurrent.DBWork
                        objRateCode.ID = mvarObjCurrent.RateCode
                        objRateCode.Load()
                        cboRateCode.SelectedIndex = cboRateCode.FindStringExact(objRateCode.Ten)
                    End If

                    If mvarObjCurrent.RateCode2 > 0 Then
                        Dim objRateCode As New BFORateCode_A
                        objRateCode.DBWork = mvarObjCurrent.DBWork
                        objRateCode.ID = mvarObjCurrent.RateCode2
                        objRateCode.Load()
                        cboRateCode2.SelectedIndex = cboRateCode2.FindStringExact(objRateCode.Ten)
                    End If
                Catch ex As Exception

                End Try


                txtCapDo.Text = IIf(.CapDo <> 0, .CapDo.ToString("###,###"), 0)
                ' An unset date (Date.MinValue) displays the current time instead; TakeObject
                ' doesn't copy txtTGTN back, so this display never changes TGTN.
                txtTGTN.Text = IIf(.TGTN <> Date.MinValue, .TGTN, System.DateTime.Now)
                txtAccCode.Text = .AccCode
                ' Selecting the sales source raises cboSalesID_SelectedIndexChanged, which sets
                ' ResSource and SalesID; with no match that handler exits and ResSource keeps its
                ' loaded value. OldResSource then records the result as the baseline TakeObject
                ' compares against.
                cboSalesID.SelectedIndex = cboSalesID.FindStringExact(.ResSource.Ten)
                mvarObjCurrent.OldResSource = mvarObjCurrent.ResSource

                ' A record with ID 0 can't be printed; nothing in this form turns cmdPrint back
                ' on.
                If .ID = 0 Then
                    cmdPrint.Enabled = False
                End If
            End With

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString(), "Show Object", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Combo choices are already on the object from the change handlers. An empty numeric box
    ''' becomes 0, while non-numeric text makes CInt or CDbl throw, which is shown under Take Object
    ''' and returns False with the earlier fields already copied.
    ''' </summary>
    Friend Function TakeObject() As Boolean
        Try
            With mvarObjCurrent
                .Comimssion = txtCommision.Text.Trim
                .IsOTA = chkIsOTA.Checked
                .IsPrintRate = chkIsPrintRate.Checked
                .IsRateNet = chkIsRateNet.Checked
                .IsVAT = chkVAT.Checked

                .GeoCode = If(txtGeoCode.Text.Trim <> "", CInt(txtGeoCode.Text.Trim), 0)
                .Ma = txtMa.Text.Trim
                .Ten = txtTen.Text.Trim
                .DiaChiText = txtDiaChiText.Text.Trim
                .GiamDoc = txtGiamDoc.Text.Trim
                .DienThoai = txtDienThoai.Text.Trim
                .Fax = txtFax.Text.Trim
                .TaiKhoan = txtTaiKhoan.Text.Trim
                .MaSoThue = txtMaSoThue.Text.Trim
                .KeToanTruong = txtKeToanTruong.Text.Trim
                .NguoiGiaoDich = txtNguoiGiaoDich.Text.Trim
                .WebSite = txtWebSite.Text.Trim
                .Email = txtEmail.Text.Trim
                .GhiChu = txtGhiChu.Text.Trim
                .Store1 = txtStore1.Text.Trim
                .Store2 = txtStore2.Text.Trim
                ' Store3 uses CInt, which rounds a fraction to the nearest even integer (2.5
                ' becomes 2), while Store4 uses CDbl and keeps the fraction.
                .Store3 = If(txtStore3.Text.Trim <> "", CInt(txtStore3.Text.Trim), 0)
                .Store4 = If(txtStore4.Text.Trim <> "", CDbl(txtStore4.Text.Trim), 0)

                .CapDo = If(txtCapDo.Text.Trim <> "", CInt(txtCapDo.Text.Trim), 0)
                .NamThanhLap = dtpYear.Value
                .AccCode = txtAccCode.Text.Trim

            End With

            ' Only a record that already had a sales source (ID above zero) and now has another
            ' one gets this prompt. Yes moves every booking with Status 0 or 1 from the old source
            ' to the current one. This runs inside TakeObject, so it happens before Save and also
            ' in edit mode, where nothing is saved here.
            If mvarObjCurrent.OldResSource.ID > 0 And mvarObjCurrent.ResSource.ID <> mvarObjCurrent.OldResSource.ID Then
                If MessageBox.Show("Sales ID has changed!" & vbCrLf & vbCrLf & _
                "Do you want apply new Sales ID: " & mvarObjCurrent.ResSource.Ten & vbCrLf & "for all booking of: " & mvarObjCurrent.OldResSource.Ten, _
                mConts.sTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    'Update resource
                    Dim sqlStr As String = "update DATA_FOTransactRooms set ResSource =" & mvarObjCurrent.ResSource.ID & " where ResSource = " & mvarObjCurrent.OldResSource.ID & " and (Status=0 or Status=1)"
                    BSHotelSercurity.BSTraceInHouse.DoSQL(mvarObjCurrent.DBWork, sqlStr, mObjUserLogin)
                End If

            End If

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString(), "Take Object", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Late bound: replaces this form's control fields with the same-named controls of mForm.
    ''' Because these fields carry Handles clauses, reassigning them moves this form's handlers onto
    ''' mForm's controls, and later ShowObject and TakeObject calls read and write those controls. A
    ''' missing member throws at run time; assignments already made remain and False is returned.
    ''' </summary>
    Protected Friend Function SetControlToObject(ByRef mForm As Object) As Boolean
        Try
            With mForm
                txtGeoCode = .txtGeoCode
                txtMa = .txtMa
                txtTen = .txtTen
                cboDiaChi = .cboDiaChi
                txtDiaChiText = .txtDiaChiText
                txtGiamDoc = .txtGiamDoc
                txtDienThoai = .txtDienThoai
                txtFax = .txtFax
                txtTaiKhoan = .txtTaiKhoan
                txtMaSoThue = .txtMaSoThue
                txtKeToanTruong = .txtKeToanTruong
                txtNguoiGiaoDich = .txtNguoiGiaoDich
                txtWebSite = .txtWebSite
                txtEmail = .txtEmail
                txtGhiChu = .txtGhiChu
                txtStore1 = .txtStore1
                txtStore2 = .txtStore2
                txtStore3 = .txtStore3
                txtStore4 = .txtStore4
                cboFlagType = .cboFlagType
                cboNguoiDung = .cboNguoiDung
                txtCapDo = .txtCapDo
                txtTGTN = .txtTGTN
                cmdOk = .cmdOK
                cmdCancel = .cmdCancel
                cmdNone = .cmdNone
                cmdPrint = .cmdPrint
            End With

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString(), "Set Controls To Object", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Clears this form's controls; the mForm argument isn't used. Numeric boxes get "0" so
    ''' TakeObject parses them to 0, and clearing a selected combo raises
    ''' Combo_SelectedIndexChanged, which stores Nothing in the matching property of mvarObjCurrent.
    ''' </summary>
    Protected Friend Function ResetControls(ByRef mForm As Object) As Boolean
        Try
            cboThiTruongPT.SelectedIndex = -1
            cboThiTruongMucTieu.SelectedIndex = -1
            cboThiTruongChinh.SelectedIndex = -1
            cboCommisionType.SelectedIndex = -1
            cboLoaiHinhHD.SelectedIndex = -1

            txtGeoCode.Text = "0"
            txtMa.Text = ""
            txtTen.Text = ""
            cboDiaChi.Text = ""
            txtDiaChiText.Text = ""
            txtGiamDoc.Text = ""
            txtDienThoai.Text = ""
            txtFax.Text = ""
            txtTaiKhoan.Text = ""
            txtMaSoThue.Text = ""
            txtKeToanTruong.Text = ""
            txtNguoiGiaoDich.Text = ""
            txtWebSite.Text = ""
            txtEmail.Text = ""
            txtGhiChu.Text = ""
            txtStore1.Text = ""
            txtStore2.Text = ""
            txtStore3.Text = "0"
            txtStore4.Text = "0"
            cboFlagType.Text = ""
            cboNguoiDung.Text = ""
            txtCapDo.Text = "0"
            txtTGTN.Text = ""

            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString(), "Reset Controls", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Late bound on sender.Text: each of these controls enables OK once its own text is non-blank,
    ''' and clearing a box never disables it. For the check boxes Text is the caption, so toggling
    ''' one enables OK whenever it has a caption; chkVAT has no other handler.
    ''' </summary>
    Private Sub txt_KeyChange(ByVal sender As System.Object, ByVal e As System.EventArgs) _
  Handles txtTen.TextChanged, txtMaSoThue.TextChanged, txtTaiKhoan.TextChanged, _
  txtStore1.TextChanged, txtStore2.TextChanged, txtStore3.TextChanged, txtStore4.TextChanged, _
  txtCapDo.TextChanged, txtTGTN.TextChanged, txtGeoCode.TextChanged, txtDiaChiText.TextChanged, txtMa.TextChanged, _
  chkIsPrintRate.CheckedChanged, chkIsRateNet.CheckedChanged, chkVAT.CheckedChanged, txtNguoiGiaoDich.TextChanged, txtWebSite.TextChanged, _
  txtEmail.TextChanged, txtGhiChu.TextChanged, txtGiamDoc.TextChanged, txtDienThoai.TextChanged, txtFax.TextChanged, txtKeToanTruong.TextChanged

        If sender.text.trim() <> "" Then
            cmdOk.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Enter moves focus to the next control in tab order by sending a Tab keystroke.
    ''' </summary>
    Private Sub txt_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtMa.KeyDown, txtDiaChiText.KeyDown, txtGiamDoc.KeyDown, txtDienThoai.KeyDown, txtFax.KeyDown, txtTaiKhoan.KeyDown, txtMaSoThue.KeyDown, txtKeToanTruong.KeyDown, txtNguoiGiaoDich.KeyDown, txtWebSite.KeyDown, txtEmail.KeyDown, txtGhiChu.KeyDown, txtStore1.KeyDown, txtStore2.KeyDown, txtStore3.KeyDown, txtStore4.KeyDown, txtCapDo.KeyDown, txtTGTN.KeyDown, txtGeoCode.KeyDown, txtTen.KeyDown
        If e.KeyCode = Keys.Enter Then
            SendKeys.Send("{TAB}")
        End If
    End Sub

    ''' <summary>
    ''' Read-only boxes keep their colour; editable ones turn yellow while focused and white again
    ''' on leaving.
    ''' </summary>
    Private Sub txt_Hilight(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMa.GotFocus, txtDiaChiText.GotFocus, txtGiamDoc.GotFocus, txtDienThoai.GotFocus, txtFax.GotFocus, txtTaiKhoan.GotFocus, txtMaSoThue.GotFocus, txtKeToanTruong.GotFocus, txtNguoiGiaoDich.GotFocus, txtWebSite.GotFocus, txtEmail.GotFocus, txtGhiChu.GotFocus, txtStore1.GotFocus, txtStore2.GotFocus, txtStore3.GotFocus, txtStore4.GotFocus, txtCapDo.GotFocus, txtTGTN.GotFocus, txtGeoCode.GotFocus, txtTen.GotFocus
        If Not sender.ReadOnly Then sender.BackColor = Color.Yellow
    End Sub

    Private Sub txt_UnHilight(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMa.LostFocus, txtDiaChiText.LostFocus, txtGiamDoc.LostFocus, txtDienThoai.LostFocus, txtFax.LostFocus, txtTaiKhoan.LostFocus, txtMaSoThue.LostFocus, txtKeToanTruong.LostFocus, txtNguoiGiaoDich.LostFocus, txtWebSite.LostFocus, txtEmail.LostFocus, txtGhiChu.LostFocus, txtStore1.LostFocus, txtStore2.LostFocus, txtStore3.LostFocus, txtStore4.LostFocus, txtCapDo.LostFocus, txtTGTN.LostFocus, txtGeoCode.LostFocus, txtTen.LostFocus
        If Not sender.ReadOnly Then sender.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' SelectedItem.id is late bound; with no selection it throws, the exception is dropped, and
    ''' neither RateCode nor OK changes.
    ''' </summary>
    Private Sub cboRateCode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRateCode.SelectedIndexChanged
        Try
            mvarObjCurrent.RateCode = cboRateCode.SelectedItem.id
            cmdOk.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub cboRateCode2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRateCode2.SelectedIndexChanged
        Try
            mvarObjCurrent.RateCode2 = cboRateCode2.SelectedItem.id
            cmdOk.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub chkIsRateNet_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkIsPrintRate.CheckedChanged, chkIsRateNet.CheckedChanged
        cmdOk.Enabled = True
    End Sub

    ''' <summary>
    ''' Skipping Nothing means clearing the list never empties ResSource. SalesID comes from the
    ''' chosen item's Ma, trimmed, because txtSalesID is hidden and TakeObject doesn't read it. A
    ''' choice that differs from OldResSource triggers the booking prompt in TakeObject.
    ''' </summary>
    Private Sub cboSalesID_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSalesID.SelectedIndexChanged
        If cboSalesID.SelectedItem Is Nothing Then Exit Sub
        mvarObjCurrent.ResSource = cboSalesID.SelectedItem
        mvarObjCurrent.SalesID = mvarObjCurrent.ResSource.Ma.Trim
        cmdOk.Enabled = True
    End Sub

    ''' <summary>
    ''' Double-clicking the form reloads NguoiDung2 with the record's DBWork; errors here aren't
    ''' caught.
    ''' </summary>
    Private Sub frmKhachHang1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.DoubleClick
        mvarObjCurrent.NguoiDung2.DBWork = mvarObjCurrent.DBWork
        mvarObjCurrent.NguoiDung2.Load()
    End Sub

    Private Sub chkIsOTA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkIsOTA.CheckedChanged
        cmdOk.Enabled = True
    End Sub

    Private Sub txtCommision_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCommision.TextChanged

    End Sub

    ''' <summary>
    ''' Keystrokes that BNHDataLibrary.IsNumber rejects are dropped by marking them handled; text
    ''' pasted into txtCommision doesn't pass through KeyPress.
    ''' </summary>
    Private Sub txtCommision_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtCommision.KeyPress
        If Not BNHDataLibrary.IsNumber(e) Then
            e.Handled = True
        End If
    End Sub
End Class
