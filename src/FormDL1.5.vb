' Checks and decodes one received event frame into a readable text line for the form's event log.
' The method first computes a one-byte checksum over bytes 0 to 31 and compares it with byte 32.
' Only when they match does it build the line: the event code is in byte 9, the date and time in
' bytes 2 to 7, the log number in byte 8, and the parties involved in bytes 10 onward. The
' finished line goes to RichTextBoxDB while Longitud_DB is below 1500 and always goes to
' Archivo_aux, whereas a mismatch only sets the shared Error_Chksum flag.
Imports System.Threading
Imports System.Collections.Queue
Partial Public Class FormDL1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Expects an array of at least 33 bytes because index 32 is read; a shorter array throws
    ''' IndexOutOfRangeException before anything is written. Nothing is returned, and all results go
    ''' to RichTextBoxDB, Archivo_aux and Error_Chksum.
    ''' </summary>
    Private Sub Decodificar_Trama(ByVal Trama_Recibida() As Byte)

        Dim i As Integer = 0
        ' Before masking, Chksum reaches at most 32 × 256 = 8192, so the Integer cannot overflow.
        Dim Chksum As Integer = 0
        Dim Chksum_OK As Boolean = False
        'variables para decodificar la trama
        Dim Cadena As String
        ' The century prefix is chosen per frame because the year byte is printed as hex digits,
        ' and a one-digit year would otherwise lose its leading zero.
        Dim Century As String
        'aCALCULAR LA SUMA DE COMROBACION
        For i = 0 To 31
            ' Not on a Byte gives its bitwise complement 255 − b, and adding the Integer 1 widens
            ' the result to Integer, so each term is 256 − b, the two's-complement negative of the
            ' byte modulo 256. For example, b = 0 adds 256, which disappears after masking.
            Chksum = Chksum + (Not Trama_Recibida(i)) + 1


        Next
        ' Keeping the low 8 bits leaves the negated byte sum modulo 256. Example: if bytes 0 to 31
        ' add up to 0x105 (261), the terms total 32×256 − 261, whose low byte is 0xFB, so byte 32
        ' must be 0xFB for the frame to be accepted.
        Chksum = Chksum And &HFF
        ' After the mask, both sides of the comparison lie in 0–255, so a byte holding the exact
        ' negated sum is the only value that passes.
        If Chksum = Trama_Recibida(32) Then

            Chksum_OK = True
        End If

        If Chksum_OK = True Then


            ' Every recognised event line starts with " -" followed immediately by the date, while
            ' an unknown event gets only the text after it.
            Cadena = " -"
            ' The year byte is printed with Hex, so it holds two BCD digits. 0x10 is 16, which
            ' passes this test and gives "2010", while 0x09 prints as "9" and needs "200" to read
            ' "2009".
            If Trama_Recibida(2) >= 10 Then
                Century = "20"
            Else
                Century = "200"
            End If
            ' CType to the Evento enum does no range check, so any code byte that matches no
            ' listed member falls through to Case Else.
            Select Case CType(Trama_Recibida(9), Evento)

                Case Evento.LLAMADA_placa_mon
                    ' Bytes 2, 3 and 4 hold the date and are printed in hex, so BCD values read as
                    ' decimal digits; for example, month 0x12 prints "12". Add_Cero's result for
                    ' each byte is placed in front of its hex text, and every case below repeats
                    ' this layout.
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    ' Bytes 5, 6 and 7 give hours, minutes and seconds, printed in the same hex
                    ' form as the date.
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    ' Unlike the date, the log number in byte 8 is concatenated in decimal, so
                    ' 0x12 shows as "18".
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   PANEL:" & Add_Cero(Trama_Recibida(10)) & Trama_Recibida(10)
                    ' The monitor is identified by two bytes, 11 and 12, joined with "-". Each
                    ' byte is printed in decimal and preceded by Add_Ceros rather than Add_Cero.
                    Cadena = Cadena & "   CALLING TO MONITOR:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & "-" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)
                Case Evento.LLAMADA_placa_csj
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   PANEL:" & Add_Cero(Trama_Recibida(10)) & Trama_Recibida(10)
                    ' This case uses the same fields as the direct call; only the label shows that
                    ' the call goes through the switchboard.
                    Cadena = Cadena & "   CALLING THROUGH SWITCHBOARD TO MONITOR:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & "-" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)
                Case Evento.LLAMADA_csj_mon
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    ' There is no panel byte here because the switchboard is the caller, so only
                    ' the monitor pair in bytes 11 and 12 is shown.
                    Cadena = Cadena & "   SWITCHBOARD CALLING TO MONITOR:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & "-" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)
                Case Evento.LLAMADA_mon_csj
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    ' The monitor is written first here because it is the caller, and the fixed
                    ' trailing text names the switchboard.
                    Cadena = Cadena & "   MONITOR:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & "-" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12) & "   CALLING TO SWITHCBOARD"
                Case Evento.LLAMADA_csj_csj
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    ' Switchboard-to-switchboard calls use single bytes, 10 for the caller and 11
                    ' for the callee, and byte 12 is not read.
                    Cadena = Cadena & "   SWITCHBOARD:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Cadena = Cadena & "   CALLING TO SWITCHBOARD:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11)

                Case Evento.LINEA_OCUPADA_placa_mon
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    ' Engaged-line events reuse the call layout, with the panel in byte 10 and the
                    ' monitor pair in bytes 11 and 12.
                    Cadena = Cadena & "   LINE_ENGAGED BETWEEN PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Cadena = Cadena & "   AND MONITOR:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & "-" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)
                Case Evento.LINEA_OCUPADA_placa_csj
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   LINE_ENGAGED BETWEEN PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    ' Only the panel is numbered here; the switchboard side takes no byte from the
                    ' frame.
                    Cadena = Cadena & "   AND SWITCHBOARD"
                Case Evento.LINEA_OCUPADA_mon_csj
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    ' Here the monitor pair comes from bytes 10 and 11, not from 11 and 12 as in
                    ' the other monitor cases, so any change to the frame layout must handle this
                    ' case separately.
                    Cadena = Cadena & "   LINE_ENGAGED BETWEEN MONITOR:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10) & "-" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11)
                    Cadena = Cadena & "   AND SWITCHBOARD"

                Case Evento.LINEA_OCUPADA_csj_csj
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    ' Both switchboards are single bytes, 10 and 11, matching the
                    ' switchboard-to-switchboard call case.
                    Cadena = Cadena & "   LINE_ENGAGED BETWEEN SWITCHBOARD:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Cadena = Cadena & "   AND SWITCHBOARD:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11)

                Case Evento.LINEA_LIBRE
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    ' Line-free events carry no party bytes, so only the date, time and log number
                    ' are shown.
                    Cadena = Cadena + "   END OF COMMUNICATION"

                Case Evento.ABREPUERTAS_placa_mon
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   MONITOR:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & "-" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)
                    ' Panel byte 10 is printed after the monitor pair, which reverses the order
                    ' used in the call cases.
                    Cadena = Cadena & "   OPENS DOOR OF PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)

                Case Evento.ABREPUERTAS_placa_csj
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    ' The switchboard side has no number, so only panel byte 10 is decoded.
                    Cadena = Cadena & "   SWITCHBOARD OPENS DOOR OF PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)

                Case Evento.AUTOENCENDIDO
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))

                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    ' Self-start events name only the panel, taken from byte 10.
                    Cadena = Cadena & "   SELF START OF PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)

                Case Evento.RESET
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    ' Reset, initialisation, host connection, host disconnection and download
                    ' events, in this case and the four after it, carry only the common header
                    ' fields.
                    Cadena = Cadena & "   RESET"

                Case Evento.INICIO_BD
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   INITIALIZATION"
                Case Evento.CONEXION_HOST
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   HOST CONNECTION"
                Case Evento.DESCONEXION_HOST
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   HOST DISCONNECTION"
                Case Evento.DESCARGA
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   DOWNLOAD"
                Case Evento.SINCRONIZACION
                    Cadena = Cadena + Century + Hex(Trama_Recibida(2)) + "/" + Add_Cero(Trama_Recibida(3)) + Hex(Trama_Recibida(3)) + "/" + Add_Cero(Trama_Recibida(4)) + Hex(Trama_Recibida(4))
                    Cadena = Cadena + "   " + Add_Cero(Trama_Recibida(5)) + Hex(Trama_Recibida(5)) + ":" + Add_Cero(Trama_Recibida(6)) + Hex(Trama_Recibida(6)) + ":" + Add_Cero(Trama_Recibida(7)) + Hex(Trama_Recibida(7))
                    Cadena = Cadena & " " & "  LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    ' The new clock value comes from bytes 10 to 15, in year, month, day, hour,
                    ' minute and second order, all in hex. Unlike the header date, this year gets
                    ' no century prefix and no Add_Cero, so 0x25 prints as "25".
                    Cadena = Cadena & "   CLOCK SET TO:   " & Hex(Trama_Recibida(10)) & "/" & Add_Cero(Trama_Recibida(11)) & Hex(Trama_Recibida(11)) & "/" & Add_Cero(Trama_Recibida(12)) & Hex(Trama_Recibida(12)) & "   " & Add_Cero(Trama_Recibida(13)) & Hex(Trama_Recibida(13)) & ":" & Add_Cero(Trama_Recibida(14)) & Hex(Trama_Recibida(14)) & ":" & Add_Cero(Trama_Recibida(15)) & Hex(Trama_Recibida(15))
                Case Else
                    ' Unknown codes get no date, time or log number, so the line reads only "
                    ' -UNKNOWN EVENT".
                    Cadena = Cadena + "UNKNOWN EVENT"
            End Select
            ' Chr(10) ends each entry, so successive frames appear on separate lines in both the
            ' text box and the file.
            Cadena = Cadena + Chr(10)

            'Almacena la trama para Volcarla en el Voxt
            If Longitud_DB < 1500 Then
                ' This method reads Longitud_DB but never changes it. While it stays at 1500 or
                ' more, entries still go to Archivo_aux but are not added to the box.
                RichTextBoxDB.Text = RichTextBoxDB.Text + Cadena
            End If
            ' Every frame that passes the checksum is written here regardless of the display
            ' limit, so the file receives all decoded entries.
            Archivo_aux.Write(Cadena)
        Else
            ' This method only ever sets the flag to True and never clears it. A frame that fails
            ' the checksum produces no text in either output.
            Error_Chksum = True
        End If

    End Sub

End Class
