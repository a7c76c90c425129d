''' <summary>
''' The ERP's articles (table Artigos), read like the sibling classes read their tables.
''' </summary>
Public Class Cl_Artigos

    Public Function Ler(sCodigo As String) As DataTable

        Dim strSql As String = String.Empty
        strSql = "SELECT * FROM Artigos "
        strSql = strSql & " WHERE (Codigo = N'" & Replace(sCodigo, "'", "''") & "')"

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        Dim dt As DataTable = cDados.DataTable_Get(strSql)
        cDados = Nothing
        Return dt

    End Function

    ''' <summary>
    ''' Articles in use (not Inactivo).
    ''' </summary>
    Public Function Lista() As DataTable

        Dim strSql As String = String.Empty
        strSql = "SELECT Codigo AS Código, "
        strSql = strSql & " Nome "
        strSql = strSql & " FROM Artigos WHERE Inactivo=0 Order by Codigo "

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        Dim dt As DataTable = cDados.DataTable_Get(strSql)
        cDados = Nothing
        Return dt

    End Function

    ''' <summary>
    ''' Every article, in use or not.
    ''' </summary>
    Public Function ListaArtigos() As DataTable

        Dim strSql As String = String.Empty
        strSql = "SELECT Codigo AS Código, "
        strSql = strSql & " Nome "
        strSql = strSql & " FROM Artigos Order by Codigo "

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        Dim dt As DataTable = cDados.DataTable_Get(strSql)
        cDados = Nothing
        Return dt

    End Function

End Class
