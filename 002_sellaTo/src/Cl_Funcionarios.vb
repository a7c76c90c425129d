' Serves the employee rows of isi_OBR_Funcionarios, keyed by Codigo, through two list queries for
' pick lists, a single-row read, a write and a delete. Every call builds SQL text, creates a new
' Geral.AcessoDados on the connection string in mySession and returns its result unchanged.
' Because nothing is shared between calls, they can be made in any order.
Imports System.Data.SqlClient

Public Class Cl_Funcionarios

    Public Function Lista(ByVal iInativo As Short) As DataTable
        Dim dt As DataTable
        Dim SQL As String = String.Empty
        SQL = "SELECT Codigo AS Código, "
        SQL += " Nome, "
        ' Turns the Inativo flag into a readable column: 0 becomes 'Sim', and any other value
        ' becomes 'Não'. NULL also becomes 'Não', because NULL=0 is not true and falls to the ELSE
        ' branch.
        SQL += " case when Inativo=0 then 'Sim' else 'Não' end as Ativo "
        SQL += " FROM isi_OBR_Funcionarios "

        ' Only 0 filters down to active employees. Any other value, such as the -1 passed by
        ' cl_Listas.Func, returns every row, active or not.
        If iInativo = 0 Then
            SQL += " where Inativo=0 "
        End If

        SQL += " order by Codigo"
        Dim cDB As New Geral.AcessoDados
        With cDB
            .ConectionString = mySession.ConnectionString.ToString
            dt = .DataTable_Get(SQL)
        End With
        cDB = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Always limited to active rows and has no Ativo column, which gives the two-column shape that
    ''' cl_Listas.ListaFuncGrelha sizes.
    ''' </summary>
    Public Function ListaFuncGrelha() As DataTable
        Dim dt As DataTable
        Dim SQL As String = String.Empty
        SQL = "SELECT Codigo AS Código, "
        SQL += " Nome "
        SQL += " FROM isi_OBR_Funcionarios "
        SQL += " where Inativo=0 "
        SQL += " order by Codigo"
        Dim cDB As New Geral.AcessoDados
        With cDB
            .ConectionString = mySession.ConnectionString.ToString
            dt = .DataTable_Get(SQL)
        End With
        cDB = Nothing
        Return dt
    End Function

    Public Function Ler(ByVal sCodigo As String) As DataTable
        Dim dt As DataTable
        Dim SQL As String = String.Empty
        SQL = "Select * "
        SQL += " From isi_OBR_Funcionarios"
        ' The apostrophe doubling keeps a code containing a quote inside the N'...' literal; for
        ' example, X'2 becomes N'X''2'.
        SQL += " WHERE (Codigo = N'" & Replace(sCodigo, "'", "''") & "')"
        Dim cDB As New Geral.AcessoDados
        With cDB
            .ConectionString = mySession.ConnectionString.ToString
            dt = .DataTable_Get(SQL)
        End With
        cDB = Nothing
        Return dt
    End Function

    Public Function Escrever(ByVal dtIn As DataTable, ByVal sCodigo As String) As Boolean
        Dim SQL As String = String.Empty
        Dim ret As Boolean = False

        SQL = "SELECT * "
        SQL += "From isi_OBR_Funcionarios"
        SQL += " WHERE (Codigo = N'" & Replace(sCodigo, "'", "''") & "' )"

        Dim cDB As New Geral.AcessoDados
        With cDB
            .ConectionString = mySession.ConnectionString.ToString
            ret = .DataTable_Set(dtIn, SQL)
        End With
        Return ret
    End Function

    ''' <summary>
    ''' The Boolean comes from ExecutaSql unchanged. An unknown code still runs the DELETE, which
    ''' then matches no rows.
    ''' </summary>
    Public Function Apagar(ByVal sCodigo As String) As Boolean
        Dim SQL As String = String.Empty
        Dim ret As Boolean = False
        SQL = "DELETE FROM isi_OBR_Funcionarios WHERE (Codigo = N'" & Replace(sCodigo, "'", "''") & "' )"

        Dim cDB As New Geral.AcessoDados
        With cDB
            .ConectionString = mySession.ConnectionString.ToString
            ret = .ExecutaSql(SQL)
        End With
        cDB = Nothing
        Return ret
    End Function
End Class
