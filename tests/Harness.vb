Imports Microsoft.Win32
Imports MCEJOY

''' <summary>
''' Starts the program's own Form1 on the stand-ins of stubs/, as `make test` sets them up:
''' a fresh folder of pads, a fresh user32 log and a fresh settings key for each test.
''' </summary>
Public MustInherit Class Harness
    Protected Const Centre As Integer = 32767
    Protected Const RunKey As String = "Software\Microsoft\Windows\CurrentVersion\Run"
    Protected Pads, Log As String
    Private ReadOnly started As New List(Of Form1)

    <SetUp> Public Sub SetUpStandIns()
        Pads = Path.Combine(Path.GetTempPath(), "mcejoy-pads-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Pads)
        Log = Pads & ".log"
        File.WriteAllText(Log, "")
        Environment.SetEnvironmentVariable("MCEJOY_PADS", Pads)
        Environment.SetEnvironmentVariable("MCEJOY_USER32_LOG", Log)
        Environment.SetEnvironmentVariable("MCEJOY_EHSHELL_SHOWCMD", "1")
        Registry.LocalMachine.DeleteSubKeyTree("Software\MCEJoy", False)
        Registry.LocalMachine.CreateSubKey(RunKey).DeleteValue("MCEJOY", False)
        SetPad(0)
        SetPad(1)
        EndShells()
    End Sub

    <TearDown> Public Sub EndProgram()
        For Each pad As String In Directory.GetFiles(Pads)
            File.WriteAllText(pad, "")
        Next
        Pump(Function() False, 300)
        For Each f As Form1 In started
            If Not f.IsDisposed Then ExitProgram(f)
        Next
        started.Clear()
        Directory.Delete(Pads, True)
        File.Delete(Log)
        EndShells()
    End Sub

    ''' <summary>Starts Form1 as its compiler-made Main does, and waits for it to reach the tray.</summary>
    Protected Function StartProgram() As Form1
        Dim f As New Form1()
        started.Add(f)
        f.Show()
        Assert.That(Pump(Function() Not f.Visible), "the window goes to the tray")
        Return f
    End Function

    ''' <summary>
    ''' Puts the window back in the tray and lets the tray take its icon, so that the icon goes
    ''' for good with the window; closes the window as its Exit button does; then ends the polling
    ''' thread, which in the program ends with the process, so that it no longer reads the pads.
    ''' </summary>
    Protected Sub ExitProgram(ByVal f As Form1)
        For attempt As Integer = 1 To 3
            If Not f.Visible Then Exit For
            CType(Find(f, "CmdOK"), Button).PerformClick()
            Pump(Function() Not f.Visible, 2000)
        Next
        Pump(Function() False, 1000)
        f.Close()
        Assert.That(f.IsDisposed, "the window closes")
        GetType(Form1).GetMethod("StopThread", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, Nothing)
    End Sub

    ''' <summary>Runs the window's messages until Done holds or Ms milliseconds have passed.</summary>
    Protected Shared Function Pump(ByVal done As Func(Of Boolean), Optional ByVal ms As Integer = 5000) As Boolean
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do
            Application.DoEvents()
            If done() Then Return True
            Threading.Thread.Sleep(20)
        Loop While clock.ElapsedMilliseconds < ms
        Return done()
    End Function

    Protected Shared Function Find(ByVal f As Form, ByVal name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Writes pad Index's file: the stick's raw position and the buttons held.</summary>
    Protected Sub SetPad(ByVal index As Integer, Optional ByVal x As Integer = Centre, Optional ByVal y As Integer = Centre, Optional ByVal buttons() As Integer = Nothing)
        Dim text As String = x & " " & y
        If buttons IsNot Nothing Then text &= " " & String.Join(" ", buttons)
        File.WriteAllText(Path.Combine(Pads, "pad" & index), text)
    End Sub

    Protected Sub Hold(ByVal ParamArray buttons() As Integer)
        SetPad(0, buttons:=buttons)
    End Sub

    ''' <summary>The calls the user32 stand-in recorded, one a line, from the newest Clear on.</summary>
    Protected Function Calls() As String()
        Return File.ReadAllLines(Log)
    End Function

    Protected Sub Clear()
        File.WriteAllText(Log, "")
    End Sub

    ''' <summary>Waits until the user32 stand-in has recorded Count key events, and returns them.</summary>
    Protected Function Keys(ByVal count As Integer) As String()
        Dim found() As String = Nothing
        Pump(Function()
                 found = Calls().Where(Function(l) l.StartsWith("keybd_event ")).Select(Function(l) l.Substring(12)).ToArray()
                 Return found.Length >= count
             End Function)
        Return found
    End Function

    ''' <summary>Lets a held input go and the polling thread settle, then clears the record.</summary>
    Protected Sub Release()
        Hold()
        SetPad(1)
        Pump(Function() False, 500)
        Clear()
    End Sub

    ''' <summary>Clicks a mapping button; During runs once while the capture waits for a pad button.</summary>
    Protected Sub Capture(ByVal f As Form1, ByVal button As String, ByVal during As Action)
        Dim t As New Timer With {.Interval = 150}
        AddHandler t.Tick, Sub()
                               t.Stop()
                               during()
                           End Sub
        t.Start()
        CType(Find(f, button), Button).PerformClick()
        t.Dispose()
    End Sub

    Protected Shared Function Shells() As Process()
        Return Process.GetProcessesByName("ehshell")
    End Function

    Protected Shared Sub StartShell()
        Process.Start(Path.Combine(Environment.GetEnvironmentVariable("MCEJOY_WINDIR"), "ehome", "ehshell.exe"))
    End Sub

    Protected Shared Sub EndShells()
        For Each p As Process In Shells()
            p.Kill()
            p.WaitForExit()
        Next
    End Sub

    ''' <summary>Runs an X tool and returns what it prints; again when a window it read went away.</summary>
    Protected Shared Function X(ByVal tool As String, ByVal args As String) As String
        For attempt As Integer = 1 To 3
            Dim p As Process = Process.Start(New ProcessStartInfo(tool, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
            Dim out As String = p.StandardOutput.ReadToEnd()
            Dim err As String = p.StandardError.ReadToEnd()
            p.WaitForExit()
            If Not err.Contains("BadWindow") Then Return out.Trim()
        Next
        Return ""
    End Function

    ''' <summary>Clicks the one icon in the tray, as a user would.</summary>
    Protected Shared Sub ClickTray()
        Dim icons() As String = Nothing
        Assert.That(Pump(Function()
                             icons = TrayIcons()
                             Return icons.Length = 1
                         End Function), "the tray shows one icon")
        X("xdotool", "mousemove 0 0 mousemove --window " & icons(0) & " 8 8 click 1")
    End Sub

    ''' <summary>The windows of the icons shown in the tray's panel.</summary>
    Protected Shared Function TrayIcons() As String()
        Dim tree As String = X("xwininfo", "-tree -id " & X("xdotool", "search --name ^panel$"))
        Return Text.RegularExpressions.Regex.Matches(tree, "(0x[0-9a-f]+) .*\b(\d+)x\2\+0\+0\b").Cast(Of Text.RegularExpressions.Match)().
            Select(Function(m) m.Groups(1).Value).Where(Function(w) X("xwininfo", "-id " & w).Contains("IsViewable")).ToArray()
    End Function

    Protected Function OpenSettings(ByVal f As Form1) As Form1
        ClickTray()
        Assert.That(Pump(Function() f.Visible), "a click on the tray icon opens the settings window")
        Return f
    End Function
End Class
