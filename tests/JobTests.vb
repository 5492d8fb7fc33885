''' <summary>
''' The jobs of Form1, one after another on one thread, the measuring ones against the A/D unit
''' stand-in. Counts are the stand-in's: 512 + v / (1.85 / 188) on range R1.
''' </summary>
Public Class JobTests
    Implements IClassFixture(Of Unit), IDisposable
    ''' <summary>
    ''' Each test sets this through Open. xUnit builds a new JobTests for every test, so no form
    ''' carries over from one test to the next, and Dispose tears this one down.
    ''' </summary>
    Dim Form As Form1

    ''' <summary>
    ''' Finish stops any running measurement and disposes the form without the close question. It
    ''' skips a form that is already disposed, so tests that closed their own form are also covered.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Ui.Finish(Form)
    End Sub

    Private Function Saved() As String()
        WaitFor(Function() Form.TextBox1.Text.StartsWith("Saved as "))
        Return File.ReadAllLines(Form.TextBox1.Text.Substring(9))
    End Function

    ''' <summary>
    ''' A non-empty level readout marks the first data from the unit. WaitFor throws
    ''' TimeoutException after its default 15 s.
    ''' </summary>
    Private Sub Measure()
        Form.ButtonStart.PerformClick()
        WaitFor(Function() Form.TextBoxLevel.Text <> "")
    End Sub

    <Fact>
    Sub FirstStartShowsNotice()
        ' With no settings file the form raises its notice. The Watch timer answers it on a later
        ' tick, hence the wait below.
        Form = Open(Nothing, "OK")
        WaitFor(Function() Dialogs.Count = 1)
        Assert.Contains("Calibration", Dialogs(0))
    End Sub

    <Fact>
    Sub StartRestoresSettings()
        Dim lines() As String = Settings("One Shot", "100", "5", False)
        ' Index 7 is the EXT flag. With up False, Settings puts "False" at index 4 and "True" at
        ' index 5, so the down slope should come back.
        lines(7) = "True"
        Form = Open(lines)
        Assert.Equal({Unit.Port, "One Shot", "100", "5"}, {Form.ComboBoxPort.Text, Form.ComboBoxMode.Text, Form.ComboBoxTscale.Text, Form.ComboBoxRange.Text})
        Assert.True(Form.RadioButtonDown.Checked And Form.CheckBoxEXT.Checked)
        ' Calibrated settings raise no dialog at start.
        Assert.Empty(Dialogs)
    End Sub

    <Fact>
    Sub CloseSavesSettingsOnOk()
        Form = Open(Settings())
        Form.ComboBoxRange.Text = "10"
        Form.RadioButtonDown.Checked = True
        ' Queued before Close so the settings question gets OK. Every line except range and slope
        ' must come back as Settings wrote it.
        Answer("OK")
        Form.Close()
        Assert.Equal(Settings(range:="10", up:=False), File.ReadAllLines(SettingFile))
    End Sub

    <Fact>
    Sub CloseWritesNothingOnCancel()
        Form = Open(Nothing, "OK")
        WaitFor(Function() Dialogs.Count = 1)
        ' Replaces the queue so the close question is cancelled.
        Answer("Cancel")
        Form.Close()
        Assert.False(File.Exists(SettingFile))
    End Sub

    <Fact>
    Sub PortListsSerialPortsAndSelectsTheLast()
        Form = Open(Settings())
        Form.PortToolStripMenuItem1.PerformClick()
        Dim ports() As String = IO.Ports.SerialPort.GetPortNames()
        Assert.Equal(ports, Form.ComboBoxPort.Items.Cast(Of String))
        Assert.Equal(ports.Last(), Form.ComboBoxPort.Text)
    End Sub

    <Fact>
    Sub ZeroIsReadOnEveryRange()
        Dim lines() As String = Settings()
        ' Index 12 is the first zero value; blanking it leaves the form uncalibrated.
        lines(12) = ""
        Form = Open(lines, "Cancel", "OK", "OK")
        Form.ZeroToolStripMenuItem.PerformClick()
        Assert.Equal("", Form.TextBox1.Text)
        Unit.Signal(0.01, 0, 0)
        Form.ZeroToolStripMenuItem.PerformClick()
        ' For 0.01 V, R0 (gain 10) reads 512 + 0.1 / (1.85 / 188) = 522.2, so 522; the readout is
        ' 522 − 512.
        Assert.Equal("Zero=10", Form.TextBox1.Text)
        Form.Close()
        Assert.Equal({"522", "513", "512", "700"}, File.ReadAllLines(SettingFile).Skip(12))
    End Sub

    <Fact>
    Sub ReferenceIsReadOnR1()
        Form = Open(Settings(), "OK")
        Unit.Signal(1.85, 0, 0)
        Form.Reference185VToolStripMenuItem.PerformClick()
        ' On R1, 1.85 V reads 700 counts, which is 188 above mid scale.
        Assert.Equal("Vref=188", Form.TextBox1.Text)
    End Sub

    <Fact>
    Sub StartAndF9RefuseWithoutCalibration()
        Form = Open(Nothing, "OK")
        WaitFor(Function() Dialogs.Count = 1)
        ' Two OKs, one for each refusal message.
        Answer("OK", "OK")
        Form.ButtonStart.PerformClick()
        ' ProcessCmdKey is not public, so F9 is sent by reflection with an empty Message.
        GetType(Form).GetMethod("ProcessCmdKey", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form, {New Message(), Keys.F9})
        Assert.Equal({"Need calibration in Set menu", "Need calibration in Set menu"}, Dialogs)
        Assert.False(Form.SerialPort.IsOpen)
    End Sub

    <Fact>
    Sub StartDrawsGridAndLiveTrace()
        Form = Open(Settings())
        Unit.Signal(0, 1, 200)
        Measure()
        Assert.Equal("Measure", Form.ButtonStart.Text)
        ' Blue on all 401 rows of column 100 is a vertical grid line. Lines then counts the
        ' horizontal ones.
        Assert.Equal(401, Enumerable.Range(0, 401).Count(Function(y) CType(Form.PictureBoxD.Image, Bitmap).GetPixel(100, y).ToArgb() = Color.Blue.ToArgb()))
        Assert.Equal(5, Lines(Form.PictureBoxD.Image, Color.Blue))
        ' The trace is drawn to the screen rather than into Image, so it is read from a screen
        ' capture.
        WaitFor(Function() Pixels(Screen(Form.PictureBoxD), Color.Red) > 50)
    End Sub

    <Fact>
    Sub StopHaltsTheUnit()
        Form = Open(Settings())
        Measure()
        Form.ButtonStop.PerformClick()
        Assert.Equal("Start(F9)", Form.ButtonStart.Text)
        Assert.False(Form.SerialPort.IsOpen)
    End Sub

    <Fact>
    Sub TimeBoxKeepsOnlyIntegers()
        Form = Open(Settings(tscale:="<<Sec"))
        Form.TextBoxTime.Text = "abc"
        ' Letters are rejected, leaving the box empty.
        Assert.Equal("", Form.TextBoxTime.Text)
        Measure()
        Assert.Equal("1", Form.TextBoxTime.Text)
        ' Zero would average no samples, so nothing would be drawn.
        Form.TextBoxLevel.Text = ""
        ' The level is cleared first so the wait below sees a reading taken after this change.
        Form.TextBoxTime.Text = "0"
        WaitFor(Function() Form.TextBoxLevel.Text <> "")
        Assert.Equal("1", Form.TextBoxTime.Text)
    End Sub

    <Fact>
    Sub TimeScaleChangeRestartsTheUnit()
        Form = Open(Settings())
        Unit.Signal(0, 1, 10)
        Measure()
        Form.ComboBoxTscale.SelectedItem = "100"
        ' Switching to One Shot makes the form save a sweep, which Saved then reads.
        Form.ComboBoxMode.SelectedItem = "One Shot"
        Dim lines() As String = Saved()
        Assert.Equal({"100", "", "2", "250"}, lines.Skip(2).Take(4))
        Dim values = lines.Skip(6).Select(Function(v) CInt(v))
        ' On range 2, 1 V saves as 50, so the 2 V peak-to-peak swing should span about 100.
        Assert.InRange(values.Max() - values.Min(), 90, 110)
    End Sub

    <Theory>
    <InlineData(True, 59, 66)>
    <InlineData(False, 52, 59)>
    Sub SoftwareTriggerStartsTheSweepAtTheLevel(ByVal up As Boolean, ByVal low As Integer, ByVal high As Integer)
        Form = Open(Settings("One Shot", "500", up:=up))
        Unit.Signal(0, 1.5, 1)
        Form.ButtonStart.PerformClick()
        Form.ComboBoxTrigger.SelectedItem = "30"
        Dim values() As Integer = Saved().Skip(6).Select(Function(v) CInt(v)).ToArray()
        ' The first saved sample must fall near the trigger point: the rising window sits at or
        ' above 59 and the falling one at or below it.
        Assert.InRange(values(0), low, high)
        ' The second sample gives the slope.
        Assert.Equal(up, values(1) > values(0))
    End Sub

    <Fact>
    Sub ExternalTriggerWaitsForTheUnitsMark()
        Form = Open(Settings("One Shot", "500"))
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Form.ButtonStart.PerformClick()
        Form.CheckBoxEXT.Checked = True
        Saved()
        ' The upper bound equals Saved's 15 s timeout. The unit sends its "XX" mark before samples
        ' 0, 500, 1000 and so on.
        Assert.InRange(clock.Elapsed.TotalSeconds, 7, 15)
    End Sub

    <Theory>
    <InlineData("2", 1.0, "1")>
    <InlineData("0.5", 0.3, "0.3")>
    <InlineData("10", 5.0, "5")>
    Sub RangeScalesTheReadout(ByVal range As String, ByVal volts As Double, ByVal shown As String)
        Form = Open(Settings(range:=range))
        Unit.Signal(volts, 0, 0)
        Measure()
        ' For example, 0.3 V on range 0.5 shows "0.3".
        Assert.Equal(shown, Form.TextBoxLevel.Text)
    End Sub

    <Fact>
    Sub MaxMinMarksTheExtremesUntilCleared()
        Form = Open(Settings("One Shot", "10"))
        Unit.Signal(0, 1, 20)
        Form.ButtonStart.PerformClick()
        Form.ButtonMax.PerformClick()
        Saved()
        ' The max and min marks are two green lines across the plot.
        Assert.Equal(2, Lines(Form.PictureBoxD.Image, Color.Green))
        Form.ButtonMax.PerformClick()
        Assert.Equal("Set", Form.ButtonMax.Text)
        ' Cleared so Saved waits for the new save rather than matching the previous message.
        Form.TextBox1.Text = ""
        Form.ButtonStart.PerformClick()
        Saved()
        Assert.Equal(0, Lines(Form.PictureBoxD.Image, Color.Green))
    End Sub

    <Fact>
    Sub ClickOnPlotMarksTheVoltage()
        Form = Open(Settings())
        ' OnClick gets EventArgs.Empty, which carries no point, so the mouse is placed at (100,
        ' 100) on the plot first.
        Cursor.Position = Form.PictureBoxD.PointToScreen(New Point(100, 100))
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(Form.PictureBoxD, {EventArgs.Empty})
        Dim shot As Bitmap = Screen(Form.PictureBoxD)
        ' The mark is 5 green pixels wide, from x 98 to 102, on row 100.
        Assert.Equal(5, Enumerable.Range(98, 5).Count(Function(x) shot.GetPixel(x, 100).ToArgb() = Color.Green.ToArgb()))
        ' Range 2 V: y 100 is half of full scale. The text on screen is closest to " 1V" drawn alike.
        Dim ink = Function(c As Color) CInt(c.G) - c.R > 40
        ' The function renders a candidate text and compares the 640 pixels of a 40×16 box whose
        ' corner sits at (100, 100). Here i Mod 40 is the column and i \ 40 the row, and fewer
        ' misses means a closer match.
        Dim misses = Function(text As String)
                         Dim expected As New Bitmap(40, 16)
                         Using g As Graphics = Graphics.FromImage(expected), font As New Font("MS UI Gothic", 10)
                             g.Clear(Color.Ivory)
                             g.DrawString(text, font, Brushes.Green, 0, 0)
                         End Using
                         Return Enumerable.Range(0, 640).Count(Function(i) ink(expected.GetPixel(i Mod 40, i \ 40)) <> ink(shot.GetPixel(100 + i Mod 40, 100 + i \ 40)))
                     End Function
        Assert.Equal(" 1V", {" 0V", " 1V", " 2V", " -1V"}.OrderBy(misses).First())
    End Sub

    <Fact>
    Sub OneShotSavesTheSweepAndRedrawsIt()
        Form = Open(Settings("One Shot"))
        Unit.Signal(1, 0, 0)
        Form.ButtonStart.PerformClick()
        Dim lines() As String = Saved()
        ' The save name is the app data path followed by "\evleRen.".
        Assert.Equal("Saved as " & Application.UserAppDataPath & "\evleRen.", Form.TextBox1.Text)
        Assert.Equal({"0.02", "0.5", "", "0.025", "100"}, lines.Skip(1).Take(5))
        ' On range 2, 1 V saves as 50 in all 100 samples.
        Assert.Equal(Enumerable.Repeat("50", 100), lines.Skip(6))
        Assert.Equal("Start(F9)", Form.ButtonStart.Text)
        ' The flat trace lies on row 100, half of full scale for range 2.
        Assert.True(Pixels(Form.PictureBoxD.Image, Color.Red, 100) > 400)
    End Sub

    <Fact>
    Sub DataFileNumbersTheSavesInTurn()
        ' "2" goes into the first dialog's entry as the file count, and the path into the second
        ' dialog's entry.
        Form = Open(Settings("One Shot"), "2", Path.Combine(Application.UserAppDataPath, "cap.csv"))
        Form.DataFolderToolStripMenuItem.PerformClick()
        Dim names As New List(Of String)
        For i As Integer = 1 To 3
            Form.TextBox1.Text = ""
            Form.ButtonStart.PerformClick()
            Saved()
            names.Add(Path.GetFileName(Form.TextBox1.Text))
        Next
        ' With a count of 2, numbering wraps back to 00 on the third save.
        Assert.Equal({"cap_00.csv", "cap_01.csv", "cap_00.csv"}, names)
    End Sub

    <Theory>
    <InlineData("0", "1")>
    <InlineData("150", "100")>
    <InlineData("abc", "")>
    Sub DataFileCountIsKeptWithinOneToHundred(ByVal count As String, ByVal kept As String)
        Form = Open(Settings(), count, Path.Combine(Application.UserAppDataPath, "cap.csv"), "OK")
        Form.DataFolderToolStripMenuItem.PerformClick()
        Form.Close()
        Assert.Equal(kept, File.ReadAllLines(SettingFile)(11))
    End Sub

    <Fact>
    Sub ReRunReplaysASavedCapture()
        Dim capture As String = Path.Combine(Application.UserAppDataPath, "capture.csv")
        File.WriteAllLines(capture, {"2026/12/15 10:00", "0.05", "100", "", "2", "250"}.Concat(Enumerable.Repeat("40", 250)))
        Form = Open(Settings(), capture)
        Form.ComboBoxMode.SelectedItem = "ReRun"
        ' ReRun leaves the mode at One Shot after the replay.
        Assert.Equal({"5", "100", "One Shot"}, {Form.ComboBoxRange.Text, Form.ComboBoxTscale.Text, Form.ComboBoxMode.Text})
        Assert.True(Pixels(Form.PictureBoxD.Image, Color.Red, 120) > 400)
    End Sub

    <Fact>
    Sub VersionShowsProgramAndUnitVersions()
        Form = Open(Settings(), "OK")
        Form.VersionToolStripMenuItem.PerformClick()
        ' The unit version is the unit's reply to MM.
        Assert.Contains("evleRen System version = v2.10" & vbLf & "ADunit Version = ADunit stand-in 1.0", Dialogs.Single())
        ' The port is opened for the query only and closed again.
        Assert.False(Form.SerialPort.IsOpen)
        ' A running measurement keeps the port: neither item opens it.
        Measure()
        Form.VersionToolStripMenuItem.PerformClick()
        Form.ADunitCheckToolStripMenuItem.PerformClick()
        Assert.Equal("Measure", Form.ButtonStart.Text)
    End Sub

    <Fact>
    Sub ManualGoesToTheHelpViewer()
        Dim viewer As String = Path.Combine(Path.GetTempPath(), "evleRen-viewer")
        ' The script writes its first argument to the .out file, which should receive the manual's
        ' address.
        File.WriteAllText(viewer, "#!/bin/sh" & vbLf & "echo ""$1"" > """ & viewer & ".out""" & vbLf)
        ' The script needs the execute bit before it can be run.
        Process.Start("chmod", "+x """ & viewer & """").WaitForExit()
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", viewer)
        Form = Open(Settings())
        Form.OperatioManualToolStripMenuItem.PerformClick()
        WaitFor(Function() File.Exists(viewer & ".out") AndAlso File.ReadAllText(viewer & ".out") <> "")
        Assert.Equal("http://www.instruments.example/etc/osc/help.pdf", File.ReadAllText(viewer & ".out").Trim())
    End Sub

    <Fact>
    Sub ADunitCheckShowsEachReply()
        ' Each reply is typed into one dialog's entry: the commands T, R1 and QQ, then an empty
        ' entry.
        Form = Open(Settings(), "T", "R1", "QQ", "")
        Unit.Signal(1.85, 0, 0)
        ' A command that hangs waiting for the unit fails once the port is closed under it.
        Using watchdog As New Threading.Timer(Sub(state) Form.SerialPort.Close(), Nothing, 10000, Threading.Timeout.Infinite)
            Form.ADunitCheckToolStripMenuItem.PerformClick()
        End Using
        ' At 1.85 V on R1, QQ gives count 700: 700 \ 4 = 175 = AF, and 700 Mod 4 = 0 gives 00.
        Assert.Equal("QQ / QQ / AF00", Form.TextBox1.Text)
        Assert.Equal(4, Dialogs.Count)
        Assert.False(Form.SerialPort.IsOpen)
    End Sub

    <Fact>
    Sub SuspendStopsTheUnitButResumeDoesNot()
        Form = Open(Settings())
        Measure()
        ' The handler is not public, so it is found by reflection and called with event args built
        ' here.
        Dim handler As Reflection.MethodInfo = GetType(Form1).GetMethod("SystemEvents_PowerModeChanged", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        handler.Invoke(Form, {Nothing, New Microsoft.Win32.PowerModeChangedEventArgs(Microsoft.Win32.PowerModes.Resume)})
        Assert.Equal("Measure", Form.ButtonStart.Text)
        ' Suspend, unlike Resume, ends the measurement and closes the port.
        handler.Invoke(Form, {Nothing, New Microsoft.Win32.PowerModeChangedEventArgs(Microsoft.Win32.PowerModes.Suspend)})
        Assert.Equal("Start(F9)", Form.ButtonStart.Text)
        Assert.False(Form.SerialPort.IsOpen)
    End Sub
End Class
