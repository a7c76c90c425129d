''' <summary>
''' Reads the Paises table through Geral.AcessoDados, creating a new data-access object on each call
''' with the connection string from mySession. Ler fetches the rows whose Cod matches a given code,
''' and Lista fetches every row under display captions.
''' </summary>
Public Class Cl_Paises

    Public Function Ler(sCodigo As String) As DataTable

        Dim dt As DataTable
        Dim strSql As String = String.Empty
        strSql = "SELECT Cod, "
        strSql = strSql & " Descr "
        strSql = strSql & "From Paises"
        ' Each single quote in the code is doubled so it stays inside the N'...' literal; for
        ' example, O'X becomes N'O''X'.
        strSql = strSql & " WHERE (Cod = N'" & Replace(sCodigo, "'", "''") & "')"

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        dt = cDados.DataTable_Get(strSql)
        cDados = Nothing
        Return dt

    End Function

    Public Function Lista() As DataTable

        Dim strSql As String = String.Empty
        ' The columns are renamed Código and Descrição for display, and with no ORDER BY the
        ' server decides the row order.
        strSql = "SELECT Cod AS Código, "
        strSql = strSql & " Descr AS Descrição "
        strSql = strSql & " FROM Paises"
        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        Dim dt As DataTable = cDados.DataTable_Get(strSql)
        cDados = Nothing
        Return dt

    End Function

End Class
