' Reads, writes, deletes and lists rows of the CodPost table, which pairs a code (Cod) with a
' description (Descr). Each method builds its own SQL text, creates a fresh AcessoDados, gives it
' the connection string held in mySession and makes one call on it, so no state is kept between
' calls.
Imports Geral

Public Class cl_CPostais

    Function Ler(ByVal sCodigo As String) As DataTable

        Dim sSql As String = String.Empty

        ' Single quotes in the code are doubled so they stay inside the N'...' Unicode literal;
        ' for example AB'1 becomes Cod = N'AB''1'.
        sSql = "SELECT " &
               "Cod, " &
               " Descr " &
               "From " &
               "CodPost" &
               " WHERE (" &
               "Cod = N'" & Replace(sCodigo, "'", "''") & "')"

        Dim objDB As New AcessoDados

        objDB.ConectionString = mySession.ConnectionString.ToString

        Ler = objDB.DataTable_Get(sSql)
        objDB = Nothing


    End Function

    Function escrever(ByVal dtIn As DataTable, ByVal sCodigo As String) As Boolean
        Dim sSql As String = String.Empty
        Dim bRes As Boolean = False

        sSql = "SELECT " &
               "Cod, " &
               " Descr " &
               "From " &
               "CodPost" &
               " WHERE (" &
               "Cod = N'" & Replace(sCodigo, "'", "''") & "')"

        Dim objDB As New AcessoDados
        objDB.ConectionString = mySession.ConnectionString.ToString

        ' This SELECT, with the same columns and filter as Ler, goes to DataTable_Set together
        ' with dtIn, and its Boolean result is returned unchanged.
        bRes = objDB.DataTable_Set(dtIn, sSql)

        Return bRes
    End Function

    Function Apagar(ByVal sCodigo As String) As Boolean

        Dim sSql As String = String.Empty
        Dim bRes As Boolean = False

        sSql = "DELETE FROM CodPost WHERE " &
               " (Cod = N'" & Replace(sCodigo, "'", "''") & "')"

        Dim objDB As New AcessoDados
        objDB.ConectionString = mySession.ConnectionString.ToString

        bRes = objDB.ExecutaSql(sSql)
        objDB = Nothing

        Return bRes
    End Function

    Function Lista() As DataTable

        Dim sSql As String = String.Empty

        ' The aliases become the column names of the returned table, and with no ORDER BY the row
        ' order is left to the database.
        sSql = "SELECT " &
               "Cod AS Código, " &
               " Descr AS Localidade " &
               " FROM " &
               "CodPost"

        Dim objDB As New AcessoDados

        objDB.ConectionString = mySession.ConnectionString.ToString

        Lista = objDB.DataTable_Get(sSql)
        objDB = Nothing
    End Function

End Class
