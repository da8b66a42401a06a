Imports Microsoft.Win32
Imports MCEJOY

''' <summary>The rules the jobs rest on, through Form1 as the program starts it.</summary>
<TestFixture> Public Class RuleTests
    Inherits Harness

    <Test> Public Sub AButtonSharedByTwoFunctionsIsTheFirstInGetButtonTypesOrder()
        ' Stored indexes are 0-based, so "1" puts Record on pad button 1, which Back's default
        ' already uses. The Backspace expected shows that Back is checked first.
        Registry.LocalMachine.CreateSubKey("Software\MCEJoy").SetValue("CMDRecord", "1")
        StartProgram()
        StartShell()
        Hold(1)
        Assert.That(Keys(2).Take(2), [Is].EqualTo({"down 0x08", "up 0x08"}), "Back wins over Record")
    End Sub

    <Test> Public Sub StickOutsideTheDeadZoneOnlyAndXBeforeY()
        StartProgram()
        StartShell()
        ' Raw 49151 is 16384 counts right of the 32767 centre. The assertion message reads this as
        ' the scaled value 500, which must still send nothing.
        SetPad(0, x:=49151)
        Pump(Function() False, 500)
        Assert.That(Keys(0), [Is].Empty, "500 counts as centred")
        ' With X still at 49151, Y at 0 must give the up arrow, so Y is read once X is within the
        ' dead zone.
        SetPad(0, x:=49151, y:=0)
        Assert.That(Keys(1)(0), [Is].EqualTo("down 0x26"), "Y is read when X is centred")
        Release()
        ' Both axes are at full throw here, and X wins.
        SetPad(0, x:=0, y:=65535)
        Assert.That(Keys(1)(0), [Is].EqualTo("down 0x25"), "a diagonal push is read as left or right")
    End Sub

    <Test> Public Sub MissingEmptyOrNonNumericSettingsFallBackToTheDefault()
        Using key As RegistryKey = Registry.LocalMachine.CreateSubKey("Software\MCEJoy")
            key.SetValue("CMDSelect", "x")
            key.SetValue("CMDBack", "")
            key.SetValue("CMDPlayPause", "3")
        End Using
        Dim f As Form1 = StartProgram()
        ' "x" and "" must give the defaults 1 and 2. "3" must show as 4, one higher, as must
        ' CMDStart, which is never written.
        Assert.That({Find(f, "CmdSelect").Text, Find(f, "CmdBack").Text, Find(f, "CmdPlayPause").Text, Find(f, "CmdStart").Text}, [Is].EqualTo({"1", "2", "4", "4"}))
    End Sub

    <Test> Public Sub CancelKeepsTheOldButtonAndDontUseStoresNone()
        Dim f As Form1 = OpenSettings(StartProgram())
        Capture(f, "CmdSkip", Sub() CType(Find(f, "CmdCancelBut"), Button).PerformClick())
        ' After Cancel, no value may be written, and the caption keeps the default 6.
        Assert.That(Registry.LocalMachine.OpenSubKey("Software\MCEJoy").GetValue("CMDSkip"), [Is].Null)
        Assert.That(Find(f, "CmdSkip").Text, [Is].EqualTo("6"))
        Capture(f, "CmdSkip", Sub() CType(Find(f, "CmdNoValue"), Button).PerformClick())
        ' Don't use must store "-1" and show "N/A".
        Assert.That(Registry.LocalMachine.OpenSubKey("Software\MCEJoy").GetValue("CMDSkip"), [Is].EqualTo("-1"))
        Assert.That(Find(f, "CmdSkip").Text, [Is].EqualTo("N/A"))
    End Sub
End Class
