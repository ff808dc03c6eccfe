''' <summary>
''' Lists the manager report items as code strings, with matching English display labels in the _TEN
''' constants. Codes group by leading digit: 1xx for room counts and occupancy, 2xx for guest
''' movements and tomorrow's arrivals and departures, 3xx for revenue, 4xx for guest sources, 5xx
''' for occupancy forecasts and 600 for total payment. Only some codes have a label, and a label
''' pairs with its code by constant name alone; nothing here links the two.
''' </summary>
Public Class SOLVIZADefineStringReport
    'Danh s¸ch lo¹i b¸o c¸o trªn Manager
    'Rooms In House;Guets In House;Daily Sale(Up To Date)
    Public Const MA_MGR_RPT_RMS_TOTAL As String = "100"
    Public Const MA_MGR_RPT_RMS_OOO As String = "101"
    Public Const MA_MGR_RPT_RMS_TOTAL_OOO As String = "102"
    Public Const MA_MGR_RPT_RMS_OOS As String = "103"
    Public Const MA_MGR_RPT_RMS_OCC As String = "110"
    Public Const MA_MGR_RPT_RMS_HSU As String = "111"
    Public Const MA_MGR_RPT_RMS_COMP As String = "112"
    Public Const MA_MGR_RPT_RMS_OCC_COMP_HSU As String = "113"
    Public Const MA_MGR_RPT_RMS_OCC_OOO As String = "114"
    Public Const MA_MGR_RPT_RMS_OCC_COMP_OOO As String = "115"
    Public Const MA_MGR_RPT_RMS_AVAIL_OOO As String = "116"
    ''' <summary>
    ''' Codes 117 to 119 are the percentage forms of the counts 110, 114 and 113, while 120 has no
    ''' count counterpart here.
    ''' </summary>
    Public Const MA_MGR_RPT_RMS_OCC_PERCEN As String = "117"
    Public Const MA_MGR_RPT_RMS_OCC_OOO_PERCEN As String = "118"
    Public Const MA_MGR_RPT_RMS_OCC_COMP_HSU_PERCEN As String = "119"
    Public Const MA_MGR_RPT_RMS_OCC_COMP_HSU_OOO_PERCEN As String = "120"
    ''' <summary>
    ''' These are declared ahead of 121, but all three are three-digit strings, so an ordinal sort
    ''' still lists them as 121, 122, 123.
    ''' </summary>
    Public Const MA_MGR_RPT_RMS_OCC_COMP_HSU_1 As String = "122"
    Public Const MA_MGR_RPT_RMS_OCC_COMP_HSU_2 As String = "123"
    Public Const MA_MGR_RPT_RMS_AVAIL As String = "121"
    Public Const MA_MGR_RPT_GUEST_INHOUSE As String = "200"
    Public Const MA_MGR_RPT_GUETS_CANCEL As String = "201"
    Public Const MA_MGR_RPT_GUETS_NOSHOW As String = "202"
    Public Const MA_MGR_RPT_GUETS_ENRLY_DEP As String = "203"
    Public Const MA_MGR_RPT_GUETS_LATE_CANCEL As String = "204"
    Public Const MA_MGR_RPT_GUETS_RES_MADE_TODAY As String = "205"
    Public Const MA_MGR_RPT_GUETS_EXTENDED_STAY As String = "206"
    ''' <summary>
    ''' Room and guest pairs differ only in the last digit, with the room code ending in 0: 210/211
    ''' for arrivals, 220/221 for departures, and 240/241 and 250/251 for tomorrow.
    ''' </summary>
    Public Const MA_MGR_RPT_RMS_ARR As String = "210"
    Public Const MA_MGR_RPT_GUETS_ARR As String = "211"
    Public Const MA_MGR_RPT_RMS_DEP As String = "220"
    Public Const MA_MGR_RPT_GUETS_DEP As String = "221"
    Public Const MA_MGR_RPT_GUETS_EXTEND As String = "230"
    Public Const MA_MGR_RPT_GUETS_WALKIN As String = "231"
    Public Const MA_MGR_RPT_GUETS_DAYUSE As String = "232"
    Public Const MA_MGR_RPT_RMS_ARR_TOMARROW As String = "240"
    Public Const MA_MGR_RPT_RMS_DEP_TOMARROW As String = "250"
    Public Const MA_MGR_RPT_GUETS_ARR_TOMARROW As String = "241"
    Public Const MA_MGR_RPT_GUETS_DEP_TOMARROW As String = "251"
    ''' <summary>
    ''' 252 shares the 25x block with tomorrow's departure codes but has no _TEN label.
    ''' </summary>
    Public Const MA_MGR_RPT_GUETS_VIP As String = "252"
    Public Const MA_MGR_RPT_RMS_REVENUE As String = "300"
    Public Const MA_MGR_RPT_RMS_ARR_RATE_WITHOUT_COMP As String = "301"
    Public Const MA_MGR_RPT_RMS_AVERAGE_ROOM_RATE As String = "302"
    Public Const MA_MGR_RPT_RMS_ARR_HSU_COM As String = "303"

    Public Const MA_MGR_RPT_RMS_REVENUE_FB As String = "304"
    Public Const MA_MGR_RPT_RMS_REVENUE_OTHER As String = "305"
    Public Const MA_MGR_RPT_RMS_REVENUE_OTHER_OUTLET As String = "306"
    Public Const MA_MGR_RPT_RMS_REVENUE_SPA As String = "307"
    ''' <summary>
    ''' The dotted sub-codes 309.1 to 309.3 sort right after "309" by ordinal comparison. CInt would
    ''' read "309.1" as 309 and collide with this total, so these codes must stay as text.
    ''' </summary>
    Public Const MA_MGR_RPT_TOTAL_REVENUE As String = "309"
    Public Const MA_MGR_RPT_TOTAL_REVENUE_SC As String = "309.1"
    Public Const MA_MGR_RPT_TOTAL_REVENUE_VAT As String = "309.2"
    Public Const MA_MGR_RPT_TOTAL_REVENUE_PLUSPLUS As String = "309.3"
    Public Const MA_MGR_RPT_GUETS_CORP As String = "400"
    Public Const MA_MGR_RPT_GUETS_GROUP As String = "401"
    Public Const MA_MGR_RPT_GUETS_TRAVEL As String = "402"
    Public Const MA_MGR_RPT_GUETS_RESV_SOURCE As String = "403"
    Public Const MA_MGR_RPT_GUETS_DIRECT As String = "404"
    Public Const MA_MGR_RPT_OCCUPANCY_TOMARROW As String = "501"
    Public Const MA_MGR_RPT_PERCENT_OCC_NEXT7 As String = "502"
    ''' <summary>
    ''' 600 is the only 6xx code and has no _TEN label.
    ''' </summary>
    Public Const MA_MGR_RPT_TOTAL_PAYMENT As String = "600"

    'Ki¾u String cho bang4 phong6 cua Manager
    Public Const MA_MGR_RPT_RMS_TOTAL_TEN As String = "Total Rooms In Hotel"
    ''' <summary>
    ''' Labels exist for codes 100 to 116, 200 to 204, 210 to 251, 300, 301 and 400 to 502. Codes
    ''' 117 to 123, 205, 206, 252, 302 to 309.3 and 600 have no label.
    ''' </summary>
    Public Const MA_MGR_RPT_RMS_OOO_TEN As String = "Out Of Order"
    Public Const MA_MGR_RPT_RMS_TOTAL_OOO_TEN As String = "Total Rooms-OOO"
    Public Const MA_MGR_RPT_RMS_OOS_TEN As String = "Out Of Services Rooms"
    Public Const MA_MGR_RPT_RMS_OCC_TEN As String = "Rooms Occupied"
    Public Const MA_MGR_RPT_RMS_HSU_TEN As String = "House Use"
    Public Const MA_MGR_RPT_RMS_COMP_TEN As String = "Complimentary Rooms"
    Public Const MA_MGR_RPT_RMS_OCC_COMP_HSU_TEN As String = "Room OCC-Comp/HSU"
    Public Const MA_MGR_RPT_RMS_OCC_OOO_TEN As String = "% Rooms OCC-OOO"
    Public Const MA_MGR_RPT_RMS_OCC_COMP_OOO_TEN As String = "% Rooms OCC-OOO-Comp"
    Public Const MA_MGR_RPT_RMS_AVAIL_OOO_TEN As String = "Available Rooms-OOO"
    Public Const MA_MGR_RPT_GUEST_INHOUSE_TEN As String = "Guets In House"
    Public Const MA_MGR_RPT_GUETS_CANCEL_TEN As String = "Cancellation for day"
    Public Const MA_MGR_RPT_GUETS_NOSHOW_TEN As String = "No-Shows"
    Public Const MA_MGR_RPT_GUETS_ENRLY_DEP_TEN As String = "Ernly Derparture"
    Public Const MA_MGR_RPT_GUETS_LATE_CANCEL_TEN As String = "Late Cancenllation"
    Public Const MA_MGR_RPT_RMS_ARR_TEN As String = "Room Arrivals"
    Public Const MA_MGR_RPT_GUETS_ARR_TEN As String = "Guest Arrivals"
    Public Const MA_MGR_RPT_RMS_DEP_TEN As String = "Room Departures"
    Public Const MA_MGR_RPT_GUETS_DEP_TEN As String = "Guests Departures"
    Public Const MA_MGR_RPT_GUETS_EXTEND_TEN As String = "Extended Stay"
    Public Const MA_MGR_RPT_GUETS_WALKIN_TEN As String = "Walk In"
    Public Const MA_MGR_RPT_GUETS_DAYUSE_TEN As String = "Day Use"
    Public Const MA_MGR_RPT_RMS_ARR_TOMARROW_TEN As String = "Arri. Room Tomorrow"
    Public Const MA_MGR_RPT_RMS_DEP_TOMARROW_TEN As String = "Dep. Room Tomorrow"
    Public Const MA_MGR_RPT_GUETS_ARR_TOMARROW_TEN As String = "Arri. Guest Tomorrow"
    Public Const MA_MGR_RPT_GUETS_DEP_TOMARROW_TEN As String = "Dep. GuestsTomorrow"
    Public Const MA_MGR_RPT_RMS_REVENUE_TEN As String = "Room Revenue"


    ''' <summary>
    ''' Its name orders RATE and ARR the other way from code 301's constant,
    ''' MA_MGR_RPT_RMS_ARR_RATE_WITHOUT_COMP, so a search by that code's name will not find it.
    ''' </summary>
    Public Const MA_MGR_RPT_RMS_RATE_ARR_WITHOUT_COMP_TEN As String = "ARR Without Comps"
    Public Const MA_MGR_RPT_GUETS_CORP_TEN As String = "Company Guests"
    Public Const MA_MGR_RPT_GUETS_GROUP_TEN As String = "Groups Guests"
    Public Const MA_MGR_RPT_GUETS_TRAVEL_TEN As String = "Travel Agent Guests"
    Public Const MA_MGR_RPT_GUETS_RESV_SOURCE_TEN As String = "Reservation Source Guests"
    Public Const MA_MGR_RPT_GUETS_DIRECT_TEN As String = "Direct Guest"
    Public Const MA_MGR_RPT_OCCUPANCY_TOMARROW_TEN As String = "Occupancy Tomarrow"
    Public Const MA_MGR_RPT_PERCENT_OCC_NEXT7_TEN As String = "% Occupancy next 7 days"

End Class
