' Holds application-wide constants (tree and add-item keys, date and number format strings, local
' country codes, a general error code and a date range) and enumerations for outlets, item kinds
' and customer kinds. Its two methods stand alone: one passes exit flags to the user32
' ExitWindowsEx call, and the other reads the UI language from the current user's registry hive.
' The two methods share no state.
Imports Microsoft.Win32
Imports System.Data.SqlClient
Imports System.Windows.Forms
Public Class BNHDefineApps
    Public Const BNH_ROOT_TREEVIEW As String = "BNHROOTTREE"
    Public Const ADD_NEW_ITEM As String = "BNH_ADDNEW"

    Public Const FORMAT_DATE As String = "MM/dd/yyyy"
    Public Const FORMAT_DATE_VN As String = "dd/MM/yyyy"
    Public Const FORMAT_DATE_TIME As String = "ddMMMyyyy hh:mm"
    ''' <summary>
    ''' Always shows two decimals and at least one integer digit, so 1234.5 formats as "1,234.50",
    ''' while FORMAT_NUMBER_VN rounds the same value to "1,235".
    ''' </summary>
    Public Const FORMAT_NUMBER As String = "###,###,###,##0.00"
    Public Const FORMAT_NUMBER_VN As String = "###,###,###,##0"
    Public Const FORMAT_CURRENTCY As String = "###,###,###.##"
    Public Const SOLVIZA_DEF_LOCAL_COUNTRY As String = "VN"
    Public Const SOLVIZA_DEF_LOCAL_COUNTRY2 As String = "VNM"
    Public Const BNH_ERR_GENERAL As Integer = -1
    ''' <summary>
    ''' This has the same value as PRIRELORDefineBaseFunction.BNH_MIN_DATE, its date-parse
    ''' fallback, so keep the two in step.
    ''' </summary>
    Public Const BNH_MIN_DATE As Date = #1/1/1900#
    Public Const BNH_MAX_DATE As Date = #1/1/2070#

    Public Enum TYPE_OUTLET_CODE
        FO = 100
        POS = 300
    End Enum

    Public Enum TypeExitWindows
        ''' <summary>
        ''' Flags combine with Or, and EWX_LOGOFF is 0, so EWX_FORCE alone (4) asks for a forced log
        ''' off, and EWX_REBOOT Or EWX_FORCE gives 6.
        ''' </summary>
        EWX_SHUTDOWN = &H1
        EWX_LOGOFF = &H0
        EWX_REBOOT = &H2
        EWX_FORCE = &H4
    End Enum

    Public Enum TypeOutetCode
        FO = 100
        POS = 300
    End Enum

    Public Enum TypePhanLoaiHangHoaDichVu
        BNHHangHoaMiniBar = 1
        BNHDichVu = 2
        BNHHangHoaNhaHang1 = 3
        BNHHangHoaGiatLa = 4
        BNHHangHoa = 5
        BNHHangHoaNhaHang2 = 6
        BNHHangHoaNhaHang3 = 7
        BNHHangHoaNhaHang4 = 8
        BNHHangHoaNhaHang5 = 9
        BNHHangHoaNhaHang6 = 10
        BNHHangHoaNhaHang7 = 11
        BNHHangHoaNhaHang8 = 12

        BNHNguyenLieu = 20
    End Enum

    Public Enum TypePhanLoaiKhachHang
        BNHKhachHang = 1 'Phan loai cua cac Object
        BNHNhaCungCap = 2
        BNHNoiBo = 3
        BNHWalkIn = 4
        BNHAgent = 5
        BNHCompany = 6
        BNHOther = 7
    End Enum

    Private Declare Function ExitWindowsEx Lib "user32" (ByVal uFlags As Long, _
                                    ByVal dwReserved As Long) As Long

    ''' <summary>
    ''' This is an instance member, so it needs a BNHDefineApps object, and the API result is
    ''' discarded, so a refused request passes silently.
    ''' </summary>
    Sub ExitWindows(ByVal nFlag As Integer)

        ExitWindowsEx(nFlag, 0)

    End Sub

    ''' <summary>
    ''' Any failure, including a missing key or value, ends in the Catch, so callers get Nothing and
    ''' must test for it before use.
    ''' </summary>
    Public Shared Function ReadRegistryKeyLangauge() As String
        Try
            Dim hkcu As RegistryKey = Registry.CurrentUser
            hkcu = hkcu.OpenSubKey("Software\\ZennoLix\\FOManagment\\UILanguage")
            Dim value As Object = hkcu.GetValue("UILanguage")
            hkcu.Close()
            Return value.ToString
        Catch
            Return Nothing
        End Try
    End Function
End Class
