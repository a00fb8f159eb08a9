' Stand-in for Windows' reg.exe, which F_RegProxyOnOff starts through the script bin/reg.
' It does the one form that F_RegProxyOnOff gives for real, with Microsoft.Win32.Registry:
'   add "HKCU\<key path>" /f /v <name> /t reg_dword /d <number>
Module Reg
    Function Main(ByVal args() As String) As Integer
        If args.Length = 9 AndAlso LCase(args(0)) = "add" AndAlso UCase(args(1)).StartsWith("HKCU\") _
            AndAlso LCase(args(2)) = "/f" AndAlso LCase(args(3)) = "/v" AndAlso LCase(args(5)) = "/t" _
            AndAlso LCase(args(6)) = "reg_dword" AndAlso LCase(args(7)) = "/d" Then
            Dim key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(args(1).Substring(5))
            key.SetValue(args(4), Integer.Parse(args(8)), Microsoft.Win32.RegistryValueKind.DWord)
            key.Close()
            Return 0
        End If
        Console.Error.WriteLine("reg stand-in: does only add ""HKCU\<key path>"" /f /v <name> /t reg_dword /d <number>, not: " & String.Join(" ", args))
        Return 1
    End Function
End Module
