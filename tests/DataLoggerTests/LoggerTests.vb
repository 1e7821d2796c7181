Imports System.IO
Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

Public Class LoggerTests

    ''' <summary>
    ''' Plays a logger with ID 1 that holds nothing, so that a test sees every byte the form sends.
    ''' </summary>
    Private Shared Sub ConnectAsTheLogger(ByVal bench As Bench)
        bench.ShowTab(1)
        bench.Press("cmdConnect")
        Assert.Equal(New Byte() {&H43, 1, &HAA, &HBB, &HCC, 0, &H4C, 0}, bench.Received())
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
            Assert.Equal(6, bench.Item(Of ProgressBar)("ProgressBarFreeMem").Value)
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
            bench.TypeInto("NumericUpDownPort", "")
            bench.Press("cmdConnect")
            Assert.Equal("COM Port accepts values from 1 to 99", bench.Status)
            bench.TypeInto("NumericUpDownPort", "1")
            bench.TypeInto("NumericUpDownID", "")
            bench.Press("cmdConnect")
            Assert.Equal("Data-Logger ID accepts values from 1 to 63", bench.Status)
            bench.TypeInto("NumericUpDownID", "1")
            bench.Press("cmdConnect")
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
            Assert.Equal(New Byte() {&H44, 0}, bench.Received())
            Assert.Equal("Data-Logger 1 DISCONNECTED", bench.Status)
            Assert.False(bench.Form.ObjetoRS232.Opened)
            Assert.True(bench.Item(Of Button)("cmdConnect").Enabled)
        End Using
    End Sub

End Class
