Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Covers the form's file side: opening an event text file into the box, saving the box, closing
''' the file, marking its name, and the two Exit buttons. Each test uses Bench(0), so no logger
''' simulator answers; the exit test plays the logger itself to catch the disconnect frame.
''' </summary>
Public Class FileTests

    ''' <summary>
    ''' Opens a new event file of these lines through Open File, answering the dialogs after it.
    ''' </summary>
    Private Shared Function OpenFile(ByVal bench As Bench, ByVal lines As String(), ByVal ParamArray answers() As Action(Of Form)) As String
        Dim file As String = LoggerTests.NewFile(".txt")
        IO.File.WriteAllLines(file, lines)
        ' The open dialog comes first, so its answer is queued ahead of any the caller adds for
        ' later dialogs.
        bench.Expect(Bench.Choose(file))
        bench.Expect(answers)
        bench.Press("cmdOpenDB")
        Return file
    End Function

    <Fact>
    Public Sub OpenShowsTheFileLinesAndCountsThem()
        Using bench As New Bench(0)
            Dim file As String = OpenFile(bench, {" -2026/12/01   09:16:10   LOG:01   END OF COMMUNICATION", "", " -UNKNOWN EVENT"})
            ' Every line, the empty one too, lands in the box followed by a line feed, and the
            ' empty line counts as an event.
            Assert.Equal(" -2026/12/01   09:16:10   LOG:01   END OF COMMUNICATION" & vbLf & vbLf & " -UNKNOWN EVENT" & vbLf, bench.Box)
            Assert.Equal("Number of Events: 3", bench.Status)
            Assert.Equal(file, bench.Item(Of Label)("LblFile").Text)
            Assert.True(bench.Item(Of Button)("cmdSaveDB").Enabled)
            Assert.True(bench.Item(Of Button)("cmdCloseDB").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub OpenStopsPast1500LinesWithItsMessage()
        Using bench As New Bench(0)
            Dim lines() As String = Enumerable.Range(1, 1600).Select(Function(n) "event " & n).ToArray()
            ' Past the limit, a message box appears, and the one OK answers it.
            OpenFile(bench, lines, Bench.Click("OK"))
            Assert.StartsWith("File too long to open in the TextBox.", bench.Messages.Single())
            ' Reading stops after 1501 lines, so the count and the box hold only the first 1501 of
            ' the 1600.
            Assert.Equal("Number of Events: 1501", bench.Status)
            Assert.Equal(String.Join(vbLf, lines.Take(1501)) & vbLf, bench.Box)
        End Using
    End Sub

    <Fact>
    Public Sub SaveWritesTheBoxToTheChosenFile()
        Using bench As New Bench(0)
            OpenFile(bench, {"a", "b"})
            Dim saved As String = LoggerTests.NewFile(".txt")
            bench.Expect(Bench.Choose(saved))
            bench.Press("cmdSaveDB")
            ' The saved text is the box's text followed by one Environment.NewLine.
            Assert.Equal("a" & vbLf & "b" & vbLf & Environment.NewLine, IO.File.ReadAllText(saved))
            Assert.Equal("File Saved: " & saved, bench.Status)
            Assert.Equal(saved, bench.Item(Of Label)("LblFile").Text)
        End Using
    End Sub

    <Fact>
    Public Sub CloseClearsTheBoxAndTheFileLabels()
        Using bench As New Bench(0)
            OpenFile(bench, {"a"})
            bench.Press("cmdCloseDB")
            Assert.Equal("No File", bench.Item(Of Label)("LblFile").Text)
            Assert.Equal("No File", bench.Item(Of Label)("Label12").Text)
            Assert.Equal("", bench.Box)
            Assert.False(bench.Item(Of Button)("cmdSaveDB").Enabled)
            Assert.False(bench.Item(Of Button)("cmdCloseDB").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ClickingTheFileNameMarksItInTheBox()
        Using bench As New Bench(0)
            Dim file As String = OpenFile(bench, {"a"})
            Dim label As Label = bench.Item(Of Label)("LblFile")
            ' Label has no PerformClick, so its protected OnClick is invoked by reflection to
            ' raise Click.
            GetType(Control).GetMethod("OnClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(label, {EventArgs.Empty})
            ' The click appends a blank line and then the file's path to the box.
            Assert.Equal("a" & vbLf & vbLf & file & vbLf, bench.Box)
        End Using
    End Sub

    <Theory>
    <InlineData("cmdExit", 0)>
    <InlineData("cmdExit2", 1)>
    Public Sub ExitDisconnectsFirstThenEnds(ByVal button As String, ByVal tab As Integer)
        Using bench As New Bench(0)
            LoggerTests.ConnectAsTheLogger(bench)
            bench.ShowTab(tab)
            bench.Press(button)
            ' Each Exit button first sends the disconnect frame, 44 followed by a zero byte, and
            ' closes the port before the window goes.
            Assert.Equal(New Byte() {&H44, 0}, bench.Received())
            Assert.False(bench.Form.ObjetoRS232.Opened)
            bench.PumpUntil(Function() bench.Form.IsDisposed, 5, "the window to close")
        End Using
    End Sub

End Class
