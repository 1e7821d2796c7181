Option Explicit On

Imports PuertoSerie
Imports System.IO
Imports System.Data.OleDb
Imports System.Threading

Partial Public Class FormDL1
	Inherits System.Windows.Forms.Form

#Region " GUI HANDLERS "

    Private Sub cmdSaveDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveDB.Click
        Dim Cadena As String
        Dim Stream As Stream
        Dim saveFileDialog1 As New SaveFileDialog
        saveFileDialog1.Filter = "TXT Files (*.txt)|*.txt"
        saveFileDialog1.RestoreDirectory = True
        Try
            If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                ' OpenFile creates or truncates the chosen file. It is closed right away so the
                ' StreamWriter can reopen the same path.
                Stream = saveFileDialog1.OpenFile()
                If Not Stream Is Nothing Then
                    Cadena = saveFileDialog1.FileName
                    Stream.Close()
                    Dim FileWriter As New StreamWriter(Cadena)
                    ' WriteLine adds one line break after the box contents.
                    FileWriter.WriteLine(RichTextBoxDB.Text)
                    FileWriter.Close()
                    Me.Cadena = Cadena
                    StatusBar1.Text = "File Saved: " & Me.Cadena
                    Me.LblFile.Text = Me.Cadena
                    cmdCloseDB.Enabled = True
                End If
            End If
        Catch Ex As Exception
            MsgBox("Saving DB Error. " & Ex.Message, MsgBoxStyle.OKOnly, "Data-logger v1.0")
        End Try
    End Sub

    Private Sub cmdOpenDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenDB.Click
        Dim i As Integer
        Dim Stream As Stream
        Dim openFileDialog1 As New OpenFileDialog
        openFileDialog1.InitialDirectory = "c:\"
        openFileDialog1.Filter = "TXT Files (*.txt)|*.txt"
        openFileDialog1.RestoreDirectory = True
        If openFileDialog1.ShowDialog() = DialogResult.OK Then
            Stream = openFileDialog1.OpenFile()
            If Not Stream Is Nothing Then
                Cadena = openFileDialog1.FileName
                LblFile.Text = Cadena
                Dim Line As String
                ' A second reader is opened on the same path while the dialog's stream is still
                ' open; both are closed after the loop.
                Dim DiskReader As New StreamReader(Cadena)
                RichTextBoxDB.Text = ""
                Line = DiskReader.ReadLine()
                i = 0
                Do While (Not Line Is Nothing)
                    i = i + 1
                    RichTextBoxDB.Text += Line
                    RichTextBoxDB.Text += vbLf ' End Of Line (LF)
                    ' The counter is raised before this check, so 1501 lines are shown and
                    ' reported when the limit is hit.
                    If (i > 1500) Then
                        MsgBox("File too long to open in the TextBox. More than 1500 events cannot be shown in the TextBox." & vbLf & vbCr & "Try to open it with another text compatible application (Notepad, explorer, word...)", MsgBoxStyle.OKOnly, "Data-logger v1.0")
                        Exit Do
                    End If
                    Line = DiskReader.ReadLine()
                Loop
                StatusBar1.Text = "Number of Events: " & i
                Stream.Close()
                DiskReader.Close()
                cmdCloseDB.Enabled = True
                cmdSaveDB.Enabled = True
            End If
        End If
    End Sub

    Private Sub cmdCloseDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCloseDB.Click
        LblFile.Text = "No File"
        Label12.Text = "No File"
        StatusBar1.Text = "SatusBar"
        RichTextBoxDB.Text = ""
        cmdCloseDB.Enabled = False
        cmdSaveDB.Enabled = False
    End Sub

    Private Sub cmdShowDB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowDB.Click
        'In this version of the application, Show DB button is now used to CREATE the DataBase in Access.
        oConexion = New OleDbConnection()
        ' Cmd is shared with the delayed download, which points it at its own connection in the
        ' same way.
        Cmd.Connection = oConexion
        Try
            ' The relative data source resolves against the working directory. This is the same
            ' file the delayed download copies as its empty template.
            oConexion.ConnectionString = "Provider=Microsoft.Jet.OleDb.4.0; data source= DataLogger.mdb"
            oConexion.Open()
            ' Tabla1 must already exist: if the DROP fails, the Catch skips the CREATE.
            Cmd.CommandText = "DROP TABLE Tabla1;"
            Cmd.ExecuteNonQuery()
            ' Date_ holds 10 characters and Time_ 8, so longer text values would not fit.
            Cmd.CommandText = "CREATE TABLE Tabla1 (Id INTEGER IDENTITY PRIMARY KEY, Date_ VARCHAR(10), Time_ VARCHAR(8), DataLogger Byte,  Event VARCHAR(25), Origin VARCHAR(17), Destination VARCHAR(17));"
            Cmd.ExecuteNonQuery()
            oConexion.Close()
        Catch Ex As Exception
            oConexion.Close()
            MsgBox("DB Creation Error: " & Ex.Message, MsgBoxStyle.OkOnly, Title:="Data-Logger v1.0")
        End Try ' fin try-catch
    End Sub

    Private Sub CheckBoxDelayedD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDelayedD.CheckedChanged
        ' Checking the box locks out the manual download, sync and file controls so they cannot
        ' run alongside the timed cycle.
        If CheckBoxDelayedD.Checked = True Then
            cmdDelayedDownload.Enabled = True
            NumericUpDownMinutes.Enabled = True
            CheckBoxDeleteDB.Enabled = True
            GroupBoxDL.Enabled = False
            GroupBoxSync.Enabled = False
            GroupBoxDBM.Enabled = False
            cmdDeleteDB.Enabled = False
            cmdDownloadDB.Enabled = False
            cmdAbout.Enabled = False
            cmdGhost.Enabled = False
            CheckBoxFormat.Enabled = False
            StatusBar1.Text = "Delayed Download Controls Enabled"
        Else
            cmdDelayedDownload.Enabled = False
            NumericUpDownMinutes.Enabled = False
            CheckBoxDeleteDB.Enabled = False
            GroupBoxDL.Enabled = True
            GroupBoxSync.Enabled = True
            GroupBoxDBM.Enabled = True
            cmdDeleteDB.Enabled = True
            cmdDownloadDB.Enabled = True
            cmdAbout.Enabled = True
            CheckBoxFormat.Enabled = True
            StatusBar1.Text = "Delayed Download Controls Disabled"
        End If
    End Sub

    Private Sub NumericUpDownMinutes_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDownMinutes.ValueChanged
        ' Values above 1440 are clamped. Values below 1 are only reported, not changed.
        If NumericUpDownMinutes.Value > 1440 Then
            StatusBar1.Text = "The Maximum value for the Delayed Download timer is 1440 minutes (24 hours)"
            NumericUpDownMinutes.Value = 1440
        Else
            ' Periods from 1 to 60 minutes force deletion of the device memory after each
            ' download. The user can still clear the box afterwards.
            If NumericUpDownMinutes.Value <= 60 And NumericUpDownMinutes.Value >= 1 Then
                CheckBoxDeleteDB.Checked = True
                StatusBar1.Text = "If the Delayed Download timer is less than 60 minutes (1 hour), the DB will be deleted after the downloading"
            Else
                If NumericUpDownMinutes.Value < 1 Then
                    StatusBar1.Text = "The Minumum value for the Delayed Download timer is 1 minute."
                End If
            End If
        End If
    End Sub

    Private Sub cmdDelayedDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDelayedDownload.Click
        Dim NombreFichero As String
        Dim Stream As Stream
        Dim saveFileDialog1 As New SaveFileDialog
        If cmdDelayedDownload.Text = "Stop" Then
            cmdDelayedDownload.Text = "Start Delayed DB Download"
            CheckBoxDelayedD.Enabled = True
            CheckBoxDeleteDB.Enabled = True
            NumericUpDownMinutes.Enabled = True
            StatusBar1.Text = "Delayed DB Download STOPPED"
            RichTextBoxDB.Text = ""
            If Timer1.Enabled = True Then
                Timer1.Stop()
            End If
            If Timer5.Enabled = True Then
                Timer5.Stop()
            End If
            If Timer3.Enabled = True Then
                Timer3.Stop()
            End If
            If Timer4.Enabled = True Then
                Timer4.Stop()
            End If
            TEMPORIZADA = False
            ' FICHERO_ACCESS decides which output is open, the Access connection or the text
            ' writer, so only that one is closed. A checksum error clears FICHERO_ACCESS, and the
            ' writer may then never have been made.
            If FICHERO_ACCESS = True Then
                FICHERO_ACCESS = False
                oConexion.Close()
            ElseIf Archivo_aux IsNot Nothing Then
                Archivo_aux.Close()
            End If
            ProgressBarDelayedD.Value = 0 ' 0 minutos
            ' 1440 minutes × 6 ticks per minute = 8640, the idle Maximum, matching the 24-hour
            ' limit.
            ProgressBarDelayedD.Maximum = 8640 ' 24 horas * 60 minutos * 6 lecturas_por_minutos = 8640 (24 horas)
            Exit Sub
        Else
            saveFileDialog1.Filter = "TXT Files (*.txt)|*.txt|MSAccess Files (*.mdb)|*.mdb"
            saveFileDialog1.FilterIndex = 1
            saveFileDialog1.RestoreDirectory = True

            If NumericUpDownMinutes.Value > 1440 Then ' definimos la periodicidad mínima y máxima
                StatusBar1.Text = "The Maximum value for the Delayed Download timer is 1440 minutes (24 hours)"
                NumericUpDownMinutes.Value = 1440
            Else
                ' The same range handling as NumericUpDownMinutes_ValueChanged, repeated here for
                ' a value that never raised that event.
                If NumericUpDownMinutes.Value <= 60 And NumericUpDownMinutes.Value >= 1 Then
                    CheckBoxDeleteDB.Checked = True
                    StatusBar1.Text = "If the Delayed Download timer is less than 60 minutes (1 hour), the DB will be deleted after the downloading"
                Else
                    If NumericUpDownMinutes.Value < 1 Then
                        StatusBar1.Text = "The Minumum value for the Delayed Download timer is 1 minute."
                    End If
                End If
            End If

            Try

                If saveFileDialog1.ShowDialog() = DialogResult.OK Then
                    Stream = saveFileDialog1.OpenFile()
                    If Not Stream Is Nothing Then
                        NombreFichero = saveFileDialog1.FileName
                        Stream.Close()
                        ' Cadena must be set here, because the Access connection string and
                        ' File.AppendText below both read it.
                        Me.Cadena = NombreFichero
                        Label12.Text = "File will be saved at: " & Me.Cadena
                        StatusBar1.Text = "Delayed Download Process Runing..."
                        Me.LblFile.Text = Me.Cadena
                        CheckBoxDelayedD.Enabled = False
                        CheckBoxDeleteDB.Enabled = False
                        NumericUpDownMinutes.Enabled = False
                        cmdDelayedDownload.Text = "Stop"
                        ProgressBarDelayedD.Value = 1 ' Tenemos que dar 1 minuto antes de empezar la descarga
                        ' The bar counts six ticks per minute. For example, 30 minutes gives a
                        ' Maximum of 180, and since counting starts at 1, the first download comes
                        ' after 179 ticks.
                        ProgressBarDelayedD.Maximum = NumericUpDownMinutes.Value * 6 ' minutos * 6 (cada 10 segundos hay una escritura... 6 escrituras cada minuto)
                        ' FilterIndex 2 is the "*.mdb" entry of the filter set above; any other
                        ' choice is treated as a text file.
                        If saveFileDialog1.FilterIndex = 2 Then ' el fichero de destino es Access
                            Me.FICHERO_ACCESS = True
                            Try ' Creamos el objeto de conexión con la BD MSAccess
                                oConexion = New OleDbConnection()
                                ' This overwrites the file the dialog just created with the
                                ' DataLogger.mdb template from the working directory, which must
                                ' already hold Tabla1.
                                FileCopy("DataLogger.mdb", NombreFichero) 'copiamos una BD vacía al directorio de destino que nos haya especificado el usuario
                                Cmd.Connection = oConexion
                                oConexion.ConnectionString = "Provider=Microsoft.Jet.OleDb.4.0; data source= " & Cadena & ";"
                                oConexion.Open()
                            Catch Ex As Exception
                                MsgBox("Open Access DB Error. " & Ex.Message, MsgBoxStyle.OkOnly, Title:="Data-logger v1.0")
                                ' Stop undoes what was set above, so no cycle starts without its
                                ' database.
                                cmdDelayedDownload_Click(sender, e)
                                Exit Sub
                            End Try ' fin try-catch
                        Else ' El fichero de destino es TXT
                            ' Opens in append mode, so an existing text file keeps its contents
                            ' and each cycle adds to it.
                            Me.Archivo_aux = File.AppendText(Cadena)
                        End If ' fichero_access
                        Timer4.Start() ' este temporizador contará 10 segundos antes de acceder a descargar los datos del Data-Logger
                        Exit Sub
                    End If
                Else
                    StatusBar1.Text = ""
                End If
            Catch Ex As Exception
                MsgBox("Saving DB Error. " & Ex.Message, MsgBoxStyle.OKOnly, "Data-logger v1.0")
            End Try
        End If
    End Sub

    Private Sub Timer4_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer4.Tick
        ' Este temporizador se usa para darnos tiempo antes de empezar el inicio de la descarga de datos del Data-Logger
        If ProgressBarDelayedD.Value < ProgressBarDelayedD.Maximum Then
            ProgressBarDelayedD.Value += 1
        Else
            RichTextBoxDB.Text = ""
            ProgressBarDelayedD.Value = 0 ' 0 minutos
            ProgressBarDelayedD.Maximum = 8640 ' 24 horas * 60 minutos * 6 lecturas_por_minutos = 8640 (24 horas)
            ' This must be set before the download starts, because the end-of-download code in
            ' Timer5_Tick reads it to decide whether to keep the Access connection open and
            ' schedule the next cycle.
            TEMPORIZADA = True 'Activamos la variable TEMPORIZADA para no cerrar el flujo de escritura de datos a disco una vez se haya acabado la descarga de la DB
            Me.Timer4.Stop()
            ' Timer4 is stopped first so it cannot tick again while the download is running;
            ' Timer5_Tick restarts it when the download finishes.
            cmdDownloadDB_Click(sender, e) ' Iniciamos la descarga de datos del DL
        End If
    End Sub

    Private Sub CheckBoxDeleteDB_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBoxDeleteDB.CheckedChanged
        If CheckBoxDeleteDB.Checked = True Then
            StatusBar1.Text = "Warning: After the Downloading Process, The Data-Logger memory will be erased"
        Else
            StatusBar1.Text = ""
        End If
    End Sub

    Private Sub Timer5_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer5.Tick
        Dim byteEntrada() As Byte
        If Descargar_Registros = True Then
            byteEntrada = ObjetoRS232.Read(33)
            Thread.Sleep(2)
            ' A read shorter than 33 bytes is dropped on this tick without counting a record.
            If byteEntrada.Length >= 33 Then
                Recepcion_Registro_OK = True
            End If
            If Recepcion_Registro_OK = True Then ' Se ha leído 1 registro de 33 bytes
                If Me.FICHERO_ACCESS Then
                    Decodificar_Trama_Access(byteEntrada)
                Else
                    Decodificar_Trama(byteEntrada)
                End If
                Recepcion_Registro_OK = False
                indiceRegTX += 1 ' indiceRegTX tendra el total de registros de 33 bytes descargados
                ' The flag is checked right after decoding. On error everything is reset and the
                ' output is closed, so a later download starts from record zero.
                If Error_Chksum = True Then ' Ha habido un error en la descarga
                    Error_Chksum = False
                    Descargar_Registros = False
                    Timer5.Stop()
                    indiceRegTX = 0
                    indice = 0
                    If Me.FICHERO_ACCESS Then
                        Me.FICHERO_ACCESS = False
                        oConexion.Close()
                    Else
                        Archivo_aux.Close()
                    End If
                    cmdConnect.Enabled = True
                    MsgBox("CHECKSUM ERROR. Try to 'Connect' and download again.", MsgBoxStyle.OKOnly, "Data-logger v1.0")
                    cmdDisconnect_Click(sender, e)
                    Exit Sub
                Else
                    StatusBar1.Text = "Downloaded events: " & indiceRegTX
                    ' The finish check only runs while this bar is below its Maximum, so the
                    ' Maximum must be at least Longitud_DB or the download never completes.
                    If ProgressBarDownloadDB.Value < ProgressBarDownloadDB.Maximum Then
                        ProgressBarDownloadDB.Value += 1
                        ' Longitud_DB is the number of 33-byte records expected; indiceRegTX
                        ' counts the records decoded so far, including the one just handled.
                        If indiceRegTX >= Longitud_DB Then
                            Me.Descargar_Registros = False
                            Timer5.Stop()
                            ' After the last record the port is closed and reopened at 19200 baud,
                            ' no parity, one stop bit on the selected port, with a 100 ms pause on
                            ' each side.
                            ObjetoRS232.Close()
                            Thread.Sleep(100)
                            ObjetoRS232.configura(NumericUpDownPort.Value, CPuertoSerie.baudios.velocidad19200, CPuertoSerie.paridad.Ninguno, CPuertoSerie.bitsStop.Bits1, 3, 10)
                            ObjetoRS232.Open()
                            Thread.Sleep(100)
                            ProgressBarDownloadDB.Value = 0
                            indice = 0
                            If Me.FICHERO_ACCESS Then
                                ' In a delayed download the Access connection stays open between
                                ' cycles and is only closed by the Stop button or a checksum
                                ' error.
                                If Me.TEMPORIZADA = False Then ' FICHERO_ACCESS. No estamos usando el botón de DESCARGA DE DB TEMPORIZADA
                                    Me.FICHERO_ACCESS = False
                                    oConexion.Close()
                                End If
                            Else
                                ' The text file is closed after every download, delayed or not; a
                                ' delayed cycle reopens it in append mode a few lines below.
                                Archivo_aux.Close() ' cerramos el fichero de escritura
                            End If ' Es un fichero TXT
                            If Me.TEMPORIZADA = True Then ' Estamos usando el botón de DESCARGA DE DB TEMPORIZADA
                                Me.TEMPORIZADA = False ' Reseteamos el flag para la próxima vez
                                ProgressBarDelayedD.Value = 1 ' Tenemos que dar 1 minuto antes de empezar la descarga
                                ProgressBarDelayedD.Maximum = NumericUpDownMinutes.Value * 6 ' minutos * 6 (cada 10 segundos hay una escritura... 6 escrituras cada minuto)
                                If CheckBoxDeleteDB.Checked = True Then ' Borramos la BD en el DL
                                    ' With deletion on, a device memory over 11000 events and a
                                    ' 1-minute period, the next cycle is shortened: counting
                                    ' starts at 1, so Timer4 fires the download after 8 more ticks
                                    ' instead of 5.
                                    If Longitud_DB > 11000 And NumericUpDownMinutes.Value = 1 Then 'Si la lectura temporizada es menor o igual a la capacidad máxima de la BD, no hay problema, la BD se borrará
                                        ProgressBarDelayedD.Maximum = 9 'La temporización (dada por el Timer1) es de 1 minuto, aunque la BD se llene antes de 1 minuto... y si se llena, se borra... y se gestiona bien la información
                                    End If
                                    ' The array has two elements; only the first is set to "B", so
                                    ' the second stays 0 when it is sent.
                                    Dim comando(1) As Byte ' Así tenemos un array de 2 bytes: comando(0) y comando(1)
                                    comando(0) = Asc("B")
                                    Enviar_Comando(comando)
                                    Thread.Sleep(100)
                                    Me.Borrado_auto = True
                                End If
                                ' Resetting the expected length means the next cycle gets its
                                ' value from the next download instead of reusing this one.
                                Longitud_DB = 0
                                If Me.FICHERO_ACCESS = False Then
                                    Me.Archivo_aux = File.AppendText(Me.Cadena)
                                    Me.Archivo_aux.WriteLine() ' Enviamos un avance de línea al fichero de destino para diferenciar las cabeceras en el caso de que el dato derecho siempre sea el mismo
                                End If
                                Me.Timer4.Start() 'Contamos de nuevo 10 segundos (el primer minuto de cada ciclo) y la siguiente descarga se hará después de que pasen los actuales configurados.
                                StatusBar1.Text = TimeOfDay & ". Download process finished and saved to file: " & Me.Cadena
                            Else ' se trata de una descarga normal de un DL no temporizado
                                GroupBoxSync.Enabled = True
                                GroupBoxDBC.Enabled = True
                                cmdDownloadDB.Text = "Download DB"
                                cmdDeleteDB.Enabled = True
                                cmdDisconnect.Enabled = True
                                cmdAbout.Enabled = True
                                cmdGhost.Enabled = False
                                cmdSaveDB.Enabled = True ' podremos salvar el contenido de la pantalla a disco
                                cmdCloseDB.Enabled = True ' podremos salvar el contenido de la pantalla a disco
                                StatusBar1.Text = "Download process finished. Events: " & indiceRegTX & ". Saved to: " & Me.Cadena
                                Longitud_DB = 0
                                Me.TabControl1.SelectedIndex = 0
                            End If ' Fin lectura temporizada
                            indiceRegTX = 0
                        End If
                    End If
                End If ' 33 bytes leídos... ¿Error_Chksum?
            End If ' Recepcion_Registro_OK
        End If ' Descargar_Registros
    End Sub

    ''' <summary>
    ''' Inserts the current file name between blank lines as a marker inside the event text.
    ''' </summary>
    Private Sub LblFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblFile.Click
        ' Nos da un punto de referencia para que se facilite el parseo de ficheros en Excel
        RichTextBoxDB.Text += vbLf & LblFile.Text & vbLf
    End Sub

    ' Enumerador donde estableceremos los códigos de las distintas tipos de eventos
    Public Enum Evento As Byte ' Cada evento viene identificado por un byte
        LLAMADA_placa_mon = 1
        LLAMADA_placa_csj = 2
        LLAMADA_csj_mon = 3
        LLAMADA_mon_csj = 4
        LLAMADA_csj_csj = 5
        LINEA_OCUPADA_placa_mon = 10
        LINEA_OCUPADA_placa_csj = 11
        LINEA_OCUPADA_mon_csj = 12
        LINEA_OCUPADA_csj_csj = 13
        LINEA_LIBRE = 20
        ABREPUERTAS_placa_mon = 30
        ABREPUERTAS_placa_csj = 31
        AUTOENCENDIDO = 40
        RESET = 50
        INICIO_BD = 51
        CONEXION_HOST = 52
        DESCONEXION_HOST = 53
        DESCARGA = 54
        SINCRONIZACION = 55
    End Enum
#End Region

End Class
