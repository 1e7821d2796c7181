' Stand-in for the door-entry event data logger, a device these machines lack: a console
' program on the far end of a socat pair of pseudo-terminals, answering the frames that
' FormDL1 sends as shared/PROTOCOL.md sets them out.
' Usage: DataLoggerSim.exe <device path> <logger ID> <events file>
' The events file holds one event a line: hex bytes for record positions 2 onward (YY MM DD hh
' mm ss in BCD, log number, event code, event data); the rest of the 33 bytes is zero and the
' checksum is computed.
Imports System.Collections.Generic
Imports System.IO

Module DataLoggerSim

    Const VERSION As String = "SIM100"
    Const INICIO_BD As Byte = 51

    Dim Entrada, Salida As FileStream
    Dim Identificador As Byte
    Dim Eventos As New List(Of Byte())
    ' The logger's clock runs as the machine's time plus this offset, which Set Clock changes.
    Dim Desfase As TimeSpan = TimeSpan.Zero

    Sub Main(ByVal args() As String)
        Dim atendido As Boolean = False
        Dim codigo As Integer
        Dim trama() As Byte
        Identificador = CByte(args(1))
        For Each linea As String In File.ReadAllLines(args(2))
            Dim campos() As String = linea.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If campos.Length > 0 Then
                Dim datos(campos.Length - 1) As Byte
                For i As Integer = 0 To campos.Length - 1
                    datos(i) = Convert.ToByte(campos(i), 16)
                Next
                Eventos.Add(Registro(datos))
            End If
        Next
        Entrada = New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        Salida = New FileStream(args(0), FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        Do
            codigo = Entrada.ReadByte()
            Select Case codigo
                Case -1
                    Exit Do
                Case &H43 ' connect: ID AA BB CC 00
                    trama = Leer(5)
                    atendido = (trama(0) = Identificador)
                    If atendido Then Enviar(Identificador)
                Case &H4C ' used memory
                    Leer(1)
                    If atendido Then Enviar(&H4C, Eventos.Count And &HFF, Eventos.Count >> 8)
                Case &H5A ' version
                    Leer(1)
                    If atendido Then
                        Enviar(&H5A)
                        Enviar(Text.Encoding.ASCII.GetBytes(VERSION))
                    End If
                Case &H53 ' set clock: YY MM DD hh mm ss 00
                    trama = Leer(7)
                    If atendido Then
                        Desfase = New DateTime(2000 + DeBcd(trama(0)), DeBcd(trama(1)), DeBcd(trama(2)), DeBcd(trama(3)), DeBcd(trama(4)), DeBcd(trama(5))) - DateTime.Now
                        Enviar(&H53, 0, 0)
                    End If
                Case &H48 ' check clock
                    Leer(1)
                    If atendido Then
                        Enviar(&H48)
                        Enviar(Reloj())
                    End If
                Case &H42 ' erase: the duration is the number of events held
                    Leer(1)
                    If atendido Then
                        Enviar(&H42, Eventos.Count And &HFF, Eventos.Count >> 8)
                        Vaciar()
                    End If
                Case &H45 ' format
                    Leer(1)
                    If atendido Then
                        Enviar(&H45)
                        Vaciar()
                    End If
                Case &H56 ' download: a 3-byte header, then the records
                    Leer(1)
                    If atendido Then
                        Enviar(&H56, Eventos.Count And &HFF, Eventos.Count >> 8)
                        For Each evento As Byte() In Eventos
                            Enviar(evento)
                        Next
                    End If
                Case &H44 ' disconnect
                    Leer(1)
                    atendido = False
            End Select
        Loop
    End Sub

    ''' <summary>
    ''' A 33-byte record: bytes 0 and 1 zero, the given bytes from position 2, the rest zero and
    ''' the checksum in byte 32, so that bytes 0 to 32 sum to a multiple of 256.
    ''' </summary>
    Function Registro(ByVal datos() As Byte) As Byte()
        Dim trama(32) As Byte
        Dim suma As Integer = 0
        Array.Copy(datos, 0, trama, 2, Math.Min(datos.Length, 30))
        For i As Integer = 0 To 31
            suma += trama(i)
        Next
        trama(32) = CByte((256 - suma Mod 256) Mod 256)
        Return trama
    End Function

    ''' <summary>
    ''' Erase and format leave one INICIO_BD event stamped with the clock, as a logger starting a
    ''' new database does.
    ''' </summary>
    Sub Vaciar()
        Dim datos As New List(Of Byte)(Reloj())
        datos.Add(Identificador)
        datos.Add(INICIO_BD)
        Eventos.Clear()
        Eventos.Add(Registro(datos.ToArray()))
    End Sub

    Function Reloj() As Byte()
        Dim ahora As DateTime = DateTime.Now + Desfase
        Return New Byte() {ABcd(ahora.Year - 2000), ABcd(ahora.Month), ABcd(ahora.Day), ABcd(ahora.Hour), ABcd(ahora.Minute), ABcd(ahora.Second)}
    End Function

    Function ABcd(ByVal n As Integer) As Byte
        Return CByte((n \ 10) * 16 + n Mod 10)
    End Function

    Function DeBcd(ByVal b As Byte) As Integer
        Return (b >> 4) * 10 + (b And &HF)
    End Function

    Function Leer(ByVal cuantos As Integer) As Byte()
        Dim trama(cuantos - 1) As Byte
        For i As Integer = 0 To cuantos - 1
            trama(i) = CByte(Math.Max(Entrada.ReadByte(), 0))
        Next
        Return trama
    End Function

    Sub Enviar(ByVal ParamArray bytes() As Byte)
        Salida.Write(bytes, 0, bytes.Length)
        Salida.Flush()
    End Sub

End Module
