Imports System.Collections.Generic
Imports System.Reflection
Imports System.Windows.Forms
Imports Data_Logger_v1._0
Imports Mono.Data.Sqlite
Imports Xunit

''' <summary>
''' Checks downloads into the Access-type file by reading Tabla1 back straight through
''' Mono.Data.Sqlite, since the OleDb classes hand their work to SQLite. Each test runs the form on
''' a Bench, either against the logger simulator and its events file or, with Bench(0), answering
''' the form's frames itself. Dialog answers are queued with Expect before the press that opens
''' them, and common steps come from LoggerTests and DelayedDownloadTests.
''' </summary>
Public Class AccessTests

    ''' <summary>
    ''' The file-type entry Choose picks in the save dialog; with it the download goes to Tabla1
    ''' rather than to a text file.
    ''' </summary>
    Const ACCESS As String = "MSAccess Files (*.mdb)"

    ''' <summary>
    ''' Tabla1's rows, each as its Date_, Time_, DataLogger, Event, Origin and Destination.
    ''' </summary>
    Private Shared Function Rows(ByVal file As String) As List(Of String)
        Dim found As New List(Of String)
        Using connection As New SqliteConnection("Data Source=" & file)
            connection.Open()
            Using command As New SqliteCommand("SELECT Date_, Time_, DataLogger, Event, Origin, Destination FROM Tabla1", connection)
                Using reader As SqliteDataReader = command.ExecuteReader()
                    Do While reader.Read()
                        ' String.Join over the six column values gives each row as one string,
                        ' such as 2026/12/01|08:30:05|1|INITIALIZATION|-|-, so a whole table is
                        ' compared with one Assert.Equal.
                        found.Add(String.Join("|", reader(0), reader(1), reader(2), reader(3), reader(4), reader(5)))
                    Loop
                End Using
            End Using
        End Using
        Return found
    End Function

    <Fact>
    Public Sub DownloadToAnAccessFileStoresOneRowAnEvent()
        Using bench As New Bench()
            Dim file As String = LoggerTests.NewFile(".mdb")
            bench.Connect()
            ' The first answer closes a message box shown before the save dialog, and the second
            ' picks the new .mdb file with the Access type; both dialogs open inside the press, so
            ' they are queued first.
            bench.Expect(Bench.Click("OK"), Bench.Choose(file, ACCESS))
            bench.Press("cmdDownloadDB")
            ' The download runs on the form's timers, so the message loop is pumped until the
            ' status reports the end, for at most 10 seconds.
            bench.PumpUntil(Function() bench.Status.StartsWith("Download process finished"), 10, "the download")
            ' One row per event of the simulator's events file, in order; a dash fills Origin or
            ' Destination where the event has none.
            Assert.Equal({"2026/12/01|08:30:05|1|INITIALIZATION|-|-",
                          "2026/12/01|09:15:20|1|PANEL CALLING TO MON|PANEL:002|SDL:001 - MON:007",
                          "2026/12/01|09:15:45|1|MONITOR OPENS DOOR OF PANEL|SDL:001 - MON:007|PANEL:002",
                          "2026/12/01|09:16:10|1|END OF COMMUNICATION|-|-",
                          "2026/12/02|18:05:00|1|LINE ENGAGED MON & SB|SDL:003 - MON:004|-",
                          "2026/12/03|07:00:00|1|CLOCK SET TO|DATE: 26/12/03|TIME: 07:00:30"}, Rows(file))
            Assert.StartsWith("2026/12/01   08:30:05   LOG:01   INITIALIZATION" & vbLf & "2026/12/01   09:15:20", bench.Box)
            Assert.Empty(bench.Messages.FindAll(Function(m) m.StartsWith("DB Insertion Error")))
        End Using
    End Sub

    <Fact>
    Public Sub DelayedDownloadToAnAccessFileAddsTheRowsOfEveryCycle()
        Using bench As New Bench()
            Dim file As String = LoggerTests.NewFile(".mdb")
            bench.Connect()
            Dim cycles As Func(Of Integer) = DelayedDownloadTests.StartDelayed(bench, file, 10, ACCESS)
            bench.PumpUntil(Function() cycles() = 2, 20, "two cycles")
            DelayedDownloadTests.StopDelayed(bench)
            Dim found As List(Of String) = Rows(file)
            ' Delete DB starts checked, so the first cycle stores six rows and erases the logger;
            ' the simulator's erase leaves one INICIO_BD event, and the second cycle adds just
            ' that row, seven in all.
            Assert.Equal(7, found.Count)
            Assert.Equal("2026/12/03|07:00:00|1|CLOCK SET TO|DATE: 26/12/03|TIME: 07:00:30", found(5))
            ' That row carries the simulator's clock at the time of the erase, so only its end is
            ' fixed.
            Assert.EndsWith("|1|INITIALIZATION|-|-", found(6))
        End Using
    End Sub

    <Fact>
    Public Sub WithoutItsTemplateAnAccessDownloadGivesItsErrorAndLeavesNoDownloadPending()
        Using bench As New Bench()
            bench.Connect()
            ' Without the template DataLogger.mdb, saving fails; the Finally puts it back even if
            ' the press throws, so later tests still find it.
            IO.File.Move("DataLogger.mdb", "DataLogger.mdb.aside")
            Try
                ' Three dialogs in turn: a message, the save dialog and the error. Only message
                ' boxes are recorded, so the error is Messages(1).
                bench.Expect(Bench.Click("OK"), Bench.Choose(LoggerTests.NewFile(".mdb"), ACCESS), Bench.Click("OK"))
                bench.Press("cmdDownloadDB")
            Finally
                IO.File.Move("DataLogger.mdb.aside", "DataLogger.mdb")
            End Try
            Assert.StartsWith("Saving DB Error.", bench.Messages(1))
            ' The button text going back to Download DB and a clock check completing show that the
            ' failed download left nothing pending.
            Assert.Equal("Download DB", bench.Item(Of Button)("cmdDownloadDB").Text)
            bench.Press("cmdCheckCLK")
            bench.DoAfterReply()
            Assert.EndsWith("CLOCK checked successfully.", bench.Status)
        End Using
    End Sub

    <Fact>
    Public Sub ExitAfterABadChecksumInADelayedAccessDownloadEnds()
        Using bench As New Bench(0)
            LoggerTests.ConnectAsTheLogger(bench)
            DelayedDownloadTests.StartDelayed(bench, LoggerTests.NewFile(".mdb"), 10, ACCESS)
            ' The shortened Timer4 sends the download frame, 56 00, at once.
            Assert.Equal(New Byte() {&H56, 0}, bench.Received())
            Dim bad() As Byte = LoggerTests.Record(&H26, &H12, 1, 8, &H30, 5, 1, 51)
            ' Flipping the checksum's low bit moves the record's byte sum one away from a multiple
            ' of 256, so the form rejects it.
            bad(32) = CByte(bad(32) Xor 1)
            bench.Expect(Bench.Click("OK"))
            ' Header 56 01 00 announces one record, low count byte first, followed by the 33-byte
            ' bad record.
            bench.Send(New Byte() {&H56, 1, 0}.Concat(bad).ToArray())
            bench.PumpUntil(Function() bench.Messages.Count = 1, 10, "the checksum error")
            bench.ShowTab(0)
            bench.Press("cmdExit")
            bench.PumpUntil(Function() bench.Form.IsDisposed, 5, "the window to close")
        End Using
    End Sub

    <Fact>
    Public Sub ShowDBDropsTabla1AndCreatesItAgain()
        Using bench As New Bench(0)
            Using connection As New SqliteConnection("Data Source=DataLogger.mdb")
                connection.Open()
                Using command As New SqliteCommand("INSERT INTO Tabla1 (Date_) VALUES ('2026/12/01')", connection)
                    command.ExecuteNonQuery()
                End Using
            End Using
            Assert.Single(Rows("DataLogger.mdb"))
            Dim showDB As Button = bench.Item(Of Button)("cmdShowDB")
            ' Show DB is disabled here, so Press would fail; its handler is invoked by reflection
            ' instead.
            Assert.False(showDB.Enabled)
            GetType(FormDL1).GetMethod("cmdShowDB_Click", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(bench.Form, {showDB, EventArgs.Empty})
            Assert.Empty(bench.Messages)
            Assert.Empty(Rows("DataLogger.mdb"))
        End Using
    End Sub

End Class
