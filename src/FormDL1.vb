' Declares the main window of a Windows Forms application, with Main as the entry point: Main runs
' a new instance on a single-threaded apartment thread, the constructor builds the controls, and
' Dispose releases the component container before the base form. The fields hold a serial-port
' object, byte arrays for commands, Boolean flags for command kinds and reception state, an OleDb
' connection with one reusable command, a text writer and strings for the parts of a record.
Imports PuertoSerie
Imports System.IO
Imports System.Data.OleDb
Imports System.ComponentModel

Partial Public Class FormDL1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Public, so other code can reach the serial-port object; this class never creates it, so it
    ''' stays Nothing until assigned.
    ''' </summary>
    Public ObjetoRS232 As CPuertoSerie
    Dim indice, indiceRegTX As Integer
    Dim Recepcion_OK As Boolean
    Dim Recepcion_Registro_OK As Boolean
    Dim Longitud_DB As Integer
    Dim Respuesta_Descarga As Byte
    Dim UserStop, UltimoReg, Error_Chksum As Boolean
    ''' <summary>
    ''' VB array bounds are upper indices, so Comando_DL holds 11 bytes (0 to 10) and C_Descarga
    ''' holds 4 bytes (0 to 3).
    ''' </summary>
    Dim Comando_DL(10), C_Descarga(3) As Byte
    Dim Tipo_Comando As Byte
    ''' <summary>
    ''' Boolean fields start as False, so every one of these flags is clear when the form is
    ''' created.
    ''' </summary>
    Dim Comando_Conectar, Comando_SetCLK, Comando_CheckCLK, Comando_About As Boolean
    Dim Comando_Borra, Comando_Format, Descargar_Registros As Boolean
    Dim Primer_Registro, BORRA_DB, TEMPORIZADA, Borrado_auto As Boolean
    Dim Archivo_aux As StreamWriter
    Dim Memoria_Ocupada As Short
    Dim duracion As Integer
    Dim FICHERO_ACCESS As Boolean
    ''' <summary>
    ''' oConexion starts as Nothing, while Cmd is created at once with New, so the command exists
    ''' before any connection is attached to it.
    ''' </summary>
    Dim oConexion As OleDbConnection
    Dim Cmd As New OleDbCommand
    ''' <summary>
    ''' These strings start as Nothing, not as empty strings.
    ''' </summary>
    Dim Cadena, Fecha, Hora, Origen, TipoEvento, DataLogger, Destino As String

#Region " Código generado por el Diseñador de Windows Forms "

    ''' <summary>
    ''' Windows Forms and the common dialogs, such as OpenFileDialog and SaveFileDialog, need the UI
    ''' thread to be a single-threaded apartment.
    ''' </summary>
    <STAThread()> _
    Public Shared Sub Main()
        ' Application.Run blocks until this form closes, and the program ends when it returns.
        System.Windows.Forms.Application.Run(New FormDL1)
    End Sub

    Public Sub New()
        MyBase.New()

        '
        ' Requerido para admitir el Diseñador de Windows Forms
        '
        InitializeComponent()
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms requiere el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed components are released only on explicit disposal; from a finalizer, the objects
        ' they refer to may already be finalized.
        If disposing Then
            ' components stays Nothing when the form has no component that needs a container.
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base form is disposed on both paths, whether or not disposing is True.
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls, and assigning a new object to a
    ''' field moves those handlers to the new object.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents SaveFileDialog1 As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPageDB As System.Windows.Forms.TabPage
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxFileName As System.Windows.Forms.GroupBox
    Friend WithEvents LblFile As System.Windows.Forms.Label
    Friend WithEvents RichTextBoxDB As System.Windows.Forms.RichTextBox
    Friend WithEvents GroupBoxDBM As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCloseDB As System.Windows.Forms.Button
    Friend WithEvents cmdSaveDB As System.Windows.Forms.Button
    Friend WithEvents cmdShowDB As System.Windows.Forms.Button
    Friend WithEvents cmdOpenDB As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents TabPagePC As System.Windows.Forms.TabPage
    Friend WithEvents GroupBoxFileName2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBoxDBC As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBarFreeMem As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdDownloadDB As System.Windows.Forms.Button
    Friend WithEvents cmdDeleteDB As System.Windows.Forms.Button
    Friend WithEvents ProgressBarDeleteDB As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBoxSync As System.Windows.Forms.GroupBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents LblCheckTime As System.Windows.Forms.Label
    Friend WithEvents LblSetTime As System.Windows.Forms.Label
    Friend WithEvents LblSetDate As System.Windows.Forms.Label
    Friend WithEvents LblCheckDate As System.Windows.Forms.Label
    Friend WithEvents cmdSetCLK As System.Windows.Forms.Button
    Friend WithEvents cmdCheckCLK As System.Windows.Forms.Button
    Friend WithEvents cmdExit2 As System.Windows.Forms.Button
    Friend WithEvents GroupBoxDL As System.Windows.Forms.GroupBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmdConnect As System.Windows.Forms.Button
    Friend WithEvents cmdDisconnect As System.Windows.Forms.Button
    Friend WithEvents LblPercent1 As System.Windows.Forms.Label
    Friend WithEvents LblPercent2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick on the UI thread, so its handlers can change
    ''' controls directly without Invoke.
    ''' </summary>
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents Timer3 As System.Windows.Forms.Timer
    Friend WithEvents Timer4 As System.Windows.Forms.Timer
    Friend WithEvents Timer5 As System.Windows.Forms.Timer
    Friend WithEvents ProgressBarDelayedD As System.Windows.Forms.ProgressBar
    Friend WithEvents ProgressBarDownloadDB As System.Windows.Forms.ProgressBar
    ''' <summary>
    ''' NumericUpDown.Value is a Decimal, so reading a port number or an ID from these controls
    ''' needs a conversion to an integer type.
    ''' </summary>
    Friend WithEvents NumericUpDownPort As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownID As System.Windows.Forms.NumericUpDown
    Friend WithEvents NumericUpDownMinutes As System.Windows.Forms.NumericUpDown
    Friend WithEvents CheckBoxFormat As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxDeleteDB As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBoxDelayedD As System.Windows.Forms.CheckBox
    Friend WithEvents cmdAbout As System.Windows.Forms.Button
    Friend WithEvents cmdGhost As System.Windows.Forms.Button
    Friend WithEvents cmdDelayedDownload As System.Windows.Forms.Button
#End Region

End Class
