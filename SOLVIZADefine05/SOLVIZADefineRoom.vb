' Defines room constants: LEN_DUMP_ROOM and four enumerations whose members are identified by
' explicit values. TypeTinhTrangPhong skips 2 and uses -1 for Unknow, and TypeTrangThaiPhong
' declares its value 3 first.
Imports System.Data.SqlClient
Imports System.Windows.Forms
Public Class SOLVIZADefineRoom
    Public Const LEN_DUMP_ROOM As Integer = 5
    Public Enum TypePhongSach
        PhongSach = 0
        PhongBan = 1
    End Enum

    Public Enum TypeTinhTrangPhong
        OK = 1
        OOO = 3
        OOS = 4
        Unknow = -1
    End Enum

    Public Enum TypeTrangThaiPhong
        SmallDatPhong = 3
        CoKhach = 1
        KhongKhach = 2
    End Enum


    Public Enum TypeRoom
        Normal = 0
        Dummy = 1
    End Enum
End Class
