' Runs as a system-tray status form that polls the Caps Lock, Num Lock and Insert toggles on
' timers and shows a notify-icon balloon, with a tooltip update, whenever one of them changes.
' Each timer compares a fresh reading with a cached state field, and on a difference it updates
' the cache, shows the balloon and restarts Timer2, whose tick hides the balloon again. Loading
' the form turns on the key timers. The Num timer re-enables the Insert timer, which re-enables
' the Caps timer. Closing the form hides it to the tray unless the exit flag or the shutdown flag
' set by WndProc allows a real close.
#Region " Imports "

Imports System.Threading
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.Diagnostics

#End Region

Public Class frmMain

#Region " Declarations "

    ''' <summary>
    ''' Tray popup menu whose About and Exit items are added in frmMain_Load and attached to niMain.
    ''' </summary>
    Private TrayContextMenu As New ContextMenu 'System tray popup menu

    ''' <summary>
    ''' Holds "major.minor" only when GetVersionEx reports the NT platform, and stays Nothing
    ''' otherwise; the timers compare it with "5.0".
    ''' </summary>
    Public myOSVer As String
    ''' <summary>
    ''' Last Caps Lock state announced by tmrCapsKey. It starts False, so if Caps Lock is already
    ''' on, the first tick shows a balloon.
    ''' </summary>
    Public CapsLockStateOn As Boolean
    Public ScrollLockStateOn As Boolean
    Public InsertLockStateOn As Boolean
    Public NumLockStateOn As Boolean
    ''' <summary>
    ''' When True, the Closing handler lets the form close instead of hiding it; btnEnd_Click sets
    ''' it before exiting.
    ''' </summary>
    Public ExitDKCapStat As Boolean
    Private Const VK_NUMLOCK As Byte = &H90
    Private Const vk_Scroll As Byte = &H91
    Private Const vk_Capital As Byte = &H14
    Private Const vk_Ins As Byte = &H2D
    Private Const vk_Shift As Byte = &H10
    Private Const KEYEVENTF_EXTENDEDKEY As Byte = &H1
    Private Const KEYEVENTF_KEYUP As Byte = &H2
    Private Const INPUT_KEYBOARD As Byte = 1&
    ''' <summary>
    ''' Sequential layout with a 128-character fixed string for szCSDVersion, so the structure
    ''' matches what the ANSI GetVersionExA entry point fills in.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Private Structure OSVERSIONINFO
        Dim dwOSVersionInfoSize As Integer
        Dim dwMajorVersion As Integer
        Dim dwMinorVersion As Integer
        Dim dwBuildNumber As Integer
        Dim dwPlatformId As Integer
        <MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=128)> _
        <VBFixedString(128)> _
        Dim szCSDVersion As String
    End Structure
    Private Declare Function GetVersionEx Lib "kernel32" Alias "GetVersionExA" _
(ByRef lpVersionInformation As OSVERSIONINFO) As Integer
    Private Declare Function GetKeyboardState Lib "user32" (ByRef pbKeyState As Byte) As Integer
    Private Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwflags As Integer, ByVal dwExtraInfo As Integer)
    ''' <summary>
    ''' WM_QUERYENDSESSION is message 17 (0x11), which Windows sends to ask applications whether the
    ''' session may end.
    ''' </summary>
    Private Shared WM_QUERYENDSESSION As Integer = 17
    ''' <summary>
    ''' Set by WndProc when the session is ending, so the Closing handler does not cancel the close
    ''' during logoff or shutdown.
    ''' </summary>
    Private Shared systemShutdown As Boolean = False
    ''' <summary>
    ''' Shared 256-entry buffer, one byte per virtual-key code, refilled by GetKeyboardState on
    ''' every read in GetKeyState and SetKeyState.
    ''' </summary>
    Private Shared keys As Byte() = New Byte(255) {}
    Private Declare Function SendInput Lib "user32.dll" (ByVal nInputs As Integer, ByRef pInputs As GENERALINPUT, ByVal cbSize As Integer) As Integer
    Friend Structure GENERALINPUT
        Dim dwType As Integer
        Dim [wVK] As Short
        Dim [wScan] As Short
        Dim dwFlags As Integer
        Dim [time] As Integer
        Dim dwExtraInfo As Integer
    End Structure
    Friend Structure KEYBDINPUT
        Dim [wVK] As Short
        Dim [wScan] As Short
        Dim dwFlags As Integer
        Dim [time] As Integer
        Dim dwExtraInfo As Integer
    End Structure
    Private Declare Sub CopyMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef pDst As Byte, ByRef pSrc As KEYBDINPUT, ByVal ByteLen As Integer)

#End Region

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Watches for the end-session query before normal processing, so the flag is already set when
    ''' the resulting Closing event arrives.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        If m.Msg = WM_QUERYENDSESSION Then systemShutdown = True
        MyBase.WndProc(m)
    End Sub

#Region " My Code -- ALVITIA "

    ''' <summary>
    ''' Refreshes the shared key buffer and reads the low bit of the entry for keycode, which holds
    ''' that key's toggle state; for example, 1 for Caps Lock on and 0 for off. Valid codes are 0 to
    ''' 255.
    ''' </summary>
    Public Shared Function GetKeyState(ByVal keycode As Short) As Boolean
        GetKeyboardState(keys(0))
        Return (keys(keycode) And 1) > 0
    End Function

    ''' <summary>
    ''' Changes a toggle only when its current low bit differs from Value. It then synthesizes one
    ''' press and one release, which flips the toggle once; calling it again with the same Value
    ''' sends nothing.
    ''' </summary>
    Private Shared Sub SetKeyState(ByVal Keycode As Byte, ByVal Value As Boolean)
        GetKeyboardState(keys(0))
        If Value <> ((keys(Keycode) And 1) > 0) Then
            keybd_event(Keycode, 69, KEYEVENTF_EXTENDEDKEY, 0)
            keybd_event(Keycode, 69, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
        End If
    End Sub

    ''' <summary>
    ''' The Caps, Num, Scroll and Insert properties all go through the shared
    ''' GetKeyState/SetKeyState pair, so each Get re-reads the live keyboard state and is never
    ''' cached.
    ''' </summary>
    Public Shared Property CapsLockOn() As Boolean
        Get
            Return GetKeyState(vk_Capital)
        End Get
        Set(ByVal value As Boolean)
            SetKeyState(vk_Capital, value)
        End Set
    End Property

    Public Shared Property NumLockOn() As Boolean
        Get
            Return GetKeyState(VK_NUMLOCK)
        End Get
        Set(ByVal value As Boolean)
            SetKeyState(VK_NUMLOCK, value)
        End Set
    End Property

    Public Shared Property ScrollLockOn() As Boolean
        Get
            Return GetKeyState(vk_Scroll)
        End Get
        Set(ByVal value As Boolean)
            SetKeyState(vk_Scroll, value)
        End Set
    End Property
    Public Shared Property InsertModeOn() As Boolean
        Get
            Return GetKeyState(vk_Ins)
        End Get
        Set(ByVal value As Boolean)
            SetKeyState(vk_Ins, value)
        End Set
    End Property

    ''' <summary>
    ''' DKReturn is 1 only when My.Computer.Keyboard reports Caps Lock on, and 0 otherwise, so the
    ''' result follows that flag.
    ''' </summary>
    Public Function IsCapsLockOn() As Boolean
        Dim DKReturn As Integer
        If My.Computer.Keyboard.CapsLock Then DKReturn = 1
        Return DKReturn = 1 Or DKReturn = -127
    End Function
    Public Function IsScrollLockOn() As Boolean
        Dim DKReturn As Integer
        If My.Computer.Keyboard.ScrollLock Then DKReturn = 1
        Return DKReturn = 1 Or DKReturn = -127
    End Function
    ''' <summary>
    ''' Reads the Insert toggle through InsertModeOn, the same source that tmrInsertKey compares.
    ''' </summary>
    Public Function IsInsertLockOn() As Boolean
        Dim DKReturn As Boolean
        If InsertModeOn Then DKReturn = True
        Return DKReturn
    End Function


#End Region

#Region " BalloonTip event subs "

    'Variable that will reference all events of our Notification class
    Private m_clsBalloonEvents As Balloon.NotifyIconBalloon

    '******************************************************************
    'Handler for ShowBalloon button on form
    Private Sub btnShow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnShow.Click

        'Validate the input first. I this stage I should also validate if the 
        'values entered are within the minimum/maximum applicable size. I leave that
        'exercise to you so that you can refer to the .Net documentation on this
        'topic of managing non-face paint at runtime
        If txtCaption.Text = "" Then txtCaption.Text = Me.Text
        ' Empty inputs get defaults before display: the caption falls back to the form's title and
        ' the text to a fixed sample message.
        If txtText.Text = "" Then txtText.Text = "This is a sample Notifyicon balloon. Click on it to raise the click event back to the calling application..."

        ' ****** We need to hook the event up to the specified notifyicon to capture the balloon events
        If m_clsBalloonEvents Is Nothing Then
            ' Hooks the balloon events only once per reference. The Closing handler clears this
            ' reference, so the next button press or timer tick hooks niMain again.
            m_clsBalloonEvents = Balloon.HookBalloonEvents(niMain)

            ' ****** Hook an event handler up to our class defined event...
            AddHandler m_clsBalloonEvents.BallonClicked, AddressOf Me.BalloonClicked
            AddHandler m_clsBalloonEvents.BallonHidden, AddressOf Me.BalloonHidden
        End If

        'Displaythe balloon!
        Balloon.DisplayBalloon(niMain, _
                               txtCaption.Text, _
                               txtText.Text, _
                               IIf(rdoTypeError.Checked, Balloon.BalloonMessageTypes.Error, Balloon.BalloonMessageTypes.Info))

    End Sub
    '******************************************************************
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As _
                System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        ' Unhook event subs
        If Not m_clsBalloonEvents Is Nothing Then
            ' Only the click handler is detached here. Clearing the reference makes the next hook
            ' call create a fresh event source.
            RemoveHandler m_clsBalloonEvents.BallonClicked, AddressOf Me.BalloonClicked
            m_clsBalloonEvents = Nothing
        End If
        ' Three outcomes. During shutdown the close proceeds and the flag is reset. After btnEnd
        ' or mnuExit set ExitDKCapStat, it closes. Otherwise the close is cancelled and the form
        ' hides, so the tray icon and timers keep running.
        If (Not systemShutdown) Then
            If ExitDKCapStat Then
                e.Cancel = False
                ExitDKCapStat = True
            Else
                e.Cancel = True
                Me.Hide()
                ExitDKCapStat = False
            End If
        Else
            systemShutdown = False
            e.Cancel = False
        End If
    End Sub
    '******************************************************************
    'Handler for HideBalloon button on form
    Private Sub btnHide_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHide.Click
        ' Hides any balloon currently shown on the tray icon; nothing else changes.
        Balloon.HideBalloon(niMain)
    End Sub
    '******************************************************************
    'This shows an example of manually hiding the balloon when the BalloonClick event is fired on the NotifyIcon
    'In the current context, when the user is informed the balloon has been clicked, then we will hide the balloon from here.
    Private Sub BalloonClicked()
        ' Clicking the balloon hides it at once instead of waiting for Timer2.
        Balloon.HideBalloon(niMain)
    End Sub
    '******************************************************************
    'This shows an example of detecting and handling the BalloonHidden event that we have defined in our class
    'module called "NotifyIconBalloon". This helper class defines its own event structure within the class.
    'When that events fires in the class, then this event is fired on the hooked up NotifyIcon. 
    Private Sub BalloonHidden()
    End Sub
    '******************************************************************

#End Region '************************************************************

    Private Sub niMain_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles niMain.DoubleClick
        ' Double-clicking the tray icon reuses the About menu handler to show and restore the
        ' form, then raises it above other windows.
        mnuRestore_click(sender, e)
        Me.BringToFront()
    End Sub

    Private Sub rdoTypeInformational_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdoTypeInformational.CheckedChanged
    End Sub
    '******************************************************************
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Any runtime error in loading jumps to ErrorHandler, which reports the error number and
        ' description in a message box and leaves the rest of the load undone.
        On Error GoTo ErrorHandler

        ' GetProcessesByName includes this process, so UBound is 0 when it is the only instance
        ' and 1 or more when another copy with the same name is running, in which case End stops
        ' this copy.
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
            'multiple instance of app
            End
        Else
            'single instance app
        End If

        ' The form hides right after the Caps timer starts, so the app appears only as the tray
        ' icon until the user restores it.
        tmrCapsKey.Enabled = True
        Me.Hide()
        tmrInsertKey.Enabled = True
        tmrNumKey.Enabled = True
        ' Resets both close flags, so a later close hides the form until an exit path sets
        ' ExitDKCapStat.
        systemShutdown = False
        ExitDKCapStat = False
        Me.Text = "About "
        lblVersion.Text = "Version: " & Application.ProductVersion
        lblTitle.Text = "ALVITIA:Keyboard - Status"
        Dim lMin As Long
        Dim lMaj As Long
        Dim lret As Long

        ' About restores the form and Exit goes through mnuExit_click, and the separator item "-"
        ' sits between them.
        TrayContextMenu.MenuItems.Add("&About", AddressOf mnuRestore_click)
        TrayContextMenu.MenuItems.Add("-")
        TrayContextMenu.MenuItems.Add("&Exit", AddressOf mnuExit_click)
        niMain.Text = Me.Text
        niMain.Icon = Me.Icon
        niMain.ContextMenu = TrayContextMenu
        niMain.Visible = True

        If txtCaption.Text = "" Then txtCaption.Text = ""
        If txtText.Text = "" Then txtText.Text = ""

        ' GetVersionEx requires dwOSVersionInfoSize to hold the structure's size before the call;
        ' Len supplies it.
        Dim myOSVerNumInfo As OSVERSIONINFO
        myOSVerNumInfo.dwOSVersionInfoSize = Len(myOSVerNumInfo)
        lret = GetVersionEx(myOSVerNumInfo)
        'all done, now check the results
        lMaj = myOSVerNumInfo.dwMajorVersion
        lMin = myOSVerNumInfo.dwMinorVersion
        ' Only the NT branch sets myOSVer. For example, major 5 and minor 1 give "5.1" and the XP
        ' label, while other NT versions leave the label unchanged. That branch leaves the method
        ' with Exit Sub.
        Select Case myOSVerNumInfo.dwPlatformId
            Case VER_PLATFORM_WIN32_NT
                myOSVer = lMaj & "." & lMin
                If myOSVer = "5.0" Then
                    WinOSlbl.Text = "Windows version: Win2K (" & lMaj & "." & lMin & ")"
                ElseIf myOSVer = "5.1" Then
                    WinOSlbl.Text = "Windows version: WinXP (" & lMaj & "." & lMin & ")"
                Else
                End If
                Exit Sub
            Case VER_PLATFORM_WIN32_WINDOWS
                WinOSlbl.Text = "Windows version: (" & lMaj & "." & lMin & ")"
            Case Else
                ' Outside the two named platforms, a label is written only for minor versions 10,
                ' 0 or 90, and the label stays as it was for any other value.
                If lMin = 10 Then
                    WinOSlbl.Text = "Windows version: (" & lMaj & "." & lMin & ")"
                ElseIf lMin = 0 Then
                    WinOSlbl.Text = "Windows version: (" & lMaj & "." & lMin & ")"
                ElseIf lMin = 90 Then
                    WinOSlbl.Text = "Windows version: (" & lMaj & "." & lMin & ")"
                Else
                End If
        End Select
        Exit Sub
ErrorHandler:
        Dim DKReturn As DialogResult
        DKReturn = MsgBox("ALVITIA:Keyboard - Status Load - Error: " & Err.Number & " " & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Shows the form and returns it from minimized to normal size; used by the About menu item and
    ''' by double-clicking the tray icon.
    ''' </summary>
    Private Sub mnuRestore_click(ByVal sender As Object, ByVal e As EventArgs)
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub
    '******************************************************************
    Private Sub mnuExit_click(ByVal sender As Object, ByVal e As EventArgs)
        ' btnEnd_Click sets ExitDKCapStat and calls Application.Exit, so setting it again here
        ' changes nothing.
        btnEnd_Click(sender, Nothing)
        ExitDKCapStat = True
    End Sub
    '******************************************************************
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        ExitDKCapStat = True
        ' The flag is set before Application.Exit, so the Closing handler lets the form close
        ' instead of cancelling and hiding it.
        Application.Exit()
    End Sub

    Private Sub niMain_MouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles niMain.MouseDown

    End Sub


    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        ' Goes through frmMain_Closing, so unless an exit path has run, this only hides the form
        ' to the tray.
        Me.Close()
    End Sub

    Private Sub LinkLabel1_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked
        ' Passes the label's text to the shell, which opens it with whatever handler is registered
        ' for it.
        Process.Start(LinkLabel1.Text)
    End Sub

    ''' <summary>
    ''' Acts as a one-shot timer: each tick hides the current balloon and disables Timer2 until a
    ''' key timer restarts it after the next balloon.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        On Error GoTo ErrorHandler
        Balloon.HideBalloon(niMain)
        Timer2.Enabled = False
        Exit Sub
ErrorHandler:
        Dim DKReturn As DialogResult
        DKReturn = MsgBox("Ballon popup - Error: " & Err.Number & " " & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Hooks the balloon events if needed, then announces Num Lock only when the live state differs
    ''' from NumLockStateOn. For example, cached False and Num Lock on gives the "On" balloon and
    ''' sets the cache to True, and later ticks stay quiet until the key is toggled again.
    ''' </summary>
    Private Sub tmrNumKey_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrNumKey.Tick
        On Error GoTo ErrorHandler
        ' ****** We need to hook the event up to the specified notifyicon to capture the balloon events
        If m_clsBalloonEvents Is Nothing Then
            m_clsBalloonEvents = Balloon.HookBalloonEvents(niMain)
            ' ****** Hook an event handler up to our class defined event...
            AddHandler m_clsBalloonEvents.BallonClicked, AddressOf Me.BalloonClicked
            AddHandler m_clsBalloonEvents.BallonHidden, AddressOf Me.BalloonHidden
        End If

        If NumLockOn <> NumLockStateOn Then
            ' Re-reads the toggle bit to choose which message to show; the cache is updated first,
            ' so the next tick matches and shows nothing.
            If GetKeyState(VK_NUMLOCK) And 1 Then
                NumLockStateOn = True
                ' Timer2 stops before the new balloon, so an earlier countdown cannot hide it
                ' early. It restarts after the display, so the hide interval counts from this
                ' balloon.
                Timer2.Enabled = False
                ' On version "5.0", the old balloon is hidden first, so the new one shows in its
                ' place.
                If myOSVer = "5.0" Then
                    Balloon.HideBalloon(niMain)
                    Timer2.Enabled = False
                End If
                'Displaythe balloon!
                Balloon.DisplayBalloon(niMain, "ALVITIA:Keyboard - Status.", "Num Lock is On", Balloon.BalloonMessageTypes.Info)
                niMain.Text = "ALVITIA:Keyboard - Status: Num Lock is On"
                Timer2.Enabled = True
            Else
                NumLockStateOn = False
                Timer2.Enabled = False
                If myOSVer = "5.0" Then
                    Balloon.HideBalloon(niMain)
                    Timer2.Enabled = False
                End If
                'Displaythe balloon!
                Balloon.DisplayBalloon(niMain, "ALVITIA:Keyboard - Status.", "Num Lock is Off", Balloon.BalloonMessageTypes.Info)
                niMain.Text = "ALVITIA:Keyboard - Status: Num Lock is Off"
                Timer2.Enabled = True
            End If

        Else
        End If
        ' Turns on the Insert timer after every Num tick; the Load handler has already enabled it,
        ' so this only matters if it was switched off.
        tmrInsertKey.Enabled = True
        Exit Sub
ErrorHandler:
        Dim DKReturn As DialogResult
        DKReturn = MsgBox("tmrNumKey - Error: " & Err.Number & " " & Err.Description)
        Exit Sub
    End Sub

    ''' <summary>
    ''' Works like the Num Lock check for the Insert toggle, with no error handler of its own. An
    ''' off toggle is announced as "Replace is On", not "Insert is Off".
    ''' </summary>
    Private Sub tmrInsertKey_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrInsertKey.Tick
        If m_clsBalloonEvents Is Nothing Then
            m_clsBalloonEvents = Balloon.HookBalloonEvents(niMain)
            ' ****** Hook an event handler up to our class defined event...
            AddHandler m_clsBalloonEvents.BallonClicked, AddressOf Me.BalloonClicked
            AddHandler m_clsBalloonEvents.BallonHidden, AddressOf Me.BalloonHidden
        End If
        If InsertModeOn <> InsertLockStateOn Then
            If GetKeyState(vk_Ins) And 1 Then
                InsertLockStateOn = True
                Timer2.Enabled = False
                If myOSVer = "5.0" Then
                    Balloon.HideBalloon(niMain)
                    Timer2.Enabled = False
                End If
                'Displaythe balloon!
                Balloon.DisplayBalloon(niMain, "ALVITIA:Keyboard - Status.", "Insert is On", Balloon.BalloonMessageTypes.Info)
                niMain.Text = "ALVITIA:Keyboard - Status: Insert is On"
                Timer2.Enabled = True
            Else
                InsertLockStateOn = False
                Timer2.Enabled = False
                If myOSVer = "5.0" Then
                    Balloon.HideBalloon(niMain)
                    Timer2.Enabled = False
                End If
                'Displaythe balloon!
                Balloon.DisplayBalloon(niMain, "ALVITIA:Keyboard - Status.", "Replace is On", Balloon.BalloonMessageTypes.Info)
                niMain.Text = "ALVITIA:Keyboard - Status: Replace is On"
                Timer2.Enabled = True
            End If
        Else
        End If
        ' Keeps the Caps timer enabled after each Insert tick, in the same chain as the Num timer.
        tmrCapsKey.Enabled = True
    End Sub

    Private Sub tmrCapsKey_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCapsKey.Tick
        '**********************************************************
        If m_clsBalloonEvents Is Nothing Then
            m_clsBalloonEvents = Balloon.HookBalloonEvents(niMain)
            ' ****** Hook an event handler up to our class defined event...
            AddHandler m_clsBalloonEvents.BallonClicked, AddressOf Me.BalloonClicked
            AddHandler m_clsBalloonEvents.BallonHidden, AddressOf Me.BalloonHidden
        End If

        ' IsCapsLockOn and the branch test both read My.Computer.Keyboard.CapsLock, unlike the Num
        ' and Insert checks, which read the shared key buffer.
        If IsCapsLockOn() <> CapsLockStateOn Then
            If My.Computer.Keyboard.CapsLock Then
                CapsLockStateOn = True
                Timer2.Enabled = False
                If myOSVer = "5.0" Then
                    ' ****** Hmmm, we might need to hide the balloon in order for the redisplay to work, it can get a bit sticky on Win2K
                    Balloon.HideBalloon(niMain)
                    Timer2.Enabled = False
                End If
                'Declare that we want a ding sound to be played when the balloon is shown
                Dim sWaveFile As String
                ' Sound paths are built from the systemroot environment variable. The Media folder
                ' is tried first, then ServicePackFiles\i386, and if neither file exists the
                ' balloon shows with no sound.
                sWaveFile = Environ$("systemroot")
                If System.IO.File.Exists(sWaveFile & "\Media\ding.wav") Then
                    ' Background play returns at once, so the balloon appears while the sound is
                    ' still playing.
                    My.Computer.Audio.Play(sWaveFile & "\Media\ding.wav", AudioPlayMode.Background)
                ElseIf System.IO.File.Exists(sWaveFile & "\ServicePackFiles\i386\ding.wav") Then
                    My.Computer.Audio.Play(sWaveFile & "\ServicePackFiles\i386\ding.wav", AudioPlayMode.Background)
                End If
                'Displaythe balloon!
                Balloon.DisplayBalloon(niMain, "ALVITIA:Keyboard - Status.", "Caps Lock is On", Balloon.BalloonMessageTypes.Info)
                niMain.Text = "ALVITIA:Keyboard - Status: Caps Lock is On"
                Timer2.Enabled = True
            Else
                CapsLockStateOn = False
                Timer2.Enabled = False
                If myOSVer = "5.0" Then
                    ' ****** Hmmm, we might need to hide the balloon in order for the redisplay to work, it can get a bit sticky on Win2K
                    Balloon.HideBalloon(niMain)
                    Timer2.Enabled = False
                End If
                ' Turning Caps Lock off uses the chimes sound and the same two-folder search as
                ' the ding sound.
                Dim sWaveFile As String
                sWaveFile = Environ$("systemroot")
                If System.IO.File.Exists(sWaveFile & "\Media\chimes.wav") Then
                    My.Computer.Audio.Play(sWaveFile & "\Media\chimes.wav", AudioPlayMode.Background)
                ElseIf System.IO.File.Exists(sWaveFile & "\ServicePackFiles\i386\chimes.wav") Then
                    My.Computer.Audio.Play(sWaveFile & "\ServicePackFiles\i386\chimes.wav", AudioPlayMode.Background)
                End If
                'Displaythe balloon!
                Balloon.DisplayBalloon(niMain, "ALVITIA:Keyboard - Status.", "Caps Lock is Off", Balloon.BalloonMessageTypes.Info)
                ' The tooltip text keeps the last announced state, so hovering over the tray icon
                ' shows it after the balloon has been hidden.
                niMain.Text = "ALVITIA:Keyboard - Status: Caps Lock is Off"
                Timer2.Enabled = True
            End If
        Else
        End If
    End Sub

    Private Sub WinOSlbl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles WinOSlbl.Click

    End Sub

    Private Sub lblTitle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTitle.Click

    End Sub
End Class
