' Shares database helpers and state across forms. One SqlCeConnection is opened by AbreConexao
' against a named .sdf on the storage card, used by ExecutaComandoSQL and closed by FechaConexao,
' so calls go open, execute, close. formularioAtual holds the form being shown, and AtivaAcumulado
' holds the running-total toggle. CriaBD creates a named database, and deletadb removes
' inventario.sdf.
Imports System.Data.SqlServerCe
Imports System.IO

Module Module1

    ''' <summary>
    ''' Starts with no connection string; AbreConexao replaces it.
    ''' </summary>
    Private conexao As New SqlCeConnection
    Public formularioAtual As Form
    Public AtivaAcumulado As Boolean = True

    Public Sub AbreConexao(ByVal banco As String)
        Try
            ' A connection that is already open is kept, so a different banco takes effect only
            ' after FechaConexao.
            If conexao.State = System.Data.ConnectionState.Closed Then
                Dim stringConexao As String = "data source=\Storage Card\" & banco & ".sdf"
                conexao = New SqlCeConnection(stringConexao)
                conexao.Open()
            End If
        Catch ex As Exception
            ' The error is rethrown with only the inner message added to the text.
            Throw New Exception("Ocorreu um problema na conexão com o base de dados, devido ao seguinte erro: " & ex.Message)
        End Try
    End Sub

    Public Sub FechaConexao()
        Try
            If conexao.State = ConnectionState.Open Then
                conexao.Close()
            End If
        Catch ex As Exception
            Throw New Exception("Ocorreu um problema na conexão com o base de dados, devido ao seguinte erro: " & ex.Message)
        End Try
    End Sub

    Public Sub CriaBD(ByVal nomeBD As String)
        Using engine As New SqlCeEngine("data source=\Storage Card\" & nomeBD & ".sdf")
            engine.CreateDatabase()
        End Using
    End Sub

    Public Sub ExecutaComandoSQL(ByVal sql As String)
        Try
            ' Runs on whatever conexao holds, so AbreConexao must have opened it first.
            Using com As New SqlCeCommand(sql, conexao)
                com.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            Throw New Exception("Ocorreu um problema na conexão com o base de dados, devido ao seguinte erro: " & ex.Message)
        End Try
    End Sub

    Public Sub deletadb()
        Dim caminho As String = "\Storage Card\inventario.sdf"
        ' A missing file is not treated as an error.
        If File.Exists(caminho) Then
            File.Delete(caminho)
        End If

    End Sub
End Module
