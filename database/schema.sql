-- Hotel setting
CREATE TABLE DMUC_CHHotelSetting (
  ID int PRIMARY KEY,
  Ten nvarchar(200),
  [GUID] uniqueidentifier
)
GO
INSERT INTO DMUC_CHHotelSetting (ID, Ten, [GUID]) VALUES (1, N'Khách sạn Hoa Sen', '3c1f7a52-9e4d-4b8a-a6d2-71e5b09c4f18');
GO
-- Bookings
CREATE TABLE DATA_FOTransactRooms (
  ID int IDENTITY(1,1) PRIMARY KEY,
  ResSource int,
  [Status] int
)
GO
-- Key-card log
CREATE TABLE DATA_FOLogKeyCard (
  ID int IDENTITY(1,1) PRIMARY KEY,
  ParentID int,
  InHouse int,
  CardNo int,
  NoRoom nvarchar(50),
  TGDEN datetime,
  TGDI datetime,
  [Session] int,
  Level1 int,
  [Log] nvarchar(4000),
  GuestName nvarchar(200),
  IsCopyKey int,
  PassRoom nvarchar(50)
)
GO
-- Customer kinds
CREATE TABLE DMUC_CHPhanLoaiKhachHang (
  ID int PRIMARY KEY,
  Ten nvarchar(200)
)
GO
INSERT INTO DMUC_CHPhanLoaiKhachHang (ID, Ten) VALUES (1, N'Khách lẻ');
INSERT INTO DMUC_CHPhanLoaiKhachHang (ID, Ten) VALUES (2, N'Công ty');
INSERT INTO DMUC_CHPhanLoaiKhachHang (ID, Ten) VALUES (3, N'Đại lý');
GO
CREATE PROCEDURE DMUC_CHPhanLoaiKhachHang_Load
  @mvarID int
AS
BEGIN
  SELECT ID, Ten FROM DMUC_CHPhanLoaiKhachHang WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DMUC_CHPhanLoaiKhachHang_Load_All
AS
BEGIN
  SELECT ID, Ten FROM DMUC_CHPhanLoaiKhachHang ORDER BY ID;
END
GO
-- Addresses
CREATE TABLE DMUC_DiaChi (
  ID int PRIMARY KEY,
  Ten nvarchar(200)
)
GO
INSERT INTO DMUC_DiaChi (ID, Ten) VALUES (1, N'Hà Nội');
INSERT INTO DMUC_DiaChi (ID, Ten) VALUES (2, N'TP. Hồ Chí Minh');
INSERT INTO DMUC_DiaChi (ID, Ten) VALUES (3, N'Đà Nẵng');
GO
CREATE PROCEDURE DMUC_DiaChi_Load
  @mvarID int
AS
BEGIN
  SELECT ID, Ten FROM DMUC_DiaChi WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DMUC_DiaChi_Load_All
AS
BEGIN
  SELECT ID, Ten FROM DMUC_DiaChi ORDER BY ID;
END
GO
-- Reservation sources
CREATE TABLE DMUC_FOReservationSource (
  ID int PRIMARY KEY,
  Ma nvarchar(50),
  Ten nvarchar(200)
)
GO
INSERT INTO DMUC_FOReservationSource (ID, Ma, Ten) VALUES (1, N'WALKIN', N'Khách vãng lai');
INSERT INTO DMUC_FOReservationSource (ID, Ma, Ten) VALUES (2, N'PHONE', N'Đặt qua điện thoại');
INSERT INTO DMUC_FOReservationSource (ID, Ma, Ten) VALUES (3, N'ONLINE', N'Đặt phòng trực tuyến');
GO
CREATE PROCEDURE DMUC_FOReservationSource_Load
  @mvarID int
AS
BEGIN
  SELECT ID, Ma, Ten FROM DMUC_FOReservationSource WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DMUC_FOReservationSource_Load_All
AS
BEGIN
  SELECT ID, Ma, Ten FROM DMUC_FOReservationSource ORDER BY ID;
END
GO
-- Contract kinds
CREATE TABLE DMUC_FOLoaiHinhHD (
  ID int PRIMARY KEY,
  Ma nvarchar(50),
  Ten nvarchar(200)
)
GO
INSERT INTO DMUC_FOLoaiHinhHD (ID, Ma, Ten) VALUES (1, N'TNHH', N'Công ty TNHH');
INSERT INTO DMUC_FOLoaiHinhHD (ID, Ma, Ten) VALUES (2, N'CP', N'Công ty cổ phần');
INSERT INTO DMUC_FOLoaiHinhHD (ID, Ma, Ten) VALUES (3, N'NN', N'Doanh nghiệp nhà nước');
GO
CREATE PROCEDURE DMUC_FOLoaiHinhHD_Load
  @mvarID int
AS
BEGIN
  SELECT ID, Ma, Ten FROM DMUC_FOLoaiHinhHD WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DMUC_FOLoaiHinhHD_Load_All
AS
BEGIN
  SELECT ID, Ma, Ten FROM DMUC_FOLoaiHinhHD ORDER BY ID;
END
GO
-- Markets
CREATE TABLE DMUC_FOCustomersMarket (
  ID int PRIMARY KEY,
  Ma nvarchar(50),
  Ten nvarchar(200)
)
GO
INSERT INTO DMUC_FOCustomersMarket (ID, Ma, Ten) VALUES (1, N'VN', N'Trong nước');
INSERT INTO DMUC_FOCustomersMarket (ID, Ma, Ten) VALUES (2, N'ASIA', N'Châu Á');
INSERT INTO DMUC_FOCustomersMarket (ID, Ma, Ten) VALUES (3, N'EU', N'Châu Âu');
INSERT INTO DMUC_FOCustomersMarket (ID, Ma, Ten) VALUES (4, N'NA', N'Bắc Mỹ');
GO
CREATE PROCEDURE DMUC_FOCustomersMarket_Load
  @mvarID int
AS
BEGIN
  SELECT ID, Ma, Ten FROM DMUC_FOCustomersMarket WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DMUC_FOCustomersMarket_Load_All
AS
BEGIN
  SELECT ID, Ma, Ten FROM DMUC_FOCustomersMarket ORDER BY ID;
END
GO
-- Commission types
CREATE TABLE DMUC_FOCommisionType (
  ID int PRIMARY KEY,
  Ma nvarchar(50),
  Ten nvarchar(200)
)
GO
INSERT INTO DMUC_FOCommisionType (ID, Ma, Ten) VALUES (1, N'PCT', N'Theo phần trăm');
INSERT INTO DMUC_FOCommisionType (ID, Ma, Ten) VALUES (2, N'FIX', N'Số tiền cố định');
GO
CREATE PROCEDURE DMUC_FOCommisionType_Load
  @mvarID int
AS
BEGIN
  SELECT ID, Ma, Ten FROM DMUC_FOCommisionType WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DMUC_FOCommisionType_Load_All
AS
BEGIN
  SELECT ID, Ma, Ten FROM DMUC_FOCommisionType ORDER BY ID;
END
GO
-- Rate codes
CREATE TABLE DMUC_FORateCode (
  ID int PRIMARY KEY,
  Ma nvarchar(50),
  Ten nvarchar(200)
)
GO
INSERT INTO DMUC_FORateCode (ID, Ma, Ten) VALUES (1, N'RACK', N'Giá niêm yết');
INSERT INTO DMUC_FORateCode (ID, Ma, Ten) VALUES (2, N'CORP', N'Giá công ty');
INSERT INTO DMUC_FORateCode (ID, Ma, Ten) VALUES (3, N'AGENT', N'Giá đại lý');
GO
CREATE PROCEDURE DMUC_FORateCode_Load
  @mvarID int
AS
BEGIN
  SELECT ID, Ma, Ten FROM DMUC_FORateCode WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DMUC_FORateCode_Load_All
AS
BEGIN
  SELECT ID, Ma, Ten FROM DMUC_FORateCode ORDER BY ID;
END
GO
-- Users
CREATE TABLE SYS_NguoiDung (
  ID int PRIMARY KEY,
  UserName nvarchar(50),
  Description nvarchar(200),
  FullName nvarchar(200)
)
GO
INSERT INTO SYS_NguoiDung (ID, UserName, Description, FullName) VALUES (1, N'admin', N'Quản trị hệ thống', N'Quản trị viên');
INSERT INTO SYS_NguoiDung (ID, UserName, Description, FullName) VALUES (2, N'letan', N'Lễ tân', N'Nhân viên lễ tân');
GO
CREATE PROCEDURE SYS_NguoiDung_Load
  @mvarID int
AS
BEGIN
  SELECT ID, UserName, Description, FullName FROM SYS_NguoiDung WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE SYS_NguoiDung_Load_All
AS
BEGIN
  SELECT ID, UserName, Description, FullName FROM SYS_NguoiDung ORDER BY ID;
END
GO
-- Customers
CREATE TABLE DMUC_CHKhachHang (
  ID int IDENTITY(1,1) PRIMARY KEY,
  GeoCode int,
  Ma nvarchar(50),
  Ten nvarchar(255),
  DiaChi int,
  DiaChiText nvarchar(500),
  GiamDoc nvarchar(100),
  DienThoai nvarchar(100),
  Fax nvarchar(100),
  TaiKhoan nvarchar(100),
  MaSoThue nvarchar(50),
  KeToanTruong nvarchar(100),
  NguoiGiaoDich nvarchar(100),
  WebSite nvarchar(200),
  Email nvarchar(200),
  GhiChu nvarchar(1000),
  Store1 nvarchar(500),
  Store2 nvarchar(500),
  Store3 int,
  Store4 float,
  FlagType int,
  NguoiDung int,
  CapDo int,
  TGTN datetime,
  RateCode int,
  AccCode nvarchar(50),
  SalesID nvarchar(50),
  IsPrintRate bit,
  IsRateNet bit,
  TenDayDu nvarchar(500),
  [GUID] uniqueidentifier,
  DiaChiGUID uniqueidentifier,
  RCGUID uniqueidentifier,
  RateCode2 int,
  NguoiDung2 int,
  TGTN2 datetime,
  IsVAT bit,
  IsOTA bit,
  ResSource int,
  NamThanhLap datetime,
  LoaiHinhHD int,
  ThiTruongChinh_ID int,
  ThiTruongChinh nvarchar(500),
  ThiTruongPT_ID int,
  ThiTruongPT nvarchar(500),
  ThiTruongHuongToi_ID int,
  ThiTruongHuongToi nvarchar(500),
  Comimssion float,
  ComimssionType int
)
GO
CREATE PROCEDURE DMUC_CHKhachHang_Load
  @mvarID int
AS
BEGIN
  SELECT ID, GeoCode, Ma, Ten, DiaChi, DiaChiText, GiamDoc, DienThoai, Fax, TaiKhoan, MaSoThue, KeToanTruong, NguoiGiaoDich, WebSite, Email, GhiChu, Store1, Store2, Store3, Store4, FlagType, NguoiDung, CapDo, TGTN, RateCode, AccCode, SalesID, IsPrintRate, IsRateNet, TenDayDu, [GUID], DiaChiGUID, RCGUID, RateCode2, NguoiDung2, TGTN2, IsVAT, IsOTA, ResSource, NamThanhLap, LoaiHinhHD, ThiTruongChinh_ID, ThiTruongChinh, ThiTruongPT_ID, ThiTruongPT, ThiTruongHuongToi_ID, ThiTruongHuongToi, Comimssion, ComimssionType FROM DMUC_CHKhachHang WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DMUC_CHKhachHang_Load_ByMa
  @mvarMa nvarchar(50)
AS
BEGIN
  SELECT ID, GeoCode, Ma, Ten, DiaChi, DiaChiText, GiamDoc, DienThoai, Fax, TaiKhoan, MaSoThue, KeToanTruong, NguoiGiaoDich, WebSite, Email, GhiChu, Store1, Store2, Store3, Store4, FlagType, NguoiDung, CapDo, TGTN, RateCode, AccCode, SalesID, IsPrintRate, IsRateNet, TenDayDu, [GUID], DiaChiGUID, RCGUID, RateCode2, NguoiDung2, TGTN2, IsVAT, IsOTA, ResSource, NamThanhLap, LoaiHinhHD, ThiTruongChinh_ID, ThiTruongChinh, ThiTruongPT_ID, ThiTruongPT, ThiTruongHuongToi_ID, ThiTruongHuongToi, Comimssion, ComimssionType FROM DMUC_CHKhachHang WHERE Ma = @mvarMa ORDER BY ID;
END
GO
CREATE PROCEDURE DMUC_CHKhachHang_Load_All
AS
BEGIN
  SELECT ID, GeoCode, Ma, Ten, DiaChi, DiaChiText, GiamDoc, DienThoai, Fax, TaiKhoan, MaSoThue, KeToanTruong, NguoiGiaoDich, WebSite, Email, GhiChu, Store1, Store2, Store3, Store4, FlagType, NguoiDung, CapDo, TGTN, RateCode, AccCode, SalesID, IsPrintRate, IsRateNet, TenDayDu, [GUID], DiaChiGUID, RCGUID, RateCode2, NguoiDung2, TGTN2, IsVAT, IsOTA, ResSource, NamThanhLap, LoaiHinhHD, ThiTruongChinh_ID, ThiTruongChinh, ThiTruongPT_ID, ThiTruongPT, ThiTruongHuongToi_ID, ThiTruongHuongToi, Comimssion, ComimssionType FROM DMUC_CHKhachHang ORDER BY ID;
END
GO
CREATE PROCEDURE DMUC_CHKhachHang_Load_LikeMa
  @mvarMa nvarchar(50)
AS
BEGIN
  SELECT ID, GeoCode, Ma, Ten, DiaChi, DiaChiText, GiamDoc, DienThoai, Fax, TaiKhoan, MaSoThue, KeToanTruong, NguoiGiaoDich, WebSite, Email, GhiChu, Store1, Store2, Store3, Store4, FlagType, NguoiDung, CapDo, TGTN, RateCode, AccCode, SalesID, IsPrintRate, IsRateNet, TenDayDu, [GUID], DiaChiGUID, RCGUID, RateCode2, NguoiDung2, TGTN2, IsVAT, IsOTA, ResSource, NamThanhLap, LoaiHinhHD, ThiTruongChinh_ID, ThiTruongChinh, ThiTruongPT_ID, ThiTruongPT, ThiTruongHuongToi_ID, ThiTruongHuongToi, Comimssion, ComimssionType FROM DMUC_CHKhachHang WHERE Ma LIKE @mvarMa + N'%' ORDER BY ID;
END
GO
CREATE PROCEDURE DMUC_CHKhachHang_Load_ByFlagType
  @mvarFlagType int
AS
BEGIN
  SELECT ID, GeoCode, Ma, Ten, DiaChi, DiaChiText, GiamDoc, DienThoai, Fax, TaiKhoan, MaSoThue, KeToanTruong, NguoiGiaoDich, WebSite, Email, GhiChu, Store1, Store2, Store3, Store4, FlagType, NguoiDung, CapDo, TGTN, RateCode, AccCode, SalesID, IsPrintRate, IsRateNet, TenDayDu, [GUID], DiaChiGUID, RCGUID, RateCode2, NguoiDung2, TGTN2, IsVAT, IsOTA, ResSource, NamThanhLap, LoaiHinhHD, ThiTruongChinh_ID, ThiTruongChinh, ThiTruongPT_ID, ThiTruongPT, ThiTruongHuongToi_ID, ThiTruongHuongToi, Comimssion, ComimssionType FROM DMUC_CHKhachHang WHERE FlagType = @mvarFlagType ORDER BY ID;
END
GO
CREATE PROCEDURE DMUC_CHKhachHang_Insert
  @mvarID int OUTPUT,
  @mvarGeoCode int,
  @mvarMa nvarchar(50),
  @mvarTen nvarchar(255),
  @mvarDiaChi int,
  @mvarDiaChiText nvarchar(500),
  @mvarGiamDoc nvarchar(100),
  @mvarDienThoai nvarchar(100),
  @mvarFax nvarchar(100),
  @mvarTaiKhoan nvarchar(100),
  @mvarMaSoThue nvarchar(50),
  @mvarKeToanTruong nvarchar(100),
  @mvarNguoiGiaoDich nvarchar(100),
  @mvarWebSite nvarchar(200),
  @mvarEmail nvarchar(200),
  @mvarGhiChu nvarchar(1000),
  @mvarStore1 nvarchar(500),
  @mvarStore2 nvarchar(500),
  @mvarStore3 int,
  @mvarStore4 float,
  @mvarFlagType int,
  @mvarNguoiDung int,
  @mvarCapDo int,
  @mvarTGTN datetime,
  @mvarRateCode int,
  @mvarAccCode nvarchar(50),
  @mvarSalesID nvarchar(50),
  @mvarIsPrintRate bit,
  @mvarIsRateNet bit,
  @mvarTenDayDu nvarchar(500),
  @mvarGUID uniqueidentifier,
  @mvarDiaChiGUID uniqueidentifier,
  @mvarRCGUID uniqueidentifier,
  @mvarRateCode2 int,
  @mvarNguoiDung2 int,
  @mvarTGTN2 datetime,
  @mvarIsVAT bit,
  @mvarIsOTA bit,
  @mvarResSource int,
  @mvarNamThanhLap datetime,
  @mvarLoaiHinhHD int,
  @mvarThiTruongChinh_ID int,
  @mvarThiTruongChinh nvarchar(500),
  @mvarThiTruongPT_ID int,
  @mvarThiTruongPT nvarchar(500),
  @mvarThiTruongHuongToi_ID int,
  @mvarThiTruongHuongToi nvarchar(500),
  @mvarComimssion float,
  @mvarComimssionType int
AS
BEGIN
  INSERT INTO DMUC_CHKhachHang (GeoCode, Ma, Ten, DiaChi, DiaChiText, GiamDoc, DienThoai, Fax, TaiKhoan, MaSoThue, KeToanTruong, NguoiGiaoDich, WebSite, Email, GhiChu, Store1, Store2, Store3, Store4, FlagType, NguoiDung, CapDo, TGTN, RateCode, AccCode, SalesID, IsPrintRate, IsRateNet, TenDayDu, [GUID], DiaChiGUID, RCGUID, RateCode2, NguoiDung2, TGTN2, IsVAT, IsOTA, ResSource, NamThanhLap, LoaiHinhHD, ThiTruongChinh_ID, ThiTruongChinh, ThiTruongPT_ID, ThiTruongPT, ThiTruongHuongToi_ID, ThiTruongHuongToi, Comimssion, ComimssionType) VALUES (@mvarGeoCode, @mvarMa, @mvarTen, @mvarDiaChi, @mvarDiaChiText, @mvarGiamDoc, @mvarDienThoai, @mvarFax, @mvarTaiKhoan, @mvarMaSoThue, @mvarKeToanTruong, @mvarNguoiGiaoDich, @mvarWebSite, @mvarEmail, @mvarGhiChu, @mvarStore1, @mvarStore2, @mvarStore3, @mvarStore4, @mvarFlagType, @mvarNguoiDung, @mvarCapDo, @mvarTGTN, @mvarRateCode, @mvarAccCode, @mvarSalesID, @mvarIsPrintRate, @mvarIsRateNet, @mvarTenDayDu, @mvarGUID, @mvarDiaChiGUID, @mvarRCGUID, @mvarRateCode2, @mvarNguoiDung2, @mvarTGTN2, @mvarIsVAT, @mvarIsOTA, @mvarResSource, @mvarNamThanhLap, @mvarLoaiHinhHD, @mvarThiTruongChinh_ID, @mvarThiTruongChinh, @mvarThiTruongPT_ID, @mvarThiTruongPT, @mvarThiTruongHuongToi_ID, @mvarThiTruongHuongToi, @mvarComimssion, @mvarComimssionType);
  SET @mvarID = SCOPE_IDENTITY();
END
GO
CREATE PROCEDURE DMUC_CHKhachHang_InsertWithID
  @mvarID int,
  @mvarGeoCode int,
  @mvarMa nvarchar(50),
  @mvarTen nvarchar(255),
  @mvarDiaChi int,
  @mvarDiaChiText nvarchar(500),
  @mvarGiamDoc nvarchar(100),
  @mvarDienThoai nvarchar(100),
  @mvarFax nvarchar(100),
  @mvarTaiKhoan nvarchar(100),
  @mvarMaSoThue nvarchar(50),
  @mvarKeToanTruong nvarchar(100),
  @mvarNguoiGiaoDich nvarchar(100),
  @mvarWebSite nvarchar(200),
  @mvarEmail nvarchar(200),
  @mvarGhiChu nvarchar(1000),
  @mvarStore1 nvarchar(500),
  @mvarStore2 nvarchar(500),
  @mvarStore3 int,
  @mvarStore4 float,
  @mvarFlagType int,
  @mvarNguoiDung int,
  @mvarCapDo int,
  @mvarTGTN datetime,
  @mvarRateCode int,
  @mvarAccCode nvarchar(50),
  @mvarSalesID nvarchar(50),
  @mvarIsPrintRate bit,
  @mvarIsRateNet bit
AS
BEGIN
  SET IDENTITY_INSERT DMUC_CHKhachHang ON;
  INSERT INTO DMUC_CHKhachHang (ID, GeoCode, Ma, Ten, DiaChi, DiaChiText, GiamDoc, DienThoai, Fax, TaiKhoan, MaSoThue, KeToanTruong, NguoiGiaoDich, WebSite, Email, GhiChu, Store1, Store2, Store3, Store4, FlagType, NguoiDung, CapDo, TGTN, RateCode, AccCode, SalesID, IsPrintRate, IsRateNet) VALUES (@mvarID, @mvarGeoCode, @mvarMa, @mvarTen, @mvarDiaChi, @mvarDiaChiText, @mvarGiamDoc, @mvarDienThoai, @mvarFax, @mvarTaiKhoan, @mvarMaSoThue, @mvarKeToanTruong, @mvarNguoiGiaoDich, @mvarWebSite, @mvarEmail, @mvarGhiChu, @mvarStore1, @mvarStore2, @mvarStore3, @mvarStore4, @mvarFlagType, @mvarNguoiDung, @mvarCapDo, @mvarTGTN, @mvarRateCode, @mvarAccCode, @mvarSalesID, @mvarIsPrintRate, @mvarIsRateNet);
  SET IDENTITY_INSERT DMUC_CHKhachHang OFF;
END
GO
CREATE PROCEDURE DMUC_CHKhachHang_Update
  @mvarID int,
  @mvarGeoCode int,
  @mvarMa nvarchar(50),
  @mvarTen nvarchar(255),
  @mvarDiaChi int,
  @mvarDiaChiText nvarchar(500),
  @mvarGiamDoc nvarchar(100),
  @mvarDienThoai nvarchar(100),
  @mvarFax nvarchar(100),
  @mvarTaiKhoan nvarchar(100),
  @mvarMaSoThue nvarchar(50),
  @mvarKeToanTruong nvarchar(100),
  @mvarNguoiGiaoDich nvarchar(100),
  @mvarWebSite nvarchar(200),
  @mvarEmail nvarchar(200),
  @mvarGhiChu nvarchar(1000),
  @mvarStore1 nvarchar(500),
  @mvarStore2 nvarchar(500),
  @mvarStore3 int,
  @mvarStore4 float,
  @mvarFlagType int,
  @mvarNguoiDung int,
  @mvarCapDo int,
  @mvarTGTN datetime,
  @mvarRateCode int,
  @mvarAccCode nvarchar(50),
  @mvarSalesID nvarchar(50),
  @mvarIsPrintRate bit,
  @mvarIsRateNet bit,
  @mvarTenDayDu nvarchar(500),
  @mvarGUID uniqueidentifier,
  @mvarDiaChiGUID uniqueidentifier,
  @mvarRCGUID uniqueidentifier,
  @mvarRateCode2 int,
  @mvarNguoiDung2 int,
  @mvarTGTN2 datetime,
  @mvarIsVAT bit,
  @mvarIsOTA bit,
  @mvarResSource int,
  @mvarNamThanhLap datetime,
  @mvarLoaiHinhHD int,
  @mvarThiTruongChinh_ID int,
  @mvarThiTruongChinh nvarchar(500),
  @mvarThiTruongPT_ID int,
  @mvarThiTruongPT nvarchar(500),
  @mvarThiTruongHuongToi_ID int,
  @mvarThiTruongHuongToi nvarchar(500),
  @mvarComimssion float,
  @mvarComimssionType int
AS
BEGIN
  UPDATE DMUC_CHKhachHang SET GeoCode = @mvarGeoCode, Ma = @mvarMa, Ten = @mvarTen, DiaChi = @mvarDiaChi, DiaChiText = @mvarDiaChiText, GiamDoc = @mvarGiamDoc, DienThoai = @mvarDienThoai, Fax = @mvarFax, TaiKhoan = @mvarTaiKhoan, MaSoThue = @mvarMaSoThue, KeToanTruong = @mvarKeToanTruong, NguoiGiaoDich = @mvarNguoiGiaoDich, WebSite = @mvarWebSite, Email = @mvarEmail, GhiChu = @mvarGhiChu, Store1 = @mvarStore1, Store2 = @mvarStore2, Store3 = @mvarStore3, Store4 = @mvarStore4, FlagType = @mvarFlagType, NguoiDung = @mvarNguoiDung, CapDo = @mvarCapDo, TGTN = @mvarTGTN, RateCode = @mvarRateCode, AccCode = @mvarAccCode, SalesID = @mvarSalesID, IsPrintRate = @mvarIsPrintRate, IsRateNet = @mvarIsRateNet, TenDayDu = @mvarTenDayDu, [GUID] = @mvarGUID, DiaChiGUID = @mvarDiaChiGUID, RCGUID = @mvarRCGUID, RateCode2 = @mvarRateCode2, NguoiDung2 = @mvarNguoiDung2, TGTN2 = @mvarTGTN2, IsVAT = @mvarIsVAT, IsOTA = @mvarIsOTA, ResSource = @mvarResSource, NamThanhLap = @mvarNamThanhLap, LoaiHinhHD = @mvarLoaiHinhHD, ThiTruongChinh_ID = @mvarThiTruongChinh_ID, ThiTruongChinh = @mvarThiTruongChinh, ThiTruongPT_ID = @mvarThiTruongPT_ID, ThiTruongPT = @mvarThiTruongPT, ThiTruongHuongToi_ID = @mvarThiTruongHuongToi_ID, ThiTruongHuongToi = @mvarThiTruongHuongToi, Comimssion = @mvarComimssion, ComimssionType = @mvarComimssionType WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DMUC_CHKhachHang_Delete
  @mvarID int
AS
BEGIN
  DELETE FROM DMUC_CHKhachHang WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DMUC_CHKhachHang_Delete_ByParent
  @mvarGeoCode int
AS
BEGIN
  DELETE FROM DMUC_CHKhachHang WHERE GeoCode = @mvarGeoCode;
END
GO
CREATE PROCEDURE DMUC_CHKhachHang_Load_ByFlagType2
  @mvarFlagType int
AS
BEGIN
  SELECT k.ID, k.GeoCode, k.Ma, k.Ten, k.DiaChi, k.DiaChiText,
    k.GiamDoc, k.DienThoai, k.Fax, k.TaiKhoan, k.MaSoThue, k.KeToanTruong,
    k.NguoiGiaoDich, k.WebSite, k.Email, k.GhiChu, k.Store1, k.Store2,
    k.Store3, k.Store4, k.FlagType, k.NguoiDung, k.CapDo, k.TGTN,
    k.RateCode, k.AccCode, k.SalesID, k.IsPrintRate, k.IsRateNet, k.TenDayDu,
    k.[GUID], k.DiaChiGUID, k.RCGUID, pl.ID AS FlagTypeID, pl.Ten AS FlagTypeTen, nd.UserName AS NguoiDungUserName,
    nd.Description AS NguoiDungDescription, nd.FullName AS NguoiDungFullName, k.RateCode2, k.NguoiDung2, k.TGTN2, k.IsVAT,
    nd2.UserName AS NguoiDung2UserName, k.IsOTA, rs.ID AS ResSourceID, rs.Ma AS ResSourceMa, rs.Ten AS ResSourceTen, rc.Ma AS RateCodeMa,
    rc.Ten AS RateCodeTen, rc2.Ma AS RateCode2Ma, rc2.Ten AS RateCode2Ten, lh.ID AS LoaiHinhHDID, lh.Ma AS LoaiHinhHDMa, lh.Ten AS LoaiHinhHDTen,
    ct.ID AS ComimssionTypeID, ct.Ma AS ComimssionTypeMa, ct.Ten AS ComimssionTypeTen, m1.ID AS ThiTruongChinhID, m1.Ma AS ThiTruongChinhMa, m1.Ten AS ThiTruongChinhTen,
    m2.ID AS ThiTruongPTID, m2.Ma AS ThiTruongPTMa, m2.Ten AS ThiTruongPTTen, m3.ID AS ThiTruongHuongToiID, m3.Ma AS ThiTruongHuongToiMa, m3.Ten AS ThiTruongHuongToiTen,
    k.NamThanhLap
  FROM DMUC_CHKhachHang k
  LEFT JOIN DMUC_CHPhanLoaiKhachHang pl ON pl.ID = k.FlagType
  LEFT JOIN SYS_NguoiDung nd ON nd.ID = k.NguoiDung
  LEFT JOIN SYS_NguoiDung nd2 ON nd2.ID = k.NguoiDung2
  LEFT JOIN DMUC_FOReservationSource rs ON rs.ID = k.ResSource
  LEFT JOIN DMUC_FORateCode rc ON rc.ID = k.RateCode
  LEFT JOIN DMUC_FORateCode rc2 ON rc2.ID = k.RateCode2
  LEFT JOIN DMUC_FOLoaiHinhHD lh ON lh.ID = k.LoaiHinhHD
  LEFT JOIN DMUC_FOCommisionType ct ON ct.ID = k.ComimssionType
  LEFT JOIN DMUC_FOCustomersMarket m1 ON m1.ID = k.ThiTruongChinh_ID
  LEFT JOIN DMUC_FOCustomersMarket m2 ON m2.ID = k.ThiTruongPT_ID
  LEFT JOIN DMUC_FOCustomersMarket m3 ON m3.ID = k.ThiTruongHuongToi_ID
  WHERE k.FlagType = @mvarFlagType ORDER BY k.ID;
END
GO
-- In-house trace log
CREATE TABLE DATA_FOTraceInHouse (
  ID bigint IDENTITY(1,1) PRIMARY KEY,
  Parent bigint,
  ObjectID int,
  ActionCode int,
  ActionName nvarchar(200),
  OldInteger int,
  NewInteger int,
  OldDouble float,
  NewDouble float,
  OldDate datetime,
  NewDate datetime,
  OldString nvarchar(4000),
  NewString nvarchar(4000),
  UserName nvarchar(100),
  TGTN datetime
)
GO
CREATE PROCEDURE DATA_FOTraceInHouse_Load
  @mvarID bigint
AS
BEGIN
  SELECT ID, Parent, ObjectID, ActionCode, ActionName, OldInteger, NewInteger, OldDouble, NewDouble, OldDate, NewDate, OldString, NewString, UserName, TGTN FROM DATA_FOTraceInHouse WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DATA_FOTraceInHouse_Insert
  @mvarID bigint OUTPUT,
  @mvarParent bigint,
  @mvarObjectID int,
  @mvarActionCode int,
  @mvarActionName nvarchar(200),
  @mvarOldInteger int,
  @mvarNewInteger int,
  @mvarOldDouble float,
  @mvarNewDouble float,
  @mvarOldDate datetime,
  @mvarNewDate datetime,
  @mvarOldString nvarchar(4000),
  @mvarNewString nvarchar(4000),
  @mvarUserName nvarchar(100),
  @mvarTGTN datetime
AS
BEGIN
  INSERT INTO DATA_FOTraceInHouse (Parent, ObjectID, ActionCode, ActionName, OldInteger, NewInteger, OldDouble, NewDouble, OldDate, NewDate, OldString, NewString, UserName, TGTN) VALUES (@mvarParent, @mvarObjectID, @mvarActionCode, @mvarActionName, @mvarOldInteger, @mvarNewInteger, @mvarOldDouble, @mvarNewDouble, @mvarOldDate, @mvarNewDate, @mvarOldString, @mvarNewString, @mvarUserName, @mvarTGTN);
  SET @mvarID = SCOPE_IDENTITY();
END
GO
CREATE PROCEDURE DATA_FOTraceInHouse_Update
  @mvarID bigint,
  @mvarParent bigint,
  @mvarObjectID int,
  @mvarActionCode int,
  @mvarActionName nvarchar(200),
  @mvarOldInteger int,
  @mvarNewInteger int,
  @mvarOldDouble float,
  @mvarNewDouble float,
  @mvarOldDate datetime,
  @mvarNewDate datetime,
  @mvarOldString nvarchar(4000),
  @mvarNewString nvarchar(4000),
  @mvarUserName nvarchar(100),
  @mvarTGTN datetime
AS
BEGIN
  UPDATE DATA_FOTraceInHouse SET Parent = @mvarParent, ObjectID = @mvarObjectID, ActionCode = @mvarActionCode, ActionName = @mvarActionName, OldInteger = @mvarOldInteger, NewInteger = @mvarNewInteger, OldDouble = @mvarOldDouble, NewDouble = @mvarNewDouble, OldDate = @mvarOldDate, NewDate = @mvarNewDate, OldString = @mvarOldString, NewString = @mvarNewString, UserName = @mvarUserName, TGTN = @mvarTGTN WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DATA_FOTraceInHouse_Delete
  @mvarID bigint
AS
BEGIN
  DELETE FROM DATA_FOTraceInHouse WHERE ID = @mvarID;
END
GO
CREATE PROCEDURE DATA_FOTraceInHouse_Delete_ByParent
  @mvarParent bigint
AS
BEGIN
  DELETE FROM DATA_FOTraceInHouse WHERE Parent = @mvarParent;
END
GO
