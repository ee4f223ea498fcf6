' Stand-in for the outside database library DbFactory: a parameterised SELECT run through the
' ADO.NET provider named by its invariant name (for example Mono's "Mono.Data.Sqlite").
Namespace DbFactory

    Public Class DbFactory
        Private ReadOnly _Provider As Common.DbProviderFactory
        Private ReadOnly _ConnectionString As String

        Public Sub New(ByVal sProviderName As String, ByVal sConnectionString As String)
            _Provider = Common.DbProviderFactories.GetFactory(sProviderName)
            _ConnectionString = sConnectionString
        End Sub

        ''' <summary>Runs sSql with the values bound as @name parameters and returns the rows.</summary>
        Public Function GetTable(ByVal sSql As String, ByVal oParas As Dictionary(Of String, Object)) As DataTable
            Using oConn As Common.DbConnection = _Provider.CreateConnection()
                oConn.ConnectionString = _ConnectionString
                oConn.Open()
                Using oCmd As Common.DbCommand = oConn.CreateCommand()
                    oCmd.CommandText = sSql
                    For Each kv As KeyValuePair(Of String, Object) In oParas
                        Dim oPara As Common.DbParameter = oCmd.CreateParameter()
                        oPara.ParameterName = kv.Key
                        oPara.Value = kv.Value
                        oCmd.Parameters.Add(oPara)
                    Next
                    Dim oTable As New DataTable
                    Using oReader As Common.DbDataReader = oCmd.ExecuteReader()
                        oTable.Load(oReader)
                    End Using
                    Return oTable
                End Using
            End Using
        End Function
    End Class

End Namespace
