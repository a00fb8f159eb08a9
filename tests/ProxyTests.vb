''' <summary>
''' Switches the proxy through menu clicks, the private double-click handler and F_RegProxyOnOff,
''' then checks ProxyEnable, the tray icon and the balloon text. Each test sets ProxyEnable before
''' ShowForm, so the form starts from a known state. Registry writes made through reg arrive late,
''' so expected values are polled with WaitProxyEnable. The tests expect icon_10 for on, icon_01 for
''' off and icon_00 when the value is absent.
''' </summary>
Public Class ProxyTests
    Inherits FormTestBase

    <Fact>
    Public Sub ProxyOn_SetsOneIcon10AndShowsBalloon()
        SetProxyEnable(0)
        ShowForm()
        Form.mnu_proxyon.PerformClick()
        Assert.Equal("1", WaitProxyEnable("1"))
        Assert.Same(Form.icon_10.Icon, Form.NotifyIcon.Icon)
        ' With no ini file the balloon is enabled by default, and its text is then vbCrLf.
        Assert.Equal(vbCrLf, Form.NotifyIcon.BalloonTipText)
    End Sub

    <Fact>
    Public Sub ProxyOff_SetsZeroAndIcon01()
        SetProxyEnable(1)
        ShowForm()
        Form.mnu_proxyoff.PerformClick()
        Assert.Equal("0", WaitProxyEnable("0"))
        Assert.Same(Form.icon_01.Icon, Form.NotifyIcon.Icon)
    End Sub

    <Fact>
    Public Sub DoubleClick_SwapsProxyEnable()
        SetProxyEnable(0)
        ShowForm()
        ' The handler is private, so it is called by reflection with the NotifyIcon as sender and
        ' a left-button, two-click event.
        CallPrivate("NotifyIcon_MouseDoubleClick", Form.NotifyIcon, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Assert.Equal("1", WaitProxyEnable("1"))
        ' The first change is waited for before the second call, so the registry already holds 1
        ' when the second swap is made.
        CallPrivate("NotifyIcon_MouseDoubleClick", Form.NotifyIcon, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        Assert.Equal("0", WaitProxyEnable("0"))
        Assert.Same(Form.icon_01.Icon, Form.NotifyIcon.Icon)
    End Sub

    <Fact>
    Public Sub DoubleClick_WhileProxyEnableAbsent_ChangesNothing()
        SetProxyEnable(Nothing)
        ShowForm()
        CallPrivate("NotifyIcon_MouseDoubleClick", Form.NotifyIcon, New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
        ' No change is expected, so there is nothing to poll for; a fixed 1 second sleep is longer
        ' than the 500 ms the proxy routine waits.
        Threading.Thread.Sleep(1000)
        ' "9" is what F_GetRegProxyEnable returns while the value is absent.
        Assert.Equal("9", F_GetRegProxyEnable())
        Assert.Same(Form.icon_00.Icon, Form.NotifyIcon.Icon)
    End Sub

    <Fact>
    Public Sub BalloonItem_TogglesCheckAndBalloon()
        SetProxyEnable(0)
        ShowForm()
        ' The first click turns the default checked state off, so the proxy-on step below must
        ' leave the balloon text empty.
        Form.mnu_EnableBaloon.PerformClick()
        Assert.False(Form.mnu_EnableBaloon.Checked)
        Form.mnu_proxyon.PerformClick()
        Assert.Equal("1", WaitProxyEnable("1"))
        Assert.Equal("", Form.NotifyIcon.BalloonTipText)
        Form.mnu_EnableBaloon.PerformClick()
        Assert.True(Form.mnu_EnableBaloon.Checked)
        Form.mnu_proxyoff.PerformClick()
        Assert.Equal("0", WaitProxyEnable("0"))
        Assert.Equal(vbCrLf, Form.NotifyIcon.BalloonTipText)
    End Sub

    <Fact>
    Public Sub RegProxyOnOff_OtherMode_Returns9AndStartsNothing()
        SetProxyEnable(1)
        Dim watch As Diagnostics.Stopwatch = Diagnostics.Stopwatch.StartNew()
        ' Mode 2 returns 9 within 500 ms and leaves the value at 1, which shows that no reg
        ' process was started or waited for.
        Assert.Equal(9, F_RegProxyOnOff(2))
        Assert.True(watch.ElapsedMilliseconds < 500)
        Assert.Equal("1", F_GetRegProxyEnable())
    End Sub
End Class
