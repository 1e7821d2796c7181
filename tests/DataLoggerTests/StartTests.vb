Imports System.Linq
Imports System.Windows.Forms
Imports Xunit

Public Class StartTests

    <Fact>
    Public Sub StartShowsTheWindowWithItsTabsAndControlsInTheirFirstState()
        Using bench As New Bench(0)
            Dim tabs As TabControl = bench.Item(Of TabControl)("TabControl1")
            ' The tab order matters because index 1, used by ShowTab(1), must be "PC Connection".
            Assert.Equal({"DataBase", "PC Connection"}, tabs.TabPages.Cast(Of TabPage)().Select(Function(p) p.Text))
            Assert.Equal("No File", bench.Item(Of Label)("LblFile").Text)
            Assert.True(bench.Item(Of Button)("cmdConnect").Enabled)
            Assert.False(bench.Item(Of Button)("cmdDisconnect").Enabled)
            Assert.False(bench.Item(Of Button)("cmdGhost").Enabled)
            Assert.False(bench.Item(Of GroupBox)("GroupBoxDBC").Enabled)
            Assert.False(bench.Item(Of CheckBox)("CheckBoxDelayedD").Checked)
            ' The form starts with its serial port closed.
            Assert.False(bench.Form.ObjetoRS232.Opened)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectOnAPortThatDoesNotExistShowsItsError()
        Using bench As New Bench(0)
            bench.ShowTab(1)
            ' The port is set through Value directly, and the test expects opening COM Port 7 to
            ' fail.
            bench.Item(Of NumericUpDown)("NumericUpDownPort").Value = 7
            ' The error box is answered ahead of the press, and Single checks that exactly one box
            ' was shown.
            bench.Expect(Bench.Click("OK"))
            bench.Press("cmdConnect")
            Assert.StartsWith("Error opening COM Port 7", bench.Messages.Single())
            ' After a failed open, Connect stays enabled and the port stays closed.
            Assert.True(bench.Item(Of Button)("cmdConnect").Enabled)
            Assert.False(bench.Form.ObjetoRS232.Opened)
        End Using
    End Sub

End Class
