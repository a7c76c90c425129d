''' <summary>
''' Reads, writes, deletes and lists rows of isi_OBR_TiposDespesas identified by Codigo. Every
''' method opens a fresh Geral.AcessoDados from mySession.ConnectionString and puts the code into an
''' N'...' literal after doubling its single quotes.
''' </summary>
Public Class Cl_TiposDespesas

    ''' <summary>
    ''' Gives Codigo and Descr of the matching row; when the code is unknown the table comes back
    ''' with zero rows, not Nothing.
    ''' </summary>
    Public Function Ler(sCodigo As String) As DataTable

        Dim dt As DataTable
        Dim strSql As String = String.Empty
        strSql = "SELECT Codigo, "
        strSql = strSql & " Descr "
        strSql = strSql & "From isi_OBR_TiposDespesas"
        strSql = strSql & " WHERE (Codigo = N'" & Replace(sCodigo, "'", "''") & "')"

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        dt = cDados.DataTable_Get(strSql)
        cDados = Nothing
        Return dt

    End Function

    ''' <summary>
    ''' Passes dtIn to DataTable_Set with a SELECT narrowed to sCodigo, so the save acts on that
    ''' code's Codigo and Descr; the result is the flag DataTable_Set returns.
    ''' </summary>
    Function escrever(dtIn As DataTable, sCodigo As String) As Boolean

        Dim strSql As String = String.Empty
        Dim lsucesso As Boolean = False

        strSql = "SELECT Codigo, "
        strSql = strSql & " Descr "
        strSql = strSql & "From isi_OBR_TiposDespesas"
        strSql = strSql & " WHERE (Codigo = N'" & Replace(sCodigo, "'", "''") & "')"

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        lsucesso = cDados.DataTable_Set(dtIn, strSql)
        Return lsucesso

    End Function
    Function Apagar(sCodigo As String) As Boolean

        Dim strSql As String = String.Empty
        Dim lSucesso As Boolean = False

        ' The result is ExecutaSql's flag, and a code with no matching row still runs the delete.
        strSql = "DELETE FROM isi_OBR_TiposDespesas WHERE (Codigo = N'" & Replace(sCodigo, "'", "''") & "')"

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        lSucesso = cDados.ExecutaSql(strSql)
        cDados = Nothing

        Return lSucesso

    End Function


    ''' <summary>
    ''' Codigo and Descr are captioned Código and Descrição for display, with no ORDER BY, so the
    ''' row order is left to the server.
    ''' </summary>
    Public Function Lista() As DataTable

        Dim strSql As String = String.Empty
        strSql = "SELECT Codigo AS Código, "
        strSql = strSql & " Descr AS 'Descrição' "
        strSql = strSql & " FROM isi_OBR_TiposDespesas"
        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        Dim dt As DataTable = cDados.DataTable_Get(strSql)
        cDados = Nothing
        Return dt

    End Function

End Class
