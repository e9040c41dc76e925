''' <summary>The form's data jobs: open, remove, save and close.</summary>
Public Class FormularioTestes

    Public Sub New()
        NovoColaborador()
        TirarDedo()
    End Sub

    <Fact>
    Sub AbrirMostraColaboradorBiometriasELeitorDoRelogio()
        Dim bio As New Biometria With {.Codigo = Codigo, .TipoBio = TipoBio.Topdata, .Biometria = "ABCD"}
        bio.Insert(True, True)
        Dim form = Abrir(Codigo.ToString, "14")
        Assert.Equal("Teste", form.lblFunc.Text)
        Assert.Equal(1, form.dtgBio.Rows.Count)
        Assert.Equal("ABCD", form.dtgBio.Rows(0).Cells(1).Value)
        Assert.Equal("1", form.LblContador.Text)
        Assert.Equal({"Topdata - Hamster DX"}, form.cmbHamster.Items.Cast(Of String).ToArray())
        form.Close()
    End Sub

End Class
