Imports Microsoft.Win32
Imports MCEJOY

''' <summary>One test for each job of shared/JOBS.md, through Form1 as the program starts it.</summary>
<TestFixture> Public Class JobTests
    Inherits Harness

    ''' <summary>
    ''' Runs the built program as its own process, so the windows are found through the X tools and
    ''' not through a Form1. SetUpStandIns has written pad0 and pad1, which is why the status text
    ''' expected is "2 devices connected.".
    ''' </summary>
    <Test> Public Sub StartFindsPadsGoesToTrayAndLoadsDefaultMappings()
        Dim program As Process = Launch()
        Try
            Assert.That(Pump(Function() TrayIcons().Length = 1, 15000), "the program reaches the tray")
            Assert.That(Pump(Function() X("xdotool", "search --onlyvisible --name ""^MCEJOY - """) = ""), "only the tray icon shows")
            Assert.That(X("xdotool", "search --name ""^2 devices connected\.$"""), [Is].Not.Empty)
            Assert.That(Registry.LocalMachine.OpenSubKey("Software\MCEJoy"), [Is].Not.Null)
            Dim captions() As String = {"1", "2", "3", "4", "5", "6", "7", "8", "9", "N/A"}
            ' Where keeps the order of the captions array. So this passes only when each of "1" to
            ' "9" finds a window and "N/A" finds none: nine mappings, none left unset.
            Assert.That(captions.Where(Function(c) X("xdotool", "search --name ""^" & c & "$""") <> ""), [Is].EqualTo(captions.Take(9)))
        Finally
            ' TearDown ends only the Form1 objects made through StartProgram, so a launched
            ' process has to be killed here.
            program.Kill()
        End Try
    End Sub

    <Test> Public Sub SecondCopyEndsAndFirstKeepsRunning()
        Dim first As Process = Launch()
        Try
            Assert.That(Pump(Function() TrayIcons().Length = 1, 15000), "the first copy reaches the tray")
            ' WaitForExit(10000) is True only if the second copy ends within ten seconds.
            ' HasExited then checks that the first copy survived it.
            Assert.That(Launch().WaitForExit(10000), "the second copy ends")
            Assert.That(first.HasExited, [Is].False)
        Finally
            first.Kill()
        End Try
    End Sub

    ''' <summary>
    ''' Button 5 is the one MediaButtonsSendTheirKeys ties to 0xB0 with no shell running. A key
    ''' event after Close therefore shows that the pads are read again once the window is back in
    ''' the tray.
    ''' </summary>
    <Test> Public Sub TrayClickOpensSettingsAndCloseRestartsPollingInTray()
        Dim f As Form1 = OpenSettings(StartProgram())
        Assert.That(Pump(Function() f.WindowState = FormWindowState.Normal), "the window opens in its normal state")
        CType(Find(f, "CmdOK"), Button).PerformClick()
        Assert.That(Pump(Function() Not f.Visible), "Close puts the window back in the tray")
        Assert.That(TrayIcons().Length, [Is].EqualTo(1))
        Hold(5)
        Assert.That(Keys(1), Does.Contain("down 0xB0"), "polling runs again")
    End Sub

    <Test> Public Sub EachMappingButtonStoresTheFirstPadButtonPressed()
        Dim f As Form1 = OpenSettings(StartProgram())
        ' Both arrays are indexed together. Control names and registry value names differ in case
        ' for all but CMDRecord.
        Dim buttons() As String = {"CmdSelect", "CmdBack", "CmdPlayPause", "CmdStart", "CmdReplay", "CmdSkip", "CmdChan", "CMDRecord", "CmdVolume"}
        Dim settings() As String = {"CMDSelect", "CMDBack", "CMDPlayPause", "CMDStart", "CMDReplay", "CMDSkip", "CMDChan", "CMDRecord", "CMDVolume"}
        For i As Integer = 0 To 8
            Dim prompt As String = ""
            ' Each mapping takes a different pad button, 10 + i, held on pad1. For example, i = 0
            ' holds button 10, the stored value must be "10", and the caption must read "11":
            ' stored indexes are 0-based, captions 1-based.
            Dim held As Integer = 10 + i
            Capture(f, buttons(i), Sub()
                                       ' The prompt is read only while Panel1 shows. An empty
                                       ' prompt therefore fails the test when the capture panel
                                       ' was not up as the button went down.
                                       If Find(f, "Panel1").Visible Then prompt = Find(f, "Label13").Text
                                       SetPad(1, buttons:={held})
                                   End Sub)
            Assert.That(prompt, [Is].EqualTo("Press button now"))
            Assert.That(Registry.LocalMachine.OpenSubKey("Software\MCEJoy").GetValue(settings(i)), [Is].EqualTo((10 + i).ToString()))
            Assert.That(Find(f, buttons(i)).Text, [Is].EqualTo((11 + i).ToString()))
            ' Releases pad1 so that the next capture does not meet a button already down.
            SetPad(1)
        Next
        ExitProgram(f)
        ' The fresh Form1 has to rebuild its captions from the registry. CmdVolume was mapped
        ' last, to button 18, so its caption must be "19".
        Assert.That(Find(StartProgram(), "CmdVolume").Text, [Is].EqualTo("19"), "the mapping is kept over a restart")
    End Sub

    <Test> Public Sub StartWithWindowsWritesTheRunValueThatTheNextStartShows()
        Dim f As Form1 = OpenSettings(StartProgram())
        CType(Find(f, "CheckStartup"), CheckBox).Checked = True
        ' Checking the box alone must write the Run value; no Close or OK is pressed first.
        Assert.That(Registry.LocalMachine.OpenSubKey(RunKey).GetValue("MCEJOY"), [Is].EqualTo(Application.StartupPath & "\MCEJoy.exe"))
        ExitProgram(f)
        f = OpenSettings(StartProgram())
        Dim check As CheckBox = CType(Find(f, "CheckStartup"), CheckBox)
        Assert.That(check.Checked, [Is].True)
        check.Checked = False
        ' Unchecking has to leave the Run value as an empty string, not remove it. SetUpStandIns
        ' deletes the value before each test, so the earlier write came only from this test.
        Assert.That(Registry.LocalMachine.OpenSubKey(RunKey).GetValue("MCEJOY"), [Is].EqualTo(""))
        ExitProgram(f)
        Assert.That(CType(Find(StartProgram(), "CheckStartup"), CheckBox).Checked, [Is].False)
    End Sub

    <Test> Public Sub ExitEndsWindowTrayIconAndProcess()
        Dim program As Process = Launch()
        Try
            Assert.That(Pump(Function() TrayIcons().Length = 1, 15000), "the program reaches the tray")
            ClickTray()
            Dim exitButton As String = ""
            Pump(Function()
                     exitButton = X("xdotool", "search --onlyvisible --name ""^Exit MCEJOY$""")
                     Return exitButton <> ""
                 End Function)
            Threading.Thread.Sleep(500)
            ' The click goes through xdotool to the Exit button's own window, as a user's click
            ' would, so the program ends by its own path and not through ExitProgram.
            X("xdotool", "mousemove --window " & exitButton & " 5 5 click 1")
            Assert.That(program.WaitForExit(10000), "the process ends")
            ' An empty list shows that the process took its tray icon with it when it ended.
            Assert.That(TrayIcons(), [Is].Empty)
        Finally
            If Not program.HasExited Then program.Kill()
        End Try
    End Sub

    <Test> Public Sub StickSendsArrowsToARunningShownShellOnly()
        StartProgram()
        StartShell()
        ' The stick stays fully left for the whole test. Both later empty checks therefore see a
        ' pushed stick.
        SetPad(0, x:=0)
        Assert.That(Keys(2).Take(2), [Is].EqualTo({"down 0x25", "up 0x25"}))
        Dim before = Calls().TakeWhile(Function(l) Not l.StartsWith("keybd_event")).Select(Function(l) l.Split(" "c)(0))
        ' Distinct keeps the order of first appearance. So the calls made before the first key
        ' event must be exactly these four, first met in this order.
        Assert.That(before.Distinct(), [Is].EqualTo({"GetWindowPlacement", "BringWindowToTop", "SetForegroundWindow", "SetActiveWindow"}))
        Environment.SetEnvironmentVariable("MCEJOY_EHSHELL_SHOWCMD", "2")
        Pump(Function() False, 300)
        ' The 300 ms pause lets a poll already under way finish before the record is cleared. Only
        ' calls from the 500 ms that follow are then counted.
        Clear()
        Pump(Function() False, 500)
        ' Keys(0) returns after its first check, because any count is at least 0. It yields
        ' whatever was recorded, which must be nothing.
        Assert.That(Keys(0), [Is].Empty, "nothing goes to a minimised shell")
        Environment.SetEnvironmentVariable("MCEJOY_EHSHELL_SHOWCMD", "1")
        EndShells()
        Pump(Function() False, 300)
        Clear()
        Pump(Function() False, 500)
        Assert.That(Keys(0), [Is].Empty, "nothing goes when no shell runs")
    End Sub

    ''' <summary>
    ''' Button 0 must give Enter (0x0D) and button 1 Backspace (0x08) while a shown shell runs.
    ''' Release clears both the hold and the record between them.
    ''' </summary>
    <Test> Public Sub SelectAndBackSendEnterAndBackspaceToTheShell()
        StartProgram()
        StartShell()
        Hold(0)
        Assert.That(Keys(2).Take(2), [Is].EqualTo({"down 0x0D", "up 0x0D"}))
        Release()
        Hold(1)
        Assert.That(Keys(2).Take(2), [Is].EqualTo({"down 0x08", "up 0x08"}))
    End Sub

    <Test> Public Sub MediaButtonsSendTheirKeys()
        ' No shell is started here, so these keys must go out without one, unlike the stick and
        ' the Select and Back buttons.
        StartProgram()
        ' Buttons 2 and 7 must send Ctrl held round P and R. Buttons 5 and 4 send a single key
        ' each.
        Dim expected As New Dictionary(Of Integer, String()) From {
            {2, {"down 0x11", "down 0x50", "up 0x50", "up 0x11"}},
            {7, {"down 0x11", "down 0x52", "up 0x52", "up 0x11"}},
            {5, {"down 0xB0", "up 0xB0"}},
            {4, {"down 0xB1", "up 0xB1"}}}
        For Each pair As KeyValuePair(Of Integer, String()) In expected
            Release()
            Hold(pair.Key)
            Assert.That(Keys(pair.Value.Length).Take(pair.Value.Length), [Is].EqualTo(pair.Value), "button " & pair.Key)
        Next
    End Sub

    <Test> Public Sub ShiftButtonsPageAndVolumeWithTheStickUpOrDown()
        StartProgram()
        ' Each tuple is the held button, the raw Y, and the key expected. Y = 0 (stick up) and Y =
        ' 65535 (stick down) must each give a different key for button 6 and for button 8.
        For Each e As Tuple(Of Integer, Integer, String) In {
                Tuple.Create(6, 0, "0x21"), Tuple.Create(6, 65535, "0x22"),
                Tuple.Create(8, 0, "0xAF"), Tuple.Create(8, 65535, "0xAE")}
            Release()
            SetPad(0, y:=e.Item2, buttons:={e.Item1})
            Assert.That(Keys(2).Take(2), [Is].EqualTo({"down " & e.Item3, "up " & e.Item3}))
        Next
        Release()
        SetPad(0, x:=0, buttons:={6})
        SetPad(1, x:=65535, buttons:={8})
        Pump(Function() False, 500)
        ' Calls rather than Keys is checked, so left or right with either shift button must cause
        ' no user32 call at all.
        Assert.That(Calls(), [Is].Empty, "left and right do nothing")
    End Sub

    <Test> Public Sub StartButtonLaunchesTheShellOrSendsAltHome()
        StartProgram()
        Hold(3)
        ' With no shell running, button 3 must start one rather than send keys.
        Assert.That(Pump(Function() Shells().Length = 1), "the shell is started")
        Hold()
        Pump(Function() False, 4500)
        ' 4.5 s after the start, a held button 3 must still send nothing.
        Assert.That(Keys(0), [Is].Empty, "no Alt+Home while the shell starts")
        Dim altHome() As String = {"down 0x12", "down 0x24", "up 0x24", "up 0x12"}
        Hold(3)
        Assert.That(Keys(4).Take(4), [Is].EqualTo(altHome))
        Release()
        Environment.SetEnvironmentVariable("MCEJOY_EHSHELL_SHOWCMD", "2")
        Hold(3)
        Assert.That(Keys(4).Take(4), [Is].EqualTo(altHome))
        ' The first shell is never ended. At least two must run once a minimised shell has made
        ' button 3 start another before Alt+Home.
        Assert.That(Shells().Length, [Is].GreaterThanOrEqualTo(2), "a minimised shell is started again first")
    End Sub

    <Test> Public Sub RescanRebuildsTheListWhenThePadCountChanges()
        Dim f As Form1 = StartProgram()
        ' A second joystick object, separate from the one Form1 polls, is used so the test can
        ' drive each rescan itself.
        Dim joy As New joystick()
        joy.InitDirectInput(f)
        ' NumDevices is one less than the number of pad files: 2 pads give 1, 3 give 2, and none
        ' gives -1. More pads must be picked up by CheckForNewDevices, and fewer by RefreshDevice.
        Assert.That(joy.NumDevices, [Is].EqualTo(1))
        SetPad(2)
        joy.CheckForNewDevices(f)
        Assert.That(joy.NumDevices, [Is].EqualTo(2))
        File.Delete(Path.Combine(Pads, "pad0"))
        joy.RefreshDevice(f)
        Assert.That(joy.NumDevices, [Is].EqualTo(1))
        For Each pad As String In Directory.GetFiles(Pads)
            File.Delete(pad)
        Next
        joy.RefreshDevice(f)
        Assert.That(joy.NumDevices, [Is].EqualTo(-1))
        SetPad(0)
        SetPad(1)
        joy.CheckForNewDevices(f)
        ' After dropping to -1, CheckForNewDevices alone must find the two new pads again.
        Assert.That(joy.NumDevices, [Is].EqualTo(1), "pads plugged in after none")
    End Sub

    <Test> Public Sub TypedTextGoesOutAsKeyPresses()
        StartProgram().APISendKeys("Hi 2", True)
        ' "Hi 2" must give exactly ten events. Shift is held only round the capital H, and the
        ' whole array is compared, so any extra event fails.
        Assert.That(Keys(10), [Is].EqualTo({"down 0x10", "down 0x48", "up 0x48", "up 0x10", "down 0x49", "up 0x49",
                                          "down 0x20", "up 0x20", "down 0x32", "up 0x32"}))
    End Sub

    ''' <summary>Starts the built program as `make run` does, through the runtime copy named MCEJOY.</summary>
    Private Shared Function Launch() As Process
        Dim dir As String = TestContext.CurrentContext.TestDirectory
        ' Goes four folders up from the test folder to build/MCEJOY. The program's path is passed
        ' to it quoted, so that a space in the path stays one argument.
        Dim runtime As String = Path.GetFullPath(Path.Combine(dir, "..", "..", "..", "..", "build", "MCEJOY"))
        Return Process.Start(New ProcessStartInfo(runtime, """" & Path.Combine(dir, "MCEJOY.exe") & """") With {.UseShellExecute = False})
    End Function
End Class
