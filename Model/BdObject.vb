Imports System.Configuration
Imports MySqlConnector

''' <summary>
''' The program's database adapters. BDAdapterDpaRep reaches the database named by the
''' connection string "DpaRep" in the program's configuration file.
''' </summary>
Public Class BdObject

    Private Shared _BDAdapterDpaRep As BDAdapter

    Public Shared ReadOnly Property BDAdapterDpaRep As BDAdapter
        Get
            If _BDAdapterDpaRep Is Nothing Then
                _BDAdapterDpaRep = New BDAdapter(ConfigurationManager.ConnectionStrings("DpaRep").ConnectionString)
            End If
            Return _BDAdapterDpaRep
        End Get
    End Property

End Class

''' <summary>
''' Runs one command at a time: CreateCommand, AddParam for each parameter, then ExecuteSql or
''' ExecuteQuery. Each run opens its own connection and closes it.
''' </summary>
Public Class BDAdapter

    Private ReadOnly stringConexao As String
    Private comando As MySqlCommand

    Public Sub New(ByVal stringConexao As String)
        Me.stringConexao = stringConexao
    End Sub

    Public Sub CreateCommand(ByVal sql As String)
        comando = New MySqlCommand(sql, New MySqlConnection(stringConexao))
    End Sub

    Public Sub AddParam(ByVal nome As String, ByVal tipo As DbType, ByVal tamanho As Integer, ByVal valor As Object)
        Dim parametro As MySqlParameter = comando.CreateParameter()
        parametro.ParameterName = nome
        parametro.DbType = tipo
        parametro.Size = tamanho
        parametro.Value = valor
        comando.Parameters.Add(parametro)
    End Sub

    ''' <summary>Returns how many rows the command changed.</summary>
    Public Function ExecuteSql() As Integer
        Using comando.Connection
            comando.Connection.Open()
            Return comando.ExecuteNonQuery()
        End Using
    End Function

    ''' <summary>The id that the last ExecuteSql gave the row it inserted.</summary>
    Public ReadOnly Property LastInsertedId As Long
        Get
            Return comando.LastInsertedId
        End Get
    End Property

    Public Function ExecuteQuery() As DataTable
        Dim tabela As New DataTable
        Using comando.Connection
            comando.Connection.Open()
            Using leitor As MySqlDataReader = comando.ExecuteReader()
                tabela.Load(leitor)
            End Using
        End Using
        Return tabela
    End Function

End Class
