' Reads, writes, deletes and lists rows of isi_OBR_Categorias, keyed by Codigo with a description
' in Descr. Every method opens its own AcessoDados with the connection string from mySession, so
' the methods can be called in any order and share no state.
Imports Geral

Public Class Cl_Categorias

    Function Ler(ByVal sCodigo As String) As DataTable

        Dim sSql As String = String.Empty

        sSql = "SELECT " &
               "Codigo, " &
               " Descr " &
               "From " &
               "isi_OBR_Categorias " &
               " WHERE (" &
               "Codigo = N'" & Replace(sCodigo, "'", "''") & "')"

        Dim objDB As New AcessoDados

        objDB.ConectionString = mySession.ConnectionString.ToString

        Ler = objDB.DataTable_Get(sSql)
        objDB = Nothing

    End Function

    Function escrever(ByVal dtIn As DataTable, ByVal sCodigo As String) As Boolean
        Dim sSql As String = String.Empty
        Dim bRes As Boolean = False

        ' Only this SELECT carries sCodigo; dtIn is passed beside it to DataTable_Set, and the
        ' Boolean that call returns is the method's result.
        sSql = "SELECT " &
               "Codigo, " &
               " Descr " &
               "From " &
               "isi_OBR_Categorias " &
               " WHERE (" &
               "Codigo = N'" & Replace(sCodigo, "'", "''") & "')"

        Dim objDB As New AcessoDados
        objDB.ConectionString = mySession.ConnectionString.ToString

        bRes = objDB.DataTable_Set(dtIn, sSql)

        Return bRes
    End Function

    Function Apagar(ByVal sCodigo As String) As Boolean

        Dim sSql As String = String.Empty
        Dim bRes As Boolean = False

        ' Because quotes are doubled, a code such as AB'1 deletes only rows whose Codigo equals
        ' AB'1; the result is ExecutaSql's Boolean.
        sSql = "DELETE FROM isi_OBR_Categorias WHERE " &
               " (Codigo = N'" & Replace(sCodigo, "'", "''") & "')"

        Dim objDB As New AcessoDados
        objDB.ConectionString = mySession.ConnectionString.ToString

        bRes = objDB.ExecutaSql(sSql)
        objDB = Nothing

        Return bRes

    End Function

    Function Lista() As DataTable

        Dim sSql As String = String.Empty

        ' The alias 'Descrição' is written as a quoted string, which SQL Server accepts. Both
        ' aliases become the column names of the returned table, and the rows come back in no set
        ' order.
        sSql = "SELECT " &
               "Codigo AS Código, " &
               " Descr AS 'Descrição' " &
               " FROM " &
               "isi_OBR_Categorias "

        Dim objDB As New AcessoDados

        objDB.ConectionString = mySession.ConnectionString.ToString

        Lista = objDB.DataTable_Get(sSql)
        objDB = Nothing
    End Function

End Class
