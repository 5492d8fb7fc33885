''' <summary>
''' The A/D unit stand-in from stubs/, on a pseudo-terminal of its own for the tests' run.
''' </summary>
Public Class Unit
    Implements IDisposable
    Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "evleRen-unit-" & Process.GetCurrentProcess().Id)
    Public Shared ReadOnly Port As String = Path.Combine(Folder, "ttyUNIT")
    Shared ReadOnly SignalFile As String = Path.Combine(Folder, "signal.txt")
    ReadOnly Socat As Process

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Signal(0, 0, 0)
        Dim stub As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ADunit.exe")
        Socat = Process.Start("socat", "pty,link=" & Port & ",raw,echo=0 ""EXEC:mono " & stub & " " & SignalFile & """")
        Ui.WaitFor(Function() File.Exists(Port))
    End Sub

    ''' <summary>
    ''' The voltage at the unit's input: dc + amplitude * sin(2 pi frequency t).
    ''' </summary>
    Public Shared Sub Signal(ByVal dc As Double, ByVal amplitude As Double, ByVal frequency As Double)
        File.WriteAllText(SignalFile, String.Format(Globalization.CultureInfo.InvariantCulture, "{0} {1} {2}", dc, amplitude, frequency))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Socat.Kill()
        Directory.Delete(Folder, True)
    End Sub
End Class
