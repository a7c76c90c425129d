''' <summary>
''' Maintains users across two tables, isi_Utilizadores (CodUtil, Nome, Password) and
''' isi_Utilizadores_OBR (CodUtil, Nivel), and checks logins against them. Escrever replaces a user
''' by deleting both rows and inserting new ones inside a TransactionScope, passing the password
''' through Geral.Base.Encripta. Utilizador_ValidarPassword reverses that with Desencripta before
''' comparing. Ler and Utilizador_ValidarPassword inner-join the two tables, so they do not find a
''' user who has no isi_Utilizadores_OBR row; each method opens its own Geral.AcessoDados from
''' mySession.ConnectionString.
''' </summary>
Public Class Cl_Utilizadores

    Public Event Mensagem(ByVal sTitulo As String, ByVal sMensagem As String, ByVal iNivel As Integer)

    ''' <summary>
    ''' Deletes the user row and then the level row. The second delete runs whatever the first
    ''' returned, and the result is True only if both report success. Unlike Escrever, the pair is
    ''' not wrapped in a TransactionScope, and any exception gives False.
    ''' </summary>
    Public Function Apagar(sCodigo As String) As Boolean

        Dim strSql As String = String.Empty
        Dim lSucesso As Boolean = False

        Try

            Dim cDados As New Geral.AcessoDados
            cDados.ConectionString = mySession.ConnectionString.ToString

            ' apagar User
            strSql = "DELETE FROM isi_Utilizadores WHERE (CodUtil = '" & Replace(sCodigo, "'", "''") & "')"
            lSucesso = cDados.ExecutaSql(strSql)

            ' apagar Nivel
            strSql = "DELETE FROM isi_Utilizadores_OBR Where (CodUtil = '" & Replace(sCodigo, "'", "''") & "')"
            ' ExecutaSql is evaluated before the And, so it runs even when the first delete
            ' failed, and lSucesso ends True only when both calls return True.
            lSucesso = cDados.ExecutaSql(strSql) And lSucesso

        Catch ex As Exception
            lSucesso = False
        End Try

        Return lSucesso

    End Function

    ''' <summary>
    ''' Rewrites the user named by sCodigo from the first row of dtIn, which must carry CodUtil,
    ''' Nome, Password and Nivel; any further rows of dtIn are not read. It returns True only if
    ''' both deletes and every insert that ran reported success.
    ''' </summary>
    Function Escrever(dtIn As DataTable, sCodigo As String) As Boolean

        Dim strSql As String = String.Empty
        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        Dim lsucesso As Boolean = False
        Dim dtTab As DataTable
        ' the deletes and the inserts stand or fall together
        Dim oTransacao As New Transactions.TransactionScope

        Try

            ' apagar User
            strSql = "DELETE FROM isi_Utilizadores WHERE (CodUtil = '" & Replace(sCodigo, "'", "''") & "')"
            lsucesso = cDados.ExecutaSql(strSql)

            ' apagar Nivel
            strSql = " delete from isi_Utilizadores_OBR WHERE(CodUtil = '" & Replace(sCodigo, "'", "''") & "')"
            lsucesso = cDados.ExecutaSql(strSql) And lsucesso

            ' Because the row was just deleted, this select normally returns nothing, and it
            ' serves both as a typed empty table for the new row and as the query DataTable_Set
            ' uses to save it.
            strSql = "SELECT  CodUtil, Nome, Password FROM   isi_Utilizadores WHERE  (CodUtil = '" & Replace(sCodigo, "'", "''") & "')"
            dtTab = cDados.DataTable_Get(strSql)

            ' If a row is still present, the insert is skipped and lsucesso keeps its earlier
            ' value.
            If dtTab.Rows.Count = 0 Then

                Dim dr As DataRow
                dr = dtTab.NewRow
                dr.Item("CodUtil") = dtIn.Rows(0)("CodUtil")
                dr.Item("Nome") = dtIn.Rows(0)("Nome")
                Dim Edit As New Geral.Base

                ' The password is stored encrypted, and Utilizador_ValidarPassword depends on
                ' Desencripta undoing exactly this.
                dr.Item("Password") = Edit.Encripta(dtIn.Rows(0)("Password"))
                Edit = Nothing
                dtTab.Rows.Add(dr)
                lsucesso = cDados.DataTable_Set(dtTab, strSql) And lsucesso

            End If

            strSql = "SELECT CodUtil, Nivel FROM isi_Utilizadores_OBR WHERE  (CodUtil = '" & Replace(sCodigo, "'", "''") & "')"
            dtTab = cDados.DataTable_Get(strSql)

            If dtTab.Rows.Count = 0 Then

                Dim dr As DataRow
                dr = dtTab.NewRow
                dr.Item("CodUtil") = dtIn.Rows(0)("CodUtil")
                dr.Item("Nivel") = dtIn.Rows(0)("Nivel")
                dtTab.Rows.Add(dr)
                lsucesso = cDados.DataTable_Set(dtTab, strSql) And lsucesso

            End If

            ' Only a fully successful run calls Complete. Disposing without it rolls back the work
            ' enlisted in the scope, so a failed insert also undoes the deletes.
            If lsucesso Then oTransacao.Complete()
            oTransacao.Dispose()
        Catch ex As Exception
            ' On an exception the scope is likewise disposed without Complete, and the method
            ' reports False.
            oTransacao.Dispose()
            lsucesso = False
        End Try
        cDados = Nothing
        dtTab = Nothing
        Return lsucesso

    End Function
    ''' <summary>
    ''' The join puts Nome, Password and Nivel in one row; a user with no level row comes back as
    ''' zero rows. Password is returned as stored, still encrypted.
    ''' </summary>
    Public Function Ler(sCodigo As String) As DataTable

        Dim dt As New DataTable
        Dim strSql As String = String.Empty
        strSql = "SELECT u.CodUtil, "
        strSql = strSql & " u.Nome, "
        strSql = strSql & " u.Password, "
        strSql = strSql & " ua.Nivel "
        strSql = strSql & " From isi_Utilizadores as u INNER JOIN isi_Utilizadores_OBR as ua ON u.CodUtil = ua.CodUtil "
        strSql = strSql & " WHERE  (u.CodUtil = '" & Replace(sCodigo, "'", "''") & "')"

        Dim cDados As New Geral.AcessoDados
        cDados.ConectionString = mySession.ConnectionString.ToString
        dt = cDados.DataTable_Get(strSql)
        cDados = Nothing
        Return dt

    End Function

    ''' <summary>
    ''' Lists the code and name of every user from isi_Utilizadores alone. On an exception it
    ''' returns Nothing rather than an empty table, so callers must check for Nothing.
    ''' </summary>
    Public Function Lista(Optional bInactivos As Boolean = False) As DataTable

        Dim tb As New DataTable
        Dim strSql As String = String.Empty
        strSql = "SELECT CodUtil AS Código, Nome FROM isi_Utilizadores "

        Try

            Dim cDados As New Geral.AcessoDados
            cDados.ConectionString = mySession.ConnectionString.ToString
            tb = cDados.DataTable_Get(strSql)
            cDados = Nothing

        Catch ex As Exception
            tb = Nothing
        End Try
        Return tb

    End Function

    ''' <summary>
    ''' Reads only isi_Utilizadores, so unlike Ler it also finds users without a level row, and it
    ''' renames CodUtil to Codigo. It returns Nothing on an exception.
    ''' </summary>
    Public Function Utilizador_Get_Light(sCodigo As String) As DataTable

        Dim cT As New DataTable
        Dim strSql As String = String.Empty

        strSql = "SELECT CodUtil as Codigo, "
        strSql = strSql & " Nome, "
        strSql = strSql & " Password "
        strSql = strSql & " From  isi_Utilizadores "
        strSql = strSql & " WHERE  (CodUtil = N'" & Replace(sCodigo, "'", "''") & "')"

        Try

            Dim cDados As New Geral.AcessoDados
            cDados.ConectionString = mySession.ConnectionString.ToString
            cT = cDados.DataTable_Get(strSql)
            cDados = Nothing

        Catch ex As Exception
            cT = Nothing
        End Try

        Return cT

    End Function

    ''' <summary>
    ''' Returns True only when the user exists in both tables and the decrypted stored password
    ''' equals sPassword. sNome and iNivel are filled as soon as the row is found, before the
    ''' comparison, so they hold values even when the result is False.
    ''' </summary>
    Public Function Utilizador_ValidarPassword(sUser As String, sPassword As String, ByRef sNome As String, ByRef iNivel As Integer, ByRef sEmpresa As String, ByRef sEmpresa_Nome As String) As Boolean

        Dim tbUser As New DataTable
        Dim strSql As String = String.Empty
        Dim objCT As New Geral.Base

        strSql = "SELECT u.CodUtil, "
        strSql = strSql & " u.Nome, "
        strSql = strSql & "u.Password, "
        strSql = strSql & " afo.Nivel"
        strSql = strSql & " From isi_Utilizadores as u INNER JOIN isi_Utilizadores_OBR as afo ON u.CodUtil = afo.CodUtil "
        strSql = strSql & " WHERE        (u.CodUtil = N'" & Replace(sUser, "'", "''") & "')"

        Try

            Dim cDados As New Geral.AcessoDados
            cDados.ConectionString = mySession.ConnectionString.ToString
            tbUser = cDados.DataTable_Get(strSql)

            If tbUser.Rows.Count > 0 Then
                sNome = tbUser.Rows(0).Item("Nome").ToString
                ' Nivel is turned into text and then converted implicitly to Integer; a
                ' non-numeric value throws and ends in the Catch, which returns False.
                iNivel = tbUser.Rows(0).Item("Nivel").ToString

                Dim sPasse As String = objCT.Desencripta(tbUser.Rows(0).Item("Password").ToString)

                If sPasse = sPassword Then
                    Return True
                Else
                    Return False
                End If
            End If

            ' Reached when the join returns no rows, either because the user is unknown or because
            ' the user has no level row.
            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
