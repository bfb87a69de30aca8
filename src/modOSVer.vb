''' <summary>
''' Shared Win32 constants: virtual-key codes for the three lock keys, key-event flags, and platform
''' IDs distinguishing NT-based Windows.
''' </summary>
Module modOSVer

    Public Const VK_NUMLOCK As Short = &H90
    Public Const VK_SCROLL As Short = &H91
    Public Const VK_CAPITAL As Short = &H14

    Public Const KEYEVENTF_EXTENDEDKEY As Short = &H1
    Public Const KEYEVENTF_KEYUP As Short = &H2

    Public Const VER_PLATFORM_WIN32_NT As Short = 2
    Public Const VER_PLATFORM_WIN32_WINDOWS As Short = 1

End Module
