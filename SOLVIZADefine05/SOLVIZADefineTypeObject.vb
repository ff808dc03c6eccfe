''' <summary>
''' Defines posting and payment codes as strings, with enumerations that classify charges, posting
''' modes, payment receipts, statuses and detail tags. Most codes fall into families by their first
''' LEN_MAIN_CODE characters: 2xx for charges, 1xx for rebates, 3xx for room charge variants and 900
''' for payments. Some longer codes extend a three-character parent.
''' </summary>
Public Class SOLVIZADefineTypeObject
    Public Const MA_RATECODE_HOUSEUSE As String = "HSU"
    Public Const MA_RATECODE_COMPLIMENTARY As String = "COMP"
    Public Const MA_RATECODE_SHARED_GUETS As String = "SHARE"

    ''' <summary>
    ''' Every MA_PAYMENT_* code is "900" plus two digits, so its first LEN_MAIN_CODE characters
    ''' equal MA_PAYMENT; for example, "90014".Substring(0, 3) gives "900".
    ''' </summary>
    Public Const MA_PAYMENT As String = "900"
    Public Const MA_PAYMENT_CASH_VND As String = "90001"
    Public Const MA_PAYMENT_CASH_USD As String = "90002"
    Public Const MA_PAYMENT_CREDIT_CARD_VISA As String = "90003"
    Public Const MA_PAYMENT_CREDIT_CARD_MASTER As String = "90004"
    Public Const MA_PAYMENT_CREDIT_CARD_AMEX As String = "90005"
    Public Const MA_PAYMENT_CREDIT_CARD_DINNER As String = "90006"
    Public Const MA_PAYMENT_CREDIT_CARD_JCB As String = "90007"
    Public Const MA_PAYMENT_CITY_LEDGER As String = "90008"
    Public Const MA_PAYMENT_GUEST_LEDGER As String = "90009"
    Public Const MA_PAYMENT_ENTERTAIMENT As String = "90010"
    Public Const MA_PAYMENT_HOUSE_ACOUNT As String = "90011"
    Public Const MA_PAYMENT_CREDIT_CARD_OTHER As String = "90012"
    Public Const MA_PAYMENT_BANK_TRANFER As String = "90013"
    Public Const MA_PAYMENT_CASH_EURO As String = "90014"

    ''' <summary>
    ''' Its first three characters, "205", equal MA_OTHER_CHARGE.
    ''' </summary>
    Public Const MA_LOST_BROKEN As String = "20511"
    ''' <summary>
    ''' Payment 9 and Rebate 10 share their values with TypeTagDetailsObject.TienPayment and
    ''' TienRebate, and Rebate also shares its value with TypeStatus.Rebate.
    ''' </summary>
    Public Enum TypeFlagParent
        RoomCharge = 0
        RestaurantCharge = 1
        MiniBarCharge = 2
        LaundryCharge = 3
        TelephoneCharge = 4
        OtherCharge = 5
        OtherPostingCode = 6
        Ticket = 7
        Massage = 8
        Payment = 9
        Rebate = 10
        LostBroken = 11
    End Enum ' Dinh nghia cac loai chi phi cua khach.

    Public Enum TypeFlagTypePost
        Automation = 0
        Manual = 1
        ManualAdvaceRoomCharge = 2
    End Enum

    ''' <summary>
    ''' These codes share text with report codes in SOLVIZADefineStringReport, such as "200", so never
    ''' compare codes taken from the two classes.
    ''' </summary>
    Public Const MA_ROOM_CHARGE As String = "200"
    Public Const MA_RESTAURANT_CHARGE As String = "201"
    Public Const MA_MINIBAR_CHARGE As String = "202"
    Public Const MA_LAUNDRY_CHARGE As String = "203"
    Public Const MA_TEL_CHARGE As String = "204"
    Public Const MA_TEL_CHARGE_IDD As String = "207"
    Public Const MA_OTHER_CHARGE As String = "205"
    Public Const MA_OTHER_POSTING_CHARGE As String = "206"
    ''' <summary>
    ''' These four codes begin with "000" or "00A", and no charge, rebate or payment code starts
    ''' that way. A three-character prefix therefore tells them apart from postings, but the first
    ''' three cannot be told apart from each other.
    ''' </summary>
    Public Const MA_CONDENSE As String = "00000"
    Public Const MA_COMBINE As String = "0000A"
    Public Const MA_COMMENT As String = "000AA"
    Public Const MA_ALIAS As String = "00AAA"
    Public Const MA_ROOM_CHARGE_DAY_USE As String = "300"
    Public Const MA_ROOM_CHARGE_MANUAL As String = "301"
    Public Const MA_ROOM_CHARGE_VAT As String = "302"
    Public Const MA_ROOM_CHARGE_SC As String = "303"

    ''' <summary>
    ''' This code has four characters, and its first three, "201", equal MA_RESTAURANT_CHARGE, so a
    ''' prefix test groups breakfast with restaurant charges.
    ''' </summary>
    Public Const MA_BREAKFAST As String = "2019"
    ''' <summary>
    ''' Each rebate code is its charge code minus 100; for example, restaurant charge 201 pairs with
    ''' restaurant rebate 101. Code 207 (IDD) has no rebate constant.
    ''' </summary>
    Public Const MA_REABATE_ROOM_CHARGE As String = "100"
    Public Const MA_REABATE_RESTAURANT_CHARGE As String = "101"
    Public Const MA_REABATE_MINIBAR_CHARGE As String = "102"
    Public Const MA_REABATE_LAUNDRY_CHARGE As String = "103"
    Public Const MA_REABATE_TEL_CHARGE As String = "104"
    Public Const MA_REABATE_OTHER_CHARGE As String = "105"
    Public Const MA_REABATE_OTHER_POSTING_CHARGE As String = "106"
    Public Const LEN_MAIN_CODE As Integer = 3
    Public Const SYMBOL_AGENT As String = "AGENT"
    Public Const SYMBOL_CORP As String = "CORP"
    ''' <summary>
    ''' This constant holds "LTSG", whose letters are in a different order from its name.
    ''' SYMBOL_HOUSE_USE and SYMBOL_COMPIMENTARY hold the same text as the HSU and COMP rate codes.
    ''' </summary>
    Public Const SYMBOL_LSTG As String = "LTSG"
    Public Const SYMBOL_WALKIN As String = "WI"
    Public Const SYMBOL_HOUSE_USE As String = "HSU"
    Public Const SYMBOL_COMPIMENTARY As String = "COMP"
    Public Enum TypePaymentReceived
        Reservation_Deposit = 1
        Interim_Prepaid = 2
        CheckOut_Payment = 3
        Cancel_Payment = 4
        NoShow_Payment = 5
        Exchange_Paymment = 6
    End Enum

    ''' <summary>
    ''' Shares values 1 to 3 with TypeStatusEvent, but 0 means Active here and Reservation there,
    ''' and only this enum has Rebate 10.
    ''' </summary>
    Public Enum TypeStatus
        Active = 0
        Correction = 1
        Cancellation = 2
        CheckOut = 3
        Rebate = 10
    End Enum
    Public Enum TypeStatusEvent
        Reservation = 0
        Correction = 1
        Cancellation = 2
        CheckOut = 3
    End Enum
    Public Enum TypeTagDetailsObject
        TienHangHoa = 0
        TienDichVu = 1
        TienThue = 2
        TienKhongPhanBiet = 3
        TienPayment = 9
        TienRebate = 10
    End Enum

    Public Const TEN_LOAI_REPORT_FREE As String = "FREE TIME"
    Public Const TEN_LOAI_REPORT_CASHIER As String = "CASHIER TIME"
    Public Const TEN_LOAI_REPORT_NIGHT As String = "NIGHT TIME"


End Class
