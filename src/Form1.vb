' Maps joystick buttons and stick directions to keystrokes for the ehshell media program, and
' stores which button index triggers each command in the registry under Software\MCEJoy.
' Form1_Load initialises DirectInput and the tray icon, loads the mapping into Buttons, and then
' starts a background thread. That thread polls the devices and acts only while the form is
' hidden. While the form is shown, SetButton runs its own capture loop on the UI thread, writes
' the chosen index, and calls loadsettings so that Buttons is updated at once.
Imports System.Threading
Public Class Form1

    Public Declare Function SetActiveWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As Long
    Public Declare Function CloseWindow Lib "user32.dll" (ByVal hwnd As IntPtr) As Boolean
    Public Declare Function BringWindowToTop Lib "user32" (ByVal hwnd As IntPtr) As Long
    Public Declare Function SetForegroundWindow Lib "user32" (ByVal hwnd As IntPtr) As Long
    ''' <summary>
    ''' WINDOWPLACEMENT is passed ByRef so the call fills in the caller's structure; IsMCEMinimized
    ''' reads only its showCmd field.
    ''' </summary>
    Public Declare Function GetWindowPlacement Lib "user32.dll" (ByVal hwnd As IntPtr, ByRef lpwndpl As WINDOWPLACEMENT) As Integer

    ''' <summary>
    ''' POINTAPI, Rectx and WINDOWPLACEMENT declare their fields in sequence with Integer sizes, so
    ''' their layout matches the Win32 structures that GetWindowPlacement fills.
    ''' </summary>
    Public Structure POINTAPI
        Dim x As Integer
        Dim y As Integer
    End Structure
    Public Structure Rectx
        Dim left As Integer
        Dim top As Integer
        Dim right As Integer
        Dim bottom As Integer
    End Structure
    Public Structure WINDOWPLACEMENT
        Dim Length As Integer
        Dim flags As Integer
        Dim showCmd As Integer
        Dim ptMinPosition As POINTAPI
        Dim ptMaxPosition As POINTAPI
        Dim rcNormalPosition As Rectx
    End Structure

    ''' <summary>
    ''' The ANSI form writes the directory into the passed String buffer; GetWinPath cuts the result
    ''' at the first Chr(0).
    ''' </summary>
    Public Declare Function GetWindowsDirectory Lib "kernel32" Alias "GetWindowsDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    ''' <summary>
    ''' Reg reads and writes the settings and the Run entry, and Joy supplies the device count and
    ''' per-device state read by both polling loops.
    ''' </summary>
    Dim tray As clsMinToTray
    Dim Reg As New CRegistry
    Dim Joy As New joystick
    Public Const VK_LEFT = 37
    Public Const VK_RIGHT = 39
    Public Const VK_UP = 38
    Public Const VK_DOWN = 40
    Const VK_RETURN = 13
    Public Const VK_BACK = &H8
    Public Const VK_CONTROL = 17
    Public Const VK_MENU = 18
    Public Const VK_HOME = 36
    Public Const VK_9 = &H39
    Public Const VK_1 = &H31
    Public Const VK_H = &H48
    Public Const VK_L = &H4C

    Public InGameVK As Integer
    Public Const VK_PLAY = 250
    Public Const VK_LBUTTON = &H1
    Public Const VK_RBUTTON = &H2
    Public Const VK_A = &H41

    Public Const VK_R = &H52
    Public Const VK_S = &H53
    Public Const VK_P = &H50

    Public Dontredraw As Boolean = False

    Public Const VK_MEDIA_NEXT_TRACK = &HB0
    Public Const VK_MEDIA_PREV_TRACK = &HB1
    Public Const VK_MEDIA_STOP = &HB2
    Public Const VK_MEDIA_PLAY_PAUSE = &HB3

    Public Const WM_APPCOMMAND = &H319

    Public Const VK_VOLUME_DOWN = &HAE
    Public Const VK_VOLUME_UP = &HAF

    Public Const VK_PAGE_UP = &H21
    Public Const VK_PAGE_DOWN = &H22

    ''' <summary>
    ''' Flags set by the capture panel's buttons and read by SetButton's loop between its DoEvents
    ''' calls; HideButSelect clears both.
    ''' </summary>
    Dim ButCancel As Boolean
    Dim ButDontAdd As Boolean
    Public Const SW_MINIMIZE = 6

    ''' <summary>
    ''' Holds the button index bound to each command, or -1 when the user chose no button; it is
    ''' filled only by loadsettings and read by GetButtonType on the polling thread.
    ''' </summary>
    Private Structure CMDS
        Dim CMDSelect As Integer
        Dim CMDBack As Integer
        Dim CMDPlayPause As Integer
        Dim CMDStart As Integer
        Dim CMDReplay As Integer
        Dim CMDSkip As Integer
        Dim CMDChan As Integer
        Dim CMDRecord As Integer
        Dim CMDVolume As Integer
    End Structure
    ''' <summary>
    ''' Result of GetButtonType; NotSet means the pressed button is bound to no command.
    ''' </summary>
    Private Enum CMD
        NotSet = 0
        CMDSelect = 1
        CMDBack = 2
        CMDPlayPause = 3
        CMDStart = 4
        CMDReplay = 5
        CMDSkip = 6
        CMDChan = 7
        CMDRecord = 8
        CMDVolume = 9
    End Enum

    ''' <summary>
    ''' Stick direction chosen in FunctionThread from the first device whose X or Y passes the ±500
    ''' threshold.
    ''' </summary>
    Private Enum Direction
        NotSet = 0
        Left = 1
        Right = 2
        Up = 3
        Down = 4
    End Enum

    Private Buttons As CMDS

    Dim RunThread As Thread

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If IsPrevInstance() Then
            ' Ends at once: Form1_Closing would cancel a close while the form is visible.
            End
        End If
        ' The key is created before loadsettings reads from it, so later reads and SetValue calls
        ' have a place to go.
        Reg.CreateKey(CRegistry.RootKey.HKEY_LOCAL_MACHINE, "Software\MCEJoy")
        Joy.InitDirectInput(Me)

        ' NumDevices is the highest device index, since the loops run 0 To NumDevices; -1
        ' therefore shows "0 devices connected."
        LblConnected.Text = (Joy.NumDevices + 1).ToString & " devices connected."
        tray = New clsMinToTray(Me, "MCEJoy", Nothing)
        tray.manualexecute()
        ' Settings are loaded before StartThread so Buttons holds the mapping before the first
        ' poll.
        Me.loadsettings()
        StartThread()
    End Sub

    Private Sub StartThread()
        RunThread = New Thread(AddressOf Me.FunctionThread)
        ' As a background thread it does not keep the process alive once the form has gone.
        RunThread.IsBackground = True
        RunThread.Start()
    End Sub

    Private Sub StopThread()
        ' Abort is followed by polling IsAlive every 60 ms, so StartThread never runs while the
        ' old loop is still going.
        RunThread.Abort()
        While RunThread.IsAlive
            Thread.Sleep(60)
        End While
        RunThread = Nothing
    End Sub

    Private Sub loadsettings()
        ' Each label shows the stored index plus one. The defaults 0 to 8 give the nine commands
        ' the first nine buttons when no value is stored.
        Me.CmdSelect.Text = GetButtonTxt(GetSettingInt("CMDSelect", 0))
        Me.CmdBack.Text = GetButtonTxt(GetSettingInt("CMDBack", 1))
        Me.CmdPlayPause.Text = GetButtonTxt(GetSettingInt("CMDPlayPause", 2))
        Me.CmdStart.Text = GetButtonTxt(GetSettingInt("CMDStart", 3))
        Me.CmdReplay.Text = GetButtonTxt(GetSettingInt("CMDReplay", 4))
        Me.CmdSkip.Text = GetButtonTxt(GetSettingInt("CMDSkip", 5))
        Me.CmdChan.Text = GetButtonTxt(GetSettingInt("CMDChan", 6))
        Me.CMDRecord.Text = GetButtonTxt(GetSettingInt("CMDRecord", 7))
        Me.CmdVolume.Text = GetButtonTxt(GetSettingInt("CMDVolume", 8))
        ' An empty Run value counts as off, which matches how CheckStartup_CheckedChanged clears
        ' it. Setting Checked here raises CheckedChanged, which rewrites the path.
        If Reg.GetValueString(CRegistry.RootKey.HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows\CurrentVersion\Run", "MCEJOY", "") <> "" Then
            CheckStartup.Checked = True
        End If

        ' Updating Buttons here is what makes a new binding take effect on the running polling
        ' thread.
        Buttons.CMDSelect = GetSettingInt("CMDSelect", 0)
        Buttons.CMDBack = GetSettingInt("CMDBack", 1)
        Buttons.CMDPlayPause = GetSettingInt("CMDPlayPause", 2)
        Buttons.CMDStart = GetSettingInt("CMDStart", 3)
        Buttons.CMDReplay = GetSettingInt("CMDReplay", 4)
        Buttons.CMDSkip = GetSettingInt("CMDSkip", 5)
        Buttons.CMDChan = GetSettingInt("CMDChan", 6)
        Buttons.CMDRecord = GetSettingInt("CMDRecord", 7)
        Buttons.CMDVolume = GetSettingInt("CMDVolume", 8)
    End Sub

    ''' <summary>
    ''' Turns a stored index into the label text: -1 gives "N/A" and 4 gives "5".
    ''' </summary>
    Private Function GetButtonTxt(ByVal i As Integer) As String
        If i = -1 Then
            Return "N/A"
        End If
        Return (i + 1).ToString()
    End Function
    Public Sub SaveSettings()

    End Sub
    Private Sub Form1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Setting ButCancel after MinTotray, which clears it, ends any pending button capture. The
        ' close is cancelled only while the form is still visible after minimising.
        Me.MinTotray()
        ButCancel = True
        If Me.Visible Then
            e.Cancel = True
        End If
    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub MinTotray()
        If Me.Visible Then
            ' Passing False leaves Apply disabled and clears any capture flags before minimising.
            Me.HideButSelect(False)

            Me.WindowState = FormWindowState.Minimized
            ' Lets the minimise be processed before returning, so the Visible check in
            ' Form1_Closing sees the result.
            Application.DoEvents()
        End If
    End Sub

    Private Sub CmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdOK.Click
        SaveSettings()
        ' Restarting the thread makes polling begin afresh after the settings are saved.
        Me.StopThread()
        Me.StartThread()
        MinTotray()
    End Sub

    Private Sub CmdApply_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdApply.Click
        SaveSettings()
        CmdApply.Enabled = False
    End Sub

    Private Sub SetSetting(ByVal Setting As String, ByVal val As Object)
        Reg.SetValue(CRegistry.RootKey.HKEY_LOCAL_MACHINE, "Software\MCEJoy", Setting, val, False)
    End Sub

    Private Sub CmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancel.Click
        MinTotray()
    End Sub
    ''' <summary>
    ''' Returns the stored text, or DefaultVal as text when the value is absent.
    ''' </summary>
    Private Function GetSettingString(ByVal Setting As String, ByVal DefaultVal As Integer)
        Return Reg.GetValueString(CRegistry.RootKey.HKEY_LOCAL_MACHINE, "Software\MCEJoy", Setting, DefaultVal.ToString())
    End Function
    ''' <summary>
    ''' A missing value or an empty string gives DefaultVal. Text that CInt rejects, such as "abc",
    ''' throws, and the Catch also returns DefaultVal. "7" gives 7.
    ''' </summary>
    Private Function GetSettingInt(ByVal Setting As String, ByVal DefaultVal As Integer) As Integer
        Dim s As String = Reg.GetValueString(CRegistry.RootKey.HKEY_LOCAL_MACHINE, "Software\MCEJoy", Setting, "")
        If s <> "" Then
            Dim ix As Integer
            Try
                ix = CInt(s)
            Catch ex As Exception
                ix = DefaultVal
            End Try
            Return ix
        Else
            Return DefaultVal
        End If
    End Function
    ''' <summary>
    ''' Only "on", "true" or "yes", in any case, give True. Any other text, including "false", gives
    ''' DefaultVal.
    ''' </summary>
    Private Function GetSettingBool(ByVal Setting As String, ByVal DefaultVal As Boolean)
        Dim s As String = Reg.GetValueString(CRegistry.RootKey.HKEY_LOCAL_MACHINE, "Software\MCEJoy", Setting, "")
        Select Case LCase(s)
            Case "on", "true", "yes" : Return True
            Case Else : Return DefaultVal
        End Select
    End Function

    Private Sub CmdSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSelect.Click
        SetButton("CMDSelect")
    End Sub

    ''' <summary>
    ''' Blocks the UI thread until a joystick button is pressed or the capture is ended through the
    ''' panel, then stores the result under the given setting name.
    ''' </summary>
    Private Sub SetButton(ByVal setting As String)
        Dim butPressed As Integer
        ' Apply's state is kept so it can be restored after the capture, because every control but
        ' the capture panel is disabled meanwhile.
        Dim applyenabled = CmdApply.Enabled

        Panel1.Visible = True

        CmdCancel.Enabled = False
        CmdExit.Enabled = False
        CmdOK.Enabled = False
        CmdApply.Enabled = False
        Pan.Enabled = False
        GroupBox2.Enabled = False

        ButCancel = False
        ButDontAdd = False

        Dim loop1 As Boolean = False
        While loop1 = False
            ' Once the form has been disposed the loop stops at once, and neither the registry nor
            ' the controls are touched.
            If Not Me.Created Then
                Exit Sub
            End If
            Thread.Sleep(50)
            ' Message pumping lets clicks on CmdCancelBut or CmdNoValue, and a form close, set the
            ' flags checked below.
            Application.DoEvents()
            If ButCancel Then
                Exit While
            End If
            If ButDontAdd Then
                ' -1 never matches a reported button index, so the command stays unbound and shows
                ' "N/A".
                butPressed = -1
                Exit While
            End If
            Joy.GetData()
            For d As Integer = 0 To Joy.NumDevices
                Dim buf() As Byte = joystick.state(d).GetButtons
                For j As Integer = 0 To UBound(buf)
                    ' The high bit of a button byte marks it pressed. Exit While leaves both For
                    ' loops, so the lowest pressed index on the first device with a press wins.
                    ' For example, byte 0x80 at index 3 stores "3".
                    If 0 <> (buf(j) And &H80) Then
                        butPressed = j
                        Exit While
                    End If
                Next
            Next
        End While

        ' A cancelled capture writes nothing. Otherwise loadsettings refreshes the labels and
        ' Buttons from the value just written.
        If Not ButCancel Then
            Reg.SetValue(CRegistry.RootKey.HKEY_LOCAL_MACHINE, "Software\MCEJoy", setting, butPressed.ToString, False)
            Me.loadsettings()
        End If
        HideButSelect(applyenabled)
    End Sub

    ''' <summary>
    ''' Puts the form back in its normal state after a capture and resets both capture flags, so a
    ''' stale cancel cannot end the next capture.
    ''' </summary>
    Private Sub HideButSelect(ByVal applyenabled As Boolean)
        Panel1.Visible = False
        CmdCancel.Enabled = True
        CmdOK.Enabled = True
        CmdApply.Enabled = applyenabled
        Pan.Enabled = True
        GroupBox2.Enabled = True
        ButCancel = False
        ButDontAdd = False
        CmdExit.Enabled = True
    End Sub

    Private Sub CmdCancelBut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdCancelBut.Click
        ButCancel = True
    End Sub

    Private Sub CmdNoValue_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdNoValue.Click
        ButDontAdd = True
    End Sub

    Private Sub CmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdExit.Click
        Me.Close()
    End Sub

    Private Sub CheckStartup_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckStartup.CheckedChanged
        If CheckStartup.Checked Then
            ' Writes the full executable path under the Run key. Unchecking writes an empty value
            ' rather than deleting it.
            Reg.SetValue(CRegistry.RootKey.HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows\CurrentVersion\Run", "MCEJOY", Application.StartupPath & "\MCEJoy.exe", False)
        Else
            Reg.SetValue(CRegistry.RootKey.HKEY_LOCAL_MACHINE, "Software\Microsoft\Windows\CurrentVersion\Run", "MCEJOY", "", False)
        End If
    End Sub

    Private Sub CmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdBack.Click
        SetButton("CMDBack")
    End Sub

    Private Sub CmdVolume_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdVolume.Click
        SetButton("CMDVolume")
    End Sub

    Private Sub CmdPlayPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdPlayPause.Click
        SetButton("CMDPlayPause")
    End Sub

    Private Sub CMDRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CMDRecord.Click
        SetButton("CMDRecord")
    End Sub

    Private Sub CmdChan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdChan.Click
        SetButton("CMDChan")
    End Sub

    Private Sub CmdReplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdReplay.Click
        SetButton("CMDReplay")
    End Sub

    Private Sub CmdSkip_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdSkip.Click
        SetButton("CMDSkip")
    End Sub

    Private Sub CmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmdStart.Click
        SetButton("CMDStart")
    End Sub

    Private Sub lblDonate_LinkClicked(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles lblDonate.LinkClicked
        System.Diagnostics.Process.Start("https://www.paypal.com/cgi-bin/webscr?cmd=_xclick&business=donate%40author%2eexample&no_shipping=0&no_note=1&tax=0&currency_code=GBP&charset=UTF%2d8&charset=UTF%2d8")
    End Sub

    ''' <summary>
    ''' Polls every 70 ms and sends keys only while the form is hidden. A held button or stick
    ''' repeats its key on each pass, and the extra sleeps after some commands slow the repeat.
    ''' </summary>
    Private Sub FunctionThread()
        Dim but As CMD
        Dim d As Direction
        Dim i, x As Integer
        While True
            Thread.Sleep(70)
            If Not Me.Visible Then
                If Joy.NumDevices >= 0 Then
                    Joy.GetData()
                    d = Direction.NotSet
                    but = CMD.NotSet
                    For i = 0 To Joy.NumDevices
                        ' Exit For leaves only the inner loop, so a later device with a pressed
                        ' button overrides the command found on an earlier one.
                        Dim buf() As Byte = joystick.state(i).GetButtons
                        For x = 0 To UBound(buf)
                            If 0 <> (buf(x) And &H80) Then
                                but = GetButtonType(x)
                                Exit For
                            End If
                        Next
                    Next
                    ' X is tested before Y and the first deflected device wins. For example, X =
                    ' -800 with Y = 900 gives Left.
                    For i = 0 To Joy.NumDevices
                        If joystick.state(i).X < -500 Then
                            d = Direction.Left
                            Exit For
                        ElseIf joystick.state(i).X > 500 Then
                            d = Direction.Right
                            Exit For
                        ElseIf joystick.state(i).Y < -500 Then
                            d = Direction.Up
                            Exit For
                        ElseIf joystick.state(i).Y > 500 Then
                            d = Direction.Down
                            Exit For
                        End If
                    Next

                    ' Nothing happens when neither a command nor a direction is found. A direction
                    ' alone produces arrow keys, and a command takes precedence over a direction.
                    If Not (d = Direction.NotSet And but = CMD.NotSet) Then
                        If but = CMD.NotSet And Not d = Direction.NotSet Then
                            ' Arrow keys are sent only when ehshell runs and is not minimised, and
                            ' only after its window is brought forward so they reach it.
                            If Not IsMCERunning() Then Continue While
                            If IsMCEMinimized() Then Continue While
                            BringMCEToTop()
                            Select Case d
                                Case Direction.Down
                                    Functions.SendVKx(1, VK_DOWN, True, True)
                                Case Direction.Left
                                    Functions.SendVKx(1, VK_LEFT, True, True)
                                Case Direction.Right
                                    Functions.SendVKx(1, VK_RIGHT, True, True)
                                Case Direction.Up
                                    Functions.SendVKx(1, VK_UP, True, True)
                            End Select

                        ElseIf Not but = CMD.NotSet Then
                            If but = CMD.CMDSelect Then
                                If IsMCERunning() Then
                                    If IsMCEMinimized() Then Continue While

                                    Functions.SendVKx(1, VK_RETURN, True, True)
                                    Thread.Sleep(100)

                                End If
                            ElseIf but = CMD.CMDBack Then
                                If IsMCERunning() Then
                                    If IsMCEMinimized() Then Continue While

                                    Functions.SendVKx(1, VK_BACK, True, True)
                                    Thread.Sleep(100)

                                End If
                            ElseIf but = CMD.CMDPlayPause Then
                                ' A final False leaves the key down until the matching SendVKUP,
                                ' so Ctrl is held while P is pressed and released.
                                Functions.SendVKx(1, VK_CONTROL, True, False)
                                Functions.SendVKx(1, VK_P, True, True)
                                Functions.SendVKUP(1, VK_CONTROL, True)
                            ElseIf but = CMD.CMDChan Then
                                ' Channel and volume combine the held button with the stick: the
                                ' button plus Down or Up sends the key, and the button alone sends
                                ' nothing.
                                If d = Direction.Down Then
                                    Functions.SendVKx(1, VK_PAGE_DOWN, True, True)
                                End If
                                If d = Direction.Up Then
                                    Functions.SendVKx(1, VK_PAGE_UP, True, True)
                                End If
                            ElseIf but = CMD.CMDVolume Then
                                If d = Direction.Down Then
                                    Functions.SendVKx(1, VK_VOLUME_DOWN, True, True)
                                End If
                                If d = Direction.Up Then
                                    Functions.SendVKx(1, VK_VOLUME_UP, True, True)
                                End If
                            ElseIf but = CMD.CMDSkip Then
                                Functions.SendVKx(1, VK_MEDIA_NEXT_TRACK, True, True)
                            ElseIf but = CMD.CMDReplay Then
                                Functions.SendVKx(1, VK_MEDIA_PREV_TRACK, True, True)
                            ElseIf but = CMD.CMDRecord Then
                                ' R and Ctrl are released in reverse order, and the 400 ms pause
                                ' keeps a held button from repeating quickly.
                                Functions.SendVKx(1, VK_CONTROL, True, False)
                                Functions.SendVKx(1, VK_R, True, False)
                                Functions.SendVKUP(1, VK_R, True)
                                Functions.SendVKUP(1, VK_CONTROL, True)
                                Thread.Sleep(400)
                            ElseIf but = CMD.CMDStart Then
                                ' If ehshell is absent it is launched from the Windows directory,
                                ' and the 4 s wait leaves it time to start before the next poll.
                                ' If it is minimised it is started again, waited on for 1 s, and
                                ' then sent Alt+Home.
                                If Not IsMCERunning() Then
                                    'open mce and wait
                                    System.Diagnostics.Process.Start(GetWinPath() & "\ehome\ehshell.exe")
                                    Thread.Sleep(4000)
                                Else
                                    If IsMCEMinimized() Then
                                        System.Diagnostics.Process.Start(GetWinPath() & "\ehome\ehshell.exe")
                                        Thread.Sleep(1000)
                                    End If
                                    Functions.SendVKx(1, VK_MENU, True, False)
                                    Functions.SendVKx(1, VK_HOME, True, True)
                                    Functions.SendVKUP(1, VK_MENU, True)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        End While
    End Sub

    Private Function IsMCERunning() As Boolean
        If UBound(System.Diagnostics.Process.GetProcessesByName("ehshell")) >= 0 Then
            Return True
        End If
        Return False
    End Function
    Private Function IsPrevInstance() As Boolean
        ' The count includes this process, so an upper bound of 1 or more means at least two
        ' processes named mcejoy.
        If UBound(System.Diagnostics.Process.GetProcessesByName("mcejoy")) >= 1 Then
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Returns the main window handle of the first ehshell process found, or a zero IntPtr when
    ''' none is returned.
    ''' </summary>
    Private Function MCEhwnd() As IntPtr
        Dim p As IntPtr
        If UBound(System.Diagnostics.Process.GetProcessesByName("mcejoy")) >= 0 Then
            Dim pp As Process

            For Each pp In System.Diagnostics.Process.GetProcessesByName("ehshell")
                Return pp.MainWindowHandle
            Next
        End If
        Return p
    End Function
    Private Sub BringMCEToTop()
        ' Each ehshell process's main window is raised, made foreground and made active, in that
        ' order.
        If UBound(System.Diagnostics.Process.GetProcessesByName("ehshell")) >= 0 Then
            Dim pp As Process
            For Each pp In System.Diagnostics.Process.GetProcessesByName("ehshell")
                BringWindowToTop(pp.MainWindowHandle)
                SetForegroundWindow(pp.MainWindowHandle)
                SetActiveWindow(pp.MainWindowHandle)
            Next
        End If
    End Sub
    ''' <summary>
    ''' The checks run in a fixed order, so if two commands share an index, the earlier test wins;
    ''' for example, Back is tested before Select.
    ''' </summary>
    Private Function GetButtonType(ByVal but As Integer) As CMD

        If Buttons.CMDBack = but Then
            Return CMD.CMDBack
        ElseIf Buttons.CMDChan = but Then
            Return CMD.CMDChan
        ElseIf Buttons.CMDRecord = but Then
            Return CMD.CMDRecord
        ElseIf Buttons.CMDPlayPause = but Then
            Return CMD.CMDPlayPause
        ElseIf Buttons.CMDReplay = but Then
            Return CMD.CMDReplay
        ElseIf Buttons.CMDSelect = but Then
            Return CMD.CMDSelect
        ElseIf Buttons.CMDSkip = but Then
            Return CMD.CMDSkip
        ElseIf Buttons.CMDStart = but Then
            Return CMD.CMDStart
        ElseIf Buttons.CMDVolume = but Then
            Return CMD.CMDVolume
        Else
            Return CMD.NotSet
        End If
    End Function

    ''' <summary>
    ''' Each character becomes the byte from Asc. An empty string gives a zero-length array, and the
    ''' loop does not run.
    ''' </summary>
    Public Sub APISendKeys(ByVal keystosend As String, ByVal Wait As Boolean)
        Dim i As Integer

        Dim keys(Len(keystosend) - 1) As Byte

        For i = 1 To Len(keystosend)
            keys(i - 1) = Asc(Mid$(keystosend, i, 1))
        Next i
        Functions.SendKeysNormal(keys, Wait)

    End Sub

    Private Function IsMCEMinimized() As Boolean
        'returns true if minimized
        'returns false if not minimized -or not running

        Dim wp As WINDOWPLACEMENT
        If UBound(System.Diagnostics.Process.GetProcessesByName("ehshell")) >= 0 Then
            Dim pp As Process
            ' Returns True as soon as any ehshell main window reports showCmd 2, the Win32
            ' minimised show state.
            For Each pp In System.Diagnostics.Process.GetProcessesByName("ehshell")
                GetWindowPlacement(pp.MainWindowHandle, wp)
                If wp.showCmd = 2 Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    Function GetWinPath() As String
        Dim TempStr As String
        Dim i As Long

        TempStr = "                                                                                               "
        i = GetWindowsDirectory(TempStr, 260)
        ' A zero return means the call failed, and the path becomes an empty string; otherwise the
        ' text is cut at the first Chr(0) terminator.
        If i <> 0 Then
            GetWinPath = Strings.Left(TempStr, InStr(TempStr, Chr(0)) - 1)
        Else
            GetWinPath = ""
        End If
    End Function

    Private Sub PictureBox2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox2.Click

    End Sub
End Class
