''' <summary>
''' The files archived for an entity (isi_OBR_ArquivoFicheiros; TipoEntidade 1 = work). The file itself
''' lives in the file store (velvovo_ArquivoDigital, Geral.ArquivoDigital), under FicheiroNumero.
''' </summary>
Public Class Cl_Arquivo

    ''' <summary>
    ''' The entity's files, for the grid: TipoArquivo is the type's description and TipoArqId its code;
    ''' NomeFicheiro comes from the file store.
    ''' </summary>
    Public Function LerArquivos(sCodEntidade As String, iTipoEntidade As Short) As DataTable

        Dim strSql As String = String.Empty
        strSql = "SELECT a.CodEntidade, a.TipoEntidade, a.FicheiroNumero, a.Data, "
        strSql = strSql & " t.Descr AS TipoArquivo, d.NomeFicheiro, a.Descricao, a.TipoArquivo AS TipoArqId "
        strSql = strSql & " FROM isi_OBR_ArquivoFicheiros AS a "
        strSql = strSql & " LEFT OUTER JOIN isi_OBR_TiposArquivo AS t ON t.Codigo = a.TipoArquivo "
        strSql = strSql & " LEFT OUTER JOIN velvovo_ArquivoDigital AS d ON d.Id = a.FicheiroNumero "
        strSql = strSql & " WHERE (a.CodEntidade = @CodEntidade AND a.TipoEntidade = @TipoEntidade)"
        strSql = strSql & " ORDER BY a.Data, a.FicheiroNumero "

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        Dim dt As DataTable = cDados.DataTable_Get(strSql, New Dictionary(Of String, Object) From {
            {"@CodEntidade", sCodEntidade}, {"@TipoEntidade", iTipoEntidade}})
        cDados = Nothing
        Return dt

    End Function

    ''' <summary>
    ''' One archive row by its key (empty when none): the table's own columns.
    ''' </summary>
    Public Function LerArquivo(sCodEntidade As String, iTipoEntidade As Short, lFicheiroNumero As Long, sTipoArquivo As String) As DataTable

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        Dim dt As DataTable = cDados.DataTable_Get(SqlArquivo, ParametrosArquivo(sCodEntidade, iTipoEntidade, lFicheiroNumero, sTipoArquivo))
        cDados = Nothing
        Return dt

    End Function

    Private Const SqlArquivo As String = "SELECT CodEntidade, TipoEntidade, FicheiroNumero, TipoArquivo, Descricao, Data " &
        " FROM isi_OBR_ArquivoFicheiros " &
        " WHERE (CodEntidade = @CodEntidade AND TipoEntidade = @TipoEntidade AND FicheiroNumero = @FicheiroNumero AND TipoArquivo = @TipoArquivo)"

    Private Function ParametrosArquivo(sCodEntidade As String, iTipoEntidade As Short, lFicheiroNumero As Long, sTipoArquivo As String) As Dictionary(Of String, Object)
        Return New Dictionary(Of String, Object) From {{"@CodEntidade", sCodEntidade}, {"@TipoEntidade", iTipoEntidade},
            {"@FicheiroNumero", lFicheiroNumero}, {"@TipoArquivo", sTipoArquivo}}
    End Function

    ''' <summary>
    ''' Writes the rows added or changed in dtIn (a table read by LerArquivo).
    ''' </summary>
    Public Function EscreverArquivo(dtIn As DataTable) As Boolean

        Dim lsucesso As Boolean = False
        Dim rw As DataRow = dtIn.Rows(0)

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        lsucesso = cDados.DataTable_Set(dtIn, SqlArquivo, ParametrosArquivo(rw("CodEntidade"), rw("TipoEntidade"), rw("FicheiroNumero"), rw("TipoArquivo")))
        cDados = Nothing
        Return lsucesso

    End Function

    ''' <summary>
    ''' Removes the archived file: its archive row and the stored file.
    ''' </summary>
    Public Function ApagarArquivo(lFicheiroNumero As Long) As Boolean

        Dim sqls As New List(Of String)
        Dim lSucesso As Boolean = False

        sqls.Add("DELETE FROM isi_OBR_ArquivoFicheiros WHERE (FicheiroNumero = @FicheiroNumero)")
        sqls.Add("DELETE FROM velvovo_ArquivoDigital WHERE (Id = @FicheiroNumero)")

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        lSucesso = cDados.ExecutaSqlEmTransacao(sqls, New Dictionary(Of String, Object) From {{"@FicheiroNumero", lFicheiroNumero}})
        cDados = Nothing
        Return lSucesso

    End Function

End Class
