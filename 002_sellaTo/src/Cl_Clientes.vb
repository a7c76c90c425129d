' Fetches client rows from the Clientes table: either one client by Codigo with every column, or
' all clients as a code-and-name list. Each call goes through a new AcessoDados on mySession's
' connection string.
Imports Geral

Public Class cl_Clientes

    Function Ler(ByVal sCodigo As String) As DataTable

        Dim sSql As String = String.Empty

        sSql = "SELECT " &
               "* " &
               " From Clientes" &
               " WHERE (" &
               "Codigo = N'" & Replace(sCodigo, "'", "''") & "'  )"

        Dim objDB As New AcessoDados

        objDB.ConectionString = mySession.ConnectionString.ToString

        Ler = objDB.DataTable_Get(sSql)

        objDB = Nothing


    End Function

    Function ListaClientes() As DataTable

        Dim sSql As String = String.Empty

        ' Unlike the other lists, these rows are sorted by Codigo, and the columns come back named
        ' Código and Nome.
        sSql = "SELECT " &
               "Codigo AS Código, " &
               " Nome AS Nome " &
               " FROM " &
               "Clientes Order by Codigo "

        Dim objDB As New AcessoDados

        objDB.ConectionString = mySession.ConnectionString.ToString

        ListaClientes = objDB.DataTable_Get(sSql)

        objDB = Nothing
    End Function

End Class
