Imports System.Collections.ObjectModel
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' What the tests share: an employee of their own in the database, the program started with its
''' two arguments, a finger on the reader stand-ins and answers to the message boxes.
''' </summary>
Module Ajuda

    Public Const Codigo As Integer = 9001

    ''' <summary>Employee Codigo, named "Teste", with one equipment row and no fingerprints.</summary>
    Sub NovoColaborador()
        Sql("drop trigger if exists recusa")
        Sql("delete from biometrias where codInternoColaboradores = @cod")
        Sql("delete from colaboradoresEquipamento where codInternoColaboradores = @cod")
        Sql("delete from colaboradores where codInterno = @cod")
        Sql("insert into colaboradores (codInterno, nome) values (@cod, 'Teste')")
        Sql("insert into colaboradoresEquipamento (codInternoColaboradores, codEquipamento) values (@cod, 10)")
    End Sub

    Sub Sql(ByVal comando As String)
        BdObject.BDAdapterDpaRep.CreateCommand(comando)
        BdObject.BDAdapterDpaRep.AddParam("@cod", DbType.Int32, 4, Codigo)
        BdObject.BDAdapterDpaRep.ExecuteSql()
    End Sub

    Function Consulta(ByVal comando As String) As DataTable
        BdObject.BDAdapterDpaRep.CreateCommand(comando)
        BdObject.BDAdapterDpaRep.AddParam("@cod", DbType.Int32, 4, Codigo)
        Return BdObject.BDAdapterDpaRep.ExecuteQuery()
    End Function

    Function Guardadas() As List(Of Biometria)
        Return Colaborador.loadList2().Find(Function(c) c.CodigoInterno = Codigo).Biometrias
    End Function

    ''' <summary>Opens frm_cadBio as the program does when started with these arguments.</summary>
    Function Abrir(ParamArray argumentos As String()) As frm_cadBio
        Dim app As Object = manipularBio.My.MyProject.Application
        app.GetType().GetProperty("InternalCommandLine", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(app, New ReadOnlyCollection(Of String)(argumentos))
        Dim form As New frm_cadBio
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    ''' <summary>Stores quantas fingerprints with this template for employee Codigo.</summary>
    Sub Guardar(ByVal quantas As Integer, ByVal tipo As TipoBio, Optional ByVal template As String = "AB")
        For i As Integer = 1 To quantas
            Call New Biometria With {.Codigo = Codigo, .TipoBio = tipo, .Biometria = template}.Insert(True, True)
        Next
    End Sub

    ''' <summary>The database refuses to store the template "FALHA", as when an insert fails.</summary>
    Sub Recusar()
        Sql("create trigger recusa before insert on biometrias for each row if new.biometria = 'FALHA' then signal sqlstate '45000'; end if")
    End Sub

    ''' <summary>
    ''' Puts a finger on the readers: a 64 by 48 PGM image; another passo is another finger, and 0 a
    ''' flat image with no ridges.
    ''' </summary>
    Sub PorDedo(Optional ByVal passo As Integer = 7)
        Dim arquivo As String = IO.Path.Combine(IO.Path.GetTempPath(), "dedo.pgm")
        Dim cabecalho As Byte() = Text.Encoding.ASCII.GetBytes("P5 64 48 255" & vbLf)
        Dim pixels(64 * 48 - 1) As Byte
        For i As Integer = 0 To pixels.Length - 1
            pixels(i) = CByte((i + (i \ 64) * 5) * passo Mod 256)
        Next
        IO.File.WriteAllBytes(arquivo, cabecalho.Concat(pixels).ToArray())
        Environment.SetEnvironmentVariable("FINGER_IMAGE", arquivo)
    End Sub

    Sub TirarDedo()
        Environment.SetEnvironmentVariable("FINGER_IMAGE", Nothing)
    End Sub

    ''' <summary>
    ''' Runs acao and the form's queued work, answering every message box with resposta; returns the
    ''' boxes' texts.
    ''' </summary>
    Function Responder(ByVal resposta As DialogResult, ByVal acao As Action) As List(Of String)
        Dim textos As New List(Of String)
        Dim relogio As New Timer With {.Interval = 20}
        AddHandler relogio.Tick, Sub()
                                     For Each caixa As Form In Application.OpenForms.Cast(Of Form).ToList()
                                         If caixa.GetType().Name = "MessageBoxForm" AndAlso caixa.Visible Then
                                             textos.Add(caixa.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(caixa))
                                             caixa.DialogResult = resposta
                                         End If
                                     Next
                                 End Sub
        relogio.Start()
        acao()
        For i As Integer = 1 To 20
            Application.DoEvents()
            Threading.Thread.Sleep(5)
        Next
        relogio.Stop()
        Return textos
    End Function

End Module
