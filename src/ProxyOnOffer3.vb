''' <summary>
''' Runs as a hidden form whose only visible presence is a tray icon, and switches the system proxy
''' on and off. On load it applies the ini settings, then picks the icon from the current registry
''' proxy state. The on and off menu items and a double click on the icon all end in
''' ProxyModeChange, which writes the registry, swaps the icon, calls InternetSetOption and shows a
''' balloon. i_BaloonDispFlg is the shared switch that every balloon routine checks. Closing the
''' form saves the balloon setting back to the ini file before the process ends.
''' </summary>
Public Class ProxyOnOffer3
    ''' <summary>
    ''' These values are copied into the tray menu items when the form loads.
    ''' </summary>
    Const S_ProgramName As String = "Proxy On/Off er3"
    Const S_PgNickName As String = "(略称：PONF3)"
    Const S_VersionNum As String = "ver.1.13"
    Const S_build = "build 108"
    Const S_CopyRight As String = "2012-2014 SymeTia"

    ''' <summary>
    ''' Balloons are shown only while this is 1; 0 or any other value silences both message
    ''' routines. The ini load and the balloon menu item both overwrite it.
    ''' </summary>
    Public i_BaloonDispFlg As Integer = 1

    Private Sub ProxyOnOffer3_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Dim s_funcname As String = "ProxyOnOffer3_Load"
        Dim s_ErrorNum As String = "0"

        ' Hiding the form leaves the tray icon as the program's only interface.
        Me.Visible = False

        mnu_pgname.Text = S_ProgramName
        mnu_pgnickname.Text = S_PgNickName
        mnu_copyright.Text = S_CopyRight
        mnu_ver_ver.Text = S_VersionNum

        ' The ini is read before the icon is refreshed, so the balloon setting is already in force
        ' before any proxy change can show a message.
        Call f_MatometeIniLoad("settings")
        ' Integer.Parse throws FormatException if the registry string is not a whole number, which
        ' would abort the load.
        Call s_IconRefresh(Integer.Parse(F_GetRegProxyEnable()))

    End Sub

    Private Sub ProxyOnOffer3_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Dim s_funcname As String = "ProxyOnOffer3_FormClosed"
        Dim s_ErrorNum As String = "0"

        Call end_process()
    End Sub

    Private Sub mnu_proxyon_Click(sender As Object, e As System.EventArgs) Handles mnu_proxyon.Click
        Dim s_funcname As String = "mnu_proxyon_Click"
        Dim s_ErrorNum As String = "0"

        Call ProxyModeChange(1)
    End Sub

    Private Sub mnu_proxyoff_Click(sender As Object, e As System.EventArgs) Handles mnu_proxyoff.Click
        Dim s_funcname As String = "mnu_proxyoff_Click"
        Dim s_ErrorNum As String = "0"

        Call ProxyModeChange(0)
    End Sub

    Private Sub mnu_end_Click(sender As Object, e As System.EventArgs) Handles mnu_end.Click
        Dim s_funcname As String = "mnu_end_Click"
        Dim s_ErrorNum As String = "0"

        Me.Close()
        End
    End Sub

    ''' <summary>
    ''' The two-character code selects one of four icon holders. Any other code leaves the current
    ''' icon untouched and returns 1, and callers treat that as failure.
    ''' </summary>
    Private Function F_iconchange(ByVal S_ChangeMode As String) As Integer
        Dim s_funcname As String = "F_iconchange"
        Dim s_ErrorNum As String = "0"

        Select Case S_ChangeMode
            Case "00"
                ' メインプロセスのアイコンを可変する
                NotifyIcon.Icon = icon_00.Icon
            Case "10"
                ' メインプロセスのアイコンを可変する
                NotifyIcon.Icon = icon_10.Icon
            Case "01"
                ' メインプロセスのアイコンを可変する
                NotifyIcon.Icon = icon_01.Icon
            Case "11"
                ' メインプロセスのアイコンを可変する
                NotifyIcon.Icon = icon_11.Icon
            Case Else
                ' 特に何も設定しない場合、アイコンは変更しない
                Return 1
        End Select

        Return 0
    End Function

    ''' <summary>
    ''' The message gets a trailing vbCrLf, so an empty message, as ProxyModeChange passes, still
    ''' sets the balloon text to a line break. Title and icon are not set here, so they keep
    ''' whatever values were set before.
    ''' </summary>
    Private Sub s_InfoMessaging(ByVal S_Message As String, ByVal i_DispTime As Integer)
        Dim s_funcname As String = "s_InfoMessaging"
        Dim s_ErrorNum As String = "0"

        If i_BaloonDispFlg = 0 Then
            Return
        ElseIf i_BaloonDispFlg = 1 Then

            Dim s_msgformat As String = Nothing
            ' メッセージを整形(目的：改行)
            s_msgformat = s_msgformat & S_Message & vbCrLf

            ' バルーンに文字を設定したうえで、チップヘルプを表示する
            NotifyIcon.BalloonTipText = s_msgformat
            NotifyIcon.ShowBalloonTip(i_DispTime)
        Else
            ' 設定以外の値の場合。無視
            Return
        End If
    End Sub

    ''' <summary>
    ''' Builds two lines, for example "処理名：ProxyModeChange", a line break, then "番号：0". The balloon
    ''' stays up for 10 × 1000 = 10000 ms.
    ''' </summary>
    Private Sub s_ErrorMessaging(ByVal S_Message As String, ByVal S_ErrorCode As String)
        Dim s_funcname As String = "s_ErrorMessaging"
        Dim s_ErrorNum As String = "0"

        If i_BaloonDispFlg = 0 Then
            Return
        ElseIf i_BaloonDispFlg = 1 Then
            Dim s_msgformat As String = Nothing
            ' メッセージを整形(目的：関数名＋改行)
            s_msgformat = s_msgformat & "処理名：" & S_Message & vbCrLf
            s_msgformat = s_msgformat & "番号：" & S_ErrorCode

            ' バルーンに文字を設定したうえで、チップヘルプを表示する
            ' チップヘルプのアイコン種類を設定
            NotifyIcon.BalloonTipIcon = ToolTipIcon.Error
            ' チップヘルプの見出し
            NotifyIcon.BalloonTipTitle = "エラーが発生しました。"
            ' メッセージ内容
            NotifyIcon.BalloonTipText = s_msgformat
            ' バルーン表示実行（１０秒間）
            NotifyIcon.ShowBalloonTip(10 * 1000)
        Else
            ' 設定以外の値の場合。無視
            Return
        End If
    End Sub
    Private Sub NotifyIcon_MouseDoubleClick(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon.MouseDoubleClick
        Dim s_funcname As String = "NotifyIcon_MouseDoubleClick"
        Dim s_ErrorNum As String = "0"

        ' The registry value is read again at click time, so the toggle follows the real state
        ' even if another program changed the setting.
        Call ProxyModeSwap(Integer.Parse(F_GetRegProxyEnable()))
    End Sub

    ''' <summary>
    ''' Value 0 turns the proxy on and 1 turns it off. Any other value changes nothing and returns
    ''' 1, and the double-click caller ignores that result.
    ''' </summary>
    Private Function ProxyModeSwap(ByVal RegProxyEnable As Integer) As Integer
        Dim s_funcname As String = "ProxyModeSwap"
        Dim s_ErrorNum As String = "0"

        Select Case RegProxyEnable
            Case 0
                ' 無効化されている場合は、有効化を行う
                Call ProxyModeChange(1)
            Case 1
                ' 有効化されている場合は、無効化を行う
                Call ProxyModeChange(0)
            Case Else
                Return 1
        End Select

        ' 正常時、0を返却する
        Return 0
    End Function

    ''' <summary>
    ''' The icon is first reset to "00" so that a failed final swap is visible rather than showing a
    ''' stale state. The function always returns 0, whichever branch runs.
    ''' </summary>
    Private Function ProxyModeChange(ByVal i_ModeFlg As Integer)
        Dim s_funcname As String = "ProxyModeChange"
        Dim s_ErrorNum As String = "0"

        Dim i_RegReturn As Integer

        '一度アイコンを00（未設定）へ変更
        Call F_iconchange("00")

        Select Case i_ModeFlg
            Case 0
                '無効化する場合
                ' レジストリ変更
                i_RegReturn = F_RegProxyOnOff(0)
                ' Both results fall through, so the icon change and reload run even when the
                ' registry write returned 1.
                Select Case i_RegReturn
                    Case 0
                        '正常処理
                        Exit Select
                    Case 1
                        'エラー（到達時、関数内でエラー出力されているため、ここでは出力しない）
                        Exit Select
                End Select

                ' アイコンの変更とレジストリ変更反映
                If F_iconchange("01") = 0 Then
                    ' This reload runs only after the icon switched to "01", the proxy-off icon
                    ' that s_IconRefresh also uses for registry value 0.
                    IEProxyReload.InternetSetOption(0, 39, 0, 0)
                    Call s_InfoMessaging("", 3000)
                Else
                    Call s_ErrorMessaging(s_funcname, s_ErrorNum)
                End If
            Case 1
                '有効化する場合
                ' レジストリ変更
                Select Case F_RegProxyOnOff(1)
                    Case 0
                        '正常処理
                        Exit Select
                    Case 1
                        'エラー（到達時、関数内でエラー出力されているため、ここでは出力しない）
                        Exit Select
                End Select

                ' アイコンの変更とレジストリ変更反映
                If F_iconchange("10") = 0 Then
                    ' "10" is the proxy-on icon, matching registry value 1 in s_IconRefresh.
                    IEProxyReload.InternetSetOption(0, 39, 0, 0)
                    Call s_InfoMessaging("", 3000)
                Else
                    Call s_ErrorMessaging(s_funcname, s_ErrorNum)
                End If
            ' Any mode other than 0 or 1 leaves the registry alone, but the icon has already been
            ' reset to "00".
            Case Else
                '想定外数値
                Call s_ErrorMessaging(s_funcname, s_ErrorNum)
        End Select

        Return 0
    End Function

    Private Sub mnu_EnableBaloon_Click(sender As Object, e As System.EventArgs) Handles mnu_EnableBaloon.Click
        Dim s_funcname As String = "mnu_EnableBaloon_Click"
        Dim s_ErrorNum As String = "0"

        Call s_EnableBaloonCheck(2)
    End Sub
    ''' <summary>
    ''' Modes 0 and 1 flip the check mark yet force the flag to a fixed value, so the check and the
    ''' flag can disagree. Mode 2, the one the menu uses, derives the flag from the new check state:
    ''' a checked item becomes unchecked and sets the flag to 0.
    ''' </summary>
    Private Sub s_EnableBaloonCheck(ByVal i_Checkmode As Integer)
        Dim s_funcname As String = "mnu_EnableBaloon_Click"
        Dim s_ErrorNum As String = "0"

        Select Case i_Checkmode
            Case 0
                mnu_EnableBaloon.Checked = Not mnu_EnableBaloon.Checked
                i_BaloonDispFlg = 0
            Case 1
                mnu_EnableBaloon.Checked = Not mnu_EnableBaloon.Checked
                i_BaloonDispFlg = 1
            Case 2
                mnu_EnableBaloon.Checked = Not mnu_EnableBaloon.Checked
                If mnu_EnableBaloon.Checked = True Then
                    i_BaloonDispFlg = 1
                ElseIf mnu_EnableBaloon.Checked = False Then
                    i_BaloonDispFlg = 0
                Else
                    Call s_ErrorMessaging(s_funcname, s_ErrorNum)
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Maps registry value 0 to icon "01" and 1 to "10". Anything else, such as 2, falls back to
    ''' "00".
    ''' </summary>
    Private Sub s_IconRefresh(ByVal RegProxyEnable As Integer)
        Dim s_funcname As String = "s_IconRefresh"
        Dim s_ErrorNum As String = "0"

        Select Case RegProxyEnable
            Case 0
                F_iconchange("01")
            Case 1
                F_iconchange("10")
            Case Else
                F_iconchange("00")
        End Select
    End Sub

#Region "iniファイル関連"
    ''' <summary>
    ''' Only the check state of the balloon menu item is saved, as "1" or "0" under EnableBaloon.
    ''' GetFullPath resolves a relative name against the current directory.
    ''' </summary>
    Private Function f_MatometeIniSave(ByVal SectionName As String) As Integer
        Dim s_funcname As String = "f_MatometeIniSave"
        Dim s_ErrorNum As String = "0"
        Dim s_Inipatch As String
        s_Inipatch = F_MakeMyNameExt("ini")
        s_Inipatch = IO.Path.GetFullPath(s_Inipatch)

        'バルーンを表示しない時（デフォルト：表示）
        If mnu_EnableBaloon.Checked Then
            F_WriteIniFile(SectionName, "EnableBaloon", "1", s_Inipatch)								'1/0でチェックのありなしを管理
        Else
            F_WriteIniFile(SectionName, "EnableBaloon", "0", s_Inipatch)								'1/0でチェックのありなしを管理
        End If

        Return 0
    End Function

    ''' <summary>
    ''' Each key has a default, so a missing file or key still yields a state: balloons on, classic
    ''' and develop modes off. Only a value equal to 1 turns an option on.
    ''' </summary>
    Private Function f_MatometeIniLoad(ByVal SectionName As String) As Integer
        Dim s_funcname As String = "f_MatometeIniLoad"
        Dim s_ErrorNum As String = "0"
        Dim s_Inipatch As String
        s_Inipatch = F_MakeMyNameExt("ini")
        s_Inipatch = IO.Path.GetFullPath(s_Inipatch)

        'バルーンを表示しない時（デフォルト：表示）
        If F_ReadIniFile(SectionName, "EnableBaloon", "1", IO.Path.GetFullPath(s_Inipatch)) = 1 Then
            ' The check mark and the flag are set together so the first menu toggle starts from a
            ' consistent state.
            mnu_EnableBaloon.Checked = True : i_BaloonDispFlg = 1
        Else
            mnu_EnableBaloon.Checked = False : i_BaloonDispFlg = 0
        End If

        'ウィンドウズ7以降の機能を利用しないモード
        If F_ReadIniFile(SectionName, "ClassicMode", "0", IO.Path.GetFullPath(s_Inipatch)) = 1 Then
            ' Classic mode swaps the mnu_openprog item for a status line. Nothing here undoes this
            ' while the program runs.
            mnu_openprog.Visible = False
            mnu_message1.Visible = True
            mnu_message1.Text = "running as Classic mode."
        End If

        'デバック目的で使用するためのモード(DevelopMode)
        If F_ReadIniFile(SectionName, "DevelopMode", "0", IO.Path.GetFullPath(s_Inipatch)) = 1 Then
            ' Develop mode only shows a status line here.
            mnu_message2.Visible = True
            mnu_message2.Text = "running as Development mode."
        End If
        Return 0
    End Function
#End Region

    Private Sub mnu_cp_devman_Click(sender As Object, e As EventArgs) Handles mnu_cp_devman.Click
        Dim s_funcname As String = "mnu_cp_devman_Click"
        Dim s_ErrorNum As String = "0"

        ' The snap-in is passed by file name alone, with no system-folder path.
        F_RunningExe("devmgmt.msc", "", True, True, True, "", 1)	'デバイスマネージャ
    End Sub

    Private Sub mnu_cp_inetprop_Click(sender As Object, e As EventArgs) Handles mnu_cp_inetprop.Click
        Dim s_funcname As String = "mnu_cp_inetprop_Click"
        Dim s_ErrorNum As String = "0"

        ' control.exe is taken from the system folder, and the applet name is given as its
        ' argument.
        F_RunningExe(Environment.GetFolderPath(Environment.SpecialFolder.System) + "\control.exe", "inetcpl.cpl", True, True, True, "", 1)	'インターネットのプロパティ(コントロールパネル)
    End Sub

    Private Sub mnu_cp_mouseprop_Click(sender As Object, e As EventArgs) Handles mnu_cp_mouseprop.Click
        Dim s_funcname As String = "mnu_cp_mouseprop_Click"
        Dim s_ErrorNum As String = "0"

        F_RunningExe(Environment.GetFolderPath(Environment.SpecialFolder.System) + "\control.exe", "main.cpl", True, True, True, "", 1)	'マウスのプロパティ
    End Sub

    Private Sub mnu_iconmenu_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles mnu_iconmenu.Opening

    End Sub

    ''' <summary>
    ''' The ini is saved first because End stops the process immediately after. The icon is hidden
    ''' before Dispose so it is taken out of the tray.
    ''' </summary>
    Private Sub end_process()
        Dim s_funcname As String = "end_process"
        Dim s_ErrorNum As String = "0"

        Call f_MatometeIniSave("settings")

        NotifyIcon.Visible = False
        NotifyIcon.Dispose()
        End

    End Sub

    Private Sub mnu_cp_controlpanel_Click(sender As Object, e As EventArgs) Handles mnu_cp_controlpanel.Click
        Dim s_funcname As String = "mnu_cp_controlpanel_Click"
        Dim s_ErrorNum As String = "0"

        ' With an empty argument, control.exe opens the Control Panel itself rather than a single
        ' applet.
        F_RunningExe(Environment.GetFolderPath(Environment.SpecialFolder.System) + "\control.exe", "", True, True, True, "", 1)	'コントロールパネル
    End Sub

    Private Sub mnu_cp_networksetting_Click(sender As Object, e As EventArgs) Handles mnu_cp_networksetting.Click
        Dim s_funcname As String = "mnu_cp_networksetting_Click"
        Dim s_ErrorNum As String = "0"

        ' ncpa.cpl is handed to control.exe the same way as the other applet items.
        F_RunningExe(Environment.GetFolderPath(Environment.SpecialFolder.System) + "\control.exe", "ncpa.cpl", True, True, True, "", 1)	'ネットワーク設定
    End Sub
End Class
