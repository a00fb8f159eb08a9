' 試験の共通処理：ProxyEnable の退避と復元、フォームの表示と後始末、iniファイルの削除
Public MustInherit Class FormTestBase
    Implements IDisposable

    Protected Const S_KeyPath As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings"
    ''' <summary>
    ''' Read once per test object; if ProxyEnable is absent this is Nothing, so Dispose deletes the
    ''' value again rather than leaving one behind.
    ''' </summary>
    Private ReadOnly SavedProxyEnable As Object = Registry.CurrentUser.CreateSubKey(S_KeyPath).GetValue("ProxyEnable")
    Protected ReadOnly S_IniPath As String = Path.GetFullPath(F_MakeMyNameExt("ini"))
    Protected Form As ProxyOnOffer3

    Protected Sub New()
        ' Each test starts with no ini file; File.Delete does not fail when the file is already
        ' absent.
        File.Delete(S_IniPath)
    End Sub

    ' Nothing は ProxyEnable を削除する
    Protected Sub SetProxyEnable(ByVal Value As Object)
        Dim key As RegistryKey = Registry.CurrentUser.CreateSubKey(S_KeyPath)
        If Value Is Nothing Then
            ' Passing False means no exception when the value is already missing.
            key.DeleteValue("ProxyEnable", False)
        Else
            key.SetValue("ProxyEnable", Value, RegistryValueKind.DWord)
        End If
        key.Close()
    End Sub

    ' F_RegProxyOnOff は reg を 500ms しか待たないため、値が変わるまで最大10秒待つ
    Protected Function WaitProxyEnable(ByVal S_Expected As String) As String
        Dim limit As Date = Now.AddSeconds(10)
        ' Compares as strings; on timeout the loop just stops, and the last value read is returned
        ' so the test's assertion shows what was found.
        Do While F_GetRegProxyEnable() <> S_Expected AndAlso Now < limit
            Threading.Thread.Sleep(100)
        Loop
        Return F_GetRegProxyEnable()
    End Function

    Protected Sub ShowForm()
        ' Any earlier form and its icon are disposed first, so only one form exists at a time.
        CloseForm()
        Form = New ProxyOnOffer3()
        Form.Show()
    End Sub

    ' フォームの非公開メソッドを呼ぶ
    Protected Function CallPrivate(ByVal S_Name As String, ByVal ParamArray Args() As Object) As Object
        Return GetType(ProxyOnOffer3).GetMethod(S_Name, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form, Args)
    End Function

    ' FormClosed は End で試験ごと終わるため、end_process と同じくアイコンを自分で破棄する
    Private Sub CloseForm()
        If Form IsNot Nothing Then
            Form.NotifyIcon.Dispose()
            Form.Dispose()
            Form = Nothing
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        CloseForm()
        ' The form is closed before the saved ProxyEnable is written back.
        SetProxyEnable(SavedProxyEnable)
        File.Delete(S_IniPath)
    End Sub
End Class
