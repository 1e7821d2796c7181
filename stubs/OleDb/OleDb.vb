' Stand-in for the Jet provider (Microsoft.Jet.OleDb.4.0) behind System.Data.OleDb, which these
' machines lack and Mono does not implement: only what FormDL1 calls, handing the work to
' SQLite through Mono.Data.Sqlite. The .mdb files it opens are SQLite files.
Imports System.Collections.Generic
Imports Mono.Data.Sqlite

Public Class OleDbConnection

    Public Property ConnectionString As String
    Friend Conexion As SqliteConnection

    ''' <summary>
    ''' Opens the file that the connection string's "data source=" names.
    ''' </summary>
    Public Sub Open()
        Dim fichero As String = ""
        For Each parte As String In ConnectionString.Split(";"c)
            Dim clave() As String = parte.Split(New Char() {"="c}, 2)
            If clave.Length = 2 AndAlso clave(0).Trim().ToLowerInvariant() = "data source" Then
                fichero = clave(1).Trim()
            End If
        Next
        Conexion = New SqliteConnection("Data Source=" & fichero)
        Conexion.Open()
    End Sub

    Public Sub Close()
        If Conexion IsNot Nothing Then
            Conexion.Close()
            Conexion = Nothing
        End If
    End Sub

End Class

Public Class OleDbParameter

    Friend ReadOnly Valor As Object

    Public Sub New(ByVal nombre As String, ByVal valor As Object)
        Me.Valor = valor
    End Sub

End Class

Public Class OleDbParameterCollection

    Friend ReadOnly Lista As New List(Of OleDbParameter)

    Public Sub Add(ByVal parametro As OleDbParameter)
        Lista.Add(parametro)
    End Sub

    Public Sub Clear()
        Lista.Clear()
    End Sub

End Class

Public Class OleDbCommand

    Public Property Connection As OleDbConnection
    Public Property CommandText As String
    Public ReadOnly Property Parameters As New OleDbParameterCollection

    ''' <summary>
    ''' Runs the command text with the "?" values bound in order.
    ''' </summary>
    Public Function ExecuteNonQuery() As Integer
        Using orden As New SqliteCommand(CommandText, Connection.Conexion)
            For Each parametro As OleDbParameter In Parameters.Lista
                orden.Parameters.Add(New SqliteParameter() With {.Value = parametro.Valor})
            Next
            Return orden.ExecuteNonQuery()
        End Using
    End Function

End Class
