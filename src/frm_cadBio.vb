' Lets an operator capture, list and delete fingerprint templates for one employee. The employee's
' internal code and clock model code arrive as the first two command-line arguments. Load finds
' the employee, binds its Biometrias list to the grid and offers only the reader that matches the
' clock model. An Add click captures a template from that reader and queues SalvarTemplate on the
' UI thread, which appends the template, rewrites the stored templates and reloads the form. A
' timer copies the status text and image kept in Controle onto the screen, and Save rewrites the
' templates, flags the employee's equipment rows and ends the program.
Imports NITGEN.SDK.NBioBSP
Imports NITGEN.SDK.NBioBSP.NBioAPI
Imports Model
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports CKREP3
Imports System.Runtime.InteropServices
Imports ControliD
Public Class frm_cadBio
    ''' <summary>
    ''' Employee being edited, set by the Load handler; its Biometrias list is the one the grid
    ''' shows and every save rewrites.
    ''' </summary>
    Private func As Colaborador
    ''' <summary>
    ''' Copy of the templates loaded for the employee, searched by id when a grid row is removed.
    ''' </summary>
    Private listBio As New List(Of Biometria)

    ''' <summary>
    ''' Set after an Add click or a removal so that closing asks for confirmation; nothing in this
    ''' form clears it.
    ''' </summary>
    Private Salvar As Boolean
    ''' <summary>
    ''' Raw first command-line argument, converted with CInt when the equipment rows are updated, so
    ''' a non-numeric value fails there.
    ''' </summary>
    Dim codFuncionario As String
    ''' <summary>
    ''' Lets registrarErro call itself again on the UI thread.
    ''' </summary>
    Public Delegate Sub dlgregistrarErro(ByVal msg As String, ByVal Erro As Boolean)
    ''' <summary>
    ''' Shared Comunicador instance used for the Kurumim capture.
    ''' </summary>
    Private CKREP As Comunicador = Comunicador.Instance
    'Adiciona na lista
    Public Delegate Sub AdicionarNaLista(ByVal template As String, ByVal TipoRelogio As Model.TipoBio)

    Private Sub btn_salvar_Click(sender As Object, e As EventArgs) Handles btn_salvar.Click

        Try

            ' Removes what is stored first, then inserts each template; if an insert fails, the
            ' templates after it are still inserted and the error is shown once at the end.
            func.removeBiometrias()
            Dim falhou As Boolean = False

            For Each bio1 As Biometria In func.Biometrias
                If bio1.Insert(True, True) = 0 Then
                    falhou = True
                    Continue For
                End If
                ' Atualizar StatusEnviarBiometria = "S"
                BdObject.BDAdapterDpaRep.CreateCommand("Update colaboradoresEquipamento set statusEnvioBiometria = 'S', dataAtualizacao = @dataAtualizacao where codInternoColaboradores = @codInterno")
                BdObject.BDAdapterDpaRep.AddParam("@dataAtualizacao", DbType.Date, 8, Today)
                BdObject.BDAdapterDpaRep.AddParam("@codInterno", DbType.Int32, 4, CInt(codFuncionario))
                BdObject.BDAdapterDpaRep.ExecuteSql()

                ' Keeps the window responsive between database calls.
                Application.DoEvents()
            Next
            If falhou Then
                MsgBox("Erro ao salvar a Biometria", + MsgBoxStyle.Critical, "Atenção")
                Exit Sub
            End If

            MsgBox("Biometria(s) salva com sucesso", MsgBoxStyle.Information, "Atenção")

            ' A successful save ends the whole program, not just this form.
            Application.Exit()
        Catch
            ' Any exception in the loop lands here with the same reader message, including a
            ' failed CInt of the employee code or a database error.
            MsgBox("Erro no leitor", + MsgBoxStyle.Critical, "Atenção")

        End Try

    End Sub

    ''' <summary>
    ''' The outer check lets the handler run with up to 10 stored templates. Each reader branch then
    ''' applies its own limit: 10 for ZPM and Control ID, 2 for Topdata. The Kurumim branch relies
    ''' only on the outer check. Each capture hands its template to SalvarTemplate through
    ''' BeginInvoke, so the save runs from the message loop rather than inside this handler.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        'Verifica o Tipo do relogio
        If cmbHamster.SelectedIndex <> -1 AndAlso func.Biometrias.Count <= 10 Then

            'Pinsight
            If cmbHamster.SelectedItem.ToString = "ZPM - Cama" Then

                ' With exactly 10 templates the outer check passes, so this stops the ZPM capture.
                If func.Biometrias.Count >= 10 Then
                    MsgBox("Número máximo de biometrias atingido para o ZPM", MsgBoxStyle.Information, "Excedido")
                    Exit Sub
                End If
                'desabilita o Botão
                btnAdd.Enabled = False


                Try
                    ' The handler is attached to the type's event and detached in Finally, so
                    ' repeated clicks don't stack handlers, and reader messages reach
                    ' registrarErro.
                    AddHandler hamsterZPM.MessageEvent, AddressOf registrarErro

                    Using Pinsight As New hamsterZPM

                        ' The capture receives the picture box handle; an empty result means
                        ' nothing was captured and nothing is saved.
                        Dim ret As String = Pinsight.ObterBio(Me.pctBio.Handle)

                        If Not String.IsNullOrEmpty(ret) Then
                            SyncLock Me
                                ' Queued rather than called, so the list change and the database
                                ' rewrite run on the UI thread.
                                Me.BeginInvoke(New AdicionarNaLista(AddressOf SalvarTemplate), ret, TipoBio.ZPM_cama)
                            End SyncLock
                        End If


                    End Using
                Catch ex As Exception
                    MsgBox("erro: " & ex.Message, MsgBoxStyle.Critical, "Erro ao cadastrar Bio")
                Finally
                    RemoveHandler hamsterZPM.MessageEvent, AddressOf registrarErro
                    'ativa o botão novamente
                    btnAdd.Enabled = True
                End Try

            End If

            'Hamster DX
            If cmbHamster.SelectedItem.ToString = "Topdata - Hamster DX" Then

                ' Topdata accepts at most 2 templates per employee.
                If func.Biometrias.Count >= 2 Then
                    MsgBox("Número máximo de biometrias atingido para o Topdata", MsgBoxStyle.OkOnly, "Excedido")
                    Exit Sub
                End If

                btnAdd.Enabled = False

                'hamster
                Dim iniciarHamster As New IniciarLeitorTopData
                Dim leitorTopdata As New HamsterTopdata
                ' If the reader can't be started, no capture is tried, and the button is
                ' re-enabled below.
                If iniciarHamster.IniciarLeitor Then

                    Try
                        Dim templateHamster As String = leitorTopdata.ExtracaoBiometriaTopdata()
                        If Not String.IsNullOrEmpty(templateHamster) Then

                            SyncLock Me
                                Me.BeginInvoke(New AdicionarNaLista(AddressOf SalvarTemplate), templateHamster, TipoBio.Topdata)
                            End SyncLock
                        End If

                    Catch ex As Exception
                        MsgBox("Erro ao coletar biometria - " + ex.Message, MsgBoxStyle.Critical, "Erro grave")
                    End Try
                End If
                'ativa o botão novamente
                btnAdd.Enabled = True

            End If


            'Control iD
            If cmbHamster.SelectedItem.ToString = "Control ID - IDBio" Or cmbHamster.SelectedItem.ToString = "Control ID - IDFlex" Or cmbHamster.SelectedItem.ToString = "Control ID - IDAcesso" Then

                If func.Biometrias.Count >= 10 Then
                    MsgBox("Número máximo de biometrias atingido para o Control ID", MsgBoxStyle.OkOnly, "Excedido")
                    Exit Sub
                End If

                btnAdd.Enabled = False
                Dim cont_Pontos As String = String.Empty
                Dim imageControlID As Byte() = Nothing
                Dim Largura As UInt32
                Dim Altura As UInt32

                'Identificação

                Using idBio As New HamsterControlID

                    Try

                        ' The capture fills Altura and Largura along with the raw image bytes, and
                        ' MontarImagem needs all three.
                        cont_Pontos = idBio.Template(imageControlID, Altura, Largura)

                        'Primeiro Assunto a Imagem
                        Controle.imagemBio = MontarImagem(imageControlID, Altura, Largura)
                        ' The image is also kept in Controle.imagemBio, so the timer keeps
                        ' redrawing it.
                        Me.pctBio.Image = Controle.imagemBio

                        If Not String.IsNullOrEmpty(cont_Pontos) Then


                            SyncLock Me
                                Me.BeginInvoke(New AdicionarNaLista(AddressOf SalvarTemplate), cont_Pontos, TipoBio.CONTROLID)
                            End SyncLock
                        End If
                    Catch ex As Exception
                        MsgBox("Erro ao capturar biometria: " & ex.Message, MsgBoxStyle.Critical, "Erro")
                    End Try
                    btnAdd.Enabled = True
                End Using

            End If

            'Kurumin Rep
            If cmbHamster.SelectedItem.ToString = "Proveu - Kurumim REP 3" Then
                Dim Template As String = String.Empty
                ' The call fills Template; if it stays empty, SalvarTemplate returns at its first
                ' check and nothing is saved.
                CKREP.Capturar1Digital(Me.pctBio.Handle, 120, Template)

                'dados repassados via delegate
                SyncLock Me
                    Me.BeginInvoke(New AdicionarNaLista(AddressOf SalvarTemplate), Template, TipoBio.KWREP)
                End SyncLock
            End If
        End If
        ' Set even when no reader was chosen or the capture failed.
        Salvar = True

    End Sub

    ''' <summary>
    ''' Adds one captured template to the employee, rewrites all stored templates, then reloads the
    ''' form so the grid and counter show the new list.
    ''' </summary>
    Private Sub SalvarTemplate(ByVal template As String, ByVal TipoRelogio As TipoBio)

        ' An empty capture changes nothing.
        If String.IsNullOrEmpty(template) Then Exit Sub

        Dim bio As New Biometria
        With bio
            .Codigo = func.CodigoInterno
            .TipoBio = TipoRelogio
            .Biometria = template
            .DataAtualizacao = Today

        End With
        func.Biometrias.Add(bio)
        ' The stored templates are removed and then every template in the list is inserted again,
        ' so the database ends up matching func.Biometrias.
        ' A template that fails is reported once the others have been inserted.
        func.removeBiometrias()
        Dim falhou As Boolean = False

        For Each bio1 As Biometria In func.Biometrias
            If bio1.Insert(True, True) = 0 Then
                falhou = True
            End If

            Application.DoEvents()
        Next
        If falhou Then
            MsgBox("Erro ao salvar biometria", + MsgBoxStyle.Critical, "Atenção")
            Exit Sub
        End If

        ' Reuses the Load handler to read the employee again and rebind the grid.
        frm_cadBio_Load(Nothing, Nothing)

    End Sub

    Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click

        If dtgBio.Rows.Count > 0 Then
            ' Column index 2 of the grid holds the template id.
            Dim idbio As String = dtgBio.CurrentRow.Cells(2).Value.ToString
            If idbio IsNot Nothing Then


                If MsgBox("Deseja excluir a biometria selecionada?", + MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Atenção") = MsgBoxResult.Yes Then
                    ' Deletes the matching template directly in storage; rerunning Load then
                    ' refreshes the grid.
                    listBio.Find(Function(obj As Biometria) obj.id = idbio).Delete()

                    frm_cadBio_Load(Nothing, New EventArgs)
                    Salvar = True

                End If
            End If
        End If

    End Sub

    Private Sub btnFechar_Click(sender As Object, e As EventArgs) Handles btnFechar.Click
        ' Asks only if templates were added or removed since the form opened.
        If Salvar Then
            If MsgBox("As biometrias não foram salvas, tem certeza que deseja sair?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Aviso") = MsgBoxResult.No Then
                Exit Sub
            End If
        End If
        func = Nothing
        listBio = Nothing
        dtgBio.DataSource = Nothing
        pctBio.Dispose()
        dtgBio.Dispose()
        ' Disposes the form itself, which closes it.
        MyBase.Dispose()


    End Sub

    ''' <summary>
    ''' Message handler for the ZPM reader. It may be raised off the UI thread, so it calls itself
    ''' again on the form's thread before showing the message.
    ''' </summary>
    Public Sub registrarErro(msg As String, Erro As Boolean)
        If Me.InvokeRequired Then
            Me.Invoke(New dlgregistrarErro(AddressOf registrarErro), msg, Erro)
        Else
            MsgBox(msg)

        End If
    End Sub

    Private Sub frm_cadBio_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Expects the employee code first and the clock model code second; with fewer arguments
        ' the program ends.
        If My.Application.CommandLineArgs.Count < 2 Then
            MsgBox("Parametros Inválidos", vbOKOnly, "Manutenção de Biometrias")
            Application.Exit()
            Exit Sub
        End If
        codFuncionario = My.Application.CommandLineArgs(0)
        Dim tipoRelogio = My.Application.CommandLineArgs(1)
        'busca o funcionario
        Dim listFunc As List(Of Model.Colaborador) = Model.Colaborador.loadList2().FindAll(Function(func As Colaborador) func.CodigoInterno = codFuncionario)

        If listFunc.Count > 0 Then
            func = listFunc(0)
            lblFunc.Text = func.Nome
            dtgBio.AutoGenerateColumns = False
            For Each bio As Biometria In func.Biometrias
                listBio.Add(bio)
            Next

            dtgBio.DataSource = func.Biometrias
            LblContador.Text = func.Biometrias.Count

            'Monta o combo com os tipos de hamster
            cmbHamster.Items.Clear()
            ' Only one reader is listed, chosen by the clock model code; an unknown code lists none.
            Select Case tipoRelogio
                Case "14" 'SRE40
                    cmbHamster.Items.Add("Topdata - Hamster DX")
                Case "4" 'ZPM - Cama
                    cmbHamster.Items.Add("ZPM - Cama")
                Case "12" 'Kurumin Rep 3
                    cmbHamster.Items.Add("Proveu - Kurumim REP 3")
                Case "16" 'IDBio
                    cmbHamster.Items.Add("Control ID - IDBio")
                Case "28" 'IDFlex
                    cmbHamster.Items.Add("Control ID - IDFlex")
                Case "27"
                    cmbHamster.Items.Add("Control ID - IDAcesso")

            End Select
            ' Selects the only entry so Add works without a choice; with an unknown code the combo
            ' stays empty and Add does nothing.
            If cmbHamster.Items.Count > 0 Then cmbHamster.SelectedIndex = 0

            ' Starts the timer that refreshes the status and image from Controle.
            Coletor.Start()

        Else
            MsgBox("Funcionario não encontrado.")
            Exit Sub
        End If

        btn_cancelar.Visible = False

    End Sub

    ''' <summary>
    ''' Polls the shared Controle values, so whatever a reader writes there appears on screen
    ''' without being passed to this form.
    ''' </summary>
    Private Sub Coletor_Tick(sender As Object, e As EventArgs) Handles Coletor.Tick

        Me.lblStatusBio.Text = Controle.status
        Me.lblStatusBio.Refresh()
        'imageControlid
        Me.pctBio.Image = Controle.imagemBio
        Me.pctBio.Refresh()
    End Sub

    ''' <summary>
    ''' Turns a row-major buffer of one byte per pixel into a grayscale bitmap; the buffer must hold
    ''' at least Altura times Largura bytes.
    ''' </summary>
    Private Function MontarImagem(ByVal Imagem As Byte(), ByVal Altura As Integer, ByVal Largura As UInt32) As Bitmap

        Dim Fino As Bitmap
        Dim Coluna As Long = 0
        Dim Valor As Integer
        Fino = New Bitmap(CInt(Largura), Altura)
        Dim Linha As Integer
        For Linha = 0 To Altura - 1
            For Coluna = 0 To Largura - 1
                ' For example, with Largura 256, row 2 column 3 reads byte 2*256+3 = 515, and a
                ' byte value of 128 gives the mid gray RGB(128,128,128).
                Valor = Imagem(((Linha * Largura) + Coluna))
                Fino.SetPixel(Coluna, Linha, System.Drawing.Color.FromArgb(Valor, Valor, Valor))
                ' Yields to the message loop at each pixel so the form stays responsive while the
                ' image is built.
                Application.DoEvents()
            Next Coluna

        Next Linha


        MontarImagem = Fino

    End Function

End Class
