''' <summary>
''' The ERP's articles (table Artigos), read like the sibling classes read their tables.
''' </summary>
Public Class Cl_Artigos

    Public Function Ler(sCodigo As String) As DataTable

        Dim strSql As String = String.Empty
        ' Cl_Validacoes.Artigos takes these as text: an article without notes or prices gives "" and 0.
        strSql = "SELECT Codigo, COALESCE(Nome, '') AS Nome, COALESCE(BlNotas, '') AS BlNotas, "
        strSql = strSql & " COALESCE(PVPSIVA, 0) AS PVPSIVA, COALESCE(PCMPSIVA, 0) AS PCMPSIVA FROM Artigos "
        strSql = strSql & " WHERE (Codigo = @Codigo)"

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        Dim dt As DataTable = cDados.DataTable_Get(strSql, New Dictionary(Of String, Object) From {{"@Codigo", sCodigo}})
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
