''' <summary>
''' Reads the Vendedor table through Geral.AcessoDados, creating a new instance per call with the
''' connection string from mySession.
''' </summary>
Public Class Cl_Vendedores

    ''' <summary>
    ''' Lists the code and name of every row in Vendedor, sorted by Codigo.
    ''' </summary>
    Public Function ListaClientes() As DataTable

        Dim strSql As String = String.Empty
        strSql = "SELECT Codigo AS Código, "
        strSql = strSql & " Nome AS Nome "
        strSql = strSql & " FROM Vendedor Order by Codigo "
        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        Dim dt As DataTable = cDados.DataTable_Get(strSql)
        cDados = Nothing
        Return dt

    End Function

    ''' <summary>
    ''' Selects every column, so callers such as Cl_Validacoes.Vendedor can read Nome; an unknown
    ''' code returns an empty table.
    ''' </summary>
    Public Function Ler(sCodigo As String) As DataTable

        Dim dt As DataTable
        Dim strSql As String = String.Empty
        strSql = "SELECT * "
        strSql = strSql & " From Vendedor"
        strSql = strSql & " WHERE (Codigo = N'" & Replace(sCodigo, "'", "''") & "'  )"

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        dt = cDados.DataTable_Get(strSql)
        cDados = Nothing
        Return dt

    End Function

End Class
