''' <summary>
''' An employee (table colaboradores) with the fingerprints stored for it (table biometrias).
''' </summary>
Public Class Colaborador

    Public Property CodigoInterno As Integer
    Public Property Nome As String
    ''' <summary>
    ''' Each instance starts with its own empty list, which loadList2 fills; an employee with no
    ''' biometrias rows keeps it empty.
    ''' </summary>
    Public Property Biometrias As New List(Of Biometria)

    ''' <summary>Every employee, each with its stored fingerprints in id order.</summary>
    Public Shared Function loadList2() As List(Of Colaborador)
        Dim lista As New List(Of Colaborador)
        ' The two queries run one after the other on the shared adapter, and each CreateCommand
        ' replaces the one before. That works because ExecuteQuery hands back a fully loaded
        ' DataTable and closes its connection.
        BdObject.BDAdapterDpaRep.CreateCommand("select codInterno, nome from colaboradores order by codInterno")
        For Each linha As DataRow In BdObject.BDAdapterDpaRep.ExecuteQuery().Rows
            lista.Add(New Colaborador With {.CodigoInterno = linha("codInterno"), .Nome = linha("nome").ToString})
        Next

        BdObject.BDAdapterDpaRep.CreateCommand("select id, codInternoColaboradores, tipoBio, biometria, dataAtualizacao from biometrias order by id")
        For Each linha As DataRow In BdObject.BDAdapterDpaRep.ExecuteQuery().Rows
            ' Each template row scans the whole list. Rows whose codInternoColaboradores matches
            ' no loaded employee are dropped, so only ids that match are kept.
            Dim dono As Colaborador = lista.Find(Function(c As Colaborador) c.CodigoInterno = linha("codInternoColaboradores"))
            If dono IsNot Nothing Then
                dono.Biometrias.Add(New Biometria With {.id = linha("id"), .Codigo = dono.CodigoInterno, .TipoBio = linha("tipoBio"),
                                    .Biometria = linha("biometria").ToString, .DataAtualizacao = linha("dataAtualizacao")})
            End If
        Next
        Return lista
    End Function

    ''' <summary>Deletes every fingerprint stored for this employee.</summary>
    Public Sub removeBiometrias()
        ' Only the database rows go; the Biometrias list in memory keeps its items until the next
        ' loadList2.
        BdObject.BDAdapterDpaRep.CreateCommand("delete from biometrias where codInternoColaboradores = @codInterno")
        BdObject.BDAdapterDpaRep.AddParam("@codInterno", DbType.Int32, 4, CodigoInterno)
        BdObject.BDAdapterDpaRep.ExecuteSql()
    End Sub

End Class
