Imports NITGEN.SDK.NBioBSP.NBioAPI.Type

''' <summary>Adicionar on each reader, through the form as the program joins it.</summary>
Public Class LeitoresTestes

    ''' <summary>
    ''' xUnit builds a new instance for each test, so every test starts with a fresh NovoColaborador
    ''' and a finger on the reader; tests that need no finger call TirarDedo themselves.
    ''' </summary>
    Public Sub New()
        NovoColaborador()
        PorDedo()
    End Sub

    ''' <summary>
    ''' Clicks Adicionar on the form opened for the clock, answering OK; the grid must show what is
    ''' stored. conferir sees the form before it closes. Returns the message boxes' texts.
    ''' </summary>
    Private Function Adicionar(ByVal relogio As String, Optional ByVal conferir As Action(Of frm_cadBio) = Nothing) As List(Of String)
        Dim form = Abrir(Codigo.ToString, relogio)
        ' The click runs inside Responder, which answers OK to the message boxes it raises and
        ' returns their texts in order; the assertions on that list depend on the order.
        Dim textos = Responder(DialogResult.OK, Sub() form.btnAdd.PerformClick())
        ' The check runs after every outcome, whether stored, refused or failed, so the grid must
        ' never show a row that was not stored or miss one that was.
        Assert.Equal(Guardadas().Count, form.dtgBio.Rows.Count)
        ' conferir runs before Close so it can still read the form's label, picture and button.
        conferir?.Invoke(form)
        form.Close()
        Return textos
    End Function

    <Fact>
    Sub TopdataGuardaOTemplateDasDuasCapturas()
        Adicionar("14", Sub(form)
                            Assert.Equal("Concluido", form.lblStatusBio.Text)
                            Assert.Equal(64, form.pctBio.Image.Width)
                        End Sub)
        Dim bio = Guardadas().Single()
        Assert.Equal(TipoBio.Topdata, bio.TipoBio)
        ' 800 uppercase hex characters hold 400 bytes; lowercase or separators would fail the
        ' pattern.
        Assert.Matches("^[0-9A-F]{800}$", bio.Biometria)
        Dim leitor As New HamsterTopdata
        ' Two separate extractions must both give the stored hex.
        Assert.Equal(bio.Biometria, leitor.ExtracaoBiometriaTopdata())
        Assert.Equal(bio.Biometria, leitor.ExtracaoBiometriaTopdata())
    End Sub

    <Fact>
    Sub TopdataRecusaATerceiraSemDedoFalhaEDedosDiferentesNaoConferem()
        Guardar(2, TipoBio.Topdata)
        ' With two Topdata records already stored, the third is refused with exactly one message
        ' and nothing more.
        Assert.Equal({"Número máximo de biometrias atingido para o Topdata"}, Adicionar("14"))
        NovoColaborador()
        TirarDedo()
        ' After a failed capture the button must stay enabled so the user can try again.
        Assert.Equal({"Falha ao capturar a digital"}, Adicionar("14", Sub(form) Assert.True(form.btnAdd.Enabled)))
        Assert.Empty(Guardadas())
        ' Another finger is put once the first capture asks for the finger to be lifted.
        PorDedo()
        ' Clearing the status first makes the loop wait for a new "Retire o dedo" rather than one
        ' left over from an earlier capture.
        Controle.status = Nothing
        Task.Run(Sub()
                     While Controle.status <> "Retire o dedo"
                         Threading.Thread.Sleep(1)
                     End While
                     ' PorDedo(3) swaps the finger between the two captures, so the extraction
                     ' returns Nothing and sets the mismatch status.
                     PorDedo(3)
                 End Sub)
        Assert.Null(New HamsterTopdata().ExtracaoBiometriaTopdata())
        Assert.Equal("Digitais não conferem", Controle.status)
    End Sub

    <Theory>
    <InlineData(QUALITY.IMPERFECT, "Ruim")>
    <InlineData(QUALITY.BAD, "Qualidade Ruim")>
    <InlineData(QUALITY.NORMAL, "Qualidade Normal")>
    <InlineData(QUALITY.GOOD, "Qualidade Boa")>
    <InlineData(QUALITY.EXCELLENT, "Qualidade Excelente")>
    Sub VerificarDaNomeAQualidade(ByVal qualidade As QUALITY, ByVal texto As String)
        ' Only IMPERFECT maps to the bare "Ruim"; every other quality has the "Qualidade" prefix.
        Assert.Equal(texto, New Verificar().Qualidade(qualidade))
    End Sub

    <Fact>
    Sub ControlIDGuardaOTemplateUnidoEMostraAImagem()
        Adicionar("16", Sub(form) Assert.Equal(New Drawing.Size(64, 48), form.pctBio.Image.Size))
        Dim bio = Guardadas().Single()
        Assert.Equal(TipoBio.CONTROLID, bio.TipoBio)
        ' 1024 hex characters hold 512 bytes.
        Assert.Matches("^[0-9A-F]{1024}$", bio.Biometria)
    End Sub

    <Fact>
    Sub ControlIDRecusaADecimaPrimeiraESemDedoFalha()
        Guardar(10, TipoBio.CONTROLID)
        Assert.Equal({"Número máximo de biometrias atingido para o Control ID"}, Adicionar("28"))
        NovoColaborador()
        TirarDedo()
        ' Only the start of the text is fixed, so StartsWith is used.
        Assert.StartsWith("Erro ao capturar biometria", Adicionar("27").Single())
        Assert.Empty(Guardadas())
    End Sub

    <Fact>
    Sub ControlIDIdentificaOLeitor()
        Dim versao As String = Nothing, serie As String = Nothing, modelo As String = Nothing
        ' Identificar fills all three ByRef strings and returns True.
        Assert.True(New HamsterControlID().Identificar(versao, serie, modelo))
        Assert.NotEmpty(versao)
        Assert.NotEmpty(serie)
        Assert.NotEmpty(modelo)
    End Sub

    <Fact>
    Sub ZPMTiraTresCapturasEDaOTemplateEmHexa()
        Dim mensagens As New List(Of String)
        ' After a capture of bad quality the finger is put back and taken again.
        Dim ouvir As hamsterZPM.MessageEventEventHandler = Sub(msg, erro)
                                                              mensagens.Add(msg)
                                                              If msg = "Qualidade Ruim.Tente novamente." Then PorDedo()
                                                          End Sub
        AddHandler hamsterZPM.MessageEvent, ouvir
        Try
            Dim template As String
            Using zpm As New hamsterZPM
                template = zpm.ObterBio(IntPtr.Zero)
                Assert.Matches("^[0-9A-F]{998}$", template)
            End Using
            ' Four messages pin the sequence, including the bad-quality retry.
            Assert.Equal(4, mensagens.Count)
            ' PorDedo(0) must yield the very template from the first capture.
            PorDedo(0)
            Using zpm As New hamsterZPM
                Assert.Equal(template, zpm.ObterBio(IntPtr.Zero))
            End Using
            TirarDedo()
            Using zpm As New hamsterZPM
                ' With no finger, ObterBio throws an Exception whose message is "TimeOut.".
                Assert.Equal("TimeOut.", Assert.Throws(Of Exception)(Function() zpm.ObterBio(IntPtr.Zero)).Message)
            End Using
        Finally
            ' RemoveHandler runs in Finally so the shared handler cannot outlive a failed
            ' assertion and fire in other tests.
            RemoveHandler hamsterZPM.MessageEvent, ouvir
        End Try
    End Sub

    <Fact>
    Sub ZPMPeloFormularioGuardaORegistroERecusaODecimoPrimeiro()
        Adicionar("4")
        Dim bio = Guardadas().Single()
        Assert.Equal(TipoBio.ZPM_cama, bio.TipoBio)
        Assert.Equal(998, bio.Biometria.Length)
        TirarDedo()
        Assert.Equal("erro: TimeOut.", Adicionar("4", Sub(form) Assert.True(form.btnAdd.Enabled)).Last())
        ' Nine more plus the one stored earlier make ten, so the eleventh is refused.
        Guardar(9, TipoBio.ZPM_cama)
        Assert.Equal({"Número máximo de biometrias atingido para o ZPM"}, Adicionar("4"))
    End Sub

    <Fact>
    Sub KurumimGuardaOTemplateSemDedoNadaAcrescentaEUmaQueNaoGravaNaoPerdeAsOutras()
        Adicionar("12")
        Assert.Equal(TipoBio.KWREP, Guardadas().Single().TipoBio)
        TirarDedo()
        ' A capture with no finger adds nothing and raises no error that fails the test.
        Adicionar("12")
        Assert.Single(Guardadas())
        ' The added record carries "FALHA" as its biometria; after Recusar, a save that fails must
        ' leave both existing records in place.
        Guardar(1, TipoBio.KWREP, "FALHA")
        Recusar()
        PorDedo()
        Assert.Equal({"Erro ao salvar biometria"}, Adicionar("12"))
        Assert.Equal(2, Guardadas().Count)
    End Sub

End Class
