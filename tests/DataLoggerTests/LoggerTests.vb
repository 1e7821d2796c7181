Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

''' <summary>
''' Tests that build Bench() reach the logger with bench.Connect, while tests that build Bench(0)
''' play the logger through ConnectAsTheLogger, reading the form's bytes with Received and answering
''' with Send; each Bench sits in a Using block so it is disposed even when an assertion fails.
''' </summary>
Public Class LoggerTests

    ''' <summary>
    ''' Plays a logger with ID 1 that holds nothing, so that a test sees every byte the form sends.
    ''' </summary>
    Public Shared Sub ConnectAsTheLogger(ByVal bench As Bench)
        ' Index 1 is the "PC Connection" tab, per the tab order StartTests checks.
        bench.ShowTab(1)
        bench.Press("cmdConnect")
        ' The connect frame must match byte for byte, so any change to it breaks every test that
        ' uses this helper.
        Assert.Equal(New Byte() {&H43, 1, &HAA, &HBB, &HCC, 0, &H4C, 0}, bench.Received())
        ' The status is read only after DoAfterReply, so the form has had the chance to handle
        ' this reply first.
        bench.Send(1, &H4C, 0, 0)
        bench.DoAfterReply()
        Assert.StartsWith("Connection ESTABLISHED", bench.Status)
    End Sub

    <Fact>
    Public Sub ConnectShowsTheLoggerItsFreeMemoryAndThePcClock()
        Using bench As New Bench()
            bench.Connect()
            Assert.Equal("Connection ESTABLISHED with Data-Logger 1 in COM Port 1", bench.Status)
            Assert.Equal("100", bench.Item(Of Label)("LblPercent1").Text)
            ' The bar's value matches the events the logger holds: 6 here, where the download test
            ' counts six, and 1 after an erase.
            Assert.Equal(6, bench.Item(Of ProgressBar)("ProgressBarFreeMem").Value)
            ' The label starts as the placeholder text and fills in later, so messages are pumped
            ' until it changes, with a limit of 3 and "the PC clock" as the failure description.
            bench.PumpUntil(Function() bench.Item(Of Label)("LblSetTime").Text <> "h h : m m : s s", 3, "the PC clock")
            Assert.True(bench.Item(Of GroupBox)("GroupBoxDBC").Enabled)
            Assert.True(bench.Item(Of Button)("cmdDisconnect").Enabled)
            Assert.False(bench.Item(Of Button)("cmdConnect").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectWithAnEmptyFieldOrAnIdTheLoggerDoesNotHaveGivesItsMessage()
        Using bench As New Bench(5)
            bench.ShowTab(1)
            ' An empty port field must give the range message and not start a connect attempt; the
            ' ID field is then checked the same way.
            bench.TypeInto("NumericUpDownPort", "")
            bench.Press("cmdConnect")
            Assert.Equal("COM Port accepts values from 1 to 99", bench.Status)
            bench.TypeInto("NumericUpDownPort", "1")
            bench.TypeInto("NumericUpDownID", "")
            bench.Press("cmdConnect")
            Assert.Equal("Data-Logger ID accepts values from 1 to 63", bench.Status)
            bench.TypeInto("NumericUpDownID", "1")
            bench.Press("cmdConnect")
            ' A valid port and ID 1 are tried first, and only then is cmdGhost pressed and the NOT
            ' FOUND status expected.
            bench.Pump(1)
            bench.Press("cmdGhost")
            Assert.Equal("Data-Logger 1 NOT FOUND", bench.Status)
        End Using
    End Sub

    <Fact>
    Public Sub DisconnectSendsItsFrameAndClosesThePort()
        Using bench As New Bench(0)
            ConnectAsTheLogger(bench)
            bench.Press("cmdDisconnect")
            ' Disconnect sends a two-byte frame, and afterwards the port must be closed and
            ' Connect enabled again.
            Assert.Equal(New Byte() {&H44, 0}, bench.Received())
            Assert.Equal("Data-Logger 1 DISCONNECTED", bench.Status)
            Assert.False(bench.Form.ObjetoRS232.Opened)
            Assert.True(bench.Item(Of Button)("cmdConnect").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub VersionShowsTheLoggersSixCharacters()
        Using bench As New Bench()
            bench.Connect()
            bench.Press("cmdAbout")
            bench.DoAfterReply()
            Assert.EndsWith("soft code version: SIM100", bench.Status)
        End Using
    End Sub

    <Fact>
    Public Sub SetClockSendsThePcTimeInBcd()
        Using bench As New Bench(0)
            ConnectAsTheLogger(bench)
            bench.Press("cmdSetCLK")
            Dim frame() As Byte = bench.Received()
            Assert.Equal(8, frame.Length)
            Assert.Equal(CByte(&H53), frame(0))
            ' The six bytes after the command byte are BCD year (offset from 2000), month, day,
            ' hour, minute and second; Bcd turns &H26 into 26, giving year 2026.
            Dim sent As New DateTime(2000 + Bcd(frame(1)), Bcd(frame(2)), Bcd(frame(3)), Bcd(frame(4)), Bcd(frame(5)), Bcd(frame(6)))
            ' The -1 to 5 second window allows for a slow run between building the frame and
            ' reading the clock.
            Assert.InRange((DateTime.Now - sent).TotalSeconds, -1, 5)
            bench.Send(&H53, 0, 0)
            bench.DoAfterReply()
            Assert.StartsWith("Data-Logger 1 Set with ", bench.Status)
        End Using
    End Sub

    <Fact>
    Public Sub CheckClockShowsTheClockTheLoggerWasSetTo()
        Using bench As New Bench()
            bench.Connect()
            bench.Press("cmdSetCLK")
            bench.DoAfterReply()
            bench.Press("cmdCheckCLK")
            bench.DoAfterReply()
            Assert.Equal("Data-Logger 1 CLOCK checked successfully.", bench.Status)
            ' The date is built from unpadded integers, so December 1, 2026 reads "2026 / 12 / 1".
            Assert.Equal(Today.Year & " / " & Today.Month & " / " & Today.Day, bench.Item(Of Label)("LblCheckDate").Text)
            Dim shown As TimeSpan = TimeSpan.Parse(bench.Item(Of Label)("LblCheckTime").Text)
            ' The shown time, parsed as a TimeSpan, must be within -1 to 5 seconds of the current
            ' time of day.
            Assert.InRange((DateTime.Now.TimeOfDay - shown).TotalSeconds, -1, 5)
        End Using
    End Sub

    <Fact>
    Public Sub EraseRunsItsBarAndEmptiesTheLogger()
        Using bench As New Bench()
            bench.Connect()
            ' The OK answer is queued before the press because the confirmation box opens during
            ' the press; Messages.Single then checks that exactly one box was shown.
            bench.Expect(Bench.Click("OK"))
            bench.Press("cmdDeleteDB")
            Assert.StartsWith("This operation erases the entire DB", bench.Messages.Single())
            bench.DoAfterReply()
            bench.PumpUntil(Function() bench.Status = "DataBase DELETED successfully", 10, "the delete bar")
            AssertHoldsOnlyItsNewDatabase(bench)
        End Using
    End Sub

    <Fact>
    Public Sub FormatRunsItsFullBarAndEmptiesTheLogger()
        Using bench As New Bench()
            bench.Connect()
            bench.Item(Of CheckBox)("CheckBoxFormat").Checked = True
            ' Windows Forms timer intervals are in milliseconds; Timer3 is set to 1 before the
            ' press, and the test then waits up to 60 for the 780-step bar.
            bench.Item(Of Timer)("Timer3").Interval = 1
            bench.Expect(Bench.Click("OK"))
            bench.Press("cmdDeleteDB")
            bench.DoAfterReply()
            Assert.StartsWith("FORMAT process initiated", bench.Status)
            Assert.Equal(780, bench.Item(Of ProgressBar)("ProgressBarDeleteDB").Maximum)
            bench.PumpUntil(Function() bench.Status = "DataBase DELETED successfully", 60, "the format bar")
            ' Once the format finishes, the form clears the format option again.
            Assert.False(bench.Item(Of CheckBox)("CheckBoxFormat").Checked)
            AssertHoldsOnlyItsNewDatabase(bench)
        End Using
    End Sub

    ''' <summary>
    ''' Connects again: the logger holds one event, its INICIO_BD.
    ''' </summary>
    Private Shared Sub AssertHoldsOnlyItsNewDatabase(ByVal bench As Bench)
        ' Reconnecting rereads free memory, which must now show 1 rather than the 6 seen on a
        ' fresh logger.
        bench.Press("cmdDisconnect")
        bench.Connect()
        Assert.Equal(1, bench.Item(Of ProgressBar)("ProgressBarFreeMem").Value)
    End Sub

    <Fact>
    Public Sub DownloadDecodesEachEventIntoTheBoxAndTheFile()
        Using bench As New Bench()
            Dim file As String = NewFile(".txt")
            bench.Connect()
            ' Answers are given in the order the form asks: OK on the confirmation, then the
            ' chosen save file.
            bench.Expect(Bench.Click("OK"), Bench.Choose(file))
            bench.Press("cmdDownloadDB")
            Assert.Equal("Stop", bench.Item(Of Button)("cmdDownloadDB").Text)
            bench.PumpUntil(Function() bench.Status.StartsWith("Download process finished"), 10, "the download")
            Assert.Equal("Download process finished. Events: 6. Saved to: " & file, bench.Status)
            Assert.Equal("Download DB", bench.Item(Of Button)("cmdDownloadDB").Text)
            ' The file must hold exactly the text shown in the box.
            Assert.Equal(bench.Box, IO.File.ReadAllText(file))
            Assert.Equal({" -2026/12/01   08:30:05   LOG:01   INITIALIZATION",
                          " -2026/12/01   09:15:20   LOG:01   PANEL:02   CALLING TO MONITOR:001-007",
                          " -2026/12/01   09:15:45   LOG:01   MONITOR:001-007   OPENS DOOR OF PANEL:002",
                          " -2026/12/01   09:16:10   LOG:01   END OF COMMUNICATION",
                          " -2026/12/02   18:05:00   LOG:01   LINE_ENGAGED BETWEEN MONITOR:003-004   AND SWITCHBOARD",
                          " -2026/12/03   07:00:00   LOG:01   CLOCK SET TO:   26/12/03   07:00:30"}, IO.File.ReadAllLines(file))
        End Using
    End Sub

    <Fact>
    Public Sub StopEndsADownloadAndKeepsWhatCameIn()
        Dim events As String = NewFile(".events")
        ' Three hundred identical records make the download long enough to be stopped partway
        ' through.
        IO.File.WriteAllLines(events, Enumerable.Repeat("26 12 01 09 16 10 01 14", 300))
        Using bench As New Bench(1, events)
            Dim file As String = NewFile(".txt")
            bench.Connect()
            bench.Expect(Bench.Click("OK"), Bench.Choose(file))
            bench.Press("cmdDownloadDB")
            bench.PumpUntil(Function() bench.Status.StartsWith("Downloaded events: "), 10, "the first events")
            ' Pressing the same button again, now labelled Stop, ends the download.
            bench.Press("cmdDownloadDB")
            Assert.Contains("Downloading Process Stopped", bench.Status)
            Assert.False(bench.Form.ObjetoRS232.Opened)
            Assert.Equal("Download DB", bench.Item(Of Button)("cmdDownloadDB").Text)
            Dim kept As Integer = IO.File.ReadAllLines(file).Length
            ' At least one record and fewer than all 300 must have been written.
            Assert.InRange(kept, 1, 299)
            bench.Pump(0.5)
            ' After another half-second of pumping, the line count must not change, so nothing is
            ' written after the stop.
            Assert.Equal(kept, IO.File.ReadAllLines(file).Length)
        End Using
    End Sub

    <Fact>
    Public Sub ARecordWithABadChecksumIsDroppedAndEndsTheDownload()
        Using bench As New Bench(0)
            Dim file As String = NewFile(".txt")
            ConnectAsTheLogger(bench)
            bench.Expect(Bench.Click("OK"), Bench.Choose(file), Bench.Click("OK"))
            bench.Press("cmdDownloadDB")
            Assert.Equal(New Byte() {&H56, 0}, bench.Received())
            ' The two records differ only in the seconds byte, 5 and 6; flipping the lowest bit of
            ' the bad record's checksum makes its byte sum nonzero modulo 256.
            Dim good() As Byte = Record(&H26, &H12, 1, 8, &H30, 5, 1, 51)
            Dim bad() As Byte = Record(&H26, &H12, 1, 8, &H30, 6, 1, 51)
            bad(32) = CByte(bad(32) Xor 1)
            ' The header bytes &H56, 2, 0 come before the two 33-byte records.
            bench.Send(New Byte() {&H56, 2, 0}.Concat(good).Concat(bad).ToArray())
            ' Messages(0) is the confirmation, so the second box must be the checksum error.
            bench.PumpUntil(Function() bench.Messages.Count = 2, 10, "the checksum error")
            Assert.StartsWith("CHECKSUM ERROR", bench.Messages(1))
            ' Only the good record reaches the file, as 2026/12/01 08:30:05 from its bytes &H26,
            ' &H12, 1, 8, &H30, 5.
            Assert.Equal({" -2026/12/01   08:30:05   LOG:01   INITIALIZATION"}, IO.File.ReadAllLines(file))
            Assert.False(bench.Form.ObjetoRS232.Opened)
            Assert.True(bench.Item(Of Button)("cmdConnect").Enabled)
        End Using
    End Sub

    ''' <summary>
    ''' A 33-byte record with these bytes from position 2 and its checksum in byte 32.
    ''' </summary>
    Friend Shared Function Record(ByVal ParamArray data() As Byte) As Byte()
        ' The frame is 33 bytes, indices 0 to 32, and bytes 0 and 1 stay zero; data longer than 31
        ' bytes makes CopyTo throw, and a 31st byte is overwritten by the checksum.
        Dim frame(32) As Byte
        data.CopyTo(frame, 2)
        ' The checksum makes all 33 bytes sum to 0 modulo 256; the good record's data sums to 170,
        ' so byte 32 is 86, and the outer Mod turns 256 into 0 when the sum is already a multiple
        ' of 256.
        frame(32) = CByte((256 - frame.Take(32).Sum(Function(b) CInt(b)) Mod 256) Mod 256)
        Return frame
    End Function

    Private Shared Function Bcd(ByVal value As Byte) As Integer
        ' &H26 gives 2 * 10 + 6 = 26.
        Return (value >> 4) * 10 + (value And &HF)
    End Function

    Public Shared Function NewFile(ByVal extension As String) As String
        ' The "N" format gives 32 hex digits without hyphens, so each call returns a new path in
        ' the temp folder.
        Return Path.Combine(Path.GetTempPath(), "dltest-" & Guid.NewGuid().ToString("N") & extension)
    End Function

End Class
