Imports PuertoSerie.CPuertoSerie
Imports System.Data.OleDb
Imports System.IO
Imports System.Threading
Partial Public Class FormDL1
    Inherits System.Windows.Forms.Form

#Region "Format and Control"
    ''' <summary>
    ''' Stops a running download first, through its own Stop, so its file or table is closed
    ''' whole; then disconnects so the unit gets the /D frame and the port is closed before the
    ''' application exits.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        ' While a download runs, the button reads "Stop", so calling its handler takes the stop
        ' branch. That branch closes the output and disconnects itself, so the later Opened check
        ' finds the port closed and skips a second disconnect.
        If cmdDownloadDB.Text = "Stop" Then
            Call cmdDownloadDB_Click(sender, e)
        End If
        ' The delayed download is stopped the same way, through its own handler, before the port
        ' is checked.
        If cmdDelayedDownload.Text = "Stop" Then
            Call cmdDelayedDownload_Click(sender, e)
        End If
        If ObjetoRS232.Opened Then
            Call cmdDisconnect_Click(sender, e)
        End If
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Runs the same stop, disconnect and exit sequence as cmdExit_Click, for the second exit
    ''' button.
    ''' </summary>
    Private Sub cmdExit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit2.Click
        If cmdDownloadDB.Text = "Stop" Then
            Call cmdDownloadDB_Click(sender, e)
        End If
        If cmdDelayedDownload.Text = "Stop" Then
            Call cmdDelayedDownload_Click(sender, e)
        End If
        If ObjetoRS232.Opened Then
            Call cmdDisconnect_Click(sender, e)
        End If
        Application.Exit()
    End Sub
    ''' <summary>
    ''' Sends the /D frame, returns every control, timer and command flag to the unconnected state,
    ''' then closes the port. cmdExit_Click, cmdExit2_Click and the download stop branch all rely on
    ''' it to leave nothing pending.
    ''' </summary>
    Private Sub cmdDisconnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDisconnect.Click
        ' Dim trama(1) declares two bytes, so the whole array passed on carries 0x44 followed by a
        ' zero byte.
        Dim trama(1) As Byte
        Dim k As Byte

        trama(0) = &H44     '/D
        ' Tipo_Comando sets how many reply bytes Timer1_Tick collects. It stores bytes until
        ' indice reaches Tipo_Comando, so 2 means three bytes, Comando_DL(0) to (2).
        Tipo_Comando = 2

        cmdConnect.Enabled = True
        ' Timer1 is started before sending so the reply is polled; it is stopped again below once
        ' the interface has been reset.
        If Timer1.Enabled = False Then
            Timer1.Start()
        End If
        Call Enviar_Comando(trama)
        Thread.Sleep(100)

        LblPercent1.Text = ""
        LblPercent2.Text = ""
        Label12.Text = "No File"
        ' When called from the download stop branch, the button still reads "Stop". This status is
        ' then skipped, and that branch appends its own stopped message instead.
        If (cmdDownloadDB.Text <> "Stop") Then
            StatusBar1.Text = "Data-Logger " & NumericUpDownID.Value & " DISCONNECTED"
        End If
        cmdDownloadDB.Text = "Download DB"
        GroupBoxSync.Enabled = False
        GroupBoxDBC.Enabled = False
        cmdDisconnect.Enabled = False
        cmdAbout.Enabled = False
        cmdGhost.Enabled = False
        Borrado_auto = False
        NumericUpDownPort.Enabled = True
        NumericUpDownID.Enabled = True

        If Timer5.Enabled = True Then
            Timer5.Stop()
        End If
        If Timer1.Enabled = True Then
            Timer1.Stop()
        End If
        If Timer2.Enabled = True Then
            Timer2.Stop()
        End If
        If Timer3.Enabled = True Then
            Timer3.Stop()
        End If
        If Timer4.Enabled = True Then
            Timer4.Stop()
        End If

        ProgressBarFreeMem.Value = 0
        ProgressBarDeleteDB.Value = 0
        ProgressBarDownloadDB.Value = 0
        ProgressBarDelayedD.Value = 0
        LblSetDate.Text = "y y / m m / d d"
        LblSetTime.Text = "h h / m m / s s"
        LblCheckDate.Text = "y y / m m / d d"
        LblCheckTime.Text = "h h / m m / s s"
        ' Clears the eleven reply slots, 0 to 10, the same range cmdGhost_Click clears, so a later
        ' command cannot match a stale echo byte.
        For k = 0 To 10
            Comando_DL(k) = 0
        Next
        ' The pause gives the /D frame time to go out before the port is closed.
        Thread.Sleep(100)
        If ObjetoRS232.Opened Then
            ObjetoRS232.Close()
        End If
        ' indice and the Comando_ flags are reset so Timer1_Tick starts the next reply at slot 0
        ' and cmdGhost_Click interprets nothing left from this session.
        indice = 0
        Comando_Conectar = False
        Comando_About = False
        Comando_SetCLK = False
        Comando_CheckCLK = False
        Comando_Borra = False
        Comando_Format = False
    End Sub
    ''' <summary>
    ''' Validates the port and ID, opens the port at 19200 baud with no parity and one stop bit,
    ''' then sends /C followed by /L. The reply is read by Timer1_Tick and interpreted in
    ''' cmdGhost_Click, because Comando_Conectar is set.
    ''' </summary>
    Private Sub cmdConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConnect.Click
        Dim trama(5) As Byte    '/C
        Dim trama_request(1) As Byte '/L
        ' The empty-text checks catch a cleared box before the range tests. Those tests compare
        ' the text with numbers through Visual Basic's implicit conversion; the port must be 1 to
        ' 99 and the ID 1 to 63.
        If NumericUpDownPort.Text = "" Then
            StatusBar1.Text = "COM Port accepts values from 1 to 99"
        ElseIf NumericUpDownID.Text = "" Then
            StatusBar1.Text = "Data-Logger ID accepts values from 1 to 63"
        ElseIf NumericUpDownPort.Text < 1 Or NumericUpDownPort.Text > 99 Then
            StatusBar1.Text = "COM Port accepts values from 1 to 99"
        ElseIf NumericUpDownID.Text < 1 Or NumericUpDownID.Text > 63 Then
            StatusBar1.Text = "Data-Logger ID accepts values from 1 to 63"
        Else
            Try
                ' The /C frame is 0x43, the selected ID, then AA BB CC. trama(5) holds six bytes,
                ' so a trailing zero byte is sent too.
                trama(0) = &H43
                trama(1) = NumericUpDownID.Value
                trama(2) = &HAA
                trama(3) = &HBB
                trama(4) = &HCC

                trama_request(0) = &H4C
                ObjetoRS232.configura(NumericUpDownPort.Value, PuertoSerie.CPuertoSerie.baudios.velocidad19200, PuertoSerie.CPuertoSerie.paridad.Ninguno, PuertoSerie.CPuertoSerie.bitsStop.Bits1, 3, 10)
                ObjetoRS232.Open()
                Thread.Sleep(100)
                StatusBar1.Text = "Press 'Do' to Continue"
                ' Tipo_Comando 3 collects four reply bytes: the echoed ID, 0x4C, and the low and
                ' high bytes of occupied memory that cmdGhost_Click reads from Comando_DL(0) to
                ' (3).
                Tipo_Comando = 3
                cmdConnect.Enabled = False
                If Timer1.Enabled = False Then
                    Timer1.Enabled = True
                    Timer1.Start()
                End If
                Call Enviar_Comando(trama)
                Thread.Sleep(100)
                If Timer1.Enabled = False Then
                    Timer1.Enabled = True
                    Timer1.Start()
                End If
                Call Enviar_Comando(trama_request)
                Thread.Sleep(100)
                ' Reached only after both frames were sent. An exception while opening the port
                ' leaves Comando_Conectar false and the port and ID boxes still enabled.
                Comando_Conectar = True
                cmdGhost.Enabled = True
                NumericUpDownPort.Enabled = False
                NumericUpDownID.Enabled = False
            Catch ex As Exception
                MsgBox("Error opening COM Port " & NumericUpDownPort.Value & vbCr & vbLf & ex.Message, , "Data-logger v1.0")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Sends 0x5A. Tipo_Comando 6 collects seven bytes: the 0x5A echo and six bytes that
    ''' cmdGhost_Click shows as version characters.
    ''' </summary>
    Private Sub cmdAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbout.Click
        Dim trama(1) As Byte

        trama(0) = &H5A
        Timer1.Start()
        Call Enviar_Comando(trama)
        Thread.Sleep(100)
        StatusBar1.Text = "Press 'Do' to Continue"
        ' The sync and database groups stay disabled until cmdGhost_Click has read the reply, so
        ' no second command can overwrite Comando_DL in the meantime.
        GroupBoxSync.Enabled = False
        GroupBoxDBC.Enabled = False
        cmdAbout.Enabled = False
        cmdGhost.Enabled = True
        Comando_About = True
        Tipo_Comando = 6
    End Sub
#End Region
#Region "Watch"
    Private Sub cmdSetCLK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetCLK.Click
        Dim trama(7) As Byte
        trama(0) = &H53
        ' The year is sent as an offset from 2000, so 2025 gives 25, and each field passes through
        ' Hex_Dec first. trama(7) makes eight bytes, the last left at zero.
        trama(1) = Hex_Dec(Today.Year - 2000)
        trama(2) = Hex_Dec(Today.Month)
        trama(3) = Hex_Dec(Today.Day)
        trama(4) = Hex_Dec(TimeOfDay.Hour)
        trama(5) = Hex_Dec(TimeOfDay.Minute)
        trama(6) = Hex_Dec(TimeOfDay.Second)

        Timer1.Start()
        Call Enviar_Comando(trama)
        Thread.Sleep(100)
        StatusBar1.Text = "Press 'Do' to Continue"
        GroupBoxSync.Enabled = False
        GroupBoxDBC.Enabled = False
        cmdAbout.Enabled = False
        cmdGhost.Enabled = True
        Comando_SetCLK = True
        ' Later only the 0x53 echo in Comando_DL(0) is checked; the three-byte count just lets
        ' Timer1 finish the reply.
        Tipo_Comando = 2
    End Sub
    ''' <summary>
    ''' Sends 0x48. The seven bytes collected are the echo followed by year, month, day, hour,
    ''' minute and second, which cmdGhost_Click prints with Hex.
    ''' </summary>
    Private Sub cmdCheckCLK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCheckCLK.Click
        Dim trama(1) As Byte

        trama(0) = &H48
        Timer1.Start()
        Call Enviar_Comando(trama)
        Thread.Sleep(100)
        StatusBar1.Text = "Press 'Do' to Continue"
        GroupBoxSync.Enabled = False
        GroupBoxDBC.Enabled = False
        cmdAbout.Enabled = False
        cmdGhost.Enabled = True
        Comando_CheckCLK = True
        Tipo_Comando = 6
    End Sub
#End Region
#Region "Data Base Control"
    ''' <summary>
    ''' Sends format (0x45) or erase (0x42) after a confirmation. Both also disable Disconnect, so
    ''' the port stays open while the unit works, and cmdGhost_Click then starts the Timer3 progress
    ''' bar.
    ''' </summary>
    Private Sub cmdDeleteDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDeleteDB.Click
        Dim trama(1) As Byte
        Dim trama_format(1) As Byte
        Dim respuesta As MsgBoxResult

        trama(0) = &H42
        trama_format(0) = &H45
        If CheckBoxFormat.Checked = True Then
            respuesta = MsgBox("All data will be lost and the operation will take 90 seconds aprox. Continue?", MsgBoxStyle.OkCancel, "Data-logger v1.0")
            If respuesta = MsgBoxResult.Ok Then
                Timer1.Start()
                Call Enviar_Comando(trama_format)
                Thread.Sleep(100)
                StatusBar1.Text = "Press 'Do' to Continue"
                GroupBoxSync.Enabled = False
                cmdDisconnect.Enabled = False
                cmdAbout.Enabled = False
                GroupBoxDBC.Enabled = False
                cmdGhost.Enabled = True
                Comando_Format = True
                ' With 0, Timer1_Tick flags completion on the very first byte, stored in
                ' Comando_DL(0).
                Tipo_Comando = 0 'El tipo de comando sería 3, sin embargo, el proceso de borrado no retorna confirmación en el primer byte
            End If
        Else
            respuesta = MsgBox("This operation erases the entire DB and will take a few seconds. Continue?", MsgBoxStyle.OkCancel, "Data-logger v1.0") ' Mensaje de atención
            If respuesta = MsgBoxResult.Ok Then
                Timer1.Start()
                Call Enviar_Comando(trama)
                Thread.Sleep(100)
                StatusBar1.Text = "Press 'Do' to Continue"
                GroupBoxSync.Enabled = False
                cmdDisconnect.Enabled = False
                cmdAbout.Enabled = False
                GroupBoxDBC.Enabled = False
                cmdGhost.Enabled = True
                Comando_Borra = True
                ' Three bytes: the 0x42 echo and a little-endian length in bytes 1 and 2, which
                ' cmdGhost_Click turns into the progress bar length.
                Tipo_Comando = 2
            End If
        End If
    End Sub
    ''' <summary>
    ''' Works as a toggle. With the button reading "Stop" it ends the transfer; otherwise it opens
    ''' an output file, sets Descargar_Registros and Primer_Registro, and sends 0x56 so Timer1_Tick
    ''' reads the header and hands over to Timer5.
    ''' </summary>
    Private Sub cmdDownloadDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownloadDB.Click
        Dim trama(1) As Byte
        Dim myStream As Stream
        Dim saveFileDialog1 As New SaveFileDialog()
        Dim AreYouSure As MsgBoxResult
        Dim fileName As String
        Dim k As Byte

        If cmdDownloadDB.Text = "Stop" Then
            ' FICHERO_ACCESS records which output was opened, so only that one is closed. It is
            ' cleared so the next start chooses the output afresh.
            If FICHERO_ACCESS Then
                FICHERO_ACCESS = False
                oConexion.Close()
            Else
                Archivo_aux.Close()
            End If
            Call cmdDisconnect_Click(sender, e)
            ' Save and Close are enabled so what was already written can be kept. The flags are
            ' cleared so Timer1_Tick no longer takes the download path.
            cmdSaveDB.Enabled = True
            cmdCloseDB.Enabled = True
            Descargar_Registros = False
            Primer_Registro = False
            StatusBar1.Text &= " - Downloading Process Stopped. Save the file or press 'Connect' again to the DL " & NumericUpDownID.Value & " (RESET if busy) -"
            Exit Sub
        End If

        trama(0) = &H56

        ' With TEMPORIZADA set, no dialog is shown and the button text is not changed; only the
        ' flags, the request and the counters are reset.
        If TEMPORIZADA Then
            Descargar_Registros = True
            Primer_Registro = True
            Timer1.Start()
            Call Enviar_Comando(trama)
            Thread.Sleep(100)
            RichTextBoxDB.Text = ""
            ProgressBarDownloadDB.Value = 0
            indiceRegTX = 0
            For k = 0 To 3
                C_Descarga(k) = 0
            Next
            Exit Sub
        End If

        AreYouSure = MsgBox("Downloading data. This Operation can take a few minutes and the result must be saved into a file. Continue?", MsgBoxStyle.OkCancel, "Data-logger v1.0")
        If AreYouSure = MsgBoxResult.Ok Then
            ' FilterIndex 1 is the text filter and 2 the Access filter, in the order of the Filter
            ' string. It is read back after the dialog to choose the output type.
            saveFileDialog1.Filter = "TXT Files (*.txt)|*.txt|MSAccess Files (*.mdb)|*.mdb"
            saveFileDialog1.FilterIndex = 1
            saveFileDialog1.RestoreDirectory = True
            Try
                If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                    ' OpenFile creates the chosen file and the stream is closed at once. Only the
                    ' name is kept, in Cadena, for the writers that follow.
                    myStream = saveFileDialog1.OpenFile()
                    If (myStream IsNot Nothing) Then
                        fileName = saveFileDialog1.FileName
                        myStream.Close()
                        Cadena = fileName
                        Label12.Text = "File will be saved at: " & Cadena
                        LblFile.Text = Cadena
                        If saveFileDialog1.FilterIndex() = 2 Then
                            ' The Access output is a copy of DataLogger.mdb from the working
                            ' directory, opened through the Jet 4.0 OLE DB provider. Cmd is bound
                            ' to the new connection so its commands reach this copy.
                            FileCopy("DataLogger.mdb", fileName)
                            Try
                                oConexion = New OleDbConnection
                                Cmd.Connection = oConexion
                                oConexion.ConnectionString = "Provider=Microsoft.Jet.OleDb.4.0; data source= " & Cadena & ";"
                                oConexion.Open()
                                FICHERO_ACCESS = True
                            Catch ex As Exception
                                MsgBox("Open Access DB Error. " & ex.Message, , "Data-logger v1.0")
                                Exit Sub
                            End Try
                        Else
                            ' File.AppendText keeps Archivo_aux open as a writer until the stop
                            ' branch closes it.
                            Archivo_aux = File.AppendText(Cadena)
                        End If
                        ' The download is marked as running only once its file is open, so an
                        ' error above leaves none pending.
                        cmdDownloadDB.Text = "Stop"
                        Descargar_Registros = True
                        Primer_Registro = True

                        ' The counters are reset after the request is sent. C_Descarga holds the
                        ' header, whose slots 0 to 2 Timer1_Tick fills.
                        Timer1.Start()
                        Call Enviar_Comando(trama)
                        Thread.Sleep(100)
                        GroupBoxSync.Enabled = False
                        cmdDeleteDB.Enabled = False
                        cmdDisconnect.Enabled = False
                        cmdAbout.Enabled = False
                        cmdGhost.Enabled = False
                        RichTextBoxDB.Text = ""
                        ProgressBarDownloadDB.Value = 0
                        indiceRegTX = 0
                        For k = 0 To 3
                            C_Descarga(k) = 0
                        Next
                        Exit Sub
                    End If
                Else
                    ' Cancelling the dialog only clears the status; no flag or file is touched.
                    StatusBar1.Text = ""
                End If
            Catch ex As Exception
                MsgBox("Saving DB Error. " & ex.Message, , "Data-logger v1.0")
            End Try
        End If
    End Sub
#End Region
#Region "Rutines"
    ''' <summary>
    ''' Polls the port one byte per tick. During a download it assembles the three-byte header and
    ''' then hands over to Timer5; otherwise it stores reply bytes in Comando_DL until Tipo_Comando
    ''' + 1 have arrived.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim c_leido() As Byte
        ' A single three-byte read whose bytes are discarded, done once when Borrado_auto is set.
        If Borrado_auto Then
            c_leido = ObjetoRS232.Read(3)
            Borrado_auto = False
        End If
        If Descargar_Registros Then
            If Primer_Registro Then
                c_leido = ObjetoRS232.Read(1)
                Thread.Sleep(2)
                ' An empty read leaves indice unchanged, so the tick simply waits for the next
                ' byte.
                If c_leido.Length >= 1 Then
                    If indice < 2 Then
                        C_Descarga(indice) = c_leido(0)
                        indice += 1
                    Else
                        C_Descarga(indice) = c_leido(0)
                        Respuesta_Descarga = C_Descarga(0)
                        ' Bytes 1 and 2 form a little-endian length: 0x10 then 0x02 give 2 * 256 +
                        ' 16 = 528, which becomes the progress bar maximum.
                        Longitud_DB = (C_Descarga(2) * 256) + C_Descarga(1)
                        ProgressBarDownloadDB.Value = 0
                        ' A zero length is taken as 16384, the same figure cmdGhost_Click uses as
                        ' full memory.
                        If Longitud_DB = 0 Then
                            ProgressBarDownloadDB.Maximum = 16384
                            Longitud_DB = 16384
                        Else
                            ProgressBarDownloadDB.Maximum = Longitud_DB
                        End If
                        Primer_Registro = False
                        indice = 0
                    End If
                End If
            Else
                ' The tick after the header completes stops Timer1 and starts Timer5. The Exit Sub
                ' keeps download ticks out of the command path below.
                Timer1.Stop()
                Timer5.Start()
            End If
            Exit Sub
        End If

        c_leido = ObjetoRS232.Read(1)
        Thread.Sleep(2)
        If c_leido.Length >= 1 Then
            ' With Tipo_Comando N, the bytes land in Comando_DL(0) to (N), so 6 gives seven bytes.
            ' The last byte sets Recepcion_OK, which stops the timer and returns indice to zero
            ' for the next command.
            If indice < Tipo_Comando Then
                Comando_DL(indice) = c_leido(0)
                indice += 1
            Else
                Comando_DL(indice) = c_leido(0)
                Recepcion_OK = True
            End If
        End If
        If Recepcion_OK Then
            Recepcion_OK = False
            indice = 0
            Timer1.Stop()
        End If
    End Sub
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        ' Shows the PC's own date and time in the Set labels on each tick; cmdGhost_Click starts
        ' this timer when the unit answers Connect.
        LblSetDate.Text = Today.Year & " / " & Today.Month & " / " & Today.Day
        LblSetTime.Text = TimeOfDay
    End Sub
    Private Sub Timer3_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer3.Tick
        ' Advances the delete bar one step per tick, so the bar lasts Maximum ticks. At the end it
        ' re-enables the controls and restores the 780 default for the next format.
        If BORRA_DB Then
            If ProgressBarDeleteDB.Value < ProgressBarDeleteDB.Maximum Then
                ProgressBarDeleteDB.Value += 1
            Else
                BORRA_DB = False
                StatusBar1.Text = "DataBase DELETED successfully"
                LblPercent1.Text = "100"
                LblPercent2.Text = "%"
                Timer3.Stop()
                GroupBoxSync.Enabled = True
                GroupBoxDBC.Enabled = True
                cmdDisconnect.Enabled = True
                cmdAbout.Enabled = True
                CheckBoxFormat.Checked = False
                ProgressBarFreeMem.Value = 0
                ProgressBarDeleteDB.Value = 0
                ProgressBarDeleteDB.Maximum = 780
            End If
        End If
    End Sub
#End Region

#Region "Ghost"
    ''' <summary>
    ''' Interprets the reply collected by Timer1_Tick for whichever Comando_ flag is set, then
    ''' clears that flag and all of Comando_DL. Timer1 is stopped first, so a short reply is read as
    ''' it stands, with missing bytes still zero from the last clear.
    ''' </summary>
    Private Sub cmdGhost_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdGhost.Click
        Dim d As Byte
        Dim Century As String

        Timer1.Stop()
        Recepcion_OK = False
        indice = 0
        cmdGhost.Enabled = False

        If Comando_Conectar Then
            Comando_Conectar = False
            ' Disconnect is enabled even when the ID does not match, so the open port can still be
            ' closed.
            cmdDisconnect.Enabled = True
            If Comando_DL(0) = NumericUpDownID.Value Then
                StatusBar1.Text = "Connection ESTABLISHED with Data-Logger " & NumericUpDownID.Value & " in COM Port " & NumericUpDownPort.Value
                Timer2.Start()
                If Comando_DL(1) = &H4C Then
                    ' Occupied memory is little-endian in bytes 2 and 3. With 4096 occupied, free
                    ' memory is 100 - 4096 * 100 / 16384 = 75 per cent.
                    Memoria_Ocupada = (Comando_DL(3) * 256) + Comando_DL(2)
                    LblPercent1.Text = CInt(100 - ((Memoria_Ocupada * 100) / 16384))
                    LblPercent2.Text = "%"
                    ProgressBarFreeMem.Value = Memoria_Ocupada
                    GroupBoxSync.Enabled = True
                    GroupBoxDBC.Enabled = True
                    cmdConnect.Enabled = False
                    cmdAbout.Enabled = True
                    cmdDeleteDB.Enabled = True
                Else
                    LblPercent1.Text = "xxx"
                End If
            Else
                StatusBar1.Text = "Data-Logger " & NumericUpDownID.Value & " NOT FOUND"
            End If
        End If

        If Comando_About Then
            Comando_About = False
            If Comando_DL(0) = &H5A Then
                StatusBar1.Text = "Priritro Data-Logger soft code version: " & Chr(Comando_DL(1)) & Chr(Comando_DL(2)) & Chr(Comando_DL(3)) & Chr(Comando_DL(4)) & Chr(Comando_DL(5)) & Chr(Comando_DL(6))
                GroupBoxSync.Enabled = True
                GroupBoxDBC.Enabled = True
                cmdAbout.Enabled = True
            Else
                StatusBar1.Text = "Data-Logger " & NumericUpDownID.Value & " NOT FOUND. CANNOT CHECK THE SOFT VERSION."
            End If
        End If

        If Comando_SetCLK Then
            Comando_SetCLK = False
            GroupBoxSync.Enabled = True
            GroupBoxDBC.Enabled = True
            cmdAbout.Enabled = True
            If Comando_DL(0) = &H53 Then
                StatusBar1.Text = "Data-Logger " & NumericUpDownID.Value & " Set with " & Today & " " & TimeOfDay
            Else
                StatusBar1.Text = "Data-Logger " & NumericUpDownID.Value & " NOT FOUND. CANNOT SYNCHRONIZE."
            End If
        End If

        If Comando_CheckCLK Then
            Comando_CheckCLK = False
            GroupBoxSync.Enabled = True
            GroupBoxDBC.Enabled = True
            cmdAbout.Enabled = True
            If Comando_DL(0) = &H48 Then
                ' Hex prints a byte's digits without padding. A single-digit year such as 0x05 (5,
                ' below 10) needs "200" to read 2005, while 0x25 (37) takes "20" to read 2025.
                ' Month, day and time stay unpadded.
                If Comando_DL(1) >= 10 Then
                    Century = "20"
                Else
                    Century = "200"
                End If
                LblCheckDate.Text = Century & Hex(Comando_DL(1)) & " / " & Hex(Comando_DL(2)) & " / " & Hex(Comando_DL(3))
                LblCheckTime.Text = Hex(Comando_DL(4)) & ":" & Hex(Comando_DL(5)) & ":" & Hex(Comando_DL(6))
                StatusBar1.Text = "Data-Logger " & NumericUpDownID.Value & " CLOCK checked successfully."
            Else
                StatusBar1.Text = "Data-Logger " & NumericUpDownID.Value & " NOT FOUND. CANNOT CHECK THE CLOCK."
            End If
        End If

        If Comando_Borra Then
            Comando_Borra = False
            If Comando_DL(0) = &H42 Then
                BORRA_DB = True
                ' Bytes 1 and 2 give the erase length, and the bar scales 780 ticks by that length
                ' over 16384, so 8192 gives 390. A small length can round to 0, so the maximum is
                ' raised to 1 and Timer3 still reaches the end.
                duracion = (Comando_DL(2) * 256) + Comando_DL(1)
                ProgressBarDeleteDB.Value = 1
                ProgressBarDeleteDB.Maximum = 780 * duracion / 16384
                If ProgressBarDeleteDB.Maximum = 0 Then
                    ProgressBarDeleteDB.Maximum = 1
                End If
                StatusBar1.Text = "DELETE process initiated. Please, be patient untill the progress bar reaches the end."
                Timer3.Start()
            Else
                StatusBar1.Text = "Data-Logger " & NumericUpDownID.Value & " NOT FOUND. CANNOT DELETE DATABASE."
            End If
        End If

        If Comando_Format Then
            Comando_Format = False
            ' A format always runs the full 780-step bar from zero.
            If Comando_DL(0) = &H45 Then
                BORRA_DB = True
                ProgressBarDeleteDB.Value = 0
                ProgressBarDeleteDB.Maximum = 780
                StatusBar1.Text = "FORMAT process initiated. Please, be patient untill the progress bar reaches the end."
                Timer3.Start()
            Else
                StatusBar1.Text = "Data-Logger " & NumericUpDownID.Value & " NOT FOUND. CANNOT FORMAT DATABASE."
            End If
        End If
        ' Clearing all eleven slots means the next reply check starts from zeros, so an unanswered
        ' command fails its echo test.
        For d = 0 To 10
            Comando_DL(d) = 0
        Next
    End Sub
#End Region
End Class
