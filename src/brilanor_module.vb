' Gathers standalone helpers that share no state. They launch external programs through
' ProcessStartInfo (shutdown, reg, or any given executable), read and write INI files through the
' ANSI kernel32 profile-string functions, and read the current user's ProxyEnable registry value.
' They also check or reshape text such as IP addresses, character classes, timestamps and spaces.
' Most functions report their outcome as an integer code where 0 means success. F_RegProxyOnOff
' writes ProxyEnable through reg.exe and F_GetRegProxyEnable reads that same value through the
' registry API, so the two act as a set/get pair.
Imports System.Runtime.InteropServices
Imports System.Text.RegularExpressions
Imports System.IO


Module brilanor_module

    ''' <summary>
    ''' These are ANSI entry points, so String arguments are passed in the system code page.
    ''' </summary>
    Public Declare Function WritePrivateProfileString Lib _
   "KERNEL32.DLL" Alias "WritePrivateProfileStringA" _
   (ByVal lpAppName As String, _
    ByVal lpKeyName As String, _
    ByVal lpString As String, _
    ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' lpReturnedString is passed ByVal but filled by the API, so the caller must supply a
    ''' preallocated string of nSize characters, as F_ReadIniFile does.
    ''' </summary>
    Declare Function GetPrivateProfileString Lib "KERNEL32.DLL" Alias _
    "GetPrivateProfileStringA" (ByVal lpAppName As String, _
    ByVal lpKeyName As String, _
    ByVal lpDefault As String, _
    ByVal lpReturnedString As String, _
    ByVal nSize As Integer, _
    ByVal lpFileName As String) As Integer


    ''' <summary>
    ''' Starts shutdown.exe with /r and a /t delay in seconds, so 30 gives the arguments "/r /t 30".
    ''' It returns as soon as the process is launched, without waiting for it or checking its
    ''' result.
    ''' </summary>
    Sub S_WindowsReboot(ByVal I_TimeWait As Integer)
        Dim S_MethodName As String = "S_WindowsReboot"
        Dim S_MethodCode As String = "0"
        Dim processInfo As New ProcessStartInfo
        Dim S_Option As String

        S_Option = " /t " & I_TimeWait


        With processInfo

            .FileName = "shutdown.exe"
            .Arguments = "/r" & S_Option

            .CreateNoWindow = False     'プロセス実行時にコンソールウィンドウを開かない
            ' With UseShellExecute True, CreateNoWindow has no effect, so the window style below
            ' decides what is shown.
            .UseShellExecute = True    'シェル機能を使用する場合はT
            .ErrorDialog = True         'シェル機能使用時に、エラーダイアログを表示する場合はT


            .WorkingDirectory = ".\"      '作業ディレクトリの壌
            .WindowStyle = ProcessWindowStyle.Hidden  '表示形式の壌
            Process.Start(processInfo)
        End With


    End Sub

    ''' <summary>
    ''' Accepts only 0 (off) or 1 (on); any other value returns 9 without starting a process. A
    ''' return of 0 means reg.exe was launched, not that the write succeeded, because its exit code
    ''' is never read.
    ''' </summary>
    Function F_RegProxyOnOff(ByVal I_ModeFlg As Integer) As Integer

        Dim S_MethodName As String = "F_RegProxyOnOff"
        Dim S_MethodCode As String = "0"


        ' Process オブジェクトを生成する
        Dim processInfo As New ProcessStartInfo

        If I_ModeFlg = 0 Or I_ModeFlg = 1 Then


            processInfo.FileName = "reg"
            ' /f overwrites an existing ProxyEnable without prompting, and /d takes the flag
            ' itself, so 1 becomes "/d 1".
            processInfo.Arguments = "add " & """" & "HKCU\SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings" & """" & " /f /v ProxyEnable /t reg_dword /d " & I_ModeFlg
            processInfo.CreateNoWindow = False     'プロセス実行時にコンソールウィンドウを開かない
            processInfo.UseShellExecute = True    'シェル機能を使用する場合はT
            processInfo.ErrorDialog = True         'シェル機能使用時に、エラーダイアログを表示する場合はT
            processInfo.WorkingDirectory = ""      '作業ディレクトリの壌
            processInfo.WindowStyle = ProcessWindowStyle.Minimized  '表示形式の壌

            Process.Start(processInfo)


            ' Gives reg.exe half a second to finish, since nothing waits for it to exit;
            ' completion within that time is not guaranteed.
            System.Threading.Thread.Sleep(500)

            F_RegProxyOnOff = 0
        Else
            F_RegProxyOnOff = 9
        End If

        Exit Function

    End Function


    ''' <summary>
    ''' Prefixes S_Message with an optional date and time, each added only when its flag is exactly
    ''' 1. At 09:05:07 with flags (0,1,1) and "start" the result is "09:05:07 start", and separator
    ''' flag 0 gives "090507 start". With both add flags at 0 the message comes back unchanged.
    ''' </summary>
    Function F_DateTimeAddLine(ByVal S_Message As String, ByVal I_DateAddFlg As Integer, ByVal I_TimeAddFlg As Integer, ByVal I_SeparatorFlg As Integer) As String
        Dim S_MethodName As String = "F_DateTimeAddLine"
        Dim S_MethodCode As String = "0"

        ' Now is read once so that the date and every time field come from the same instant.
        Dim D_WorkNow As Date = DateTime.Now
        Dim D_WorkDate As Date = D_WorkNow.Date
        Dim I_WorkHour As Integer = D_WorkNow.Hour
        Dim I_WorkMinutes As Integer = D_WorkNow.Minute
        Dim I_WorkSecand As Integer = D_WorkNow.Second

        Dim S_TimeStringSep As String
        Dim S_ReturnString As String


        'Now の利用メソッド

        S_ReturnString = Nothing
        Select Case I_DateAddFlg
            Case 0
            Case 1
                ' A Date at midnight converts to text as the date alone, formatted for the current
                ' culture.
                S_ReturnString &= D_WorkDate & " "
        End Select
        Select Case I_TimeAddFlg
            Case 0
            Case 1
                Select Case I_SeparatorFlg
                    Case 0
                        S_TimeStringSep = ""
                    Case 1
                        S_TimeStringSep = ":"
                    Case Else
                        S_TimeStringSep = ""
                End Select
                ' Hour runs 0-23, and padding keeps each field two digits wide.
                S_ReturnString &= I_WorkHour.ToString.PadLeft(2, "0"c)
                S_ReturnString &= S_TimeStringSep
                S_ReturnString &= I_WorkMinutes.ToString.PadLeft(2, "0"c)
                S_ReturnString &= S_TimeStringSep
                S_ReturnString &= I_WorkSecand.ToString.PadLeft(2, "0"c)
                S_ReturnString &= " "
        End Select
        S_ReturnString &= S_Message

        F_DateTimeAddLine = S_ReturnString

        Exit Function

    End Function

    Function F_IPAddrCheck2(ByVal S_IPAddr As String) As Integer
        'IPアドレス文字列を渡すと、チェックを行う。
        Dim S_MethodName As String = "F_IPAddrCheck2"
        Dim S_MethodCode As String = "0"

        Dim i As Integer
        Dim j As Integer
        Dim maxCnt As Integer
        Dim maxVal As Integer
        Dim S_WorkIPAdd() As String
        Dim re As Regex

        re = New Regex("^(\d+)\.(\d+)\.(\d+)\.(\d+)$")

        maxCnt = 4
        maxVal = 255

        If re.IsMatch(S_IPAddr) Then

            S_WorkIPAdd = Split(S_IPAddr, ".")

            j = 0

            For i = 0 To S_WorkIPAdd.Length - 1
                ' The string piece is converted to a number for this comparison, so "300" is
                ' compared as 300.
                If S_WorkIPAdd(i) > maxVal Then
                    j = 1
                End If
            Next

            If j = 1 Then

                Return 3
            Else
                Return 0

            End If

        Else
            Return 2
        End If
    End Function


    Function F_IPAddrOctet(ByVal S_IPAddr As String, ByVal I_ZeroUmeFlag As Integer) As String()
        Dim S_MethodName As String = "F_IPAddrOctet"
        Dim S_MethodCode As String = "0"

        Dim i As Integer
        Dim S_WorkIPAdd() As String

        '入力のString をIPアドレスの４セクションに分解する
        'I_ZeroUmeFlag で設定で３ケタにゼロ埋めする

        S_WorkIPAdd = Split(S_IPAddr, ".")

        If I_ZeroUmeFlag = 0 Then
            For i = 0 To S_WorkIPAdd.Length - 1
                S_WorkIPAdd(i) = S_WorkIPAdd(i).PadLeft(3, "0"c)
            Next
        End If

        F_IPAddrOctet = S_WorkIPAdd

    End Function

    ''' <summary>
    ''' Returns 0 when the text matches the mode's character set, 1 when it does not, and 99 for an
    ''' unknown mode; mode 0 returns 0 without looking at the text. Every pattern needs at least one
    ''' character, so an empty string fails modes 1 to 5.
    ''' </summary>
    Function F_IsAlphabetNumReal2(ByVal S_StringNumCheck As String, ByVal I_CheckModeFlag As Integer) As Integer
        '入力した値に対して チェックモードフラグに該当する物かどうか
        ' 0:チェックを行わない。指定した場合には常にtrue
        ' 1:数字 0-9
        ' 2:実数 0.0-9.0
        ' 3:英字 a-z,A-Z
        ' 4:英数 a-z,A-Z,0-9
        ' 5:数字--.(\-変換文字も対応）
        Dim S_MethodName As String = "F_IsAlphabetNumReal2"
        Dim S_MethodCode As String = "0"
        Dim re As Regex

        Select Case I_CheckModeFlag
            Case 0
                Return 0
            Case 1

                re = New Regex("^[0-9]+$")
                If re.IsMatch(S_StringNumCheck) Then
                    Return 0
                Else
                    Return 1
                End If
            Case 2
                ' Only the allowed characters are checked, not their arrangement, so "1..2" or "."
                ' also pass.
                re = New Regex("^[0-9.]+$")
                If re.IsMatch(S_StringNumCheck) Then
                    Return 0
                Else
                    Return 1
                End If
            Case 3
                re = New Regex("^[a-zA-Z]+$")
                If re.IsMatch(S_StringNumCheck) Then
                    Return 0
                Else
                    Return 1
                End If
            Case 4
                re = New Regex("^[a-zA-Z0-9]+$")
                If re.IsMatch(S_StringNumCheck) Then
                    Return 0
                Else
                    Return 1
                End If
            Case 5
                ' Digits and hyphens are accepted in any order, so "-" alone or "12-34-" passes.
                re = New Regex("^[0-9\-]+$")
                If re.IsMatch(S_StringNumCheck) Then
                    Return 0
                Else
                    Return 1
                End If
            Case Else
                'Mode Error
                Return 99
        End Select

    End Function


    Function F_SpaceTrim(ByVal S_StringCheck As String) As String
        '入力された文字列のスペースを削除する半角　\u3000は全角
        '前と後ろ並びにスペースを削除する。
        Dim S_MethodName As String = "F_SpaceTrim"
        Dim S_MethodCode As String = "0"

        Dim S_Return As String

        S_Return = S_StringCheck

        'まず空白を消す。
        S_Return = S_Return.Trim

        S_Return = S_Return.Replace(" ", "")     '半角の空白を空白に
        S_Return = S_Return.Replace("　", "")   '全角の空白を空白に

        F_SpaceTrim = S_Return

    End Function


    ''' <summary>
    ''' Builds a bare file name with no directory from the executable's base name, so app.exe with
    ''' "ini" gives "app.ini"; an empty extension leaves a trailing dot.
    ''' </summary>
    Function F_MakeMyNameExt(ByVal S_ExtLetter As String) As String
        '実行ファイル名の、ドットキリ抜き　の文字列を変えしています。
        Dim S_MethodName As String = "F_MakeMyNameExt"
        Dim S_MethodCode As String = "0"
        '自分の実行ファイル名を返します。ExtLetterは拡張子です。

        Dim mod_filename As String
        Dim S_ReturnString As String

        F_MakeMyNameExt = ""

        mod_filename = IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath)

        S_ReturnString = ""

        S_ReturnString = mod_filename & "." & S_ExtLetter

        F_MakeMyNameExt = S_ReturnString

    End Function

    ''' <summary>
    ''' Returns the value for ApName/KeyName, or Defaults when the key is missing. The API writes a
    ''' null-terminated string into the 255-space buffer, and only the text before the first Chr(0)
    ''' is kept. For the value "abc", InStr finds Chr(0) at position 4 and Left takes 3 characters.
    ''' Longer values are truncated to fit the buffer.
    ''' </summary>
    Function F_ReadIniFile(ByVal ApName As String, ByVal KeyName As String, ByVal Defaults As String, ByVal Filename As String) As String
        '各種　Ini  ファイルを読むメソッド
        Dim S_MethodName As String = "F_ReadIniFile"
        Dim S_MethodCode As String = "0"

        Dim R As Integer
        Dim TmpStr As String
        TmpStr = Space(255)

        R = GetPrivateProfileString(ApName, KeyName, Defaults, _
                                     TmpStr, Len(TmpStr), Filename)
        F_ReadIniFile = Microsoft.VisualBasic.Left(TmpStr, InStr(TmpStr, Chr(0)) - 1)

    End Function

    ''' <summary>
    ''' Writes Param under ApName/KeyName. The API's return value is discarded, so the caller gets
    ''' no indication of success.
    ''' </summary>
    Sub F_WriteIniFile(ByVal ApName As String, ByVal KeyName As String, ByVal Param As String, ByVal Filename As String)
        '各種Ini ファイルを書くメソッドApName
        Dim S_MethodName As String = "F_WriteIniFile"
        Dim S_MethodCode As String = "0"

        WritePrivateProfileString _
    (ApName, KeyName, Param, Filename)

    End Sub

    ''' <summary>
    ''' Reads ProxyEnable read-only from the current user's Internet Settings key and returns it as
    ''' text, so a DWORD of 1 gives "1". It returns "9" both when the key cannot be opened and when
    ''' the value is absent.
    ''' </summary>
    Function F_GetRegProxyEnable() As String
        Dim S_MethodName As String = "F_GetRegProxyEnable"
        Dim S_MethodCode As String = "0"
        ' レジストリキーを開く
        Dim keyPath As String = "SOFTWARE\Microsoft\Windows\CurrentVersion\Internet Settings"
        Dim rk As Microsoft.Win32.RegistryKey = _
            Microsoft.Win32.Registry.CurrentUser.OpenSubKey(keyPath, False)
        If rk Is Nothing Then
            Return "9"
        End If

        ' 値を取得する
        Dim F_GetRegProxyEnable_RegValue As String = _
            rk.GetValue("ProxyEnable", "9").ToString()

        ' The key is closed before returning so the handle is not held; the early return above has
        ' nothing to close.
        rk.Close()

        F_GetRegProxyEnable = F_GetRegProxyEnable_RegValue

    End Function

    ''' <summary>
    ''' Starts the program, blocks until it exits and returns its exit code, then pauses half a
    ''' second more. WindowStyleMode maps 0 to Hidden, 1 to Normal, 2 to Maximized and 3 to
    ''' Minimized, and any other value falls back to Normal.
    ''' </summary>
    Function F_RunningExe(ByVal filename As String, ByVal arg As String, ByVal CreateNoWindow As Boolean, ByVal UseShellExecute As Boolean, ByVal ErrorDialog As Boolean, ByVal WorkingDirectory As String, ByVal WindowStyleMode As Integer) As Integer
        ' filename は実行したい外部プログラムの、オプション無し相対パス }
        ' arg は オプション文字列
        ' CreateNoWindow は プロセス実行時にコンソールウィンドウを開かない場合にはTrue
        ' UseShellExecute は、シェル機能を使用する場合はTrue
        ' ErrorDialogmは、シェル機能使用時に、エラーダイアログを表示する場合はTrue
        ' WorkingDirectoryは作業ディレクトリにした場所
        ' WindowStyle は 表示形式 Normal の場合 Normal
        ' 最後に処理結果を返す

        Dim S_MethodName As String = "F_RunningExe"
        Dim S_MethodCode As String = "0"

        Dim processInfo As New ProcessStartInfo()

        With processInfo

            .FileName = filename
            .Arguments = arg

            .CreateNoWindow = CreateNoWindow     'プロセス実行時にコンソールウィンドウを開かない
            .UseShellExecute = UseShellExecute   'シェル機能を使用する場合はT
            .ErrorDialog = ErrorDialog         'シェル機能使用時に、エラーダイアログを表示する場合はT
            .WorkingDirectory = WorkingDirectory   '作業ディレクトリの壌
            If WindowStyleMode = 0 Then
                .WindowStyle = ProcessWindowStyle.Hidden
            ElseIf WindowStyleMode = 1 Then
                .WindowStyle = ProcessWindowStyle.Normal
            ElseIf WindowStyleMode = 2 Then
                .WindowStyle = ProcessWindowStyle.Maximized
            ElseIf WindowStyleMode = 3 Then
                .WindowStyle = ProcessWindowStyle.Minimized
            Else
                .WindowStyle = ProcessWindowStyle.Normal
            End If

        End With


        Dim p As Process = Process.Start(processInfo)

        '終了するまで待機
        p.WaitForExit()
        'プロセスの終了コードを取得
        F_RunningExe = p.ExitCode
        ' ExitCode must be read before Dispose, because a disposed Process no longer gives access
        ' to it.
        p.Dispose()

        System.Threading.Thread.Sleep(500)


    End Function


End Module
