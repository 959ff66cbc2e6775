''' <summary>
''' Main form. Opens the counting screen, and creates or deletes the database that it reads and
''' writes. The product list (barras) is filled from outside the program.
''' </summary>
Public Class principal

    Private Sub btInventario_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btInventario.Click
        Me.Hide()
        formularioAtual = New Inventario()
        formularioAtual.Show()
    End Sub

    Private Sub btCriaBD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btCriaBD.Click
        Try
            CriaBD("inventario")
            AbreConexao("inventario")
            ExecutaComandoSQL("CREATE TABLE barras (codigo NVARCHAR(14))")
            ExecutaComandoSQL("CREATE TABLE INVENTARIO (CODIGO NVARCHAR(14), QTDE INT)")
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            FechaConexao()
        End Try
    End Sub

    Private Sub btDeletaBD_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btDeletaBD.Click
        deletadb()
    End Sub

    ''' <summary>
    ''' The first main form stays hidden while the counting screen's Escape shows a new one, so
    ''' closing any of them ends the program.
    ''' </summary>
    Private Sub principal_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Application.Exit()
    End Sub

End Class
