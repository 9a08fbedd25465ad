Imports CrystalDecisions.CrystalReports.Engine

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' The jobs of the main window and the report window, as a user runs them.
Public Class Trabalhos
    Implements IClassFixture(Of Ambiente)

    Private ReadOnly ambiente As Ambiente

    Public Sub New(ambiente As Ambiente)
        Me.ambiente = ambiente
    End Sub

    Private Function AbreJanela(Optional impressora As String = Nothing) As Sydetor_Ticket
        Dim janela As New Sydetor_Ticket
        janela.Show()
        If impressora IsNot Nothing Then janela.cboImpressoras.SelectedItem = impressora
        Return janela
    End Function

    <Fact>
    Public Sub Inicio_MostraAConfiguracaoComAsImpressorasELargura80()
        Using janela = AbreJanela()
            Assert.StartsWith("Impressão Ticket (Rev.", janela.Text)
            Assert.True(janela.panConfiguracao.Visible)
            Assert.False(janela.panImpressao.Visible)
            Assert.Equal("< Selecione a impressora >", janela.cboImpressoras.Items(0))
            Assert.Contains("PDF", janela.cboImpressoras.Items.Cast(Of String)())
            Assert.Equal("80", janela.lblLargura.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Escolhas_PassamAosRotulosDaImpressao()
        Using janela = AbreJanela("PDF")
            janela.opcLargura58.Checked = True
            janela.opcTela.Checked = True
            Assert.Equal({"PDF", "58", "Tela"}, {janela.lblImpressora.Text, janela.lblLargura.Text, janela.lblDestino.Text})
            janela.opcLargura80.Checked = True
            janela.opcImpressora.Checked = True
            Assert.Equal({"80", "Impressora"}, {janela.lblLargura.Text, janela.lblDestino.Text})
        End Using
    End Sub

    <Fact>
    Public Sub SemImpressora_TestarEIniciarPedemAImpressora()
        Using janela = AbreJanela()
            Dim antes = Pdfs()
            Dim vistas = Janelas(Sub()
                                     janela.btnTestaImpr.PerformClick()
                                     janela.btnIniciarImpressao.PerformClick()
                                 End Sub)
            Assert.Equal({"Selecione a impressora.", "Selecione a impressora."}, vistas)
            Assert.False(janela.BuscaImpressao.Enabled)
            Assert.Equal(antes, Pdfs())
        End Using
    End Sub

    <Fact>
    Public Sub TestarImpressora_NaTela_MostraOTicketComOsDadosDaEmpresa()
        Using janela = AbreJanela("PDF")
            janela.opcTela.Checked = True
            Dim vistas = Janelas(Sub() janela.btnTestaImpr.PerformClick())
            Assert.Single(vistas)
            Assert.Contains("ACME LTDA", vistas(0))
            Assert.Contains("RUA A,10 SALA 2-CENTRO-RECIFE/PE", vistas(0))
            Assert.Contains("LIC-123", vistas(0))
            Assert.Contains("TICKET DE ENTRADA", vistas(0))
        End Using
    End Sub

    <Fact>
    Public Sub TestarImpressora_NaImpressora_ImprimeUmaPaginaComOsDadosDaEmpresa()
        Using janela = AbreJanela("PDF")
            Dim antes = Pdfs()
            Assert.Empty(Janelas(Sub() janela.btnTestaImpr.PerformClick()))
            Dim impresso = Assert.Single(NovosPdfs(antes, 1))
            Assert.StartsWith("Pages: 1" & vbLf, impresso)
            Assert.Contains("ACME LTDA", impresso)
            Assert.Contains("LIC-123", impresso)
        End Using
    End Sub

    <Fact>
    Public Sub Iniciar_ImprimeEntradaESaidaPendentesEAsDesmarca()
        ambiente.Executa("INSERT INTO sydetor_Entradas (id_entrada, imprimir) VALUES (@p0, 1)", 7)
        ambiente.Executa("INSERT INTO sydetor_SaidasAtendimentos (id_saida_atendimento, imprimir) VALUES (@p0, 1)", 9)
        Using janela = AbreJanela("PDF")
            janela.opcLargura58.Checked = True
            Dim antes = Pdfs()
            Dim vistas = Janelas(Sub()
                                     janela.btnIniciarImpressao.PerformClick()
                                     Espera(Function() CLng(ambiente.Executa("SELECT (SELECT SUM(imprimir) FROM sydetor_Entradas) + (SELECT SUM(imprimir) FROM sydetor_SaidasAtendimentos)")) = 0, 30)
                                 End Sub)
            Assert.Empty(vistas)
            Assert.True(janela.panImpressao.Visible)
            Assert.Empty(janela.lstPendentes.Items)
            Dim impressos = NovosPdfs(antes, 2)
            Assert.Equal(2, impressos.Count)
            Dim entrada = Assert.Single(impressos, Function(t) t.Contains("TICKET DE ENTRADA"))
            Dim saida = Assert.Single(impressos, Function(t) t.Contains("TICKET DE SAÍDA"))
            Assert.StartsWith("Pages: 2" & vbLf, entrada)
            Assert.Contains("Ticket: 7", entrada)
            Assert.StartsWith("Pages: 2" & vbLf, saida)
            Assert.Contains("Ticket: 9", saida)

            janela.btnPararImpressao.PerformClick()
            Assert.True(janela.panConfiguracao.Visible)
            Assert.False(janela.panImpressao.Visible)
            Assert.False(janela.BuscaImpressao.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub EmpresaComApostrofoESemComplemento_AJanelaAbreEOTicketMostraONome()
        ambiente.Executa("UPDATE sydetor_Parametros SET nome = @p0, complemento = NULL", "D'Avila Ltda")
        Try
            Using janela = AbreJanela("PDF")
                janela.opcTela.Checked = True
                Dim vistas = Janelas(Sub() janela.btnTestaImpr.PerformClick())
                Assert.StartsWith("D'AVILA LTDA", Assert.Single(vistas))
                Assert.Contains("LIC-123", vistas(0))
            End Using
        Finally
            ambiente.Executa("UPDATE sydetor_Parametros SET nome = @p0, complemento = @p1", "Acme Ltda", "sala 2")
        End Try
    End Sub

    <Fact>
    Public Sub PararDuranteAImpressao_ABuscaNaoVolta()
        ambiente.Executa("INSERT INTO sydetor_Entradas (id_entrada, imprimir) VALUES (@p0, 1)", 13)
        ' The click is raised while the ticket shows, in the middle of the pass; PerformClick
        ' ignores it while the report window holds the main window disabled.
        Using janela = AbreJanela("PDF"), parar = AoAbrirORelatorio(Sub() GetType(Button).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(janela.btnPararImpressao, {EventArgs.Empty}))
            janela.opcTela.Checked = True
            Janelas(Sub()
                        janela.btnIniciarImpressao.PerformClick()
                        Espera(Function() janela.lstPendentes.Items.Count = 0 AndAlso CLng(ambiente.Executa("SELECT imprimir FROM sydetor_Entradas WHERE id_entrada = @p0", 13)) = 0, 30)
                    End Sub)
            Assert.True(janela.panConfiguracao.Visible)
            Assert.False(janela.BuscaImpressao.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BancoCaiDuranteAImpressao_MostraOErroESegueBuscando()
        ambiente.Executa("INSERT INTO sydetor_Entradas (id_entrada, imprimir) VALUES (@p0, 1), (@p1, 1)", 15, 16)
        Try
            Using janela = AbreJanela("PDF"), cair = AoAbrirORelatorio(AddressOf ambiente.Para)
                janela.opcTela.Checked = True
                Janelas(Sub(vistos)
                            janela.btnIniciarImpressao.PerformClick()
                            Espera(Function() vistos.Count >= 3, 90)
                        End Sub)
                Assert.True(janela.BuscaImpressao.Enabled)
                Assert.Equal(Cursors.Default, janela.Cursor)
                janela.btnPararImpressao.PerformClick()
            End Using
        Finally
            ambiente.Inicia()
        End Try
        ambiente.Executa("DELETE FROM sydetor_Entradas WHERE id_entrada IN (@p0, @p1)", 15, 16)
    End Sub

    <Fact>
    Public Sub SemBanco_AJanelaAbreEABuscaMostraOErro()
        ambiente.Executa("INSERT INTO sydetor_Entradas (id_entrada, imprimir) VALUES (@p0, 1)", 11)
        ambiente.Para()
        Try
            Using janela = AbreJanela("PDF")
                Dim vistas = Janelas(Sub(vistos)
                                         janela.btnIniciarImpressao.PerformClick()
                                         Espera(Function() vistos.Count > 0, 60)
                                     End Sub)
                Assert.True(janela.Visible)
                Assert.NotEmpty(Assert.Single(vistas))
                Assert.Empty(janela.lstPendentes.Items)
            End Using
        Finally
            ambiente.Inicia()
        End Try
        Assert.Equal(1L, ambiente.Executa("SELECT imprimir FROM sydetor_Entradas WHERE id_entrada = @p0", 11))
        ambiente.Executa("DELETE FROM sydetor_Entradas WHERE id_entrada = @p0", 11)
    End Sub

    <Fact>
    Public Sub ShowReport_FormulaCasaPeloNomeSemCaixaEAPrimeiraVence()
        cryRelatorio = "TicketEntrada80.rpt"
        cryDestino = "Tela"
        crySelecao = ""
        Array.Clear(Formulas.Nome, 0, 20)
        Formulas.Nome(0) = "sydetornome"
        Formulas.Descricao(0) = "'primeiro'"
        Formulas.Nome(1) = "SYDETORNOME"
        Formulas.Descricao(1) = "'segundo'"
        Using relatorio As New ShowReport
            Dim vistas = Janelas(Sub() relatorio.ShowDialog())
            Dim campos = CType(relatorio.cryRelat.ReportSource, ReportDocument).DataDefinition.FormulaFields
            Assert.Equal("'primeiro'", campos.Find(Function(f) f.Name = "SydetorNome").Text)
            Assert.Equal("''", campos.Find(Function(f) f.Name = "SydetorEndereco").Text)
            Assert.StartsWith("primeiro", Assert.Single(vistas))
        End Using
    End Sub

    <Fact>
    Public Sub PrinterOnline_SemWmi_RespondeOnlineEGuardaOErro()
        Using janela As New Sydetor_Ticket
            Assert.True(janela.PrinterOnline("PDF"))
            Dim mensagem = GetType(Sydetor_Ticket).GetField("mensagem", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            Assert.NotEmpty(CStr(mensagem.GetValue(janela)))
        End Using
    End Sub
End Class
