' Stand-in for the serial-port library PuertoSerie, which no package registry serves: a small
' working replacement with only what FormDL1 calls. Port N is the path COMN in the working
' folder (on Linux a link to the tty device, such as one end of a socat pair). Open sets the
' line with stty and opens that path as a FileStream; Mono's System.IO.Ports.SerialPort cannot
' open a pseudo-terminal.
Imports System.Collections.Generic
Imports System.Diagnostics
Imports System.IO

Public Class CPuertoSerie

    Public Enum baudios
        velocidad19200 = 19200
    End Enum

    Public Enum paridad
        Ninguno
    End Enum

    Public Enum bitsStop
        Bits1
    End Enum

    Private Puerto As Integer
    Private Velocidad As baudios
    Private Flujo As FileStream
    ' Bytes that arrived but were not yet handed out by Read.
    Private Recibidos As New List(Of Byte)

    ''' <summary>
    ''' Keeps the settings for the next Open. The line is always 8 data bits, no parity and one
    ''' stop bit; the two last values are taken as the form passes them and not used here.
    ''' </summary>
    Public Sub configura(ByVal numeroPuerto As Integer, ByVal velocidad As baudios, ByVal paridad As paridad, ByVal bits As bitsStop, ByVal valor1 As Integer, ByVal valor2 As Integer)
        Puerto = numeroPuerto
        Me.Velocidad = velocidad
    End Sub

    Public ReadOnly Property Opened() As Boolean
        Get
            Return Flujo IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Sets the line raw, with no echo and reads that return at once, then opens it. Throws when
    ''' the port cannot be set or opened.
    ''' </summary>
    Public Sub Open()
        Dim ruta As String = "COM" & Puerto
        Dim stty As New ProcessStartInfo("stty", "-F " & ruta & " " & CInt(Velocidad) & " cs8 -parenb -cstopb raw -echo min 0 time 0")
        stty.UseShellExecute = False
        stty.RedirectStandardError = True
        Using proceso As Process = Process.Start(stty)
            Dim errores As String = proceso.StandardError.ReadToEnd()
            proceso.WaitForExit()
            If proceso.ExitCode <> 0 Then
                Throw New IOException(errores.Trim())
            End If
        End Using
        Flujo = New FileStream(ruta, FileMode.Open, FileAccess.ReadWrite, FileShare.ReadWrite, 1)
        Recibidos.Clear()
    End Sub

    Public Sub Close()
        Flujo.Close()
        Flujo = Nothing
        Recibidos.Clear()
    End Sub

    Public Sub Write(ByVal bytes() As Byte)
        Flujo.Write(bytes, 0, bytes.Length)
        Flujo.Flush()
    End Sub

    ''' <summary>
    ''' Hands out exactly count bytes once that many have arrived, and otherwise an empty array,
    ''' keeping what arrived for the next call.
    ''' </summary>
    Public Function Read(ByVal count As Integer) As Byte()
        Dim bloque(4095) As Byte
        Dim leidos As Integer = Flujo.Read(bloque, 0, bloque.Length)
        Do While leidos > 0
            Recibidos.AddRange(bloque.Take(leidos))
            leidos = Flujo.Read(bloque, 0, bloque.Length)
        Loop
        If Recibidos.Count < count Then
            Return New Byte() {}
        End If
        Dim salida() As Byte = Recibidos.GetRange(0, count).ToArray()
        Recibidos.RemoveRange(0, count)
        Return salida
    End Function

End Class
