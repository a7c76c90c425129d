' Stand-in for the maker's Geral.AcessoDados (data access over the ERP's SQL Server), which can't be
' had here. MariaDB stands in for SQL Server: the program's T-SQL goes through TSql.Reescreve and is
' handed to MySqlConnector. The connection string is the program's own (Data Source, Initial Catalog,
' User ID, Password); the options MySqlConnector needs are added to it.
Imports MySqlConnector

Namespace Geral
    Public Class AcessoDados
        Public Property ConectionString As String

        Friend Function Abre() As MySqlConnection
            Dim cn As New MySqlConnection(ConectionString & ";CharacterSet=utf8mb4;SslMode=None;ConvertZeroDateTime=True")
            cn.Open()
            ' Literals and CASTs take the database's collation, as on SQL Server (else UNIONs of them fail).
            Using cmd As New MySqlCommand("SET collation_connection = utf8mb4_uca1400_as_ci", cn) : cmd.ExecuteNonQuery() : End Using
            Return cn
        End Function

        ''' <summary>Rows of a query. Integer results that MariaDB gives as BIGINT (COUNT, MAX()+1) come back as Int32, as from SQL Server.</summary>
        Public Function DataTable_Get(sql As String) As DataTable
            Dim dt As New DataTable
            Using cn = Abre(), da As New MySqlDataAdapter(TSql.Reescreve(sql), cn)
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

        ''' <summary>Runs the statements in one transaction: all or nothing.</summary>
        Public Function ExecutaSqlEmTransacao(sqls As List(Of String)) As Boolean
            Using cn = Abre(), tr = cn.BeginTransaction()
                Try
                    For Each s In sqls
                        Using cmd As New MySqlCommand(TSql.Reescreve(s), cn, tr)
                            cmd.ExecuteNonQuery()
                        End Using
                    Next
                    tr.Commit()
                    Return True
                Catch ex As MySqlException
                    Console.Error.WriteLine("AcessoDados: " & ex.Message)
                    tr.Rollback()
                    Return False
                End Try
            End Using
        End Function

        ''' <summary>Writes the added, changed and deleted rows of dt to the table of the select (by its key).</summary>
        Public Function DataTable_Set(dt As DataTable, sql As String) As Boolean
            Try
                Using cn = Abre(), da As New MySqlDataAdapter(TSql.Reescreve(sql), cn), cb As New MySqlCommandBuilder(da)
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
