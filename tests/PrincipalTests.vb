Imports System.IO

''' <summary>The main form, the program's start, the scanner, and Module1's error path.</summary>
<Collection("Telas")>
Public Class PrincipalTests

    Public Sub New()
        Prepara()
    End Sub

    <Fact>
    Public Sub OProgramaComecaPeloPrincipal()
        ' The assembly's entry point must be declared on principal, so the program starts from the
        ' main form.
        Assert.Equal(GetType(principal), GetType(principal).Assembly.EntryPoint.DeclaringType)
    End Sub

    <Fact>
    Public Sub CriarBanco_FazAsTabelas_SegundaVezMostraErro_ApagarRemove()
        Dim p As New principal()
        p.Show()
        p.btCriaBD.PerformClick()
        Assert.True(File.Exists(Banco))
        AbreConexao("inventario")
        ExecutaComandoSQL("INSERT INTO barras(codigo) VALUES('7891000100103')")
        ' The text '-012' stored in the INT column comes back as -12 through SQLite's integer
        ' affinity.
        ExecutaComandoSQL("INSERT INTO INVENTARIO(CODIGO, QTDE) VALUES('7891000100103','-012')")
        FechaConexao()
        Assert.Equal({"7891000100103|-12"}, Linhas())
        ' A second click makes CreateDatabase throw because the file exists. principal's Catch
        ' shows the message, and the form stays open.
        Assert.StartsWith("The database file already exists", Mensagem(Sub() p.btCriaBD.PerformClick()))
        Assert.True(p.Visible)
        p.btDeletaBD.PerformClick()
        Assert.False(File.Exists(Banco))
    End Sub

    <Fact>
    Public Sub LeituraSegueOCaminhoDoEnter_NumeroPequenoECodigo()
        ' 12 is both below 1000 and in barras. Each scan of it is expected as a code with quantity
        ' 1, and the unknown 5555555 adds nothing.
        Dim tela = AbreContagem("12", "7891000100103")
        Leitura("12")
        Leitura("12")
        Leitura("5555555")
        Assert.Equal({"12|1", "12|1"}, Linhas())
        Assert.Equal("2", tela.acumulado.Text)
        Assert.Equal("12", tela.ultimo.Text)
        Assert.Equal("001", tela.qtde.Text)
    End Sub

    <Fact>
    Public Sub Escape_VoltaAoPrincipal_LeituraContinua_FecharTerminaOPrograma()
        Dim tela = AbreContagem("7891000100103")
        Digita(tela, "", Keys.Escape)
        Dim novo = CType(formularioAtual, principal)
        Assert.True(novo.Visible)
        Assert.False(tela.Visible)
        novo.btInventario.PerformClick()
        Processa()
        ' The Reader survives the screen change, so a scan after reopening still reaches the new
        ' screen.
        Leitura("7891000100103")
        Assert.Equal({"7891000100103|1"}, Linhas())
        Digita(CType(formularioAtual, Inventario), "", Keys.Escape)
        ' Closing the visible main form runs Application.Exit, which also closes the hidden first
        ' one.
        CType(formularioAtual, principal).Close()
        Processa()
        Assert.Empty(Application.OpenForms)
    End Sub

    <Fact>
    Public Sub ComandoQueFalha_ChegaComoErroDeConexao()
        Dim erro = Assert.Throws(Of Exception)(Sub() AbreConexao("inventario"))
        Assert.StartsWith("Ocorreu um problema na conexão", erro.Message)
        CriaBD("inventario")
        AbreConexao("inventario")
        ' CriaBD alone makes a file without tables, so this insert fails and arrives with the same
        ' connection-problem prefix.
        erro = Assert.Throws(Of Exception)(Sub() ExecutaComandoSQL("INSERT INTO INVENTARIO VALUES('1','1')"))
        Assert.StartsWith("Ocorreu um problema na conexão", erro.Message)
    End Sub

End Class
