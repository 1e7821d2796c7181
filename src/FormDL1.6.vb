' Checks and decodes an incoming event frame of at least 33 bytes, then shows it on screen and
' stores it in an Access table through OleDb. Bytes 0 to 31 produce a checksum that must equal
' byte 32. Only then is byte 9 read as the event type, and bytes 2 to 8 (plus 10 to 15 for some
' events) are turned into text. Each Case fills the form-level fields Fecha, Hora, DataLogger,
' TipoEvento, Origen and Destino, and separately builds a display line. The line is then appended
' to RichTextBoxDB, and the six fields are inserted as one row through the shared Cmd, which needs
' an open connection. A checksum mismatch only raises Error_Chksum.
Option Strict Off
Option Explicit On 

Imports PuertoSerie
Imports System.Data.OleDb

Partial Public Class FormDL1
    Inherits System.Windows.Forms.Form

    'SUB DE FORMATEO /CODIFICAR_TRAMA\ PROTOCOLO ACCESS

    Private Sub Decodificar_Trama_Access(ByVal Trama_Recibida() As Byte)

        ' Running total of the frame bytes in two's-complement form. It is an Integer so that the
        ' sum of up to 32 terms of 256 each (at most 8192) cannot overflow before it is masked.
        Dim Chksum As Integer = 0

        ' Prefix placed in front of the year text taken from byte 2, chosen below so that one- and
        ' two-digit years both come out as four characters.
        Dim Century As String
        Dim Chksum_OK As Boolean = False
        ' Starts as Nothing. The VB & operator treats Nothing as an empty string, so the first
        ' append in each Case starts the line with no leading text.
        Dim Cadena As String

        ' Covers bytes 0 to 31, which is 32 bytes; byte 32 is the checksum itself and is left out.
        ' The array needs at least 33 elements, or the comparison below throws
        ' IndexOutOfRangeException.
        For i As Integer = 0 To 31
            ' Not applied to a Byte gives 255 minus the byte, and the + 1 turns that into 256
            ' minus the byte. So each term adds the negative of the byte modulo 256. A zero byte
            ' adds 256, which the mask below removes.
            Chksum = Chksum + (Not Trama_Recibida(i)) + 1
        Next

        ' Keeps the low 8 bits, which gives the two's complement of the byte sum. Example: if
        ' bytes 0 to 31 add up to &H10, the total is 32*256 - 16 = 8176, and 8176 And 255 = &HF0.
        ' Byte 32 must then hold &HF0, and all 33 bytes together sum to 0 modulo 256.
        Chksum = Chksum And 255

        ' The decoding branch below runs only when the checksum matches.
        If Chksum = Trama_Recibida(32) Then
            Chksum_OK = True
        Else
            Chksum_OK = False
        End If

        ' On a mismatch nothing is displayed or stored, and Fecha, Hora and the other form fields
        ' keep whatever the previous valid frame left in them.
        If Chksum_OK Then

            ' Byte 2 is the year, printed later with Hex. Example: &H09 is 9, which is below 10,
            ' so the prefix is "200" and Hex gives "9", making "2009". &H15 is 21, which is at
            ' least 10, so the prefix is "20" and the result is "2015".
            If (Trama_Recibida(2) >= 10) Then
                Century = "20"
            Else
                Century = "200"
            End If

            ' Byte 9 is cast to the Evento enumeration. A byte value that matches none of the
            ' listed members does not throw; it reaches Case Else, which still stores a row.
            Select Case CType(Trama_Recibida(9), Evento)
                Case Evento.LLAMADA_placa_mon
                    ' Hex prints each date byte as its hex digits, so a day byte &H07 prints as
                    ' "7" and &H25 prints as "25". Add_Cero's result for the same byte goes in
                    ' front of each part. Fecha is laid out year/month/day, and every Case builds
                    ' it identically.
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    ' Bytes 5, 6 and 7 are hour, minute and second, formatted the same way as the
                    ' date parts. For example, a minute byte &H45 prints as "45".
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    ' Unlike the date and time bytes, byte 8 is concatenated as a decimal number
                    ' rather than through Hex. A byte of 12 gives "12", while &H12 would give
                    ' "18".
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "PANEL CALLING TO MON"
                    ' Device numbers use Add_Ceros rather than Add_Cero. Byte 10 is the panel, and
                    ' bytes 11 and 12 form the SDL and MON pair placed in Destino.
                    Origen = "PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Destino = "SDL:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & " - MON:" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)

                    ' Cadena builds only the screen line. It is separate from the six fields
                    ' stored in the table, and a vbLf is added after the Select for every event.
                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    ' Segments of the display line are separated by three spaces: date, time, LOG
                    ' and then the event text.
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   PANEL:" & Add_Cero(Trama_Recibida(10)) & Trama_Recibida(10)
                    ' On screen the monitor appears as the two numbers from bytes 11 and 12 joined
                    ' by a dash, while the stored Destino labels them SDL and MON.
                    Cadena = Cadena & "   CALLING TO MONITOR:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & "-" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)

                ' Uses the same byte positions as the previous Case; only TipoEvento and the
                ' screen wording differ. The date, time and LOG lines are repeated in every Case,
                ' so a change to the frame layout must be made in each one.
                Case Evento.LLAMADA_placa_csj
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "CALL THROUGH SB TO MON"
                    Origen = "PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Destino = "SDL:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & " - MON:" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   PANEL:" & Add_Cero(Trama_Recibida(10)) & Trama_Recibida(10)
                    Cadena = Cadena & "   CALLING THROUGH SWITCHBOARD TO MONITOR:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & "-" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)

                ' The switchboard has no number in this frame, so Origen is "-" and byte 10 is not
                ' read. Only the monitor pair in bytes 11 and 12 is used.
                Case Evento.LLAMADA_csj_mon
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "SB CALLING TO MON"
                    Origen = "-"
                    Destino = "SDL:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & " - MON:" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   SWITCHBOARD CALLING TO MONITOR:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & "-" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)

                ' The reverse direction of the previous Case: the SDL and MON bytes fill Origen,
                ' and Destino is "-" because the switchboard carries no number.
                Case Evento.LLAMADA_mon_csj
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "MON CALLING TO SB"
                    Origen = "SDL:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & " - MON:" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)
                    Destino = "-"

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   MONITOR:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & "-" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)
                    Cadena = Cadena & "   CALLING TO SWITHCBOARD"

                ' Bytes 10 and 11 here are two switchboard numbers, one for each end. Byte 12 is
                ' not read.
                Case Evento.LLAMADA_csj_csj
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "SB CALLING TO SB"
                    Origen = "SB:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Destino = "SB:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11)

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   SWITCHBOARD:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Cadena = Cadena & "   CALLING TO SWITCHBOARD:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11)

                ' Reads bytes 10, 11 and 12 in the same roles as a panel calling a monitor, but
                ' records the line as engaged instead of calling.
                Case Evento.LINEA_OCUPADA_placa_mon
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "LINE ENGAGED PANEL & MON"
                    Origen = "PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Destino = "SDL:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & " - MON:" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   LINE_ENGAGED BETWEEN PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Cadena = Cadena & "   AND MONITOR:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & "-" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)

                ' Only the panel number in byte 10 is read. The switchboard end is written as "-"
                ' in Destino and as plain text on screen.
                Case Evento.LINEA_OCUPADA_placa_csj
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "LINE ENGAGED PANEL & SB"
                    Origen = "PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Destino = "-"

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   LINE_ENGAGED BETWEEN PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Cadena = Cadena & "   AND SWITCHBOARD"

                ' In this Case the SDL and MON pair comes from bytes 10 and 11, not from 11 and 12
                ' as in the other monitor events. Any change to byte positions has to keep this
                ' difference in mind.
                Case Evento.LINEA_OCUPADA_mon_csj
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "LINE ENGAGED MON & SB"
                    Origen = "SDL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10) & " - MON:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11)
                    Destino = "-"

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   LINE_ENGAGED BETWEEN MONITOR:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10) & "-" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11)
                    Cadena = Cadena & "   AND SWITCHBOARD"

                ' Same byte use as the switchboard-to-switchboard call: byte 10 is one end and
                ' byte 11 the other.
                Case Evento.LINEA_OCUPADA_csj_csj
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "LINE ENGAGED SB & SB"
                    Origen = "SB:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Destino = "SB:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11)

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   LINE_ENGAGED BETWEEN SWITCHBOARD:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)
                    Cadena = Cadena & "   AND SWITCHBOARD:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11)

                ' No device bytes are read; Origen and Destino are both "-" and the screen line
                ' ends with the fixed text.
                Case Evento.LINEA_LIBRE
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "END OF COMMUNICATION"
                    Origen = "-"
                    Destino = "-"

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   END OF COMMUNICATION"

                ' The monitor is the acting side, so the SDL and MON pair from bytes 11 and 12
                ' goes to Origen. The panel from byte 10 becomes Destino, the opposite placement
                ' from the call events.
                Case Evento.ABREPUERTAS_placa_mon
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "MONITOR OPENS DOOR OF PANEL"
                    Origen = "SDL:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & " - MON:" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)
                    Destino = "PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   MONITOR:" & Add_Ceros(Trama_Recibida(11)) & Trama_Recibida(11) & "-" & Add_Ceros(Trama_Recibida(12)) & Trama_Recibida(12)
                    Cadena = Cadena & "   OPENS DOOR OF PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)

                ' The switchboard carries no number, so Origen is "-" and only the panel in byte
                ' 10 is recorded, as Destino.
                Case Evento.ABREPUERTAS_placa_csj
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "SB OPENS DOOR OF PANEL"
                    Origen = "-"
                    Destino = "PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   SWITCHBOARD OPENS DOOR OF PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)

                ' The panel that started itself, from byte 10, is stored as Destino, with Origen
                ' left as "-".
                Case Evento.AUTOENCENDIDO
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "SELF START OF PANEL"
                    Origen = "-"
                    Destino = "PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   SELF START OF PANEL:" & Add_Ceros(Trama_Recibida(10)) & Trama_Recibida(10)

                ' This Case and the following ones up to DESCARGA read only the common date, time
                ' and logger bytes. They differ only in TipoEvento and the fixed text ending the
                ' screen line.
                Case Evento.RESET
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "RESET"
                    Origen = "-"
                    Destino = "-"

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   RESET"

                Case Evento.INICIO_BD
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "INITIALIZATION"
                    Origen = "-"
                    Destino = "-"

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   INITIALIZATION"

                ' Host connection and disconnection events are logged like any other frame, with
                ' "-" for both device fields.
                Case Evento.CONEXION_HOST
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "HOST CONNECTION"
                    Origen = "-"
                    Destino = "-"

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   HOST CONNECTION"

                Case Evento.DESCONEXION_HOST
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "HOST DISCONNECTION"
                    Origen = "-"
                    Destino = "-"

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   HOST DISCONNECTION"

                Case Evento.DESCARGA
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "DOWNLOAD"
                    Origen = "-"
                    Destino = "-"

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    Cadena = Cadena & "   DOWNLOAD"

                ' Bytes 10 to 15 carry the date and time that the clock was set to, formatted with
                ' Hex like bytes 2 to 7. The Origen and Destino columns hold that date and time
                ' text instead of device names.
                Case Evento.SINCRONIZACION
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "CLOCK SET TO"
                    ' The year from byte 10 is printed without the Century prefix, so the stored
                    ' date part starts with the hex digits of that byte alone.
                    Origen = "DATE: " & Hex(Trama_Recibida(10)) & "/" & Add_Cero(Trama_Recibida(11)) & Hex(Trama_Recibida(11)) & "/" & Add_Cero(Trama_Recibida(12)) & Hex(Trama_Recibida(12))
                    Destino = "TIME: " & Add_Cero(Trama_Recibida(13)) & Hex(Trama_Recibida(13)) & ":" & Add_Cero(Trama_Recibida(14)) & Hex(Trama_Recibida(14)) & ":" & Add_Cero(Trama_Recibida(15)) & Hex(Trama_Recibida(15))

                    Cadena = Cadena & Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    Cadena = Cadena & "   LOG:" & Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    ' The screen line repeats the set-to date and time from bytes 10 to 15 after
                    ' the frame's own timestamp, again without a century prefix.
                    Cadena = Cadena & "   CLOCK SET TO:   " & Hex(Trama_Recibida(10)) & "/" & Add_Cero(Trama_Recibida(11)) & Hex(Trama_Recibida(11)) & "/" & Add_Cero(Trama_Recibida(12)) & Hex(Trama_Recibida(12))
                    Cadena = Cadena & "   " & Add_Cero(Trama_Recibida(13)) & Hex(Trama_Recibida(13)) & ":" & Add_Cero(Trama_Recibida(14)) & Hex(Trama_Recibida(14)) & ":" & Add_Cero(Trama_Recibida(15)) & Hex(Trama_Recibida(15))

                ' The stored row still gets the full date, time and logger fields, but the screen
                ' line is only "UNKNOWN EVENT", with no timestamp.
                Case Else
                    Fecha = Century & Hex(Trama_Recibida(2)) & "/" & Add_Cero(Trama_Recibida(3)) & Hex(Trama_Recibida(3)) & "/" & Add_Cero(Trama_Recibida(4)) & Hex(Trama_Recibida(4))
                    Hora = Add_Cero(Trama_Recibida(5)) & Hex(Trama_Recibida(5)) & ":" & Add_Cero(Trama_Recibida(6)) & Hex(Trama_Recibida(6)) & ":" & Add_Cero(Trama_Recibida(7)) & Hex(Trama_Recibida(7))
                    DataLogger = Add_Cero(Trama_Recibida(8)) & Trama_Recibida(8)
                    TipoEvento = "UNKNOWN EVENT"
                    Origen = "-"
                    Destino = "-"

                    Cadena = Cadena & "UNKNOWN EVENT"
            End Select

            ' Ends each event's text with a line feed, so successive frames appear as separate
            ' lines in RichTextBoxDB.
            Cadena = Cadena & vbLf

            ' The screen is appended to only while Longitud_DB is below 1500, and this method does
            ' not change Longitud_DB. Whatever the length, the database insert below still runs
            ' for every valid frame.
            If Longitud_DB < 1500 Then
                RichTextBoxDB.Text = RichTextBoxDB.Text & Cadena
            End If

            Try
                ' OleDb binds ? placeholders by position and ignores the parameter names. The six
                ' Add calls must therefore stay in the same order as the column list.
                Cmd.CommandText = "INSERT INTO Tabla1 (Date_, Time_, DataLogger, Event, Origin, Destination) VALUES(?, ?, ?, ?, ?, ?)"
                ' Cmd is shared at form level, so any parameters left from another command would
                ' otherwise be bound ahead of these six and shift every value.
                Cmd.Parameters.Clear()
                ' Each value is the string built in the chosen Case. Date_ and Time_ receive text
                ' such as a year/month/day string, not a DateTime.
                Cmd.Parameters.Add(New OleDbParameter("@Date_", Fecha))
                Cmd.Parameters.Add(New OleDbParameter("@Time_", Hora))
                Cmd.Parameters.Add(New OleDbParameter("@DataLogger", DataLogger))
                Cmd.Parameters.Add(New OleDbParameter("@Event", TipoEvento))
                Cmd.Parameters.Add(New OleDbParameter("@Origin", Origen))
                Cmd.Parameters.Add(New OleDbParameter("@Destination", Destino))
                ' Inserts exactly one row per frame that passes the checksum. A frame received
                ' twice produces two identical rows, because nothing here checks for duplicates.
                Cmd.ExecuteNonQuery()
                ' Leaves Cmd without parameters for its next user. This line is skipped when
                ' ExecuteNonQuery throws, but the Clear before the next insert covers that case.
                Cmd.Parameters.Clear()
            Catch ex As Exception
                ' On failure the row is lost, but the screen line has already been appended, so
                ' the display can show an event the table lacks. MsgBox waits for the user to
                ' close it before the method returns.
                MsgBox("DB Insertion Error: " & ex.Message, MsgBoxStyle.OkOnly, "Data-Logger v1.0")
            End Try

        Else
            ' The flag is only set here and never cleared by this method, so it stays True after a
            ' later good frame unless other code resets it.
            Error_Chksum = True
        End If

    End Sub

End Class
