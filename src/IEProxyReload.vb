' Exposes WinINet's ANSI InternetSetOption entry point, passing the handle, option code, buffer
' and length as unsigned integers.
Imports System.Runtime.InteropServices

Public Class IEProxyReload

    Public Declare Function InternetSetOption Lib "wininet.dll" _
    Alias "InternetSetOptionA" (ByVal hinternet As UInteger, _
    ByVal dwoption As UInteger, ByVal lpbuffer As UInteger, _
    ByVal dwbufferlength As UInteger) As UInteger

End Class
