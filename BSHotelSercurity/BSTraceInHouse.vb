' Keeps one audit-trail record: an object ID, an action code and its display name, paired old and
' new values of four types, a user name and a TGTN date. The record is loaded, saved and deleted
' through stored procedures whose names are built from TableName, either on the SQL Server
' connection DBWork or, in the overloads taking IsAccess, on the OleDb connection ACCWork. Save
' inserts when ID is 0 and writes the generated key back into ID; with any other ID it updates the
' row. The shared CreateNewTrace builds, names and saves a record in one call, with GetActionName
' turning the code into text. A shared counter gives each instance an ordinal, which Count
' returns.
Imports System.Data.SqlClient
Imports System.Windows.Forms
''' <summary>
''' DBWork, ACCWork, TableName and Title come from the base class. TableName is the prefix of every
''' stored procedure these methods call, so it must be set before any database method runs.
''' </summary>
Public Class BSTraceInHouse
    Inherits BLData60.BNHBaseDataClass
#Region " Class's Member "
    ''' <summary>
    ''' Shared by all instances. Each constructor call increments it, so it counts every instance
    ''' built in the process, including the discarded one made inside Copy.
    ''' </summary>
    Private Shared mvarCount As Integer '//local copy
    ''' <summary>
    ''' Ordinal this instance took from mvarCount when it was constructed. Count returns it, and
    ''' only Copy changes it afterwards.
    ''' </summary>
    Private mvarCountMe As Integer

    Private mvarIsSpyAction As Boolean = True
    Private mvarReportFileName As String
    ''' <summary>
    ''' 0 means the record has not been stored yet. Save picks insert or update on this value, and
    ''' Delete and DeleteByParent return early when it is 0.
    ''' </summary>
    Private mvarID As Long '//local copy
    ''' <summary>
    ''' Sent by Save and used as the key by DeleteByParent. CreateNewTrace leaves it at 0.
    ''' </summary>
    Private mvarParent As Long '//local copy
    Private mvarObjectID As Integer '//local copy
    Private mvarActionCode As TypeActionCode '//local copy
    Private mvarActionName As String = "" '//local copy
    Private mvarOldInteger As Integer '//local copy
    Private mvarNewInteger As Integer '//local copy
    Private mvarOldDouble As Double '//local copy
    Private mvarNewDouble As Double '//local copy
    ''' <summary>
    ''' 30 Dec 1899 is the "no date" value throughout the class: GetObject maps a null date column
    ''' to it, and CreateNewTrace treats it as "argument not given".
    ''' </summary>
    Private mvarOldDate As Date = New Date(1899, 12, 30) '//local copy
    Private mvarNewDate As Date = New Date(1899, 12, 30) '//local copy
    Private mvarOldString As String = "" '//local copy
    Private mvarNewString As String = "" '//local copy
    Private mvarUserName As String = "" '//local copy
    ''' <summary>
    ''' Save passes this field to GetServeDate just before binding it, so the stored value is
    ''' whatever the field holds after that call.
    ''' </summary>
    Private mvarTGTN As Date = New Date(1899, 12, 30) '//local copy

#End Region

    ''' <summary>
    ''' Codes are saved as integers and read back into this enum by GetObject, so renumbering a
    ''' member would change the meaning of stored rows. The list has gaps at 41, 45, 59, 66, 67, 97
    ''' and 98 and a second range from 1000, and ChangeOther keeps 99 although it sits among the
    ''' 1000s.
    ''' </summary>
    Public Enum TypeActionCode As Integer
        CreateInHouse = 0
        ChangeRate = 1
        ChangeArrival = 2
        ChangeDeparture = 3
        ChangeRoom = 4
        ChangeRoomType = 5
        ChangeComment = 6
        ChangeGuestFirstName = 7
        ChangeGuestLastName = 8
        ChangeGuestTitle = 9
        ChangeCompany = 10
        ChangeAgent = 11
        ChangeRateCode = 12
        ChangePaymentMethod = 13
        UpgradeRoom = 14
        SetFixedRate = 15
        SetComplimentary = 16
        SetHouseUse = 17
        SetNoPost = 18
        ChangeDeposit = 19
        SetPrintRate = 20
        AddShareGuest = 21
        Routing = 22
        Combine = 23
        Breake = 24
        Specials = 25
        LimosineService = 26
        ChangeFlightArrival = 27
        ChangeFlightDeparture = 28
        ChangeAdult = 29
        ChangeChildren = 30
        Cancel = 31
        Active = 32
        PickUp = 33
        Confirm = 34
        UnConfirm = 35
        NoShow = 36
        Transfer = 37
        UnSetFixedRate = 38
        UnSetComplimentary = 39
        UnSetHouseUse = 40
        UnSetDeposit = 42
        UnSetPrintRate = 43
        ChangeResType = 44
        ChangeResSouce = 46
        ChangeResMarket = 47
        ChangePackages = 48
        AssignRoom = 49
        CheckIn = 50
        CheckOut = 51
        CancelCheckIn = 52
        CancelCheckOut = 53
        ChangeDiscount = 54
        ChangeGroupMaster = 55
        ChangeParentMe = 56
        ChangeGuestID = 57
        ChangeGuestPassport = 58
        ChangeSpecials = 60
        ChangeCheckInTime = 61
        ChangeCheckOutTime = 62
        UnAssignRoom = 63
        FolioRouting = 64
        FolioTransfer = 65
        FolioSplit = 68
        FolioCombine = 69
        FolioAlias = 70
        FolioUndoCombine = 71
        FolioRebate = 72
        FolioPayment = 73
        EnrlyCheckIn = 74
        EnrlyChekOut = 75
        ChangeGroupCode = 76
        SetGroupMaster = 77
        TransferInRoom = 78
        RoutingOtherRoom = 79
        SplitFolio = 80
        CombineFolio = 81
        UndoCombine = 82
        CondenseFolio = 83
        UndoCondense = 84
        ChangeGuestNationality = 85
        UpdateVoucher = 86
        UpdateDescription = 87
        ChangeResOrigin = 88
        ChangeResBookBy = 89
        ChangeResBookTel = 90
        ChangeResBookEmail = 91
        ChangeRateRef = 92
        SetIsNet = 93
        TransferDepositToFolio = 94
        ChangeRoomToClean = 95
        ChangeRoomToDirty = 96
        ''' <summary>
        ''' Start of the range from 1000. Value 1004 has no member here, but GetActionName still
        ''' lists it.
        ''' </summary>
        ChangeRateAutoByExchage = 1000
        ChangeResNumber = 1001
        ChangeOther = 99
        ChangeToInspected = 1002
        ChangeConfirmed = 1003
        UpdateGuestScanPassport = 1005
        ChangeResChanel = 1006
        ChangeToInspected_Unset = 1007
        FixCharge_Modify = 1008
    End Enum

    ''' <summary>
    ''' Turns mvarActionCode into display text and writes it into mvarActionName, which ActionName
    ''' returns and Save stores; CreateNewTrace calls it for that effect. Codes with an empty Case,
    ''' and codes not listed at all, leave mvarActionName unchanged: a fresh instance keeps an empty
    ''' name and a reused one keeps its old name. Example: code 56 gives "Change Parent Me", while
    ''' code 37 (Transfer) leaves the name as it was.
    ''' </summary>
    Public Function GetActionName() As String
        Select Case mvarActionCode
            Case TypeActionCode.FixCharge_Modify
                mvarActionName = "Modify Fix Charge"
            Case TypeActionCode.UpdateGuestScanPassport
                mvarActionName = "Update Guest By Scan Passport"
            ' ChangeResChanel (1006) and ChangeResSouce (46) give the same text, so the stored
            ' name alone cannot tell them apart. The same holds for Specials (25) and
            ' ChangeSpecials (60).
            Case TypeActionCode.ChangeResChanel
                mvarActionName = "Change Reservation Source"
            Case TypeActionCode.ChangeConfirmed
                mvarActionName = "Change Confirmed"
            Case TypeActionCode.ChangeToInspected
                mvarActionName = "Change To Inspected"
            Case TypeActionCode.ChangeToInspected_Unset
                mvarActionName = "Change To Unset Inspected"
            Case TypeActionCode.ChangeResNumber
                mvarActionName = "Change Res. Number"
            Case TypeActionCode.ChangeRateAutoByExchage
                mvarActionName = "Auto Update Rate because change exchange rate."
            Case TypeActionCode.ChangeRoomToClean
                mvarActionName = "Change Room To Clean"
            Case TypeActionCode.ChangeRoomToDirty
                mvarActionName = "Change Room To Dirty"
            Case TypeActionCode.TransferDepositToFolio
                mvarActionName = "Transfer Depposit To Folio"
            Case TypeActionCode.SetIsNet
                mvarActionName = "Change Is Net"
            Case TypeActionCode.ChangeRateRef
                mvarActionName = "Change Rate Reference"
            Case TypeActionCode.ChangeResOrigin
                mvarActionName = "Change Reservation Origin"
            Case TypeActionCode.ChangeResBookBy
                mvarActionName = "Change Reservation Booker By"
            Case TypeActionCode.ChangeResBookTel
                mvarActionName = "Change Reservation Booker Phone"
            Case TypeActionCode.ChangeResBookEmail
                mvarActionName = "Change Reservation Booker Email"
            Case TypeActionCode.ChangeGuestNationality
                mvarActionName = "Change Guest Nationality"
            Case TypeActionCode.ChangeGroupCode
                mvarActionName = "Change Group Code"
            Case TypeActionCode.UnAssignRoom
                mvarActionName = "Un Assign Room"
            Case TypeActionCode.CreateInHouse
                mvarActionName = "Create"
            Case TypeActionCode.ChangeRate
                mvarActionName = "Change Rate"
            Case TypeActionCode.ChangeArrival
                mvarActionName = "Change Arrival"
            Case TypeActionCode.ChangeDeparture
                mvarActionName = "Change Departure"
            Case TypeActionCode.ChangeRoom
                mvarActionName = "Change Room"
            Case TypeActionCode.ChangeRoomType
                mvarActionName = "Change Room Type"
            Case TypeActionCode.ChangeComment
                mvarActionName = "Change Comments"
            Case TypeActionCode.ChangeGuestFirstName
                mvarActionName = "Change Guest Fisrt Name"
            Case TypeActionCode.ChangeGuestLastName
                mvarActionName = "Change Guest Last Name"
            Case TypeActionCode.ChangeGuestTitle
                mvarActionName = "Change Guest Title"
            Case TypeActionCode.ChangeCompany
                mvarActionName = "Change Company"
            Case TypeActionCode.ChangeAgent
                mvarActionName = "Change Agent"
            Case TypeActionCode.ChangeRateCode
                mvarActionName = "Change Rate Code"
            Case TypeActionCode.ChangePaymentMethod
                mvarActionName = "Change Payment Method"
            Case TypeActionCode.UpgradeRoom
                mvarActionName = "Upgarde Room"
            Case TypeActionCode.SetFixedRate
                mvarActionName = "Change Fixed Rate"
            Case TypeActionCode.SetComplimentary
                mvarActionName = "Change Complimentary"
            Case TypeActionCode.SetHouseUse
                mvarActionName = "Change House Use"
            Case TypeActionCode.SetNoPost
                mvarActionName = "Change No Post"
            Case TypeActionCode.ChangeDeposit
                mvarActionName = "Change Deposit"
            Case TypeActionCode.SetPrintRate
                mvarActionName = "Change Print Rate"
            Case TypeActionCode.AddShareGuest
                ' Several names here end in a space, and that space is saved as part of the action
                ' name.
                mvarActionName = "Add Share Guest "
            Case TypeActionCode.Routing
                mvarActionName = "Routing "
            Case TypeActionCode.Combine
                mvarActionName = "Combine guest "
            Case TypeActionCode.Breake
                mvarActionName = "Break Guest "
            Case TypeActionCode.Specials
                mvarActionName = "Change Specials"
            Case TypeActionCode.LimosineService
                mvarActionName = "Change Limo Service"
            Case TypeActionCode.ChangeFlightArrival
                mvarActionName = "Change Flight Arrival"
            Case TypeActionCode.ChangeFlightDeparture
                mvarActionName = "Change Flight Departure"
            Case TypeActionCode.ChangeAdult
                mvarActionName = "Change Adult"
            Case TypeActionCode.ChangeChildren
                mvarActionName = "Change Childrent"
            Case TypeActionCode.Cancel
                mvarActionName = "Cancel"
            Case TypeActionCode.Active
                mvarActionName = "Active"
            Case TypeActionCode.PickUp
                mvarActionName = "Pick Up"
            Case TypeActionCode.Confirm
                mvarActionName = "Confirmed "
            Case TypeActionCode.UnConfirm
                mvarActionName = "Un Confirm "
            Case TypeActionCode.NoShow
                mvarActionName = "Set No Show "
            Case TypeActionCode.ChangeResType
                mvarActionName = "Change Reservations Type"
            Case TypeActionCode.ChangeResSouce
                mvarActionName = "Change Reservation Source"
            Case TypeActionCode.ChangeResMarket
                mvarActionName = "Change Reservation Market"
            Case TypeActionCode.ChangePackages
                mvarActionName = "Change Packages"
            Case TypeActionCode.AssignRoom
                mvarActionName = "Assign Room"
            Case TypeActionCode.CheckIn
                mvarActionName = "Check In"
            Case TypeActionCode.CheckOut
                mvarActionName = "Check Out"
            Case TypeActionCode.CancelCheckIn
                mvarActionName = "Cancel CheckIn"
            Case TypeActionCode.CancelCheckOut
                mvarActionName = "Cancel CheckOut"
            Case TypeActionCode.ChangeDiscount
                mvarActionName = "Change Discount"
            Case TypeActionCode.ChangeGroupMaster
                mvarActionName = "Change Group Master"
            Case TypeActionCode.ChangeParentMe
                mvarActionName = "Change Parent Me"
            Case TypeActionCode.ChangeGuestID
                mvarActionName = "Change Guest ID"
            Case TypeActionCode.ChangeGuestPassport
                mvarActionName = "Change Guest Passport"
            Case TypeActionCode.ChangeSpecials
                mvarActionName = "Change Specials"
            Case TypeActionCode.ChangeCheckInTime
                mvarActionName = "Change CheckIn Time"
            Case TypeActionCode.ChangeCheckOutTime
                mvarActionName = "Change CheckOut Time"
            Case TypeActionCode.FolioRouting
                mvarActionName = "Folio: Routing"
            Case TypeActionCode.FolioTransfer
                mvarActionName = "Folio: Transfer"
            Case TypeActionCode.FolioSplit
                mvarActionName = "Folio: Split"
            Case TypeActionCode.FolioCombine
                mvarActionName = "Folio: Combine"
            Case TypeActionCode.FolioAlias
                mvarActionName = "Folio: Alias"
            Case TypeActionCode.FolioUndoCombine
                mvarActionName = "Folio: Undo Combine"
            Case TypeActionCode.FolioRebate
                mvarActionName = "Folio: Rebate"
            Case TypeActionCode.FolioPayment
                mvarActionName = "Folio: Payment"
            Case TypeActionCode.EnrlyCheckIn
                mvarActionName = "Enrly Check In"
            Case TypeActionCode.EnrlyChekOut
                mvarActionName = "Enrly Check Out"
            Case TypeActionCode.SetGroupMaster
                mvarActionName = "Set Group Master"
            Case TypeActionCode.ChangeOther
                mvarActionName = "Change Others"
            ' Every Case from here to the end has no body. These codes match, nothing is assigned,
            ' and the existing name is kept.
            Case TypeActionCode.Transfer
            Case TypeActionCode.UnSetFixedRate
            Case TypeActionCode.UnSetComplimentary
            Case TypeActionCode.UnSetHouseUse
            ' Bare numbers match stored codes that have no enum member.
            Case 41
            Case TypeActionCode.UnSetDeposit
            Case TypeActionCode.UnSetPrintRate
            Case 45
            Case 59
            Case 66
            Case 67
            Case TypeActionCode.TransferInRoom
            Case TypeActionCode.RoutingOtherRoom
            Case TypeActionCode.SplitFolio
            Case TypeActionCode.CombineFolio
            Case TypeActionCode.UndoCombine
            Case TypeActionCode.CondenseFolio
            Case TypeActionCode.UndoCondense
            Case TypeActionCode.UpdateVoucher
            Case TypeActionCode.UpdateDescription
            Case 97
            Case 98
            Case 1004
        End Select
    End Function
    ''' <summary>
    ''' Returns the construction ordinal, not a number of records or rows.
    ''' </summary>
    Public ReadOnly Property Count() As Integer
        Get
            Count = mvarCountMe
        End Get
    End Property
    Public Property IsSpyAction() As Boolean
        Get
            IsSpyAction = mvarIsSpyAction
        End Get
        Set(ByVal Value As Boolean)
            mvarIsSpyAction = Value
        End Set
    End Property
    Public Property ReportFileName() As String
        Get
            ReportFileName = mvarReportFileName
        End Get
        Set(ByVal Value As String)
            mvarReportFileName = Value
        End Set
    End Property
    Public Property ID() As Long
        Get
            ID = mvarID
        End Get
        Set(ByVal Value As Long)
            mvarID = Value
        End Set
    End Property
    Public Property Parent() As Long
        Get
            Parent = mvarParent
        End Get
        Set(ByVal Value As Long)
            mvarParent = Value
        End Set
    End Property
    Public Property ObjectID() As Integer
        Get
            ObjectID = mvarObjectID
        End Get
        Set(ByVal Value As Integer)
            mvarObjectID = Value
        End Set
    End Property
    Public Property ActionCode() As TypeActionCode
        Get
            ActionCode = mvarActionCode
        End Get
        Set(ByVal Value As TypeActionCode)
            mvarActionCode = Value
        End Set
    End Property
    ''' <summary>
    ''' Set by callers directly or through GetActionName. Load overwrites it with the stored text.
    ''' </summary>
    Public Property ActionName() As String
        Get
            ActionName = mvarActionName
        End Get
        Set(ByVal Value As String)
            mvarActionName = Value
        End Set
    End Property
    Public Property OldInteger() As Integer
        Get
            OldInteger = mvarOldInteger
        End Get
        Set(ByVal Value As Integer)
            mvarOldInteger = Value
        End Set
    End Property
    Public Property NewInteger() As Integer
        Get
            NewInteger = mvarNewInteger
        End Get
        Set(ByVal Value As Integer)
            mvarNewInteger = Value
        End Set
    End Property
    Public Property OldDouble() As Double
        Get
            OldDouble = mvarOldDouble
        End Get
        Set(ByVal Value As Double)
            mvarOldDouble = Value
        End Set
    End Property
    Public Property NewDouble() As Double
        Get
            NewDouble = mvarNewDouble
        End Get
        Set(ByVal Value As Double)
            mvarNewDouble = Value
        End Set
    End Property
    Public Property OldDate() As Date
        Get
            OldDate = mvarOldDate
        End Get
        Set(ByVal Value As Date)
            mvarOldDate = Value
        End Set
    End Property
    Public Property NewDate() As Date
        Get
            NewDate = mvarNewDate
        End Get
        Set(ByVal Value As Date)
            mvarNewDate = Value
        End Set
    End Property
    Public Property OldString() As String
        Get
            OldString = mvarOldString
        End Get
        Set(ByVal Value As String)
            mvarOldString = Value
        End Set
    End Property
    Public Property NewString() As String
        Get
            NewString = mvarNewString
        End Get
        Set(ByVal Value As String)
            mvarNewString = Value
        End Set
    End Property
    Public Property UserName() As String
        Get
            UserName = mvarUserName
        End Get
        Set(ByVal Value As String)
            mvarUserName = Value
        End Set
    End Property
    Public Property TGTN() As Date
        Get
            TGTN = mvarTGTN
        End Get
        Set(ByVal Value As Date)
            mvarTGTN = Value
        End Set
    End Property

#Region " Database Function "
    ''' <summary>
    ''' Reads at most the first row of a reader whose columns arrive in a fixed order: 0 ID, 1
    ''' Parent, 2 ObjectID, 3 ActionCode, 4 ActionName, 5–8 old/new integer and double, 9–10 old/new
    ''' date, 11–12 old/new string, 13 UserName, 14 TGTN. A null becomes 0, an empty string or the
    ''' 1899 date. With no row, all fields keep their values and True is still returned. The reader
    ''' is closed on both paths, and an error shows a message box and returns False.
    ''' </summary>
    Private Function GetObject(ByRef myReader As OleDb.OleDbDataReader, ByRef IsAccess As Boolean) As Boolean
        Try
            If (myReader.Read()) Then
                ' IIf evaluates both branches, so GetValue runs even on a null column. There it
                ' returns DBNull without raising, and IIf then picks the default. The Object
                ' result is converted implicitly to the field's type, so a column of an
                ' incompatible type raises here and goes to the Catch.
                mvarID = IIf(myReader.IsDBNull(0), 0, myReader.GetValue(0))
                mvarParent = IIf(myReader.IsDBNull(1), 0, myReader.GetValue(1))
                mvarObjectID = IIf(myReader.IsDBNull(2), 0, myReader.GetValue(2))
                ' An integer with no enum member, such as 41, still loads as that value of
                ' TypeActionCode.
                mvarActionCode = IIf(myReader.IsDBNull(3), 0, myReader.GetValue(3))
                mvarActionName = IIf(myReader.IsDBNull(4), "", myReader.GetValue(4))
                mvarOldInteger = IIf(myReader.IsDBNull(5), 0, myReader.GetValue(5))
                mvarNewInteger = IIf(myReader.IsDBNull(6), 0, myReader.GetValue(6))
                mvarOldDouble = IIf(myReader.IsDBNull(7), 0, myReader.GetValue(7))
                mvarNewDouble = IIf(myReader.IsDBNull(8), 0, myReader.GetValue(8))
                mvarOldDate = IIf(myReader.IsDBNull(9), #12/30/1899#, myReader.GetValue(9))
                mvarNewDate = IIf(myReader.IsDBNull(10), #12/30/1899#, myReader.GetValue(10))
                mvarOldString = IIf(myReader.IsDBNull(11), "", myReader.GetValue(11))
                mvarNewString = IIf(myReader.IsDBNull(12), "", myReader.GetValue(12))
                mvarUserName = IIf(myReader.IsDBNull(13), "", myReader.GetValue(13))
                mvarTGTN = IIf(myReader.IsDBNull(14), #12/30/1899#, myReader.GetValue(14))
            End If
            myReader.Close()
            GetObject = True
        Catch ex As Exception
            myReader.Close()
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Same column mapping for a SQL Server reader. Load relies on this closing the reader, because
    ''' a SqlConnection serves only one open reader at a time unless multiple active result sets are
    ''' enabled.
    ''' </summary>
    Private Function GetObject(ByRef myReader As SqlDataReader) As Boolean
        Try
            If (myReader.Read()) Then
                mvarID = IIf(myReader.IsDBNull(0), 0, myReader.GetValue(0))
                mvarParent = IIf(myReader.IsDBNull(1), 0, myReader.GetValue(1))
                mvarObjectID = IIf(myReader.IsDBNull(2), 0, myReader.GetValue(2))
                mvarActionCode = IIf(myReader.IsDBNull(3), 0, myReader.GetValue(3))
                mvarActionName = IIf(myReader.IsDBNull(4), "", myReader.GetValue(4))
                mvarOldInteger = IIf(myReader.IsDBNull(5), 0, myReader.GetValue(5))
                mvarNewInteger = IIf(myReader.IsDBNull(6), 0, myReader.GetValue(6))
                mvarOldDouble = IIf(myReader.IsDBNull(7), 0, myReader.GetValue(7))
                mvarNewDouble = IIf(myReader.IsDBNull(8), 0, myReader.GetValue(8))
                mvarOldDate = IIf(myReader.IsDBNull(9), #12/30/1899#, myReader.GetValue(9))
                mvarNewDate = IIf(myReader.IsDBNull(10), #12/30/1899#, myReader.GetValue(10))
                mvarOldString = IIf(myReader.IsDBNull(11), "", myReader.GetValue(11))
                mvarNewString = IIf(myReader.IsDBNull(12), "", myReader.GetValue(12))
                mvarUserName = IIf(myReader.IsDBNull(13), "", myReader.GetValue(13))
                mvarTGTN = IIf(myReader.IsDBNull(14), #12/30/1899#, myReader.GetValue(14))
            End If
            myReader.Close()
            GetObject = True
        Catch ex As Exception
            myReader.Close()
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' ID must be set before calling. Load returns True even when no row matched; a row that can't
    ''' be read gives False.
    ''' </summary>
    Public Overrides Function Load() As Boolean
        ' Calls TableName_Load with the current ID on DBWork, which must already be open. Any
        ' error shows a message box and returns False.
        Dim myCommand As New SqlCommand
        Dim myStr As String
        Try
            myStr = TableName & "_Load"
            myCommand.CommandText = myStr
            myCommand.Connection = DBWork
            ' SqlClient binds stored-procedure parameters by name, so this name must match the
            ' procedure's.
            myCommand.Parameters.AddWithValue("@mvarID", mvarID)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim myReader As SqlDataReader
            myReader = myCommand.ExecuteReader
            ' GetObject closes the reader whether it succeeds or fails, so no reader is left open
            ' on DBWork after Load returns.
            If Not GetObject(myReader) Then Exit Function
            myReader = Nothing
            myCommand = Nothing
            Load = True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    ''' <summary>
    ''' Access variant: the same procedure name and ID value, run on ACCWork through OleDb. OleDb
    ''' binds parameters by position, so only the single value counts here, not its name.
    ''' </summary>
    Public Overrides Function Load(ByRef IsAccess As Boolean) As Boolean
        Dim myCommand As New OleDb.OleDbCommand
        Dim myStr As String
        Try
            myStr = TableName & "_Load"
            myCommand.CommandText = myStr
            myCommand.Connection = ACCWork
            myCommand.Parameters.AddWithValue("@mvarID", mvarID)
            myCommand.CommandType = CommandType.StoredProcedure
            Dim myReader As OleDb.OleDbDataReader
            myReader = myCommand.ExecuteReader
            If Not GetObject(myReader, True) Then Exit Function
            myReader = Nothing
            myCommand = Nothing
            Load = True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function
    Public Overrides Function Save() As Boolean
        Dim myCommand As New SqlCommand
        Dim TranLog As SqlTransaction
        If mvarID = 0 Then
            myCommand.CommandText = TableName & "_Insert"
            myCommand.Parameters.AddWithValue("@mvarID", mvarID)
            ' The procedure fills this parameter with the new key, which is read back after
            ' execution.
            myCommand.Parameters("@mvarID").Direction = ParameterDirection.Output
        Else
            myCommand.Parameters.AddWithValue("@mvarID", mvarID)
            myCommand.CommandText = TableName & "_Update"
        End If
        ' Connection, command type and the remaining parameters are set after the branch. Insert
        ' and update differ only in the procedure name and the direction of @mvarID.
        myCommand.Connection = DBWork
        myCommand.CommandType = CommandType.StoredProcedure
        myCommand.Parameters.AddWithValue("@mvarParent", mvarParent)
        myCommand.Parameters.AddWithValue("@mvarObjectID", mvarObjectID)
        myCommand.Parameters.AddWithValue("@mvarActionCode", mvarActionCode)
        myCommand.Parameters.AddWithValue("@mvarActionName", mvarActionName)
        myCommand.Parameters.AddWithValue("@mvarOldInteger", mvarOldInteger)
        myCommand.Parameters.AddWithValue("@mvarNewInteger", mvarNewInteger)
        myCommand.Parameters.AddWithValue("@mvarOldDouble", mvarOldDouble)
        myCommand.Parameters.AddWithValue("@mvarNewDouble", mvarNewDouble)
        myCommand.Parameters.AddWithValue("@mvarOldDate", mvarOldDate)
        myCommand.Parameters.AddWithValue("@mvarNewDate", mvarNewDate)
        myCommand.Parameters.AddWithValue("@mvarOldString", mvarOldString)
        myCommand.Parameters.AddWithValue("@mvarNewString", mvarNewString)
        myCommand.Parameters.AddWithValue("@mvarUserName", mvarUserName)
        ' Called before @mvarTGTN is bound, so the saved value is whatever mvarTGTN holds after
        ' this call.
        BSHSubFunctions.GetServeDate(mvarTGTN, DBWork)
        myCommand.Parameters.AddWithValue("@mvarTGTN", mvarTGTN)
        Try
            ' A SqlConnection allows only one local transaction at a time. If DBWork already has
            ' one open, this line throws and Save returns False.
            TranLog = DBWork.BeginTransaction
            myCommand.Transaction = TranLog
            myCommand.ExecuteNonQuery()
            If mvarID = 0 Then
                ' Only after an insert: copying the generated key into mvarID makes a later Save
                ' on the same instance update that row rather than insert another.
                mvarID = myCommand.Parameters("@mvarID").Value
            End If
            TranLog.Commit()
            Save = True
        Catch ex As Exception
            ' TranLog is still Nothing when BeginTransaction itself failed, which is why it is
            ' checked before Rollback.
            If Not TranLog Is Nothing Then TranLog.Rollback()
            Save = False
        End Try
        myCommand = Nothing
    End Function
    Public Overrides Function Save(ByRef IsAccess As Boolean) As Boolean
        Dim myCommand As New OleDb.OleDbCommand
        If mvarID = 0 Then
            myCommand.CommandText = TableName & "_Insert"
        Else
            myCommand.Parameters.AddWithValue("@mvarID", mvarID)
            myCommand.CommandText = TableName & "_Update"
        End If
        myCommand.Connection = ACCWork
        myCommand.CommandType = CommandType.StoredProcedure
        myCommand.Parameters.AddWithValue("@mvarParent", mvarParent)
        myCommand.Parameters.AddWithValue("@mvarObjectID", mvarObjectID)
        myCommand.Parameters.AddWithValue("@mvarActionCode", mvarActionCode)
        myCommand.Parameters.AddWithValue("@mvarActionName", mvarActionName)
        myCommand.Parameters.AddWithValue("@mvarOldInteger", mvarOldInteger)
        myCommand.Parameters.AddWithValue("@mvarNewInteger", mvarNewInteger)
        myCommand.Parameters.AddWithValue("@mvarOldDouble", mvarOldDouble)
        myCommand.Parameters.AddWithValue("@mvarNewDouble", mvarNewDouble)
        myCommand.Parameters.AddWithValue("@mvarOldDate", mvarOldDate)
        myCommand.Parameters.AddWithValue("@mvarNewDate", mvarNewDate)
        myCommand.Parameters.AddWithValue("@mvarOldString", mvarOldString)
        myCommand.Parameters.AddWithValue("@mvarNewString", mvarNewString)
        myCommand.Parameters.AddWithValue("@mvarUserName", mvarUserName)
        ' The TGTN value is still obtained through DBWork here, not through ACCWork.
        BSHSubFunctions.GetServeDate(mvarTGTN, DBWork)
        myCommand.Parameters.AddWithValue("@mvarTGTN", mvarTGTN)
        Try
            myCommand.ExecuteNonQuery()
            ' After an insert the key is read with SELECT @@IDENTITY. That value belongs to the
            ' connection, so this must run on the same ACCWork connection before any other insert
            ' is made on it.
            If mvarID = 0 Then
                Dim cmID As New OleDb.OleDbCommand
                cmID.Connection = ACCWork
                cmID.CommandText = "SELECT @@IDENTITY "
                Try
                    mvarID = cmID.ExecuteScalar
                    cmID = Nothing
                Catch ex As Exception
                    cmID = Nothing
                    ' If the key cannot be read, the message shows but Save still returns True and
                    ' mvarID stays 0, so the next Save on this instance inserts another row.
                    MessageBox.Show(ex.Message.ToString & "Can't get object's ID after inserted to database", Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
            Save = True
        Catch ex As Exception
            Save = False
        End Try
        myCommand = Nothing
    End Function
    ''' <summary>
    ''' Takes the next ordinal from the shared counter and sets the default table name, which every
    ''' stored procedure name is built from.
    ''' </summary>
    Public Sub New()
        mvarCount += 1
        mvarCountMe = mvarCount
        TableName = "DATA_FOTraceInHouse"
    End Sub
    ''' <summary>
    ''' Same as New(), except that Table replaces the default name. For example, Table "X" makes
    ''' Load call "X_Load" and Save call "X_Insert" or "X_Update".
    ''' </summary>
    Public Sub New(ByVal Table As String)
        mvarCount += 1
        mvarCountMe = mvarCount
        TableName = "DATA_FOTraceInHouse"
        TableName = Table
    End Sub
    ''' <summary>
    ''' Returns a shallow copy with ID reset to 0, so saving the copy inserts a new row instead of
    ''' updating this one. MemberwiseClone copies every field, including base-class ones such as the
    ''' connections, so the copy works on the same connection objects. With IsSave the copy is saved
    ''' at once through the SQL or Access path. That result is not checked, so the returned copy
    ''' keeps ID 0 if the save fails.
    ''' </summary>
    Public Function Copy(Optional ByVal IsAccess As Boolean = False, Optional ByVal IsSave As Boolean = False) As BSTraceInHouse
        Try
            ' This construction only advances the shared counter; the object is replaced by the
            ' clone on the next line.
            Copy = New BSTraceInHouse
            ' A field-by-field clone that keeps the ordinal the new instance was given.
            Copy = CType(MemberwiseClone(), BSTraceInHouse)
            ' Example: after 5 instances have been built, the counter reads 6 here, so the clone
            ' reports Count 6 while the original keeps its own ordinal.
            Copy.mvarCountMe = mvarCount
            Copy.ID = 0
            If IsSave Then
                If Not IsAccess Then
                    Copy.Save()
                Else
                    Copy.Save(True)
                End If
            End If
        Catch ex As Exception
            ' On error a message shows and the function returns whatever Copy was last assigned,
            ' or Nothing if nothing was assigned.
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Function

    ''' <summary>
    ''' An ID of 0 means the record was never saved or loaded, so there is nothing to remove and
    ''' True is returned without a database call. Otherwise TableName_Delete runs with the ID, and
    ''' an error shows a message and leaves the result False. No field, ID included, is reset
    ''' afterwards.
    ''' </summary>
    Public Overrides Function Delete() As Boolean
        Dim myCommand As New SqlCommand
        If mvarID = 0 Then
            Delete = True
            Exit Function
        End If
        myCommand.CommandText = TableName & "_Delete"
        myCommand.Connection = DBWork
        myCommand.CommandType = CommandType.StoredProcedure
        myCommand.Parameters.AddWithValue("@mvarID", mvarID)
        Try
            myCommand.ExecuteNonQuery()
            Delete = True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        myCommand = Nothing
    End Function
    ''' <summary>
    ''' Same as Delete, but run through OleDb on ACCWork, with False set explicitly on error.
    ''' </summary>
    Public Overrides Function Delete(ByRef IsAccess As Boolean) As Boolean
        Dim myCommand As New OleDb.OleDbCommand
        If mvarID = 0 Then
            Delete = True
            Exit Function
        End If
        myCommand.CommandText = TableName & "_Delete"
        myCommand.Connection = ACCWork
        myCommand.CommandType = CommandType.StoredProcedure
        myCommand.Parameters.AddWithValue("@mvarID", mvarID)
        Try
            myCommand.ExecuteNonQuery()
            Delete = True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Delete = False
        End Try
        myCommand = Nothing
    End Function
    ''' <summary>
    ''' Removes the rows that TableName_Delete_ByParent matches on mvarParent. The early exit tests
    ''' ID, not Parent, so the instance needs a nonzero ID for anything to be deleted, even though
    ''' only Parent is sent.
    ''' </summary>
    Public Function DeleteByParent() As Boolean
        Dim myCommand As New SqlCommand
        If mvarID = 0 Then
            DeleteByParent = True
            Exit Function
        End If
        myCommand.CommandText = TableName & "_Delete_ByParent"
        myCommand.Connection = DBWork
        myCommand.CommandType = CommandType.StoredProcedure
        myCommand.Parameters.AddWithValue("@mvarParent", mvarParent)
        Try
            myCommand.ExecuteNonQuery()
            DeleteByParent = True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
        myCommand = Nothing
    End Function
    ''' <summary>
    ''' Access variant of DeleteByParent, with the same ID test before the Parent-based call on
    ''' ACCWork.
    ''' </summary>
    Public Function DeleteByParent(ByRef IsAccess As Boolean) As Boolean
        Dim myCommand As New OleDb.OleDbCommand
        If mvarID = 0 Then
            DeleteByParent = True
            Exit Function
        End If
        myCommand.CommandText = TableName & "_Delete_ByParent"
        myCommand.Connection = ACCWork
        myCommand.CommandType = CommandType.StoredProcedure
        myCommand.Parameters.AddWithValue("@mvarParent", mvarParent)
        Try
            myCommand.ExecuteNonQuery()
            DeleteByParent = True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, Title, MessageBoxButtons.OK, MessageBoxIcon.Error)
            DeleteByParent = False
        End Try
        myCommand = Nothing
    End Function
#End Region
#Region "Shared Method Support Process"
    ''' <summary>
    ''' Builds, fills and saves one trace record on SQLOpen in a single call; the new instance has
    ''' ID 0, so Save inserts. Parent stays 0. ActionName comes from ActionCode through
    ''' GetActionName, so a code with no text is saved with an empty name. Returns False when Save
    ''' fails, which shows no message, or when any step throws, which shows a message titled "Create
    ''' Tracer".
    ''' </summary>
    Public Shared Function CreateNewTrace(ByRef SQLOpen As SqlConnection, ByVal ObjectID As Integer, ByVal ActionCode As TypeActionCode, ByVal UserName As String, Optional ByVal OldString As String = "", Optional ByVal NewString As String = "", Optional ByVal OldDouble As Double = 0, Optional ByVal NewDouble As Double = 0, Optional ByVal OldDate As Date = #12/30/1899#, Optional ByVal NewDate As Date = #12/30/1899#, Optional ByVal OldInteger As Integer = 0, Optional ByVal NewInteger As Integer = 0) As Boolean
        Try
            Dim MyTrace As New BSTraceInHouse
            MyTrace.DBWork = SQLOpen
            MyTrace.ObjectID = ObjectID
            MyTrace.ActionCode = ActionCode
            MyTrace.GetActionName()
            MyTrace.UserName = UserName
            ' TGTN is a property, so passing it ByRef makes VB copy the value in and write any
            ' change back after the call. Save calls GetServeDate again before binding the field.
            BSHSubFunctions.GetServeDate(MyTrace.TGTN, SQLOpen)
            MyTrace.OldString = OldString
            MyTrace.NewString = NewString
            ' The 1899 date means "not given". The new instance already holds that date, so
            ' skipping the assignment leaves the same value, and any other date is copied.
            If OldDate <> #12/30/1899# Then
                MyTrace.OldDate = OldDate
            End If
            If NewDate <> #12/30/1899# Then
                MyTrace.NewDate = NewDate
            End If
            MyTrace.OldDouble = OldDouble
            MyTrace.NewDouble = NewDouble
            MyTrace.NewInteger = NewInteger
            MyTrace.OldInteger = OldInteger
            ' Save opens its own transaction on SQLOpen, so this returns False if the caller
            ' already has a transaction open on that connection.
            If Not MyTrace.Save() Then Return False
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, "Create Tracer", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs sSQL as one text command on DBW, which must be open. The text is executed exactly as
    ''' passed, with no parameters. Returns True whenever no exception occurs, whatever the number
    ''' of affected rows, and otherwise shows a "Do SQL" message and returns False.
    ''' </summary>
    Public Shared Function DoSQL(ByRef DBW As SqlConnection, ByVal sSQL As String, ByRef mObjUseLogin As BNH_SECURYTY05.BSNguoiDung) As Boolean
        Try
            Dim myComm As New SqlCommand
            myComm.CommandText = sSQL
            myComm.Connection = DBW
            myComm.CommandType = CommandType.Text
            myComm.ExecuteNonQuery()
            Return True
        Catch ex As Exception
            MessageBox.Show(ex.Message.ToString, "Do SQL", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try
    End Function
#End Region
End Class
