' Runs a serial-attached A/D unit as a simple oscilloscope. Start sends the setup commands through
' Command, which sends one character at a time and waits for a reply to each. Timer1 then drains
' sample pairs, decodes them with RecNum, averages them or applies a software trigger, scales them
' with the calibration values and draws segments on PictureBoxD. In One Shot mode a full sweep
' leads to Pause, SaveData and ReRun, which replays the saved CSV onto a persistent bitmap. The
' Measure flag tells whether a measurement holds the port, and setting changes during a
' measurement run Pause and then Start to apply.
Imports System.Drawing.Imaging

Public Class Form1
    Dim Version As String = "v2.10"
    Dim Uversion As String
    ''' <summary>
    ''' 1 while a measurement owns the open port, 0 otherwise; the calibration and check menus open
    ''' the port themselves only when it is 0.
    ''' </summary>
    Dim Measure As Integer
    Dim Vshift As String
    Dim Vscale As Single
    Dim Tscale As String
    ''' <summary>
    ''' Horizontal pixels advanced per stored sample; 0 selects the averaging mode, where each point
    ''' is the mean of AccCnt samples and x advances by 1.
    ''' </summary>
    Dim TpointInc As Integer
    Dim AccCnt As Integer
    ''' <summary>
    ''' Countdown of samples still to add into AccAD before the next averaged point is stored.
    ''' </summary>
    Dim AccCntB As Integer
    Dim iAD As Integer
    Dim Tunit As Single
    Dim TriggerL As Integer
    Dim TriggerDir As String
    ''' <summary>
    ''' Software trigger state: 0 waits for the signal to cross to the far side of the level, 1 is
    ''' armed, and 2 has fired (also set by an "X" from the unit).
    ''' </summary>
    Dim Triggered As Integer
    ''' <summary>
    ''' Shared receive buffer: Command, Pause, GetVin and Timer1_Tick fill it, and RecNum decodes
    ''' its first two characters.
    ''' </summary>
    Dim RdChr(6) As Char
    ''' <summary>
    ''' Raw 8-bit samples indexed by x pixel, 0 to 500.
    ''' </summary>
    Dim AD(501) As Integer
    Dim AccAD As Single
    Dim TestF As Integer = 0
    ''' <summary>
    ''' 1 while max/min hold is on; MaxPoint and MinPoint then track extremes in the same ±100 units
    ''' as the trace.
    ''' </summary>
    Dim MaxF As Integer = 0
    Dim MaxPoint As Integer
    Dim MinPoint As Integer
    Dim Zero As Integer
    Dim ZeroR0 As String
    Dim ZeroR1 As String
    Dim ZeroR2 As String
    Dim Vref As String
    Dim Kfactor As Single
    Dim SetDir As String = ""
    Dim DataDir As String = ""
    Dim DataFile As String
    ''' <summary>
    ''' Count of rotating data files as text; DataNoB is the index of the next file, cycling from 0
    ''' to DataNo - 1.
    ''' </summary>
    Dim DataNo As String = "1"
    Dim DataNoB As Integer = 0
    ''' <summary>
    ''' Path of the file SaveData last wrote, which ReRun replays after a One Shot sweep.
    ''' </summary>
    Dim CurrentF As String
    Dim sw As New System.Diagnostics.Stopwatch

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AddHandler Microsoft.Win32.SystemEvents.PowerModeChanged, AddressOf SystemEvents_PowerModeChanged
        ' Lines are read in exactly the order Form1_FormClosing writes them; the check-box and
        ' radio-button lines hold "True" or "False" and are converted implicitly on assignment.
        Dim SettingFile As String = Application.UserAppDataPath & "Set_Ocillo.ini"

        If My.Computer.FileSystem.FileExists(SettingFile) Then
            Try
                Using sr As New System.IO.StreamReader(SettingFile, System.Text.Encoding.Default)
                    ComboBoxPort.Text = sr.ReadLine
                    ComboBoxMode.Text = sr.ReadLine
                    ComboBoxTscale.Text = sr.ReadLine
                    TextBoxTime.Text = sr.ReadLine
                    RadioButtonUp.Checked = sr.ReadLine
                    RadioButtonDown.Checked = sr.ReadLine
                    ComboBoxTrigger.Text = sr.ReadLine
                    CheckBoxEXT.Checked = sr.ReadLine
                    ComboBoxRange.Text = sr.ReadLine
                    DataDir = sr.ReadLine
                    DataFile = sr.ReadLine
                    DataNo = sr.ReadLine
                    ZeroR0 = sr.ReadLine
                    ZeroR1 = sr.ReadLine
                    ZeroR2 = sr.ReadLine
                    Vref = sr.ReadLine
                End Using
            Catch ex As Exception
                ToolTip1.Show(ex.Message, Me, 100, 44, 300000)
            End Try
        Else
            MsgBox("ssrOs1を始めてお使いになりますので、必ずHelpを参照し測定の前には校正（Calibration)を行ってください。")

        End If
    End Sub

    Private Sub ComboBoxCOM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ButtonStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStart.Click
        ' Start needs Vref and ZeroR1 for Kfactor and Zero, so it is blocked until both
        ' calibration steps have stored a value.
        If Vref = "" Or ZeroR1 = "" Then
            MsgBox("Need calibration in Set menu")
            Exit Sub
        End If
        ' The Measure guard keeps a second press from reopening a port that a running measurement
        ' already holds.
        If Measure = 0 Then
            Start()
            Measure = 1

        End If
        TextBox1.Text = ""
    End Sub
    Protected Overrides Function ProcessCmdKey(ByRef msg As System.Windows.Forms.Message, _
        ByVal keyData As System.Windows.Forms.Keys) As Boolean
        ' F9 does the same as the Start button. The function never sets a return value, so it
        ' returns False and every key, F9 included, still goes through normal processing.
        If keyData = Keys.F9 Then
            If Vref = "" Or ZeroR1 = "" Then
                MsgBox("Need calibration in Set menu")
                Exit Function
            End If
            If Measure = 0 Then
                Start()
                Measure = 1
            End If
            TextBox1.Text = ""
        End If

    End Function

    Private Sub ButtonStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonStop.Click
        If Measure = 1 Then

            Pause()

        End If

        ' Measure is cleared even when nothing was running, so a press of Stop always leaves the
        ' form idle.
        Measure = 0
        TestF = 0
    End Sub
    Private Sub Start()
        ' A Start that threw part way leaves the port open; close it so this one can open it.
        If SerialPort.IsOpen Then SerialPort.Close()
        SerialPort.PortName = ComboBoxPort.Text
        SerialPort.DtrEnable = True
        SerialPort.RtsEnable = True
        SerialPort.Open()

        ' TimeSet must run first, because it sets Tscale, TpointInc and AccCnt, which the "T"
        ' command and the sweep logic below use.
        TimeSet()
        Command("T" + Tscale)
        If CheckBoxEXT.Checked Then
            Command("GE")
        Else
            ' The trigger text is divided by 10 to get a level step, e.g. "30" gives 3 and sends
            ' "G3". A negative value such as "-20" gives -2, and Mid takes its digit to send "N2".
            TriggerL = CInt(ComboBoxTrigger.Text) / 10
            If TriggerL >= 0 Then
                Command("G" + CStr(TriggerL))
            Else
                Command("N" + Mid(TriggerL, 2, 1))
            End If


        End If
        If RadioButtonUp.Checked Then
            Command("UP")
            TriggerDir = "Up"
        End If
        If RadioButtonDown.Checked Then
            Command("DN")
            TriggerDir = "Down"
        End If
        Triggered = 0
        Dim VrangeC As String = "0"
        ' Range code follows Vscale: up to 0.3 gives "R0", above 0.3 gives "R1" and above 3 gives
        ' "R2", e.g. Vscale 5 sends "R2".
        If Vscale > 0.3 Then
            VrangeC = "1"
        End If
        If Vscale > 3.0 Then
            VrangeC = "2"
        End If
        Command("R" + VrangeC)

        Vshift = "1"
        ' Gain code for the 1-2-5 range steps: 0.1, 1 and 10 give "2"; 0.05, 0.5 and 5 give "4"
        ' (this check runs last, so it wins); 0.2, 2 and 20 keep "1".
        If CInt(Vscale * 10) = 1 Or CInt(Vscale) = 1 Or CInt(Vscale) = 10 Then
            Vshift = "2"
        End If
        If CInt(Vscale * 100) = 5 Or CInt(Vscale * 10) = 5 Or CInt(Vscale) = 5 Then
            Vshift = "4"
        End If
        Command("V" + Vshift)
        ' Kfactor scales counts so that the span from zero to the reference reading on range 1
        ' equals 1.85, e.g. Vref 612 and ZeroR1 512 give 0.0185.
        Kfactor = 1.85 / (CSng(Vref) - CSng(ZeroR1))
        ' Zero uses the calibration of the range whose Vscale band applies, falling back to range
        ' 1.
        Zero = CInt(ZeroR1)
        If Vscale < 0.3 Then Zero = CInt(ZeroR0)
        If Vscale > 3 Then Zero = CInt(ZeroR2)

        Command("ST")
        ScaleDraw3()
        ButtonStart.ForeColor = Color.Red
        ButtonStart.Text = "Measure"

        If MaxF = 1 Then
            MaxF = 0
            ButtonMax.Text = "Set"
        End If
        ' Extremes restart at the opposite ends of the ±100 scale, so the first drawn sample
        ' replaces both.
        MaxPoint = -100
        MinPoint = 100
        Timer1.Enabled = Me.Enabled

        iAD = 0
        ' Each Start restarts the averaging countdown and the sweep at x = 0.
        AccCntB = AccCnt
        'Timer
        If Tscale = "7" Then
            ' For the slow time code "7", the two reply characters sent after start are consumed
            ' here so that Timer1_Tick does not decode them as a sample.
            While SerialPort.BytesToRead < 2
            End While
            SerialPort.Read(RdChr, 0, 2)
        End If

    End Sub
    Private Sub Pause()
        ' The timer is stopped first so that Timer1_Tick cannot take the stop replies from the
        ' port.
        Timer1.Enabled = 0
        SerialPort.Write("P")

        ' Sample data may still be queued, so bytes are discarded until the unit echoes "P".
        While SerialPort.BytesToRead < 1
        End While
        SerialPort.Read(RdChr, 0, 1)
        Do Until RdChr(0) = "P"
            While SerialPort.BytesToRead < 1
            End While
            SerialPort.Read(RdChr, 0, 1)
        Loop

        ' "U" and the following line feed each wait for one reply byte before the port is closed.
        SerialPort.Write("U")

        While SerialPort.BytesToRead < 1
        End While
        SerialPort.Read(RdChr, 0, 1)
        SerialPort.Write(vbLf)

        While SerialPort.BytesToRead < 1
        End While
        SerialPort.Read(RdChr, 0, 1)
        ButtonStart.ForeColor = Color.Black
        ButtonStart.Text = "Start(F9)"
        SerialPort.Close()
    End Sub
    Private Function RecNum() As Integer
        ' Both characters must be hex digits 0-9 or uppercase A-F ("/"<c<":" and "@"<c<"G"); "7F"
        ' gives 127. Anything else returns 256, a value outside 0..255 that callers treat as an
        ' error.
        If (RdChr(0) > "/" And RdChr(0) < ":" Or RdChr(0) > "@" And RdChr(0) < "G") And (RdChr(1) > "/" And RdChr(1) < ":" Or RdChr(1) > "@" And RdChr(1) < "G") Then
            RecNum = CInt("&H" + RdChr(0) + RdChr(1))
        Else
            RecNum = 256
        End If
    End Function

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim g As Graphics = PictureBoxD.CreateGraphics

        Dim Vin As Integer
        Dim Vin2 As Integer
        Dim iADP As Integer

        ' The timer stays off while the queue is drained. It is turned back on at the end, but the
        ' error and One Shot exits jump past that line and leave it off.
        Timer1.Enabled = False

        ' Only complete two-character pairs are taken; an odd trailing byte waits for the next
        ' tick.
        While SerialPort.BytesToRead >= 2
            SerialPort.Read(RdChr, 0, 2)

            If RdChr(0) = "X" Then
                Triggered = 2
            Else


                Vin = RecNum()
                If Vin = 256 Then
                    ButtonStart.ForeColor = Color.Red
                    ButtonStart.Text = "Error"
                    GoTo TimeToEnd

                End If

                If TpointInc >= 1 Then
                    AD(iAD) = Vin
                Else
                    ' In averaging mode, samples are summed until AccCnt of them have arrived,
                    ' e.g. AccCnt 3 with 100, 110 and 120 stores 110; until then Continue While
                    ' skips storing and drawing.
                    AccAD = AccAD + Vin
                    AccCntB = AccCntB - 1
                    If AccCntB = 0 Then
                        AD(iAD) = CInt(AccAD / AccCnt)
                        AccAD = 0
                        AccCntB = AccCnt
                    Else

                        Continue While

                    End If
                End If


                If Triggered = 2 Then

                ElseIf Tscale > "6" Then
                    If CheckBoxEXT.Checked Then
                        Continue While
                    Else
                        If ComboBoxTrigger.Text <> "0" Then
                            ' Rising trigger at raw level 128 + TriggerL*10, e.g. 158 for TriggerL
                            ' 3. A sample of 170 is dropped while Triggered is 0, a sample of 150
                            ' arms the trigger, and a later sample of 165 fires it and is drawn at
                            ' x = 0, since iAD does not move while waiting.
                            If TriggerDir = "Up" Then

                                If Triggered = 0 Then
                                    If AD(iAD) > 128 + TriggerL * 10 Then

                                        Continue While
                                    End If

                                    Triggered = 1
                                    Continue While
                                Else
                                    If AD(iAD) > 128 + TriggerL * 10 Then
                                        Triggered = 2
                                    Else

                                        Continue While
                                    End If
                                End If
                            Else
                                ' Falling trigger mirrors the rising one: a sample at or above the
                                ' level arms it, and one below fires it.
                                If Triggered = 0 Then
                                    If AD(iAD) < 128 + TriggerL * 10 Then

                                        Continue While
                                    End If

                                    Triggered = 1
                                    Continue While
                                Else
                                    If AD(iAD) < 128 + TriggerL * 10 Then
                                        Triggered = 2
                                    Else

                                        Continue While
                                    End If
                                End If
                            End If
                        End If

                    End If
                End If

                ' Only the first point of a sweep reaches this, so the grid is redrawn over the
                ' old trace once per sweep.
                If iAD = 0 And AccCntB = AccCnt Then


                    ScaleDraw()

                End If

                ' The previous point lies TpointInc pixels back, or 1 pixel back in averaging mode
                ' where TpointInc is 0.
                iADP = iAD - TpointInc

                If iADP = iAD Then
                    iADP = iAD - 1

                End If

                If iAD > 0 And iAD < 501 Then
                    Vin = AD(iADP)
                    Vin2 = AD(iAD)
                    Select Case Vshift
                        Case "4"
                            ' Each gain maps raw 128 to 0 when the 10-bit Zero is 512. The result
                            ' is scaled by Kfactor*200 and rounded on assignment, e.g. gain "1",
                            ' sample 138, Zero 512, Kfactor 0.0185: (138 - 128) * 3.7 + 0.5 =
                            ' 37.5, stored as 38.
                            Vin = (Vin + 384 - Zero) * Kfactor * 200 + 0.5
                            Vin2 = (Vin2 + 384 - Zero) * Kfactor * 200 + 0.5
                        Case "2"
                            Vin = (Vin + 128 - Zero / 2) * Kfactor * 200 + 0.5
                            Vin2 = (Vin2 + 128 - Zero / 2) * Kfactor * 200 + 0.5
                        Case "1"
                            Vin = (Vin - Zero / 4) * Kfactor * 200 + 0.5
                            Vin2 = (Vin2 - Zero / 4) * Kfactor * 200 + 0.5
                    End Select


                    ' Clamping to ±100 keeps the screen y = 200 - 2*v between 0 and 400.
                    If Vin > 100 Then Vin = 100
                    If Vin < -100 Then Vin = -100

                    If Vin2 > 100 Then Vin2 = 100
                    If Vin2 < -100 Then Vin2 = -100


                    g.DrawLine(Pens.Red, iADP, 200 - 2 * Vin, iAD, 200 - 2 * Vin2)
                    ' ±100 units span ±Vscale, so 38 on the 1 V range shows 0.38.
                    TextBoxLevel.Text = CStr(Vin2 * Vscale / 100)
                    If MaxF > 0 Then
                        If MaxPoint < Vin2 Then
                            MaxPoint = Vin2
                            ' A new extreme draws its green line at once; ScaleDraw redraws both
                            ' lines after each grid wipe.
                            g.DrawLine(Pens.Green, 0, 200 - 2 * MaxPoint, 500, 200 - 2 * MaxPoint)
                        End If
                        If MinPoint > Vin2 Then
                            MinPoint = Vin2
                            g.DrawLine(Pens.Green, 0, 200 - 2 * MinPoint, 500, 200 - 2 * MinPoint)
                        End If
                    End If

                End If


                ' Sweeps end past x = 500, e.g. TpointInc 2 stores x = 0, 2, … 500 and TpointInc 3
                ' stores up to 498.
                iAD = iAD + TpointInc
                If TpointInc = 0 Then iAD = iAD + 1
                If iAD > 500 Then
                    AccAD = 0
                    AccCntB = AccCnt
                    iAD = 0
                    Triggered = 0
                    ' One Shot stops after a single sweep, saves it, then redraws it from the
                    ' saved file onto the persistent image before leaving with the timer off.
                    If ComboBoxMode.Text = "One Shot" Then
                        Pause()
                        Measure = 0
                        SaveData()
                        ReRun(CurrentF)
                        GoTo TimeToEnd

                    End If

                End If

            End If
        End While
        Timer1.Enabled = Me.Enabled

TimeToEnd:
        g.Dispose()


    End Sub
    Private Sub SaveData()
        Dim dt As DateTime
        Dim dts As String
        Dim fn As String
        Dim SinVolt As String
        ' This local shadows the field, so the file records the time-scale text shown to the user
        ' rather than the unit's code.
        Dim Tscale As String
        Dim TriggerTime As String
        Dim TunitStr As String
        Dim TpointN As String

        ' With no data file chosen, every sweep overwrites one file in the user app-data path.
        If DataFile = "" Then
            fn = Application.UserAppDataPath + "\evleRen."
        Else
            ' Names are DataFile_NN.csv with a zero-padded index, e.g. DataNo "3" gives _00, _01,
            ' _02, then _00 again.
            fn = DataNoB
            If DataNoB < 10 Then
                fn = "0" & DataNoB
            End If

            fn = DataFile & "_" & fn & ".csv"
            DataNoB = DataNoB + 1
            If DataNo = "" Then DataNo = "1"
            If DataNoB = CInt(DataNo) Then DataNoB = 0

        End If

        CurrentF = fn
        dt = DateTime.Now
        dts = dt.ToString("g")
        SinVolt = CStr(Vscale / 100)
        Tscale = ComboBoxTscale.Text
        TriggerTime = TextBoxTime.Text
        TunitStr = CStr(Tunit)
        ' Point count: 500 / TpointInc, e.g. "250" for TpointInc 2, or 500 in averaging mode.
        TpointN = "500"
        If TpointInc > 0 Then TpointN = CStr(500 / TpointInc)


        Try
            Using sw As New System.IO.StreamWriter(fn, False, System.Text.Encoding.Default)
                ' Six header lines come before the samples, in the order ReRun reads them: date
                ' and time, Vscale/100, time-scale text, seconds text, Tunit and point count.
                sw.WriteLine(dts)
                sw.WriteLine(SinVolt)
                sw.WriteLine(Tscale)
                sw.WriteLine(TriggerTime)
                sw.WriteLine(TunitStr)
                sw.WriteLine(TpointN)

                Dim Vin As Integer
                Dim X As Integer = 0
                ' Samples use the same conversion as the trace but without the ±100 clamp, and X <
                ' 500 leaves out the point at 500, e.g. TpointInc 2 writes 250 values from X = 0
                ' to 498.
                Do While X < 500
                    Vin = AD(X)
                    Select Case Vshift
                        Case "4"
                            Vin = (Vin + 384 - Zero) * Kfactor * 200 + 0.5
                        Case "2"
                            Vin = (Vin + 128 - Zero / 2) * Kfactor * 200 + 0.5
                        Case "1"
                            Vin = (Vin - Zero / 4) * Kfactor * 200 + 0.5
                    End Select
                    sw.WriteLine(CStr(Vin))

                    X = X + TpointInc
                    If TpointInc = 0 Then X = X + 1
                Loop

            End Using
        Catch ex As Exception
            ToolTip1.Show(ex.Message, Me, 100, 44, 300000)
        End Try
        TextBox1.Text = "Saved as " + fn
    End Sub


    Private Sub ReRun(ByVal f As String)

        Dim fn As String = Application.UserAppDataPath + "Dimage.bmp"


        ' A 1x1 bitmap file is created when missing so that Image.FromFile below has something to
        ' load.
        If My.Computer.FileSystem.FileExists(fn) Then

        Else

            Dim bm As New Bitmap(1, 1)

            bm.Save(fn, System.Drawing.Imaging.ImageFormat.Bmp)


        End If

        Dim img1 As Image = Image.FromFile(fn)

        PictureBoxD.Image = img1

        ' The loaded image is replaced by a blank bitmap the size of the box. Drawing on this
        ' Image persists through repaints, unlike the CreateGraphics drawing used during
        ' measurement.
        PictureBoxD.Image = New Bitmap(PictureBoxD.ClientRectangle.Width, PictureBoxD.ClientRectangle.Height)
        img1.Dispose()
        Dim g As Graphics = Graphics.FromImage(PictureBoxD.Image)


        ScaleDraw2()

        Dim Vin As Integer
        Dim DVin As Integer
        Dim DelT As Integer
        Dim Tpoint As String
        Dim Y As Integer
        Try
            Using sr As New System.IO.StreamReader(f, System.Text.Encoding.Default)
                Dim DT As String = sr.ReadLine
                ' The saved Vscale/100 is multiplied back so that the range list shows the value
                ' the sweep was taken with.
                ComboBoxRange.Text = CStr(CSng(sr.ReadLine) * 100)
                ComboBoxTscale.Text = sr.ReadLine
                TextBoxTime.Text = sr.ReadLine
                Dim tu As String = sr.ReadLine
                Tpoint = sr.ReadLine
                ' Pixel step between stored points, e.g. 250 points give 2.
                DelT = 500 / CInt(Tpoint)
                Dim X As Integer = 0
                Do While X < 500
                    ' Stored values are already in ±100 screen units, so they are plotted with the
                    ' same y = 200 - 2*v mapping as the live trace.
                    Y = sr.ReadLine
                    If X > 0 Then
                        g.DrawLine(Pens.Red, X - DelT, 200 - 2 * Vin, X, 200 - 2 * Y)
                    End If
                    X = X + DelT
                    Vin = Y
                Loop

            End Using
        Catch ex As Exception
            ToolTip1.Show(ex.Message, Me, 100, 44, 300000)
        End Try
        g.Dispose()
    End Sub

    Private Sub ComboBoxMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxMode.SelectedIndexChanged
        ' "ReRun" acts only as a one-time action: after the chosen file is replayed, the mode goes
        ' back to "One Shot".
        If ComboBoxMode.Text = "ReRun" Then
            If DataDir = "" Then DataDir = Application.UserAppDataPath
            Dim ofd As New OpenFileDialog()
            ofd.FileName = ""
            ofd.InitialDirectory = DataDir
            '[ファイルの種類]に表示される選択肢を指定する
            ofd.Filter = _
                "全てのファイル(*.*)|*.*|CSVファイル(*.csv)|*.csv"

            ' Index 2 selects the second filter, CSV files.
            ofd.FilterIndex = 2

            ofd.Title = "開くファイルを選択してください"

            'ダイアログを表示する
            If ofd.ShowDialog() = DialogResult.OK Then
                DataDir = System.IO.Path.GetDirectoryName(ofd.FileName)
                ReRun(ofd.FileName)
            End If
            ComboBoxMode.Text = "One Shot"
        End If

    End Sub
    Private Sub TimeSet()

        ' Defaults shared by most time scales: 2 pixels per sample and no averaging. Text that
        ' matches no case leaves Tscale and Tunit as the previous call set them.
        TpointInc = 2
        AccCnt = 0
        Select Case ComboBoxTscale.Text

            Case "0.5"
                Tscale = "1"
                TpointInc = 5
                Tunit = 0.025
            Case "1"
                Tscale = "2"
                TpointInc = 3
                Tunit = 0.03
            Case "5"
                Tscale = "3"

                Tunit = 0.1
            Case "10"
                Tscale = "4"

                Tunit = 0.2
            Case "50"
                Tscale = "5"

                Tunit = 1.0
            Case "100"
                Tscale = "6"

                Tunit = 2.0
            Case "500"
                Tscale = "7"

                Tunit = 10.0
            Case "1000"
                ' Shares code "7" with 500 but plots 1 pixel per sample, so a sweep holds twice as
                ' many samples.
                Tscale = "7"
                TpointInc = 1
                Tunit = 10.0
            ' Averaging mode: the seconds box is forced to a whole number of at least 1, which
            ' becomes the number of samples averaged per point, e.g. "3" gives AccCnt 3 and Tunit
            ' 30.
            Case "<<Sec"
                Tscale = "7"
                If Val(TextBoxTime.Text) < 1 Then TextBoxTime.Text = "1"
                TextBoxTime.Text = CInt(TextBoxTime.Text)
                AccCnt = CInt(TextBoxTime.Text)
                TpointInc = 0
                Tunit = CSng(TextBoxTime.Text) * 10


        End Select

    End Sub

    Private Sub ComboBoxTscale_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxTscale.SelectedIndexChanged
        ' Leaving the averaging mode clears the seconds box. A running measurement is restarted to
        ' send the new scale, but in averaging mode only once a seconds count is present.
        If ComboBoxTscale.Text <> "<<Sec" Then
            TextBoxTime.Text = ""
            If Measure = 1 Then

                Pause()
                Start()

            End If

        ElseIf TextBoxTime.Text <> "" And Measure = 1 Then

            Pause()
            Start()

        End If

    End Sub

    Private Sub TextBoxTime_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxTime.TextChanged

        Try
            ' The assignment to an Integer is only a numeric test; text that cannot convert is
            ' cleared, and the cleared text does nothing when the handler runs again.
            Dim tmp As Integer = TextBoxTime.Text
        Catch
            TextBoxTime.Text = ""

        End Try
        If TextBoxTime.Text <> "" Then

            TimeSet()
            ' Tscale is compared as a number here, so only the slow code "7" restarts a running
            ' measurement when the seconds value changes.
            If Tscale > 6 And Measure = 1 Then
                Pause()
                Start()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Sends the first two characters (or the only one) and a line feed one at a time, waiting for
    ''' one reply character after each. Any further characters are not sent. The first two replies
    ''' are kept in RdChr for callers to inspect.
    ''' </summary>
    Private Sub Command(ByVal a As String)
        ' Separate one-element buffers keep RdChr(1) at Chr(0) for one-character commands, since
        ' RC1 is then never read into.
        Dim RC(1) As Char
        Dim RC1(1) As Char
        Dim RC2(1) As Char

        ' Each character waits for its own reply before the next one is written.
        SerialPort.Write(Mid(a, 1, 1))

        While SerialPort.BytesToRead < 1
        End While
        SerialPort.Read(RC, 0, 1)

        If Len(a) > 1 Then
            SerialPort.Write(Mid(a, 2, 1))
            While SerialPort.BytesToRead < 1
            End While
            SerialPort.Read(RC1, 0, 1)
        End If
        SerialPort.Write(vbLf)
        While SerialPort.BytesToRead < 1
        End While
        SerialPort.Read(RC2, 0, 1)
        RdChr(0) = RC(0)
        RdChr(1) = RC1(0)


    End Sub
    Private Sub ScaleDraw()
        ' Draws straight to the screen, so this grid and the trace drawn over it are lost whenever
        ' the box repaints.
        Dim g As Graphics = PictureBoxD.CreateGraphics

        g.FillRectangle(Brushes.Ivory, 0, 0, 500, 400)

        Dim bPen As New Pen(Color.Blue, 1)

        ' A 500x400 grid with 100-pixel cells; y = 200 is the zero line.
        For t As Integer = 0 To 5
            g.DrawLine(bPen, t * 100, 0, t * 100, 400)
        Next
        For t As Integer = 0 To 4
            g.DrawLine(bPen, 0, t * 100, 500, t * 100)
        Next



        If MaxF > 0 Then
            ' The hold lines are drawn only after the extremes have moved off their starting
            ' values of -100 and 100.
            If MaxPoint > -100 Then
                g.DrawLine(Pens.Green, 0, 200 - 2 * MaxPoint, 500, 200 - 2 * MaxPoint)

            End If
            If MinPoint < 100 Then
                g.DrawLine(Pens.Green, 0, 200 - 2 * MinPoint, 500, 200 - 2 * MinPoint)

            End If


        End If


        bPen.Dispose()
        g.Dispose()
    End Sub
    Private Sub ScaleDraw2()
        ' Same grid as ScaleDraw but drawn into PictureBoxD.Image, so the caller must set that
        ' image first, as ScaleDraw3 and ReRun do.
        Dim g As Graphics = Graphics.FromImage(PictureBoxD.Image)

        g.FillRectangle(Brushes.Ivory, 0, 0, 500, 400)

        Dim bPen As New Pen(Color.Blue, 1)

        For t As Integer = 0 To 5
            g.DrawLine(bPen, t * 100, 0, t * 100, 400)
        Next
        For t As Integer = 0 To 4
            g.DrawLine(bPen, 0, t * 100, 500, t * 100)
        Next

        If MaxF > 0 Then
            If MaxPoint > -100 Then
                g.DrawLine(Pens.Green, 0, 200 - 2 * MaxPoint, 500, 200 - 2 * MaxPoint)

            End If
            If MinPoint < 100 Then
                g.DrawLine(Pens.Green, 0, 200 - 2 * MinPoint, 500, 200 - 2 * MinPoint)

            End If

        End If

        bPen.Dispose()
        g.Dispose()
    End Sub

    Private Sub ScaleDraw3()

        ' Gives each Start a fresh blank image with the grid drawn into it, clearing any trace
        ' left by ReRun.
        Dim fn As String = Application.UserAppDataPath + "Dimage.bmp"


        If My.Computer.FileSystem.FileExists(fn) Then

        Else

            Dim bm As New Bitmap(1, 1)

            bm.Save(fn, System.Drawing.Imaging.ImageFormat.Bmp)


        End If

        Dim img1 As Image = Image.FromFile(fn)

        PictureBoxD.Image = img1

        PictureBoxD.Image = New Bitmap(PictureBoxD.ClientRectangle.Width, PictureBoxD.ClientRectangle.Height)
        img1.Dispose()
        Dim g As Graphics = Graphics.FromImage(PictureBoxD.Image)



        ScaleDraw2()

        g.Dispose()
    End Sub


    Private Sub PictureBoxD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBoxD.Click
        ' The cursor is turned into form coordinates and then made relative to the picture box.
        Dim mp As Point = Me.PointToClient(Cursor.Position)
        Dim X = mp.X - PictureBoxD.Location.X
        Dim Y = mp.Y - PictureBoxD.Location.Y
        Dim g As Graphics = PictureBoxD.CreateGraphics
        Dim Vval As Single
        ' Same scale as the trace: y = 0 is +Vscale and y = 400 is -Vscale, e.g. y 100 on the 1 V
        ' range reads 0.5 V.
        Vval = (200 - Y) / 200 * Vscale

        Dim St As String = " " + CStr(Vval) + "V"

        Dim fnt As Font = New Font("MS UI Gothic", 10)
        g.DrawString(St, fnt, Brushes.Green, X, Y)
        g.DrawLine(Pens.Green, X - 2, Y, X + 2, Y)

        fnt.Dispose()
        g.Dispose()

    End Sub


    Private Sub ButtonMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ButtonMax.Click
        ' Each press restarts the extremes, so pressing twice clears and re-arms the hold.
        MaxPoint = -100
        MinPoint = 100
        If MaxF = 1 Then
            MaxF = 0
            ButtonMax.Text = "Set"
        Else
            ButtonMax.Text = "Clear"
            MaxF = 1
        End If

    End Sub

    Private Sub ComboBoxTrigger_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxTrigger.SelectedIndexChanged
        ' Trigger settings are sent only in Start, so a running measurement is restarted to apply
        ' them.
        If Measure = 1 Then
            Pause()
            Start()

        End If
    End Sub

    Private Sub CheckBoxEXT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxEXT.CheckedChanged
        If Measure = 1 Then
            Pause()
            Start()

        End If
    End Sub


    Private Sub RadioButtonUp_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonUp.CheckedChanged

    End Sub

    Private Sub RadioButtonDown_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButtonDown.CheckedChanged

    End Sub

    Private Sub TextBoxLevel_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxLevel.TextChanged

    End Sub

    Private Sub ComboBoxRange_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxRange.SelectedIndexChanged
        ' Vscale must be updated before the restart, because Start picks the range, gain and zero
        ' from it.
        Vscale = CSng(ComboBoxRange.Text)
        If Measure = 1 Then
            Pause()
            Start()

        End If
    End Sub
    Private Sub SystemEvents_PowerModeChanged(ByVal sender As System.Object, ByVal e As Microsoft.Win32.PowerModeChangedEventArgs)

        ' On suspend the measurement is stopped and left stopped; nothing restarts it on resume.
        If e.Mode = Microsoft.Win32.PowerModes.Suspend And Measure = 1 Then
            Pause()
            Measure = 0

        End If

    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing


        If MsgBox("Save Setting ?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
            ' Sixteen lines in the order Form1_Load reads them.
            Dim SettingFile As String = Application.UserAppDataPath + "Set_Ocillo.ini"

            Try
                Using sw As New System.IO.StreamWriter(SettingFile, False, System.Text.Encoding.Default)
                    sw.WriteLine(ComboBoxPort.Text)
                    sw.WriteLine(ComboBoxMode.Text)
                    sw.WriteLine(ComboBoxTscale.Text)
                    sw.WriteLine(TextBoxTime.Text)
                    sw.WriteLine(RadioButtonUp.Checked)
                    sw.WriteLine(RadioButtonDown.Checked)
                    sw.WriteLine(ComboBoxTrigger.Text)
                    sw.WriteLine(CheckBoxEXT.Checked)
                    sw.WriteLine(ComboBoxRange.Text)
                    sw.WriteLine(DataDir)
                    sw.WriteLine(DataFile)
                    sw.WriteLine(DataNo)
                    sw.WriteLine(ZeroR0)
                    sw.WriteLine(ZeroR1)
                    sw.WriteLine(ZeroR2)
                    sw.WriteLine(Vref)
                End Using
            Catch ex As Exception
                ToolTip1.Show(ex.Message, Me, 100, 44, 300000)
            End Try
        End If


    End Sub

    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub DataFolderToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DataFolderToolStripMenuItem.Click
        ' Number of rotating files: 0 becomes 1, and anything above 100 becomes 100. Text that is
        ' not a number clears the count, as Cancel does.
        DataNo = InputBox("How many files for data ?")
        If Not IsNumeric(DataNo) Then
            DataNo = ""
            Exit Sub
        End If
        ' The rotation restarts at _00 for the newly chosen name.
        If DataNo = "0" Then DataNo = "1"
        If CInt(DataNo) > 100 Then DataNo = "100"
        DataNoB = 0
        If DataDir = "" Then DataDir = Application.UserAppDataPath
        Dim ofd As New OpenFileDialog()
        ofd.FileName = ""
        ofd.InitialDirectory = DataDir
        '[ファイルの種類]に表示される選択肢を指定する
        ofd.Filter = _
            "全てのファイル(*.*)|*.*|CSVファイル(*.csv)|*.csv"

        ofd.FilterIndex = 2

        ofd.Title = "格納するファイル名を設定してください"
        ' The file need not exist, so a new base name can be typed.
        ofd.CheckFileExists = False

        'ダイアログを表示する
        If ofd.ShowDialog() = DialogResult.OK Then
            ' The last four characters (the extension) are removed, e.g. run.csv becomes run, and
            ' SaveData adds _NN.csv.
            DataFile = Microsoft.VisualBasic.Left(ofd.FileName, Len(ofd.FileName) - 4)
            DataDir = System.IO.Path.GetDirectoryName(ofd.FileName)

        Else
            DataNo = ""
        End If

    End Sub


    Private Sub ZeroToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZeroToolStripMenuItem.Click
        ' Calibration opens the port itself, so it runs only when no measurement holds it.
        If Measure = 0 Then
            SerialPort.PortName = ComboBoxPort.Text
            SerialPort.DtrEnable = True
            SerialPort.RtsEnable = True
            SerialPort.Open()

            If MsgBox("Short-circuit Input.  Ready ?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then
                ' All three ranges are zeroed with the input shorted, giving the values Start uses
                ' for each Vscale band.
                ZeroR0 = GetVin("R0")
                ZeroR1 = GetVin("R1")
                ZeroR2 = GetVin("R2")

            End If
            SerialPort.Close()
            ' Shown relative to 512, the midpoint of the 10-bit reading, e.g. 515 shows "Zero=3".
            If ZeroR0 <> "" Then TextBox1.Text = "Zero=" + CStr(CInt(ZeroR0) - 512)

        End If

    End Sub
    Private Function GetVin(ByVal Range As String) As String
        Dim Vin As Integer
        Dim Iv As Integer
        Dim VinA As Integer = 0

        ' The range command is sent first, so every reading below is taken on that range.
        Command(Range)

        For I1 As Integer = 1 To 4
            ' Each "QQ" query returns a high byte as two hex characters, then three more
            ' characters whose first two are decoded as the next byte.
            Command("QQ")
            While SerialPort.BytesToRead < 2
            End While
            SerialPort.Read(RdChr, 0, 2)
            Vin = RecNum()

            While SerialPort.BytesToRead < 3
            End While
            SerialPort.Read(RdChr, 0, 3)
            Iv = RecNum()
            ' Vin*4 plus the top two bits of the second byte gives a 10-bit value, e.g. 0x80 and
            ' 0xC0 give 512 + 3 = 515. Iv/64 is a floating division, so the sum is rounded on
            ' assignment.
            Vin = Vin * 4 + Iv / 64
            VinA = VinA + Vin

        Next
        ' The four readings are averaged and rounded to an integer.
        VinA = VinA / 4
        GetVin = CStr(VinA)
    End Function

    Private Sub Reference185VToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Reference185VToolStripMenuItem.Click
        If Measure = 0 Then
            SerialPort.PortName = ComboBoxPort.Text
            SerialPort.DtrEnable = True
            SerialPort.RtsEnable = True
            SerialPort.Open()
            If MsgBox("Input Standard Voltage.  Ready ?", MsgBoxStyle.OkCancel) = MsgBoxResult.Ok Then

                ' Only range 1 is read, matching the ZeroR1 that Start pairs with Vref in Kfactor.
                Vref = GetVin("R1")

                TextBox1.Text = "Vref=" + CStr(CInt(Vref) - 512)

            End If
            SerialPort.Close()
            ' Vscale is refreshed from the range list so that Start has a value after calibration.
            Vscale = CSng(ComboBoxRange.Text)

        End If
    End Sub

    Private Sub VersionToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VersionToolStripMenuItem.Click
        ' Like calibration, this opens the port itself, so it runs only while no measurement holds it.
        If Measure = 1 Then Exit Sub

        SerialPort.PortName = ComboBoxPort.Text
        SerialPort.DtrEnable = True
        SerialPort.RtsEnable = True
        SerialPort.Open()
        ' "MM" is followed by a text line. With the 100 ms ReadTimeout, a missing line raises
        ' TimeoutException, which is shown before the port is closed.
        Try
            Command("MM")
            MsgBox("（株）Example Instruments" & vbLf & "evleRen System version = " _
                   + Version + vbLf + "ADunit Version = " + SerialPort.ReadLine())
        Catch ex As Exception
            ToolTip1.Show(ex.Message, Me, 100, 44, 300000)
        End Try
        SerialPort.Close()

    End Sub

    Private Sub OperatioManualToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OperatioManualToolStripMenuItem.Click
        Dim URL As String = "http://www.instruments.example/etc/osc/help.pdf"
        ' Opens the help document at the fixed address, with the status text box as the parent
        ' control.
        System.Windows.Forms.Help.ShowHelp(Me.TextBox1, URL)
    End Sub

    Private Sub ADunitCheckToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ADunitCheckToolStripMenuItem.Click
        If Measure = 1 Then Exit Sub

        SerialPort.PortName = ComboBoxPort.Text
        SerialPort.DtrEnable = True
        SerialPort.RtsEnable = True
        SerialPort.Open()
        Dim Kdata As String = ""
        Do
            ' Manual command loop: each entry is sent through Command, and its two echoes are
            ' shown. An empty entry, which Cancel also returns, closes the port and ends the loop.
            Dim Vcommand As String = InputBox("Input Command ")
            If Vcommand = "" Then
                SerialPort.Close()
                Exit Do
            End If
            Command(Vcommand)
            Kdata = Vcommand + " / " + RdChr(0) + RdChr(1)
            ' These two commands return a text line after the echoes, read here with ReadLine.
            If Vcommand = "QQ" Or Vcommand = "MM" Then
                Kdata = Kdata + " / " + SerialPort.ReadLine()
            End If
            TextBox1.Text = Kdata

        Loop

    End Sub

    Private Sub PortToolStripMenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortToolStripMenuItem1.Click
        ComboBoxPort.Items.Clear()

        ' The list is rebuilt from the ports present now, and the text is left on the last one
        ' listed; with no ports the text is unchanged.
        For Each s As String In My.Computer.Ports.SerialPortNames
            ComboBoxPort.Items.Add(s)
            ComboBoxPort.Text = s
        Next s
    End Sub

    Private Sub ComboBoxPort_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBoxPort.SelectedIndexChanged

    End Sub


End Class
