''' <summary>
''' Each test starts the program as its Main does, on a thread of its own, with the X display's
''' Caps Lock, Num Lock, Scroll Lock and Insert toggles off, and ends it afterwards. Every call
''' into the form runs on that thread.
''' </summary>
Public Class ProgramTests
    Implements IDisposable

    Private Const Title As String = "ALVITIA:Keyboard - Status: "
    ''' <summary>
    ''' Runs the program's Main and its message loop; joining it tells whether the program has
    ''' ended.
    ''' </summary>
    Private UiThread As Thread
    ''' <summary>
    ''' The form found in OpenForms after start; BeginInvoke on it is how every call reaches
    ''' UiThread.
    ''' </summary>
    Private Main As frmMain

    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets a freshly started program.
    ''' </summary>
    Public Sub New()
        Start()
    End Sub

    Private Sub Start()
        ' Set before the thread starts, so whatever the program reads first is already off and no
        ' earlier test's value carries over.
        frmMain.CapsLockOn = False
        frmMain.NumLockOn = False
        frmMain.ScrollLockOn = False
        frmMain.InsertModeOn = False
        ' The application framework's Main is called directly, so the program runs its own startup
        ' and message loop on this thread.
        UiThread = New Thread(Sub() Global.DKKeyboardStat.My.MyApplication.Main(New String() {}))
        ' Windows Forms needs a single-threaded apartment on the thread that owns its windows.
        UiThread.SetApartmentState(ApartmentState.STA)
        ' Background, so a program that does not end within Dispose's five-second Join cannot keep
        ' the test process alive.
        UiThread.IsBackground = True
        UiThread.Start()
        ' Polled on the test thread, since there is no form yet for OnUi to invoke on, and
        ' BeginInvoke needs a created handle.
        Assert.True(WaitFor(Function() Application.OpenForms.OfType(Of frmMain).Any(Function(f) f.IsHandleCreated AndAlso Not f.IsDisposed), False))
        Main = Application.OpenForms.OfType(Of frmMain).First(Function(f) Not f.IsDisposed)
        OnUi(Sub() Return) ' answered once Load has run and the program's message loop turns
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' After ExitEndsTheProgram or the session-end test the thread has already finished and its
        ' form can no longer be invoked on.
        If UiThread.IsAlive Then
            OnUi(Sub()
                     ' Close alone only hides the form, as AboutShowsTheFormAndOkOrCloseOnlyHideIt
                     ' checks, so ExitDKCapStat is set first to let this Close end the program.
                     Main.ExitDKCapStat = True
                     Main.Close()
                 End Sub)
        End If
        ' The result is not checked; a thread still alive after five seconds is left to die with
        ' the process.
        UiThread.Join(5000)
    End Sub

    ''' <summary>
    ''' BeginInvoke with a bounded wait, rather than Invoke, makes a stuck or ended UI thread fail
    ''' the test after five seconds instead of hanging it.
    ''' </summary>
    Private Function OnUi(Of T)(ByVal action As Func(Of T)) As T
        Dim result = Main.BeginInvoke(action)
        Assert.True(result.AsyncWaitHandle.WaitOne(5000), "the program's thread did not answer")
        Return CType(Main.EndInvoke(result), T)
    End Function

    Private Sub OnUi(ByVal action As Action)
        ' Wraps the Action as a Func returning what DynamicInvoke returns, so both overloads share
        ' the same five-second wait.
        OnUi(Function() action.DynamicInvoke())
    End Sub

    ''' <summary>
    ''' Polls every 50 ms until the condition holds or time runs out; 3000 ms allows about 60 tries,
    ''' fewer when each OnUi call is slow.
    ''' </summary>
    Private Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal onUiThread As Boolean = True, Optional ByVal milliseconds As Integer = 3000) As Boolean
        Dim until = Now.AddMilliseconds(milliseconds)
        Do
            ' The condition is tried before the deadline is checked, so it runs at least once even
            ' with zero milliseconds.
            If If(onUiThread, OnUi(condition), condition()) Then Return True
            Thread.Sleep(50)
        Loop While Now < until
        Return False
    End Function

    ' Mono shows a balloon as a form of its own, of the class BalloonWindow.
    Private Function BalloonWindow() As Form
        ' Only a visible BalloonWindow counts, so a hidden one still in OpenForms reads as no
        ' balloon.
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.GetType().Name = "BalloonWindow" AndAlso f.Visible)
    End Function

    ''' <summary>
    ''' Sets a toggle on, then off, and checks that each change is announced once in the tray text.
    ''' </summary>
    Private Sub AssertAnnounced(ByVal setToggle As Action(Of Boolean), ByVal onText As String, ByVal offText As String)
        ' True comes first, so both the change to on and the change back to off are announced and
        ' checked.
        For Each value In {True, False}
            OnUi(Sub() setToggle(value))
            Dim expected = Title & If(value, onText, offText)
            ' Polled for up to three seconds, because the program, not setToggle, writes the tray
            ' text.
            Assert.True(WaitFor(Function() Main.niMain.Text = expected), expected)
            ' Clearing the text and waiting 400 ms checks the once: a repeated announcement of the
            ' same state would put the text back.
            OnUi(Sub() Main.niMain.Text = "")
            Thread.Sleep(400)
            Assert.Equal("", OnUi(Function() Main.niMain.Text))
        Next
    End Sub

    <Fact>
    Public Sub StartBuildsTheTrayIconMenuAndLabels()
        ' Exactly these three items in this order; other tests click About and Exit by their
        ' indexes 0 and 2.
        Assert.Equal({"&About", "-", "&Exit"}, OnUi(Function() Main.niMain.ContextMenu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray()))
        Assert.True(OnUi(Function() Main.niMain.Visible))
        Assert.Equal("ALVITIA:Keyboard - Status", OnUi(Function() Main.lblTitle.Text))
        ' Read from the built assembly's file, so the label check follows whatever version the
        ' build stamps.
        Dim version = Diagnostics.FileVersionInfo.GetVersionInfo(GetType(frmMain).Assembly.Location).ProductVersion
        Assert.Equal("Version: " & version, OnUi(Function() Main.lblVersion.Text))
        ' Read off the UI thread and compared as Major.Minor, so version 5.1.2600 gives "5.1".
        Assert.Equal(Environment.OSVersion.Version.Major & "." & Environment.OSVersion.Version.Minor, Main.myOSVer)
    End Sub

    <Fact>
    Public Sub NumLockChangesAreAnnounced()
        AssertAnnounced(Sub(value) frmMain.NumLockOn = value, "Num Lock is On", "Num Lock is Off")
    End Sub

    <Fact>
    Public Sub InsertChangesAreAnnounced()
        AssertAnnounced(Sub(value) frmMain.InsertModeOn = value, "Insert is On", "Replace is On")
    End Sub

    <Fact>
    Public Sub CapsLockChangesAreAnnounced()
        ' A Windows folder that holds neither ding.wav nor chimes.wav: the announcement still comes.
        Environment.SetEnvironmentVariable("systemroot", IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), "NoMedia")).FullName)
        AssertAnnounced(Sub(value) frmMain.CapsLockOn = value, "Caps Lock is On", "Caps Lock is Off")
    End Sub

    <Fact>
    Public Sub LockQueriesFollowTheToggles()
        For Each value In {True, False}
            OnUi(Sub()
                     frmMain.CapsLockOn = value
                     frmMain.ScrollLockOn = value
                     frmMain.InsertModeOn = value
                 End Sub)
            ' All three queries run in one UI call, so they see the values just set together.
            Assert.Equal({value, value, value}, OnUi(Function() New Boolean() {Main.IsCapsLockOn(), Main.IsScrollLockOn(), Main.IsInsertLockOn()}))
        Next
    End Sub

    <Fact>
    Public Sub BalloonReportsClicksAndClosing()
        ' Written by the handlers and read by WaitFor's condition, both on the UI thread.
        Dim clicked, hidden As Boolean
        OnUi(Sub()
                 Dim events = Balloon.HookBalloonEvents(Main.niMain)
                 AddHandler events.BallonClicked, Sub() clicked = True
                 AddHandler events.BallonHidden, Sub() hidden = True
                 Balloon.DisplayBalloon(Main.niMain, "Caption", "Text", Balloon.BalloonMessageTypes.Info)
             End Sub)
        Dim bounds = OnUi(Function() BalloonWindow().Bounds)
        ' Clicks 20 pixels inside the balloon's top-left corner, which needs a real X display and
        ' xdotool on the path.
        Diagnostics.Process.Start("xdotool", String.Format("mousemove {0} {1} click 1", bounds.X + 20, bounds.Y + 20)).WaitForExit()
        ' The click must both raise BallonClicked and close the balloon window.
        Assert.True(WaitFor(Function() clicked AndAlso BalloonWindow() Is Nothing))
        OnUi(Sub() Balloon.DisplayBalloon(Main.niMain, "Caption", "Text", Balloon.BalloonMessageTypes.Error))
        Assert.NotNull(OnUi(AddressOf BalloonWindow))
        ' Reset so the next check can pass only on the close that HideBalloon causes, not on any
        ' earlier one.
        hidden = False
        OnUi(Sub() Balloon.HideBalloon(Main.niMain))
        Assert.True(WaitFor(Function() hidden AndAlso BalloonWindow() Is Nothing))
    End Sub

    <Fact>
    Public Sub AboutShowsTheFormAndOkOrCloseOnlyHideIt()
        ' Hiding first means the About item is seen to bring the form back from hidden.
        OnUi(Sub() Main.cmdOK.PerformClick())
        Assert.False(OnUi(Function() Main.Visible))
        OnUi(Sub() Main.niMain.ContextMenu.MenuItems(0).PerformClick())
        Assert.True(OnUi(Function() Main.Visible AndAlso Main.WindowState = FormWindowState.Normal))
        OnUi(Sub() Main.Close())
        ' Close leaves the form neither visible nor disposed, and the next line shows the program
        ' still running.
        Assert.False(OnUi(Function() Main.Visible OrElse Main.IsDisposed))
        Assert.True(UiThread.IsAlive)
    End Sub

    <Fact>
    Public Sub ExitEndsTheProgram()
        ' Item 2 is Exit; the program's thread must then end on its own within five seconds.
        OnUi(Sub() Main.niMain.ContextMenu.MenuItems(2).PerformClick())
        Assert.True(UiThread.Join(5000))
    End Sub

    <Fact>
    Public Sub SessionEndLetsTheFormCloseOnce()
        OnUi(Sub()
                 ' WndProc is protected, so reflection is used to hand the form a message as if
                 ' the system had sent it.
                 Dim wndProc = GetType(Form).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                 ' After the message with id 17, Close ends the program, which the Join below
                 ' confirms.
                 wndProc.Invoke(Main, New Object() {Message.Create(Main.Handle, 17, IntPtr.Zero, IntPtr.Zero)})
                 Main.Close()
             End Sub)
        Assert.True(UiThread.Join(5000))
        ' In a freshly started program Close only hides the form again, so the message's effect
        ' lasts for a single close.
        Start()
        OnUi(Sub() Main.Close())
        Assert.False(OnUi(Function() Main.IsDisposed))
    End Sub

    <Fact>
    Public Sub BalloonPanelShowsItsFieldsOrDefaultsAndHides()
        OnUi(Sub()
                 Main.GroupBox1.Visible = True
                 Main.btnShow.PerformClick()
             End Sub)
        ' The first Show leaves the caption equal to the form's title and the text starting with
        ' the sample sentence.
        Assert.Equal(OnUi(Function() Main.Text), OnUi(Function() Main.txtCaption.Text))
        Assert.StartsWith("This is a sample Notifyicon balloon.", OnUi(Function() Main.txtText.Text))
        OnUi(Sub()
                 Main.txtText.Text = "Typed text"
                 Main.rdoTypeError.Checked = True
                 Main.btnShow.PerformClick()
             End Sub)
        ' Mono's balloon window carries the balloon text as its own Text.
        Assert.Equal("Typed text", OnUi(Function() BalloonWindow().Text))
        OnUi(Sub() Main.btnHide.PerformClick())
        Assert.True(WaitFor(Function() BalloonWindow() Is Nothing))
    End Sub

    <Fact>
    Public Sub Timer2HidesTheBalloonAfterTenSeconds()
        OnUi(Sub() frmMain.NumLockOn = True)
        Assert.True(WaitFor(Function() BalloonWindow() IsNot Nothing AndAlso Main.Timer2.Enabled))
        ' Eight seconds in, the balloon must still be up; the four seconds of polling that follow
        ' cover the ten-second mark, well short of DisplayBalloon's 30 seconds.
        Thread.Sleep(8000)
        Assert.NotNull(OnUi(AddressOf BalloonWindow))
        Assert.True(WaitFor(Function() BalloonWindow() Is Nothing AndAlso Not Main.Timer2.Enabled, True, 4000))
    End Sub

End Class
