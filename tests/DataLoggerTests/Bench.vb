' The bench the tests run the form on: the logger's stand-in over its own socat pair, FormDL1
' created and shown as Sub Main does, the message loop pumped while its timers run, and its
' message boxes and file dialogs answered as a user answers them.
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO
Imports System.Linq
Imports System.Reflection
Imports System.Threading
Imports System.Windows.Forms
Imports Data_Logger_v1._0
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public NotInheritable Class Bench
    Implements IDisposable

    Public ReadOnly Form As FormDL1
    ' The far end of the pair: the logger's stand-in reads it, or a test that plays the logger.
    Public ReadOnly Device As String = Path.Combine(Path.GetTempPath(), "dltest-device")
    ' The texts of the message boxes answered, in order.
    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly Socat, Logger As Process
    Private ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly Answered As New HashSet(Of Form)
    Private WithEvents Answerer As New System.Windows.Forms.Timer With {.Interval = 50}

    ''' <summary>
    ''' Starts socat with COM1 in the folder the program runs in, the logger's stand-in with the
    ''' given ID and events file (none for ID 0), and the form.
    ''' </summary>
    Public Sub New(Optional ByVal loggerId As Integer = 1, Optional ByVal events As String = "eventos.txt")
        Directory.SetCurrentDirectory(AppDomain.CurrentDomain.BaseDirectory)
        File.Delete("COM1")
        File.Delete(Device)
        Socat = Process.Start("socat", "pty,raw,echo=0,link=COM1 pty,raw,echo=0,link=" & Device)
        PumpUntil(Function() File.Exists("COM1") AndAlso File.Exists(Device), 10, "socat's pair")
        If loggerId > 0 Then
            Logger = Process.Start("mono", "DataLoggerSim.exe " & Device & " " & loggerId & " " & events)
        End If
        Form = New FormDL1()
        Form.Show()
        Answerer.Start()
    End Sub

    ''' <summary>
    ''' A control or timer of the form by its name.
    ''' </summary>
    Public Function Item(Of T)(ByVal name As String) As T
        Return CType(GetType(FormDL1).GetProperty(name, BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Form), T)
    End Function

    Public ReadOnly Property Status As String
        Get
            Return Item(Of StatusBar)("StatusBar1").Text
        End Get
    End Property

    Public ReadOnly Property Box As String
        Get
            Return Item(Of RichTextBox)("RichTextBoxDB").Text
        End Get
    End Property

    ''' <summary>
    ''' Presses a button as a user does: only a visible, enabled button reacts.
    ''' </summary>
    Public Sub Press(ByVal button As String)
        Dim control As Button = Item(Of Button)(button)
        Assert.True(control.Enabled AndAlso control.Visible, button & " cannot be pressed")
        control.PerformClick()
    End Sub

    ''' <summary>
    ''' Types into a number field's edit box, as a user does before pressing a button.
    ''' </summary>
    Public Sub TypeInto(ByVal field As String, ByVal text As String)
        Item(Of NumericUpDown)(field).Controls.OfType(Of TextBox)().Single().Text = text
    End Sub

    Public Sub ShowTab(ByVal index As Integer)
        Item(Of TabControl)("TabControl1").SelectedIndex = index
        Application.DoEvents()
    End Sub

    Public Sub Pump(ByVal seconds As Double)
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do While DateTime.Now < until
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
    End Sub

    Public Sub PumpUntil(ByVal done As Func(Of Boolean), ByVal seconds As Double, ByVal what As String)
        Dim until As DateTime = DateTime.Now.AddSeconds(seconds)
        Do Until done()
            Assert.True(DateTime.Now < until, "timed out waiting for " & what & "; status: " & If(Form Is Nothing, "", Status))
            Application.DoEvents()
            Thread.Sleep(5)
        Loop
    End Sub

    ''' <summary>
    ''' Connects to the logger on COM1 and presses Do once its reply is in.
    ''' </summary>
    Public Sub Connect()
        ShowTab(1)
        Press("cmdConnect")
        DoAfterReply()
        Assert.StartsWith("Connection ESTABLISHED", Status)
    End Sub

    ''' <summary>
    ''' Waits until Timer1 has read the whole reply, then presses Do.
    ''' </summary>
    Public Sub DoAfterReply()
        PumpUntil(Function() Not Item(Of System.Windows.Forms.Timer)("Timer1").Enabled, 10, "the logger's reply")
        Press("cmdGhost")
    End Sub

    ''' <summary>
    ''' Answers the next dialogs that open, in order, with these actions.
    ''' </summary>
    Public Sub Expect(ByVal ParamArray actions() As Action(Of Form))
        For Each action As Action(Of Form) In actions
            Answers.Enqueue(action)
        Next
    End Sub

    Private Sub Answerer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Answerer.Tick
        For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If dialog IsNot Form AndAlso dialog.Visible AndAlso Answers.Count > 0 AndAlso Answered.Add(dialog) Then
                Dim text As FieldInfo = dialog.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
                If text IsNot Nothing Then Messages.Add(CStr(text.GetValue(dialog)))
                Answers.Dequeue()(dialog)
            End If
        Next
    End Sub

    Private Shared Function Controls(ByVal dialog As Form) As IEnumerable(Of Control)
        Return dialog.Controls.Cast(Of Control)()
    End Function

    ''' <summary>
    ''' Presses the dialog's button with this text.
    ''' </summary>
    Public Shared Function Click(ByVal text As String) As Action(Of Form)
        Return Sub(dialog) Controls(dialog).OfType(Of Button)().First(Function(b) b.Text = text).PerformClick()
    End Function

    ''' <summary>
    ''' Picks the file type, types the file name and presses the Save or Open button.
    ''' </summary>
    Public Shared Function Choose(ByVal file As String, Optional ByVal type As String = "TXT Files (*.txt)") As Action(Of Form)
        Return Sub(dialog)
                   Dim combos As List(Of ComboBox) = Controls(dialog).Where(Function(c) c.GetType() Is GetType(ComboBox)).Cast(Of ComboBox)().ToList()
                   Dim types As ComboBox = combos.First(Function(c) c.Items.Contains(type))
                   types.SelectedIndex = types.Items.IndexOf(type)
                   combos.First(Function(c) c IsNot types).Text = file
                   Controls(dialog).OfType(Of Button)().First(Function(b) b.Text = "Save" OrElse b.Text = "Open").PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' Plays the logger: writes these bytes to the far end of the pair.
    ''' </summary>
    Public Sub Send(ByVal ParamArray bytes() As Byte)
        Using far As New FileStream(Device, FileMode.Open, FileAccess.Write)
            far.Write(bytes, 0, bytes.Length)
        End Using
    End Sub

    ''' <summary>
    ''' Plays the logger: reads what the form has sent so far.
    ''' </summary>
    Public Function Received() As Byte()
        Using far As New FileStream(Device, FileMode.Open, FileAccess.Read)
            Dim buffer(4095) As Byte
            Dim task As IAsyncResult = far.BeginRead(buffer, 0, buffer.Length, Nothing, Nothing)
            PumpUntil(Function() task.IsCompleted, 5, "bytes from the form")
            Return buffer.Take(far.EndRead(task)).ToArray()
        End Using
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Answerer.Stop()
        If Not Form.IsDisposed Then
            If Form.ObjetoRS232.Opened Then Form.ObjetoRS232.Close()
            Form.Dispose()
        End If
        For Each running As Process In {Logger, Socat}
            If running IsNot Nothing AndAlso Not running.HasExited Then
                running.Kill()
                running.WaitForExit()
            End If
        Next
        File.Delete("COM1")
        File.Delete(Device)
    End Sub

End Class
