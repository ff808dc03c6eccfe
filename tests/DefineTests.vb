Imports Microsoft.Win32
Imports SOLVIZADefine05
Imports Xunit

Public Class DefineTests
    ''' <summary>
    ''' Declared against user32 with no arguments; the test compares its Long result with the enum
    ''' value just passed to ExitWindows, so each call's flags can be checked.
    ''' </summary>
    Private Declare Function LastExitWindowsFlags Lib "user32" () As Long

    <Fact>
    Public Sub CreateDateFromString_ReadsFixedPositions_AndFallsBackOnBadInput()
        ' The separators here are slashes, not dashes, yet the date still parses, so year, month
        ' and day come from fixed character positions; 2024 is a leap year, so day 29 is valid.
        Assert.Equal(New Date(2024, 2, 29), PRIRELORDefineBaseFunction.CreateDateFromString_YYYY_MM_DD("2024/02/29"))
        ' 2023 has no 29 February, so the 1900-01-01 fallback comes back instead of an exception.
        Assert.Equal(#1/1/1900#, PRIRELORDefineBaseFunction.CreateDateFromString_YYYY_MM_DD("2023-02-29"))
        ' Unpadded month and day move the characters out of their positions, which also gives the
        ' fallback.
        Assert.Equal(#1/1/1900#, PRIRELORDefineBaseFunction.CreateDateFromString_YYYY_MM_DD("2024-1-5"))
        Assert.Equal(#1/1/1900#, PRIRELORDefineBaseFunction.CreateDateFromString_YYYY_MM_DD(Nothing))
    End Sub

    <Fact>
    Public Sub DateFormats_PutTheMonthInItsPlace_AndCustomerKindsDiffer()
        Dim d As New Date(2026, 12, 24, 10, 5, 0)
        ' InvariantCulture keeps '/' as the separator, so the strings differ only in order: month
        ' first for FORMAT_DATE and day first for FORMAT_DATE_VN.
        Assert.Equal({"12/24/2026", "24/12/2026"}, {d.ToString(BNHDefineApps.FORMAT_DATE, Globalization.CultureInfo.InvariantCulture), d.ToString(BNHDefineApps.FORMAT_DATE_VN, Globalization.CultureInfo.InvariantCulture)})
        Assert.NotEqual(BNHDefineApps.TypePhanLoaiKhachHang.BNHCompany, BNHDefineApps.TypePhanLoaiKhachHang.BNHOther)
    End Sub

    <Fact>
    Public Sub ReadRegistryKeyLangauge_GivesTheValue_OrNothingWhenUnset()
        ' The key is the first string that the method loads: ldstr (0x72) with a user-string token (0x70......).
        Dim il As Byte() = GetType(BNHDefineApps).GetMethod("ReadRegistryKeyLangauge").GetMethodBody().GetILAsByteArray()
        ' The range stops four bytes short of the end so that il(i + 4) stays inside the array.
        Dim at As Integer = Enumerable.Range(0, il.Length - 4).First(Function(i) il(i) = &H72 AndAlso il(i + 4) = &H70)
        ' The four bytes after the opcode are the token, read little-endian, and the module
        ' resolves it to the key path the method opens.
        Dim KeyPath As String = GetType(BNHDefineApps).Module.ResolveString(BitConverter.ToInt32(il, at + 1))
        ' Removing the key first, with no error if it is absent, makes the unset case hold on any
        ' machine.
        Registry.CurrentUser.DeleteSubKeyTree(KeyPath, False)
        Assert.Null(BNHDefineApps.ReadRegistryKeyLangauge())
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(KeyPath)
            k.SetValue("UILanguage", "vi-VN")
        End Using
        Try
            Assert.Equal("vi-VN", BNHDefineApps.ReadRegistryKeyLangauge())
        Finally
            ' The key is removed even when an assertion fails, so the next run starts from the
            ' unset case again.
            Registry.CurrentUser.DeleteSubKeyTree(KeyPath, False)
        End Try
    End Sub

    <Fact>
    Public Sub ExitWindows_ReachesExitWindowsEx_WithTheFlags()
        Dim apps As New BNHDefineApps()
        apps.ExitWindows(BNHDefineApps.TypeExitWindows.EWX_REBOOT)
        Assert.Equal(CLng(BNHDefineApps.TypeExitWindows.EWX_REBOOT), LastExitWindowsFlags())
        ' A second, different flag shows that the value follows each call rather than staying at
        ' the first one.
        apps.ExitWindows(BNHDefineApps.TypeExitWindows.EWX_LOGOFF)
        Assert.Equal(CLng(BNHDefineApps.TypeExitWindows.EWX_LOGOFF), LastExitWindowsFlags())
    End Sub
End Class
