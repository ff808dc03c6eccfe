' Defines three enumerations of fixed integer constants with no state and no methods, reached only
' through the nested names. SystemLOCK and SystemPABX are small lists that each start at a zero
' member, and SystemOptions gives each configurable option its own integer key. Every member
' carries an explicit value, so moving or regrouping members never changes their numbers. Because
' Option Strict is Off, code can assign an Integer to one of these enum types without CType, and
' no error is raised when that number matches no member.
Option Strict Off
Option Explicit On

''' <summary>
''' This class holds only nested enums, so code refers to them as, for example,
''' SOLVIZASystemConstDefine.SystemOptions.TotalFloor.
''' </summary>
Public Class SOLVIZASystemConstDefine
    'biến hằng được gọi xuyên suốt chương trình
    Public Enum SystemLOCK
        ''' <summary>
        ''' NONE is 0, which is the default of any SystemLOCK field or variable that has not been
        ''' set. The members run from 0 to 11 without gaps, so CType(5, SystemLOCK) lands on a named
        ''' member. CType(12, SystemLOCK) gives a value that Enum.IsDefined rejects and whose
        ''' ToString is just "12".
        ''' </summary>
        NONE = 0
        ONITY = 1
        HUNE = 2
        ORBITA = 3
        BETECH = 4
        BINGO = 5
        ADEL = 6
        HAFELE = 7
        SANTOS = 8
        VINGCARD = 9
        TEMIC = 10
        HANDSOME = 11
    End Enum
    Public Enum SystemPABX
        ''' <summary>
        ''' None is 0 here as well, so a new SystemPABX variable starts at None; the members cover 0
        ''' to 5 without gaps.
        ''' </summary>
        None = 0
        Alcaltel = 1
        Panasonic = 2
        Siemens = 3
        SamSung = 4
        Nec = 5
    End Enum
    Public Enum SystemOptions
        '-----------Options ----------------------
        UserDefault = 1
        TienTeNgamDinh = 2
        ChongLenThue = 3
        NhaHangNgamDinh = 4
        LTSP = 5
        NightAuditorType = 6
        NightAuditorTime = 7
        TimeDelayNoShow = 8

        VATChargeFactor = 9
        ServicesChargeFactor = 10
        ArrivalDefaultAdd = 11
        NightStay = 12
        ExtraBed = 13
        TimeDelayForServe = 14

        MinibarIncludeVAT = 15
        LaundryInculdeVAT = 16

        OtherServicesIncludeVAT = 17

        MinibarMustInputDetailItems = 18
        LaundryMustInputDetailsItems = 19
        RoomChargeIncludedVATAndSC = 20

        CheckVATInvoiceWhenCheckOut = 21
        TimeToChangePMHousekeeping = 22
        AutomaticSendEmail = 23
        EmailAddress = 24
        EmailAltertive = 25
        TimeToSendEmail = 26

        SMTPDefault = 27
        EmailFrom = 28

        AR_InputeVoucherCityLedger = 29
        AR_CheckDateWhenInput = 30
        FO_AutoUpdateGuest = 31
        FO_InputDescriptionForCancelReservation = 32
        CheckLimitCityLedger = 33
        AutomacticApplyVATChargeFB = 34
        AutomacticApplyServiceChargeFB = 35
        DefaultCurrencyAtFB = 36
        DefaultCurrencyAtOtherOutlet = 37
        PrintResgistrationCardWhenWlakIN = 38
        ''' <summary>
        ''' TotalFloor (39), TotalRoomInFloor (40) and FloorStartRoom (41) are three separate keys.
        ''' The enum fixes only each key's number, not the kind of value paired with it.
        ''' </summary>
        TotalFloor = 39
        TotalRoomInFloor = 40
        FloorStartRoom = 41
        GridHeight = 42
        GridWidth = 43
        AllowedChangeArrivalDate = 44
        AllowedChangeDepartureDate = 45
        ShowPlanByFloor = 46
        AutoCancelCutOfDate = 47
        AutoInputVoucherNumber = 48

        LaundryIncludeSC = 49
        MinibarIncludedSC = 50

        OtherServiceIncludeSC = 51

        VoucherMinibarRequireNumber = 52
        VoucherLaundryRequireNumber = 53

        VoucherOtherRequireNumber = 54
        RebateRequireNumber = 55

        AutoChargeLateCO = 56
        TimeToCheckOut = 57
        LateChechOut1 = 58
        LateCheckOut2 = 59

        OTO1 = 60
        OTO2 = 61

        TimeAcceptCancelCI = 62
        AutoChargeBankFee = 63


        COM_EnableComunicationPABX = 64
        COM_COMPortToPABX = 65
        COM_COMPortToLockSystem = 66


        COM_IPPABXServer = 67
        COM_IPLockServer = 68

        COM_IPPortToPABX = 69
        COM_IPPortToLockSystem = 70

        COM_EnableLockSystem = 71
        COM_BaudRateToPABX = 72
        COM_BaudRateToLockSystem = 73
        LockSystem = 74
        PABXSystem = 75
        CodeLocal = 76

        VAT_FB = 77
        InputUserNameWhenShowFolio = 78

        IntergratedWithISS = 79

        TaoPhieuXuatKho_POS = 80

        TaoPhieuThu_FO = 81
        TaoPhieuThu_POS = 82
        TachThueKhiChuyenDuLieu = 83

        TaoPhieuXuatKho_Minibar = 84
        TaoPhieuXuatKho_HSKP = 85


        CheckCreditCardNumber = 86

        GiaNhapVaoDaBaoGomVAT = 87
        TuDongTachThueTrenCacTKTK = 88

        TuDongTachBreakfats = 89


        TyleGiamGiaSoVoiRateCode = 90
        SoLuongCopyHoaDonPOSKhiIn = 91

        BatBuocInFolioTruocKhiCheckOut = 92

        KiemTraThongTinHoSoKhach = 93
        TheoDoiCongNoTheoTungPhong = 94
        KetNoiVoiPABX = 95
        NhapSoFolioNgaySauKhiIn = 96
        AutomaticGenerateInvoiceNo = 97
        ConnectWithCookingOrder = 98
        SoLeCuaTienSauDauPhay = 99
        TenCSDL_ISS = 100
        Ma_DVCS_ISS = 101
        SoLuongKhachLeNgamDinh = 102
        SoLuongKhachDoanNGamDinh = 103
        DonGiaExtraBedKhachLe = 104
        DonGiaExtraBedKhachDoan = 105

        TuDongTinhTienTheoGio = 106
        TuDongTinhTienTheoGio_BlockDau = 107
        TuDongTinhTienTheoGio_BlockTiepTheo = 108
        TuDongTinhTienTheoGio_SoDungSai = 109

        Print_GuestInHouse = 110
        Print_Arrival = 111
        Print_Departure = 112
        CheckCityLedger_Company = 113

        '---------------------Check----------------------------------
        Check_RateCode = 114
        ''' <summary>
        ''' Check_ members are not one numeric block. After 114 to 117, the rest appear further on:
        ''' Check_Birthday, Check_Passport and Check_Nationality at 124 to 126, Check_COM_AGENT at
        ''' 131, and Check_Res_Chanel at 161.
        ''' </summary>
        Check_Res_Source = 115
        Check_Res_Type = 116
        Check_Res_Market = 117

        PostRoomChargeSharedGuests = 118
        TruyenKhach_CI_ToDay_PA18 = 119

        ConnectingRooms = 120
        FO_InputDescriptionForCancelCheckIn = 121
        FO_InputDescriptionForCancelCheckOut = 122
        TachTaiKhoan2013 = 123
        Check_Birthday = 124
        Check_Passport = 125
        Check_Nationality = 126
        TuDongGanAutoID = 127
        DateTimeFormat = 128

        AttachCommentRouting = 129
        DefaultSummaryWhenPrintFolio = 130
        Check_COM_AGENT = 131
        CheckOutletPayment = 132

        SoNgayNgamDinh_Forecast = 133
        SoNgayNgamDinh_RoomRack = 134

        AutoChangeRateWithExchangeRate = 135

        AutoChangeRateCodeForDayUse = 136
        TuInHoaDonGTGT_FO = 137


        DisableHSU = 138
        DisableCOMP = 139

        AutoApplyGuestAddressSameCompany = 140
        KhongThayDoiHoaDonKhiDaIn = 141
        MaDVCS_ISS2 = 142
        HeThongKeToan1So = 143
        KhachCheckOutMoiDoDoanhThu = 144

        AutoSetMaster = 145
        AutoGenCommentMinibar = 146
        AutoGenISSVoucher = 147
        MauSo_HoaDonGTGT = 148
        DienGiaiFolioLayTheoVN = 149

        KhongLayVoucherNoVaoDienGiaiFolio = 150
        TuDongLayPaymentMethod = 151
        NgamDinhInGTGT_FO = 152
        LayNgayHienThoiKhiInHoaDon = 153
        DoiTienCoHachToan = 154
        GhiLaiCacFolioNO = 155
        GiaPOSChuaBaoGomThuePhi = 156
        EmailCustomerService = 157
        eInvoice = 158
        AutoCheckTracerUnressolved = 159
        AutoStart = 160
        Check_Res_Chanel = 161
        CruisesSystem = 162
        KyHieuHoaDon_Seri = 163
        ''' <summary>
        ''' 164 is the highest value in the unbroken run that starts at 1, so any option numbered
        ''' 165 or higher sits outside that run.
        ''' </summary>
        inputRSVN2ISS = 164
        ''' <summary>
        ''' Delete_VAT jumps to 2001, leaving 165 through 2000 unused. A check written against the
        ''' range 1 to 164 would not include it, and Enum.GetValues returns it last because it is
        ''' the largest value.
        ''' </summary>
        Delete_VAT = 2001
    End Enum
End Class
