' Stand-in for SQL Server Compact (System.Data.SqlServerCe), which this machine does not have.
' Only the members that the program calls; the work is handed on to SQLite through Mono.Data.Sqlite.
Imports System.Collections.Generic
Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    Public Class SqlCeConnection
        Friend ReadOnly Conexao As SqliteConnection
        ' Commands and readers, released on Close as SQL Server Compact does; left to the garbage
        ' collector, they would keep the SQLite file and its WAL open after Close.
        Friend ReadOnly Abertos As New List(Of IDisposable)

        Public Sub New()
            Conexao = New SqliteConnection()
        End Sub

        ''' <summary>
        ''' The data source stays as written. WAL lets one connection insert while another still
        ''' holds a reader open, as SQL Server Compact allows. A missing file is an error, as there.
        ''' </summary>
        Public Sub New(ByVal connectionString As String)
            Conexao = New SqliteConnection(connectionString & ";journal mode=Wal;failifmissing=True")
        End Sub

        Public ReadOnly Property State() As ConnectionState
            Get
                Return Conexao.State
            End Get
        End Property

        Public Sub Open()
            Conexao.Open()
        End Sub

        Public Sub Close()
            For i As Integer = Abertos.Count - 1 To 0 Step -1
                Abertos(i).Dispose()
            Next
            Abertos.Clear()
            Conexao.Close()
        End Sub
    End Class

    Public Class SqlCeCommand
        Implements IDisposable
        Private ReadOnly comando As SqliteCommand
        Private ReadOnly conexao As SqlCeConnection

        Public Sub New(ByVal sql As String, ByVal connection As SqlCeConnection)
            comando = New SqliteCommand(sql, connection.Conexao)
            conexao = connection
            conexao.Abertos.Add(comando)
        End Sub

        Public ReadOnly Property Parameters() As SqlCeParameterCollection
            Get
                Return New SqlCeParameterCollection(comando.Parameters)
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Return comando.ExecuteNonQuery()
        End Function

        Public Function ExecuteReader() As SqlCeDataReader
            Dim leitor As SqliteDataReader = comando.ExecuteReader()
            conexao.Abertos.Add(leitor)
            Return New SqlCeDataReader(leitor)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            conexao.Abertos.Remove(comando)
            comando.Dispose()
        End Sub
    End Class

    Public Class SqlCeParameterCollection
        Private ReadOnly parametros As SqliteParameterCollection

        Friend Sub New(ByVal parametros As SqliteParameterCollection)
            Me.parametros = parametros
        End Sub

        Public Sub Add(ByVal parameter As SqlCeParameter)
            parametros.Add(parameter.Parametro)
        End Sub
    End Class

    Public Class SqlCeParameter
        Friend ReadOnly Parametro As SqliteParameter

        Public Sub New(ByVal parameterName As String, ByVal value As Object)
            Parametro = New SqliteParameter(parameterName, value)
        End Sub
    End Class

    Public Class SqlCeDataReader
        Private ReadOnly leitor As SqliteDataReader

        Friend Sub New(ByVal leitor As SqliteDataReader)
            Me.leitor = leitor
        End Sub

        Public Function Read() As Boolean
            Return leitor.Read()
        End Function

        Default Public ReadOnly Property Item(ByVal name As String) As Object
            Get
                Return leitor.Item(name)
            End Get
        End Property
    End Class

    Public Class SqlCeEngine
        Implements IDisposable
        Private ReadOnly arquivo As String

        Public Sub New(ByVal connectionString As String)
            Dim partes As New Common.DbConnectionStringBuilder()
            partes.ConnectionString = connectionString
            arquivo = partes("data source")
        End Sub

        ''' <summary>Makes the empty database file; an existing one is an error.</summary>
        Public Sub CreateDatabase()
            If File.Exists(arquivo) Then
                Throw New IOException("The database file already exists: " & arquivo)
            End If
            SqliteConnection.CreateFile(arquivo)
        End Sub

        ''' <summary>Holds nothing open here: CreateFile has already closed the file.</summary>
        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Namespace
