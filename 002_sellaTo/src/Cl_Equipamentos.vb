' Reads, writes and deletes rows of isi_OBR_Equipamentos, where CodEquip is the key. Each method
' builds its SQL as text and creates a new Geral.AcessoDados on the connection string held in
' mySession. It returns that helper's DataTable or Boolean result unchanged, and no state is kept
' between calls.
Imports System.Data.SqlClient

Public Class Cl_Equipamentos

    ''' <summary>
    ''' Yields two columns, the code under the alias Código and Nome, sorted by code.
    ''' cl_Listas.Equipamentos reads the chosen key through the Código alias, so renaming that alias
    ''' breaks the pick list.
    ''' </summary>
    Public Function Lista() As DataTable
        Dim dt As DataTable
        Dim SQL As String = String.Empty
        SQL = "SELECT CodEquip AS Código, "
        SQL += " Nome "
        SQL += " FROM isi_OBR_Equipamentos order by CodEquip"
        Dim cDB As New Geral.AcessoDados
        With cDB
            .ConectionString = mySession.ConnectionString.ToString
            dt = .DataTable_Get(SQL)
        End With
        cDB = Nothing
        Return dt
    End Function

    Public Function Ler(ByVal sCodigo As String) As DataTable
        Dim dt As DataTable
        Dim SQL As String = String.Empty
        SQL = "SELECT * "
        SQL += " From isi_OBR_Equipamentos"
        ' Doubling each apostrophe keeps the code inside the N'...' Unicode literal, so a code
        ' such as A'1 is sent as N'A''1'.
        SQL += " WHERE (CodEquip = N'" & Replace(sCodigo, "'", "''") & "')"
        Dim cDB As New Geral.AcessoDados
        With cDB
            .ConectionString = mySession.ConnectionString.ToString
            dt = .DataTable_Get(SQL)
        End With
        cDB = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Passes the caller's table to DataTable_Set along with a SELECT that picks the row for
    ''' sCodigo, and hands back the Boolean it returns.
    ''' </summary>
    Public Function Escrever(ByVal dtIn As DataTable, ByVal sCodigo As String) As Boolean
        Dim SQL As String = String.Empty
        Dim ret As Boolean = False

        SQL = "SELECT * "
        SQL += "From isi_OBR_Equipamentos"
        SQL += " WHERE (CodEquip = N'" & Replace(sCodigo, "'", "''") & "' )"

        Dim cDB As New Geral.AcessoDados
        With cDB
            .ConectionString = mySession.ConnectionString.ToString
            ret = .DataTable_Set(dtIn, SQL)
        End With
        Return ret
    End Function

    Public Function Apagar(ByVal sCodigo As String) As Boolean
        Dim SQL As String = String.Empty
        Dim ret As Boolean = False
        SQL = "DELETE FROM isi_OBR_Equipamentos WHERE (CodEquip = N'" & Replace(sCodigo, "'", "''") & "' )"

        Dim cDB As New Geral.AcessoDados
        With cDB
            .ConectionString = mySession.ConnectionString.ToString
            ret = .ExecutaSql(SQL)
        End With
        cDB = Nothing
        Return ret
    End Function
    ''' <summary>
    ''' Same columns, table and order as Lista, with no WHERE clause.
    ''' </summary>
    Public Function ListaNaoAbatidos() As DataTable
        Dim dt As DataTable
        Dim SQL As String = String.Empty
        SQL = "SELECT CodEquip AS Código, "
        SQL += " Nome "
        SQL += " FROM isi_OBR_Equipamentos  order by CodEquip"
        Dim cDB As New Geral.AcessoDados
        With cDB
            .ConectionString = mySession.ConnectionString.ToString
            dt = .DataTable_Get(SQL)
        End With
        cDB = Nothing
        Return dt
    End Function
End Class
