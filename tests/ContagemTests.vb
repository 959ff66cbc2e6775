''' <summary>The counting screen, opened from the main form on a database that it created.</summary>
<Collection("Telas")>
Public Class ContagemTests

    ''' <summary>
    ''' xUnit makes a new instance for every test, so Prepara runs before each one; the shared Telas
    ''' collection keeps these tests from running alongside PrincipalTests.
    ''' </summary>
    Public Sub New()
        Prepara()
    End Sub

    <Fact>
    Public Sub Enter_GravaCodigoConhecidoEMostraTotal()
        ' Each known code typed with Enter writes a row with quantity 1, yet the expected total is
        ' 2: the sum for 7891000100103 alone, not for all three rows.
        Dim tela = AbreContagem("7891000100103", "ABC1234")
        Digita(tela, "ABC1234", Keys.Enter)
        Digita(tela, "7891000100103", Keys.Enter)
        Digita(tela, "7891000100103", Keys.Enter)
        Assert.Equal({"ABC1234|1", "7891000100103|1", "7891000100103|1"}, Linhas())
        Assert.Equal("2", tela.acumulado.Text)
        Assert.Equal("7891000100103", tela.ultimo.Text)
        ' After each write the quantity goes back to 001 and the field is cleared for the next
        ' entry.
        Assert.Equal("001", tela.qtde.Text)
        Assert.Equal("", tela.codigo.Text)
    End Sub

    <Fact>
    Public Sub NumeroAbaixoDe1000_EQuantidadeSoDoProximoCodigo()
        Dim tela = AbreContagem("7891000100103")
        ' A number below 1000 that is not in barras sets the quantity instead of being looked up:
        ' 7 shows as 007.
        Digita(tela, "7", Keys.Enter)
        Assert.Equal("007", tela.qtde.Text)
        Digita(tela, "7891000100103", Keys.Enter)
        Digita(tela, "7891000100103", Keys.Enter)
        ' The 7 applies to the next code only, so the rows are 7 and 1 and the total is 7 + 1 = 8.
        Assert.Equal({"7891000100103|7", "7891000100103|1"}, Linhas())
        Assert.Equal("8", tela.acumulado.Text)
    End Sub

    <Fact>
    Public Sub F3_TornaAQuantidadeNegativa()
        Dim tela = AbreContagem("7891000100103")
        Digita(tela, "12", Keys.F3)
        ' F3 on non-numeric text leaves the quantity at -012.
        Digita(tela, "ABC", Keys.F3)
        Assert.Equal("-012", tela.qtde.Text)
        Digita(tela, "7891000100103", Keys.Enter)
        ' F3 on an empty field negates the quantity reset after the write, giving -001, so the
        ' total is -12 + -1 = -13.
        Digita(tela, "", Keys.F3)
        Assert.Equal("-001", tela.qtde.Text)
        Digita(tela, "7891000100103", Keys.Enter)
        Assert.Equal({"7891000100103|-12", "7891000100103|-1"}, Linhas())
        Assert.Equal("-13", tela.acumulado.Text)
    End Sub

    <Fact>
    Public Sub Quantidade000_NaoGravaMasMostraTotalEUltimo()
        Dim tela = AbreContagem("7891000100103")
        ' A quantity of 0 makes the next code write no row, though the total and the last code are
        ' still shown.
        Digita(tela, "0", Keys.Enter)
        Digita(tela, "7891000100103", Keys.Enter)
        Assert.Empty(Linhas())
        Assert.Equal("00000", tela.acumulado.Text)
        Assert.Equal("7891000100103", tela.ultimo.Text)
        Assert.Equal("001", tela.qtde.Text)
    End Sub

    <Fact>
    Public Sub CodigoDesconhecido_ApitaENaoGrava_CampoVazioNadaFaz()
        Dim tela = AbreContagem("7891000100103")
        Dim erros As New IO.StringWriter()
        Dim antes = Console.Error
        ' PlayAudio writes the beep to standard error. Finally restores it even when an assertion
        ' fails, so later tests do not write into this buffer.
        Console.SetError(erros)
        Try
            ' An unknown code beeps, writes nothing and uses up the typed quantity 005, which is
            ' why the quantity reads 001 afterwards.
            Digita(tela, "5", Keys.Enter)
            Digita(tela, "5555555", Keys.Enter)
        Finally
            Console.SetError(antes)
        End Try
        Assert.Contains("1000 Hz 500 ms", erros.ToString())
        Assert.Empty(Linhas())
        Assert.Equal("001", tela.qtde.Text)
        Assert.Equal("", tela.codigo.Text)
        Assert.Equal("", tela.ultimo.Text)
        ' Enter on an empty field changes nothing.
        Digita(tela, "", Keys.Enter)
        Assert.Equal("001", tela.qtde.Text)
        Assert.Empty(Linhas())
    End Sub

    <Fact>
    Public Sub F2_EscondeOTotalEAEscolhaFicaAoReabrir()
        Dim tela = AbreContagem("7891000100103")
        Digita(tela, "", Keys.F2)
        Assert.False(tela.acumulado.Visible)
        Digita(tela, "7891000100103", Keys.Enter)
        Assert.Equal("", tela.acumulado.Text)
        ' Escape shows a new main form in formularioAtual. Reopening the counting screen keeps the
        ' total and its label hidden. Prepara sets AtivaAcumulado back to True, so this does not
        ' reach other tests.
        Digita(tela, "", Keys.Escape)
        Dim principal = CType(formularioAtual, principal)
        principal.btInventario.PerformClick()
        Processa()
        tela = CType(formularioAtual, Inventario)
        Assert.False(tela.acumulado.Visible)
        Assert.False(tela.LbAcum.Visible)
    End Sub

    <Fact>
    Public Sub FalhaAoGravar_MostraErroNaInsercao()
        Dim tela = AbreContagem("7891000100103")
        Digita(tela, "", Keys.F2)
        AbreConexao("inventario")
        ' Dropping INVENTARIO through a separate connection makes the next write fail; Mensagem
        ' answers the message box that reports it.
        ExecutaComandoSQL("DROP TABLE INVENTARIO")
        FechaConexao()
        Assert.Equal("Erro na Inserçao de Dados", Mensagem(Sub() Digita(tela, "7891000100103", Keys.Enter)))
    End Sub

    <Fact>
    Public Sub SemDispositivoDeAudio_AvisaEFecha()
        Dim dispositivos = Symbol.Audio.Device.AvailableDevices
        ' With no device, SelectDevice returns Nothing. AvailableDevices is Shared, so Finally
        ' puts the device back for the other tests.
        Symbol.Audio.Device.AvailableDevices = {}
        Try
            ' Mono's Form meets the handle that Load closed when it sets the menu, after Load.
            Assert.Equal("No Device Selected", Mensagem(Sub() Assert.Throws(Of NullReferenceException)(Sub() AbreContagem("7891000100103"))))
        Finally
            Symbol.Audio.Device.AvailableDevices = dispositivos
        End Try
        ' After the warning, the counting screen must no longer be among the open forms.
        Assert.DoesNotContain(Application.OpenForms.Cast(Of Form)(), Function(f) TypeOf f Is Inventario)
    End Sub

End Class
