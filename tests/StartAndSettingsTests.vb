''' <summary>
''' Checks what the form shows at startup and how it loads and saves its ini settings. The base
''' class deletes the ini file, so the first test sees the defaults. The second test writes its own
''' ini before ShowForm, because settings are read when the form starts. It then checks that saving
''' writes the balloon flag and leaves the other keys as they were.
''' </summary>
Public Class StartAndSettingsTests
    Inherits FormTestBase

    <Fact>
    Public Sub Start_ShowsProxyStateIconAboutAndDefaults()
        SetProxyEnable(1)
        ShowForm()
        Assert.Same(Form.icon_10.Icon, Form.NotifyIcon.Icon)
        Assert.Equal({"Proxy On/Off er3", "(略称：PONF3)", "ver.1.13", "2012-2014 SymeTia"},
                     {Form.mnu_pgname.Text, Form.mnu_pgnickname.Text, Form.mnu_ver_ver.Text, Form.mnu_copyright.Text})
        ' iniファイルが無い時は既定値：バルーン表示、開くメニューあり
        Assert.True(Form.mnu_EnableBaloon.Checked)
        ' By default the open-program menu is shown and the mode message line is hidden.
        Assert.True(Form.mnu_openprog.Available)
        Assert.False(Form.mnu_message1.Available)

        ' ShowForm disposes the first form and builds a new one, so the absent value is read again
        ' at startup and gives icon_00.
        SetProxyEnable(Nothing)
        ShowForm()
        Assert.Same(Form.icon_00.Icon, Form.NotifyIcon.Icon)
    End Sub

    <Fact>
    Public Sub Settings_LoadsModesAndSavesBalloonKeepingOtherKeys()
        File.WriteAllText(S_IniPath, "[settings]" & vbCrLf & "EnableBaloon=0" & vbCrLf & "ClassicMode=1" & vbCrLf & "DevelopMode=1" & vbCrLf)
        ShowForm()
        Assert.False(Form.mnu_EnableBaloon.Checked)
        Assert.False(Form.mnu_openprog.Available)
        ' ClassicMode=1 hides the open-program menu and shows message1, while DevelopMode=1 shows
        ' message2.
        Assert.True(Form.mnu_message1.Available)
        Assert.Equal("running as Classic mode.", Form.mnu_message1.Text)
        Assert.True(Form.mnu_message2.Available)
        Assert.Equal("running as Development mode.", Form.mnu_message2.Text)

        ' The click turns the loaded unchecked state on, and the private save is then called for
        ' the "settings" section.
        Form.mnu_EnableBaloon.PerformClick()
        CallPrivate("f_MatometeIniSave", "settings")
        Assert.Equal("1", F_ReadIniFile("settings", "EnableBaloon", "", S_IniPath))
        Assert.Equal("1", F_ReadIniFile("settings", "ClassicMode", "", S_IniPath))
        Assert.Equal("1", F_ReadIniFile("settings", "DevelopMode", "", S_IniPath))
        ' A key that is not in the file returns the default argument given, here "9".
        Assert.Equal("9", F_ReadIniFile("settings", "NoSuchKey", "9", S_IniPath))
    End Sub
End Class
