''' <summary>The form's data jobs: open, remove, save and close.</summary>
Public Class FormularioTestes

    ''' <summary>
    ''' xUnit builds a new instance for every test. Each test therefore starts with employee Codigo
    ''' freshly recreated, no fingerprints and no finger on the readers.
    ''' </summary>
    Public Sub New()
        NovoColaborador()
        TirarDedo()
    End Sub

    <Fact>
    Sub AbrirMostraColaboradorBiometriasELeitorDoRelogio()
        Guardar(1, TipoBio.Topdata, "ABCD")
        ' The first argument is the employee code and the second picks the readers. With 14 the
        ' combo offers only "Topdata - Hamster DX". With 99 it is empty and Coletor is enabled.
        Dim form = Abrir(Codigo.ToString, "14")
        Assert.Equal("Teste", form.lblFunc.Text)
        Assert.Equal(1, form.dtgBio.Rows.Count)
        Assert.Equal("ABCD", form.dtgBio.Rows(0).Cells(1).Value)
        ' The counter shows how many templates are stored: one Guardar here gives "1".
        Assert.Equal("1", form.LblContador.Text)
        Assert.Equal({"Topdata - Hamster DX"}, form.cmbHamster.Items.Cast(Of String).ToArray())
        form.Close()
        form = Abrir(Codigo.ToString, "99")
        Assert.Equal("Teste", form.lblFunc.Text)
        Assert.Empty(form.cmbHamster.Items)
        Assert.True(form.Coletor.Enabled)
        form.Close()
    End Sub

    <Fact>
    Sub AbrirSemOsDoisArgumentosAvisaEEncerra()
        Dim form As frm_cadBio = Nothing
        ' With a single argument the form warns "Parametros Inválidos" and ends hidden rather than
        ' disposed, so form.Visible can still be read.
        Dim textos = Responder(DialogResult.OK, Sub() form = Abrir(Codigo.ToString))
        Assert.Equal({"Parametros Inválidos"}, textos)
        Assert.False(form.Visible)
    End Sub

    <Fact>
    Sub AbrirComColaboradorDesconhecidoAvisa()
        Dim form As frm_cadBio = Nothing
        ' Employee 8999 is not created by NovoColaborador, so loading warns. Clicking btnAdd
        ' afterwards must not throw, and the test fails only if it does.
        Dim textos = Responder(DialogResult.OK, Sub() form = Abrir("8999", "14"))
        Assert.Equal({"Funcionario não encontrado."}, textos)
        form.btnAdd.PerformClick()
        form.Close()
    End Sub

    <Fact>
    Sub RemoverApagaASelecionadaERecarrega()
        Guardar(1, TipoBio.Topdata, "AAAA")
        Guardar(1, TipoBio.Topdata, "BBBB")
        Dim form = Abrir(Codigo.ToString, "14")
        ' Selecting the second row picks "BBBB", so the deletion must follow the selected row, not
        ' the first one.
        form.dtgBio.CurrentCell = form.dtgBio.Rows(1).Cells(1)
        Dim textos = Responder(DialogResult.Yes, Sub() form.btnRemove.PerformClick())
        Assert.Equal({"Deseja excluir a biometria selecionada?"}, textos)
        Assert.Equal({"AAAA"}, Guardadas().Select(Function(b) b.Biometria).ToArray())
        Assert.Equal(1, form.dtgBio.Rows.Count)
        form.Close()
    End Sub

    <Fact>
    Sub SalvarGravaAsBiometriasMarcaOEnvioEEncerra()
        Guardar(1, TipoBio.Topdata, "AAAA")
        Sql("update colaboradoresEquipamento set dataAtualizacao = '2000-01-01' where codInternoColaboradores = @cod")
        Dim form = Abrir(Codigo.ToString, "14")
        Dim textos = Responder(DialogResult.OK, Sub() form.btn_salvar.PerformClick())
        Assert.Equal({"Biometria(s) salva com sucesso"}, textos)
        Assert.Equal({"AAAA"}, Guardadas().Select(Function(b) b.Biometria).ToArray())
        Dim equipamento = Consulta("select statusEnvioBiometria, dataAtualizacao from colaboradoresEquipamento where codInternoColaboradores = @cod").Rows(0)
        Assert.Equal("S", equipamento("statusEnvioBiometria"))
        Assert.Equal(Today, equipamento("dataAtualizacao"))
        Assert.False(form.Visible)
    End Sub

    <Fact>
    Sub SalvarAvisaQuandoUmaBiometriaNaoGravaEMantemAberto()
        ' "FALHA" is stored before Recusar adds the trigger. Only the later save then fails on it,
        ' and afterwards just "AAAA" remains in the database.
        Guardar(1, TipoBio.Topdata, "FALHA")
        Guardar(1, TipoBio.Topdata, "AAAA")
        Recusar()
        Dim form = Abrir(Codigo.ToString, "14")
        Dim textos = Responder(DialogResult.OK, Sub() form.btn_salvar.PerformClick())
        Assert.Equal({"Erro ao salvar a Biometria"}, textos)
        Assert.Equal({"AAAA"}, Guardadas().Select(Function(b) b.Biometria).ToArray())
        Assert.True(form.Visible)
        form.Close()
    End Sub

    <Fact>
    Sub FecharComAlteracoesPerguntaENaoMantemAberto()
        PorDedo()
        Dim form = Abrir(Codigo.ToString, "12")
        Responder(DialogResult.OK, Sub() form.btnAdd.PerformClick())
        Dim textos = Responder(DialogResult.No, Sub() form.btnFechar.PerformClick())
        Assert.Equal({"As biometrias não foram salvas, tem certeza que deseja sair?"}, textos)
        Assert.False(form.IsDisposed)
        Assert.True(form.Visible)
        form.Close()
    End Sub

End Class
