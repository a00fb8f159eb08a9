''' <summary>
''' Tests the form's open menu and several module-level helpers. Started programs are expected to
''' write their command lines to the file named by STUBS_LOG. The constructor clears that log and
''' sets the variable before any test runs, so each test reads only its own calls. The IP address,
''' character-class, space-trim and date-line tests only compare return values and need no form or
''' log.
''' </summary>
Public Class OpenMenuAndModuleTests
    Inherits FormTestBase

    ''' <summary>
    ''' Resolved to an absolute path once, when the test object is built, so the log that is
    ''' deleted, named in STUBS_LOG and read back is always the same file.
    ''' </summary>
    Private ReadOnly S_LogPath As String = Path.GetFullPath("stubs.log")

    Public Sub New()
        File.Delete(S_LogPath)
        ' Set at process level so that programs started from this test process inherit it.
        Environment.SetEnvironmentVariable("STUBS_LOG", S_LogPath)
    End Sub

    <Fact>
    Public Sub OpenMenu_StartsControlPanelAppletsAndDeviceManager()
        ShowForm()
        ' Clicked in a fixed order, because the assertion below compares the log lines in that
        ' same order.
        For Each item As ToolStripItem In {Form.mnu_cp_controlpanel, Form.mnu_cp_networksetting, Form.mnu_cp_inetprop, Form.mnu_cp_mouseprop, Form.mnu_cp_devman}
            item.PerformClick()
        Next
        ' Each line is trimmed, so spaces around a logged command line do not break the
        ' comparison.
        Assert.Equal({"control.exe", "control.exe ncpa.cpl", "control.exe inetcpl.cpl", "control.exe main.cpl", "devmgmt.msc"},
                     File.ReadAllLines(S_LogPath).Select(Function(line) line.Trim()).ToArray())
    End Sub

    <Fact>
    Public Sub WindowsReboot_StartsShutdownWithRestartAndDelay()
        ' 作業フォルダ ".\" は Mono では文字どおりのフォルダ名になる
        Directory.CreateDirectory(".\")
        ' The shutdown command is started without waiting, so the log is polled for up to 10
        ' seconds; the expected "/t 30" shows that the argument is passed as the delay.
        S_WindowsReboot(30)
        Dim limit As Date = Now.AddSeconds(10)
        Do Until File.Exists(S_LogPath) OrElse Now > limit
            Threading.Thread.Sleep(100)
        Loop
        Assert.Equal("shutdown.exe /r /t 30", File.ReadAllText(S_LogPath).Trim())
    End Sub

    <Fact>
    Public Sub IPAddrCheck2AndOctet_CheckFormatRangeAndPadding()
        ' Leading zeros still pass (0), an octet of 256 gives 3, and only three parts gives 2.
        Assert.Equal(0, F_IPAddrCheck2("12.34.5.67"))
        Assert.Equal(0, F_IPAddrCheck2("12.34.005.067"))
        Assert.Equal(3, F_IPAddrCheck2("12.34.5.256"))
        Assert.Equal(3, F_IPAddrCheck2("12.34.005.256"))
        Assert.Equal(2, F_IPAddrCheck2("12.34.5"))
        ' Mode 0 pads each octet to three digits ("5" becomes "005"), while mode 1 strips the
        ' padding.
        Assert.Equal({"012", "034", "005", "067"}, F_IPAddrOctet("12.34.5.67", 0))
        Assert.Equal({"12", "34", "5", "67"}, F_IPAddrOctet("12.34.5.67", 1))
    End Sub

    <Fact>
    Public Sub IsAlphabetNumReal2AndSpaceTrim_CheckEachMode()
        ' Each pair gives one passing and one failing input for a mode: 1 digits, 2 a real number
        ' with a dot, 3 letters only, 4 letters and digits without spaces, 5 digits and hyphens;
        ' mode 99 is returned as is.
        Assert.Equal(0, F_IsAlphabetNumReal2("", 0))
        Assert.Equal({0, 1}, {F_IsAlphabetNumReal2("0123", 1), F_IsAlphabetNumReal2("", 1)})
        Assert.Equal({0, 1}, {F_IsAlphabetNumReal2("1.5", 2), F_IsAlphabetNumReal2("1,5", 2)})
        Assert.Equal({0, 1}, {F_IsAlphabetNumReal2("abXY", 3), F_IsAlphabetNumReal2("ab1", 3)})
        Assert.Equal({0, 1}, {F_IsAlphabetNumReal2("ab1", 4), F_IsAlphabetNumReal2("ab 1", 4)})
        Assert.Equal({0, 1}, {F_IsAlphabetNumReal2("03-1234", 5), F_IsAlphabetNumReal2("03.1234", 5)})
        Assert.Equal(99, F_IsAlphabetNumReal2("1", 99))
        ' Both ASCII spaces and full-width spaces are removed, wherever they occur.
        Assert.Equal("abc", F_SpaceTrim(" a b　c　"))
    End Sub

    <Fact>
    Public Sub DateTimeAddLine_AddsDateAndTimeByFlags()
        ' The second and third arguments set the date and time prefix: 1 gives "hh:mm:ss", while 0
        ' or 7 give six digits; the date part uses CStr(Today), so it follows the current culture.
        Assert.Equal("msg", F_DateTimeAddLine("msg", 0, 0, 1))
        Assert.Equal(CStr(Today) & " msg", F_DateTimeAddLine("msg", 1, 0, 1))
        Assert.Matches("^\d\d:\d\d:\d\d msg$", F_DateTimeAddLine("msg", 0, 1, 1))
        Assert.Matches("^\d{6} msg$", F_DateTimeAddLine("msg", 0, 1, 0))
        Assert.Matches("^\d{6} msg$", F_DateTimeAddLine("msg", 0, 1, 7))
    End Sub
End Class
