' Stand-in for the maker's Geral.AcessoDados (data access over the ERP's SQL Server), which can't be
' had here. MariaDB stands in for SQL Server: the program's T-SQL goes through TSql.Reescreve and is
' handed to MySqlConnector. The connection string is the program's own (Data Source, Initial Catalog,
' User ID, Password); the options MySqlConnector needs are added to it (inside a TransactionScope each open
' takes the same session, as SQL Server's does without escalating). Values go in as named parameters
' (@Nome in the text, "@Nome" → value in parametros), handed to MySqlConnector after the rewrite.
Imports MySqlConnector

Namespace Geral
    Public Class AcessoDados
        Public Property ConectionString As String

        Friend Function Abre() As MySqlConnection
            Dim cn As New MySqlConnection(ConectionString & ";CharacterSet=utf8mb4;SslMode=None;ConvertZeroDateTime=True;UseXaTransactions=False")
            cn.Open()
            ' Literals and CASTs take the database's collation, as on SQL Server (else UNIONs of them fail).
            Using cmd As New MySqlCommand("SET collation_connection = utf8mb4_uca1400_as_ci", cn) : cmd.ExecuteNonQuery() : End Using
            Return cn
        End Function

        Private Shared Function Comando(sql As String, cn As MySqlConnection, parametros As Dictionary(Of String, Object), Optional tr As MySqlTransaction = Nothing) As MySqlCommand
            Dim cmd As New MySqlCommand(TSql.Reescreve(sql), cn, tr)
            If parametros IsNot Nothing Then
                For Each p In parametros : cmd.Parameters.AddWithValue(p.Key, p.Value) : Next
            End If
            Return cmd
        End Function

        ''' <summary>Rows of a query. Integer results that MariaDB gives as BIGINT (COUNT, MAX()+1) come back as Int32, as from SQL Server.</summary>
        Public Function DataTable_Get(sql As String, Optional parametros As Dictionary(Of String, Object) = Nothing) As DataTable
            Dim dt As New DataTable
            Using cn = Abre(), da As New MySqlDataAdapter(Comando(sql, cn, parametros))
                da.Fill(dt)
            End Using
            If Not dt.Columns.Cast(Of DataColumn).Any(Function(c) c.DataType Is GetType(Long)) Then Return dt
            Dim r = dt.Clone()
            For Each c As DataColumn In r.Columns
                If c.DataType Is GetType(Long) Then c.DataType = GetType(Integer)
            Next
            For Each row As DataRow In dt.Rows
                r.Rows.Add(row.ItemArray)
            Next
            r.AcceptChanges()
            Return r
        End Function

        ''' <summary>Runs one statement; False when it fails.</summary>
        Public Function ExecutaSql(sql As String) As Boolean
            Return ExecutaSqlEmTransacao(New List(Of String) From {sql})
        End Function

        ''' <summary>Runs the statements in one transaction (the caller's TransactionScope, if there is one): all or nothing.</summary>
        Public Function ExecutaSqlEmTransacao(sqls As List(Of String), Optional parametros As Dictionary(Of String, Object) = Nothing) As Boolean
            Using cn = Abre(), tr = If(Transactions.Transaction.Current Is Nothing, cn.BeginTransaction(), Nothing)
                Try
                    For Each s In sqls
                        Using cmd = Comando(s, cn, parametros, tr)
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                    tr?.Commit()
                    Return True
                Catch ex As MySqlException
                    Console.Error.WriteLine("AcessoDados: " & ex.Message)
                    tr?.Rollback()
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>Writes the added, changed and deleted rows of dt to the table of the select (by its key).</summary>
        Public Function DataTable_Set(dt As DataTable, sql As String, Optional parametros As Dictionary(Of String, Object) = Nothing) As Boolean
            Try
                Using cn = Abre(), da As New MySqlDataAdapter(Comando(sql, cn, parametros)), cb As New MySqlCommandBuilder(da)
                    cb.ConflictOption = ConflictOption.OverwriteChanges
                    da.Update(dt)
                End Using
                Return True
            Catch ex As Exception
                Console.Error.WriteLine("AcessoDados: " & ex.Message)
                Return False
            End Try
        End Function
    End Class
End Namespace
