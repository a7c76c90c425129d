''' <summary>
''' Reads the Unid table through Geral.AcessoDados. Lista returns every unit sorted by Cod under
''' display captions, and Ler returns Cod and Descr for the unit matching a code, with single quotes
''' in the code doubled.
''' </summary>
Public Class Cl_Unidades

    Public Function Lista() As DataTable

        Dim strSql As String = String.Empty
        strSql = "SELECT Cod AS Código, "
        strSql = strSql & " Descr AS 'Descrição' "
        ' Ordering by Cod fixes the row order of this list, unlike the lookup lists in the other
        ' classes, which have no ORDER BY.
        strSql = strSql & " FROM Unid Order by Cod "
        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        Dim dt As DataTable = cDados.DataTable_Get(strSql)
        cDados = Nothing
        Return dt

    End Function

    ''' <summary>
    ''' An unknown code gives an empty table, which Cl_Validacoes.Unidades reports as "0".
    ''' </summary>
    Public Function Ler(sCodigo As String) As DataTable

        Dim dt As DataTable
        Dim strSql As String = String.Empty
        strSql = "SELECT Cod, "
        strSql = strSql & " Descr "
        strSql = strSql & "From Unid "
        strSql = strSql & " WHERE (Cod = N'" & Replace(sCodigo, "'", "''") & "')"

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        dt = cDados.DataTable_Get(strSql)
        cDados = Nothing
        Return dt

    End Function


End Class
