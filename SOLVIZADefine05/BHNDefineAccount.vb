''' <summary>
''' Collects account and payment definitions as enumerations and string constants: weekday numbers,
''' currencies, card makers, payment method IDs and package posting schedules, plus the account-side
''' codes "D" and "C" and fixed Vietnamese labels. No logic runs here, and every enum member has an
''' explicit value, so reordering members leaves the stored numbers unchanged.
''' </summary>
Public Class BHNDefineAccount
    Public Enum DayInWeeks
        ''' <summary>
        ''' Mon to Sat equal System.DayOfWeek plus one (Monday 1 gives 2, Saturday 6 gives 7), but
        ''' Sun is 8 rather than Sunday 0 plus one.
        ''' </summary>
        Mon = 2
        Tue = 3
        Wen = 4
        Thu = 5
        Fri = 6
        Sat = 7
        Sun = 8
    End Enum

    Public Enum TypeDonViTienTe
        ID_VND = 1
        ID_USD = 2
    End Enum

    Public Enum TypeMakerCreditCard
        ID_VISA = 1
        ID_MASTER = 2
        ID_AMEX = 3
        ID_DINNER = 4
        ID_JCB = 5
        ID_OTHER = 9
    End Enum

    Public Enum TypePaymentMethodID
        ID_Cash = 1
        ID_CreditCard = 2
        ID_CityLedger = 3
        ID_GuestLesged = 4
        ID_HouseAccount = 5
        ID_Entertaiment = 6
    End Enum

    Public Enum TypePostExtra_Package
        AllNights = 0
        FisrtNight = 1
        LastNight = 2
        FirstNLastNight = 3
        DayExactlyAt = 4
        DayInWeek = 5
        DayInMonth = 6
    End Enum

    Public Const MA_TINHCHAT_TAIKHOAN_D As String = "D"
    Public Const MA_TINHCHAT_TAIKHOAN_C As String = "C"
    Public Const TEN_LIEN_TUC_HOA_DON As String = "Liên tục HĐ"
    Public Const TEN_HOA_DON_HUY As String = "Hoá đơn huỷ"
    Public Const TEN_KHACH_NGOAI As String = "Khách ngoài"
    Public Const TEN_KHACH_LEI As String = "Khách lẻ"
    Public Const TEN_CHUYEN_SANG_PHONG As String = "Chuyển sang HĐ phòng"
    Public Const TEN_TIENMAT_VND As String = "Tiền mặt - VNĐ"
    Public Const TEN_TIENMAT_USD As String = "Tiền mặt - USD"
    Public Const TEN_TRA_CHAM As String = "Trả chậm"
End Class
