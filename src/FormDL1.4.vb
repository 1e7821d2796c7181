' Sets up a form that talks to a data logger over a serial port: on load it creates the port
' object and clears the command, reception and option flags and the download counters. Helpers
' pack a 0–99 value into BCD and give zero prefixes for two- and three-digit text, and
' Enviar_Comando writes a command frame.
Partial Public Class FormDL1
    Inherits System.Windows.Forms.Form

    Private Sub FormDL1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ObjetoRS232 = New PuertoSerie.CPuertoSerie
        ' The largest limit, so long record downloads fit; zero would mean the rich text default of
        ' about 64K characters.
        RichTextBoxDB.MaxLength = Integer.MaxValue

        indice = 0

        Comando_Conectar = False
        Comando_About = False
        Comando_SetCLK = False
        Comando_CheckCLK = False
        Comando_Borra = False
        Comando_Format = False
        Descargar_Registros = False

        Primer_Registro = False
        BORRA_DB = False
        TEMPORIZADA = False

        Recepcion_OK = False
        Recepcion_Registro_OK = False
        UltimoReg = False
        Error_Chksum = False

        CheckBoxDeleteDB.Checked = False
        CheckBoxFormat.Checked = False
        CheckBoxDelayedD.Checked = False

        Borrado_auto = False
        FICHERO_ACCESS = False

        Respuesta_Descarga = 0
        Memoria_Ocupada = 0
        Longitud_DB = 0


    End Sub
    Private Function Hex_Dec(ByVal nActual As Byte) As Byte
        Dim Conv As Byte
        ' Tens go to the high nibble and units to the low one, so 45 becomes 4*16+5 = 69 = &H45;
        ' above 99 the result is no longer BCD.
        Conv = (nActual \ 10) * 16 + (nActual Mod 10)

        Return Conv
    End Function
    Private Function Add_Cero(ByVal unByte As Byte) As String
        ' Pads to two digits, so 7 gives "0" and reads 07.
        If (unByte < &HA) Then
            Return "0"
        Else
            Return ""
        End If
    End Function
    Private Function Add_Ceros(ByVal unByte As Byte) As String
        ' Pads to three digits: 5 gives "00", 42 gives "0".
        If (unByte < &HA) Then
            Return "00"
        ElseIf (unByte >= &HA And unByte < &H64) Then
            Return "0"
        Else
            Return ""
        End If
    End Function
    Private Sub Enviar_Comando(ByVal COMANDO() As Byte)
        Try

            ObjetoRS232.Write(COMANDO)
        Catch excp As Exception
            ' The error is shown with the logger ID and not rethrown, so the caller carries on
            ' unaware.
            MsgBox("Connection Failure with Data-Logger " & NumericUpDownID.Value & vbCr & vbLf & excp.Message, MsgBoxStyle.OkOnly, "Data-logger v1.0")

        End Try

    End Sub

End Class
