''' <summary>
''' Plays the user for the tests: shows Form1 on this thread as the program does, answers its
''' dialogs in turn, waits on its timer and reads what it drew.
''' </summary>
Module Ui
    ''' <summary>
    ''' Texts of the dialogs answered since the last Answer.
    ''' </summary>
    Public Dialogs As New List(Of String)
    Dim Replies As New Queue(Of String)
    Dim WithEvents Watch As Timer

    Public ReadOnly Property SettingFile As String
        Get
            Return Application.UserAppDataPath & "Set_Ocillo.ini"
        End Get
    End Property

    ''' <summary>
    ''' Set_Ocillo.ini's sixteen lines, calibrated with zero 512 and Vref 700 on the stand-in's port.
    ''' </summary>
    Function Settings(Optional ByVal mode As String = "Continuous", Optional ByVal tscale As String = "0.5",
                      Optional ByVal range As String = "2", Optional ByVal up As Boolean = True) As String()
        Return {Unit.Port, mode, tscale, "", CStr(up), CStr(Not up), "0", "False", range, "", "", "1",
                "512", "512", "512", "700"}
    End Function

    ''' <summary>
    ''' Shows a new Form1 that loads these settings, or finds none.
    ''' </summary>
    Function Open(ByVal lines() As String, ByVal ParamArray replies() As String) As Form1
        If lines Is Nothing Then File.Delete(SettingFile) Else File.WriteAllLines(SettingFile, lines)
        Watch = New Timer With {.Interval = 50}
        Watch.Start()
        Answer(replies)
        Dim form As New Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>
    ''' Answers the next dialogs in turn: "Cancel" cancels; other text goes into the dialog's entry
    ''' field, if it has one, before its accept button.
    ''' </summary>
    Sub Answer(ByVal ParamArray replies() As String)
        Ui.Replies = New Queue(Of String)(replies)
        Dialogs.Clear()
    End Sub

    Private Sub Watch_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Watch.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If TypeOf dialog Is Form1 OrElse Not dialog.Visible OrElse Replies.Count = 0 Then Continue For
            Dim message = dialog.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Dialogs.Add(If(message Is Nothing, dialog.Text, message.GetValue(dialog)))
            Dim reply As String = Replies.Dequeue()
            If reply = "Cancel" Then
                CType(dialog.CancelButton, Button).PerformClick()
                Continue For
            End If
            Dim entry As Control = dialog.Controls.OfType(Of TextBox).FirstOrDefault()
            If entry Is Nothing Then entry = dialog.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.DropDownStyle <> ComboBoxStyle.DropDownList)
            If entry IsNot Nothing Then entry.Text = reply
            CType(dialog.AcceptButton, Button).PerformClick()
        Next
    End Sub

    Sub WaitFor(ByVal done As Func(Of Boolean), Optional ByVal seconds As Double = 15)
        Dim clock As Stopwatch = Stopwatch.StartNew()
        Do Until done()
            If clock.Elapsed.TotalSeconds > seconds Then Throw New TimeoutException()
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ''' <summary>
    ''' Stops a measurement still running and closes the form without its settings question.
    ''' </summary>
    Sub Finish(ByVal form As Form1)
        If Not form.IsDisposed Then
            form.ButtonStop.PerformClick()
            form.Dispose()
        End If
        Watch.Dispose()
    End Sub

    ''' <summary>
    ''' What the screen shows of a control: drawing made straight to the screen is not in its Image.
    ''' </summary>
    Function Screen(ByVal control As Control) As Bitmap
        Dim shot As New Bitmap(control.Width, control.Height)
        Using g As Graphics = Graphics.FromImage(shot)
            g.CopyFromScreen(control.PointToScreen(Point.Empty), Point.Empty, control.Size)
        End Using
        Return shot
    End Function

    ''' <summary>
    ''' Pixels of this colour in a row of the 500-pixel plot, or in all its rows.
    ''' </summary>
    Function Pixels(ByVal image As Image, ByVal color As Color, Optional ByVal row As Integer = -1) As Integer
        Dim bitmap As Bitmap = CType(image, Bitmap)
        Dim found As Integer = 0
        For y As Integer = If(row < 0, 0, row) To If(row < 0, 400, row)
            For x As Integer = 0 To 499
                If bitmap.GetPixel(x, y).ToArgb() = color.ToArgb() Then found += 1
            Next
        Next
        Return found
    End Function

    ''' <summary>
    ''' Rows of the plot that a horizontal line of this colour crosses.
    ''' </summary>
    Function Lines(ByVal image As Image, ByVal color As Color) As Integer
        Return Enumerable.Range(0, 401).Count(Function(y) Pixels(image, color, y) > 400)
    End Function
End Module
