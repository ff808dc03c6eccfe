Imports Microsoft.Win32
Imports SOLVIZADefine05
Imports Xunit

Public Class DefineTests
    Private Declare Function LastExitWindowsFlags Lib "user32" () As Long

    <Fact>
    Public Sub CreateDateFromString_ReadsFixedPositions_AndFallsBackOnBadInput()
        Assert.Equal(New Date(2024, 2, 29), PRIRELORDefineBaseFunction.CreateDateFromString_YYYY_MM_DD("2024/02/29"))
        Assert.Equal(#1/1/1900#, PRIRELORDefineBaseFunction.CreateDateFromString_YYYY_MM_DD("2023-02-29"))
        Assert.Equal(#1/1/1900#, PRIRELORDefineBaseFunction.CreateDateFromString_YYYY_MM_DD("2024-1-5"))
        Assert.Equal(#1/1/1900#, PRIRELORDefineBaseFunction.CreateDateFromString_YYYY_MM_DD(Nothing))
    End Sub

    <Fact>
    Public Sub ReadRegistryKeyLangauge_GivesTheValue_OrNothingWhenUnset()
        Const KeyPath As String = "Software\ZennoLix\FOManagment\UILanguage"
        Registry.CurrentUser.DeleteSubKeyTree(KeyPath, False)
        Assert.Null(BNHDefineApps.ReadRegistryKeyLangauge())
        Using k As RegistryKey = Registry.CurrentUser.CreateSubKey(KeyPath)
            k.SetValue("UILanguage", "vi-VN")
        End Using
        Try
            Assert.Equal("vi-VN", BNHDefineApps.ReadRegistryKeyLangauge())
        Finally
            Registry.CurrentUser.DeleteSubKeyTree(KeyPath, False)
        End Try
    End Sub

    <Fact>
    Public Sub ExitWindows_ReachesExitWindowsEx_WithTheFlags()
        Dim apps As New BNHDefineApps()
        apps.ExitWindows(BNHDefineApps.TypeExitWindows.EWX_REBOOT)
        Assert.Equal(CLng(BNHDefineApps.TypeExitWindows.EWX_REBOOT), LastExitWindowsFlags())
        apps.ExitWindows(BNHDefineApps.TypeExitWindows.EWX_LOGOFF)
        Assert.Equal(CLng(BNHDefineApps.TypeExitWindows.EWX_LOGOFF), LastExitWindowsFlags())
    End Sub
End Class
