''' <summary>The reader, and so the clock model, that a template was taken for.</summary>
Public Enum TipoBio
    ZPM_cama
    Topdata
    CONTROLID
    KWREP
End Enum

''' <summary>
''' One stored fingerprint template of an employee (a row of table biometrias).
''' </summary>
Public Class Biometria

    Public Property id As Integer
    Public Property Codigo As Integer
    Public Property TipoBio As TipoBio
    Public Property Biometria As String
    Public Property DataAtualizacao As Date

    ''' <summary>
    ''' Stores the template for employee Codigo and returns its id, or 0 when the insert fails.
    ''' With novoId the database gives the row a new id, kept in id; without it the row takes id.
    ''' With atualizarData, DataAtualizacao becomes today first.
    ''' </summary>
    Public Function Insert(ByVal novoId As Boolean, ByVal atualizarData As Boolean) As Integer
        If atualizarData Then DataAtualizacao = Today
        Try
            BdObject.BDAdapterDpaRep.CreateCommand("insert into biometrias (id, codInternoColaboradores, tipoBio, biometria, dataAtualizacao) values (@id, @codInterno, @tipoBio, @biometria, @dataAtualizacao)")
            BdObject.BDAdapterDpaRep.AddParam("@id", DbType.Int32, 4, If(novoId, 0, id))
            BdObject.BDAdapterDpaRep.AddParam("@codInterno", DbType.Int32, 4, Codigo)
            BdObject.BDAdapterDpaRep.AddParam("@tipoBio", DbType.Int32, 4, CInt(TipoBio))
            BdObject.BDAdapterDpaRep.AddParam("@biometria", DbType.String, -1, Biometria)
            BdObject.BDAdapterDpaRep.AddParam("@dataAtualizacao", DbType.Date, 8, DataAtualizacao)
            BdObject.BDAdapterDpaRep.ExecuteSql()
            id = BdObject.BDAdapterDpaRep.LastInsertedId
            Return id
        Catch ex As Exception
            Return 0
        End Try
    End Function

    ''' <summary>Deletes this template from the database.</summary>
    Public Sub Delete()
        BdObject.BDAdapterDpaRep.CreateCommand("delete from biometrias where id = @id")
        BdObject.BDAdapterDpaRep.AddParam("@id", DbType.Int32, 4, id)
        BdObject.BDAdapterDpaRep.ExecuteSql()
    End Sub

End Class
