Imports System.IO
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Drives the delayed download, in which Timer4 repeats download cycles into one chosen file until
''' it is stopped. StartDelayed and StopDelayed wrap the start and stop presses together with the
''' checks each caller needs, and AccessTests uses them too. The tests count cycles from the status
''' bar and check the file, or check how the delayed-download fields enable and set one another.
''' </summary>
Public Class DelayedDownloadTests

    ''' <summary>
    ''' Starts a delayed download into this file, with Timer4's ten seconds shortened to this
    ''' interval, and counts the cycles that finish.
    ''' </summary>
    Public Shared Function StartDelayed(ByVal bench As Bench, ByVal file As String, ByVal interval As Integer, Optional ByVal type As String = "TXT Files (*.txt)") As Func(Of Integer)
        Dim cycles As Integer = 0
        ' A cycle counts each time the status bar changes to the finished message that names this
        ' file; the counter lives in the closure that is returned.
        AddHandler bench.Item(Of StatusBar)("StatusBar1").TextChanged,
            Sub() If bench.Status.EndsWith(". Download process finished and saved to file: " & file) Then cycles += 1
        ' Shortening Timer4 before the press keeps each cycle within the time a test pumps for.
        bench.Item(Of Timer)("Timer4").Interval = interval
        bench.Item(Of CheckBox)("CheckBoxDelayedD").Checked = True
        ' The save dialog opens inside the press, so its answer is queued first.
        bench.Expect(Bench.Choose(file, type))
        bench.Press("cmdDelayedDownload")
        Assert.Equal("Stop", bench.Item(Of Button)("cmdDelayedDownload").Text)
        Return Function() cycles
    End Function

    Public Shared Sub StopDelayed(ByVal bench As Bench)
        bench.Press("cmdDelayedDownload")
        Assert.Equal("Delayed DB Download STOPPED", bench.Status)
        Assert.Equal("Start Delayed DB Download", bench.Item(Of Button)("cmdDelayedDownload").Text)
        Assert.False(bench.Item(Of Timer)("Timer4").Enabled)
    End Sub

    <Fact>
    Public Sub EachCycleAppendsToTheFileAndErasesTheLoggerWithDeleteDB()
        Using bench As New Bench()
            Dim file As String = LoggerTests.NewFile(".txt")
            bench.Connect()
            Dim cycles As Func(Of Integer) = StartDelayed(bench, file, 10)
            ' With the minutes at their default, Delete DB is checked, so each cycle erases the
            ' logger after downloading.
            Assert.True(bench.Item(Of CheckBox)("CheckBoxDeleteDB").Checked)
            bench.PumpUntil(Function() cycles() = 2, 20, "two cycles")
            StopDelayed(bench)
            Dim lines() As String = IO.File.ReadAllLines(file)
            ' Each cycle writes its events and then a blank line: six events and a blank, then the
            ' lone INITIALIZATION event left by the erase and a blank, nine lines.
            Assert.Equal(9, lines.Length)
            Assert.EndsWith("CLOCK SET TO:   26/12/03   07:00:30", lines(5))
            Assert.Equal("", lines(6))
            Assert.EndsWith("   LOG:01   INITIALIZATION", lines(7))
            Assert.Equal("", lines(8))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutDeleteDBEachCycleDownloadsTheWholeLoggerAgain()
        Using bench As New Bench()
            Dim file As String = LoggerTests.NewFile(".txt")
            bench.Connect()
            ' At 60 minutes or more, Delete DB is not checked for the user, as the last test shows
            ' with 120.
            bench.Item(Of NumericUpDown)("NumericUpDownMinutes").Value = 61
            Dim cycles As Func(Of Integer) = StartDelayed(bench, file, 1)
            Assert.False(bench.Item(Of CheckBox)("CheckBoxDeleteDB").Checked)
            bench.PumpUntil(Function() cycles() = 2, 60, "two cycles")
            StopDelayed(bench)
            Dim lines() As String = IO.File.ReadAllLines(file)
            Assert.Equal(14, lines.Length)
            Assert.Equal(lines(0), lines(7))
            Assert.Equal(lines(5), lines(12))
        End Using
    End Sub

    <Fact>
    Public Sub ItsFieldsFollowTheirRules()
        Using bench As New Bench()
            bench.Connect()
            Dim delayed As CheckBox = bench.Item(Of CheckBox)("CheckBoxDelayedD")
            Dim deleteDB As CheckBox = bench.Item(Of CheckBox)("CheckBoxDeleteDB")
            Dim minutes As NumericUpDown = bench.Item(Of NumericUpDown)("NumericUpDownMinutes")
            delayed.Checked = True
            Assert.Equal("Delayed Download Controls Enabled", bench.Status)
            Assert.False(bench.Item(Of Button)("cmdDownloadDB").Enabled)
            Assert.False(bench.Item(Of GroupBox)("GroupBoxDL").Enabled)
            Assert.True(minutes.Enabled)
            ' Below 60 minutes the form checks Delete DB itself and explains why in the status
            ' bar.
            minutes.Value = 30
            Assert.True(deleteDB.Checked)
            Assert.StartsWith("If the Delayed Download timer is less than 60 minutes", bench.Status)
            deleteDB.Checked = False
            Assert.Equal("", bench.Status)
            ' Raising the minutes leaves Delete DB as it is, and checking it again brings the
            ' warning about erasing after the download.
            minutes.Value = 120
            Assert.False(deleteDB.Checked)
            deleteDB.Checked = True
            Assert.StartsWith("Warning: After the Downloading Process", bench.Status)
            delayed.Checked = False
            Assert.Equal("Delayed Download Controls Disabled", bench.Status)
            Assert.True(bench.Item(Of Button)("cmdDownloadDB").Enabled)
            Assert.True(bench.Item(Of GroupBox)("GroupBoxDL").Enabled)
        End Using
    End Sub

End Class
