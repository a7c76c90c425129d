' Reads and writes works data and related rows: the works themselves, extra jobs, invoiced totals
' taken from autos, advances, print lines, per-user menu options and consumption documents. Each
' method builds SQL text and runs it through its own new Geral.AcessoDados, pointed at mySession's
' connection string. Reads return a DataTable, and writes and deletes return the data layer's
' Boolean. Batch writers build one statement per DataTable row and pass the whole list to
' ExecutaSqlEmTransacao in a single call. Text pieces are escaped by TextoSql, and amounts have
' commas swapped for dots.
Option Explicit On
Imports Geral.RotinasBase
Imports System.Windows.Forms
Imports sellaTo.Variaveis

''' <summary>
''' The class keeps no fields, so instances are interchangeable and its methods can be called in any
''' order.
''' </summary>
Public Class cl_Obras
    ''' <summary>
    ''' Returns every column of the works row whose CodObra equals sCodigo. The N prefix makes the
    ''' literal Unicode, and a code with no match yields no rows.
    ''' </summary>
    Public Function Ler(ByVal sCodigo As String) As DataTable
        Dim sSql As String = String.Empty
        sSql = "SELECT * "
        sSql += " From isi_OBR_Obras"
        sSql += " WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"
        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function

    ''' <summary>
    ''' Passes dtIn to DataTable_Set together with a SELECT scoped to the same CodObra, and returns
    ''' that call's Boolean. The filter is the same one Ler uses, so a table read by Ler for a code
    ''' can be handed back here with that code.
    ''' </summary>
    Public Function Escrever(ByVal dtIn As DataTable, sCodigo As String) As Boolean

        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False

        sSql = "SELECT * "
        sSql += "From isi_OBR_Obras"
        sSql += " WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .DataTable_Set(dtIn, sSql)
            Escrever = bOK
        End With

    End Function
    ''' <summary>
    ''' Removes the row only from isi_OBR_Obras. Rows with the same code in isi_OBR_TrabAMais,
    ''' U_ISI_OBR_OBRAS and isi_OBR_Adiantamentos are removed by ApagarUmTrabalho, Apagar_U_Obra and
    ''' ApagarTodosAdiantamentos.
    ''' </summary>
    Public Function Apagar(ByVal sCodigo As String) As Boolean
        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False

        sSql = "DELETE FROM isi_OBR_Obras WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .ExecutaSql(sSql)
        End With

        Return bOK

    End Function
    ''' <summary>
    ''' Lists code and description of all works under the aliases Código and Descrição. There is no
    ''' filter and no ORDER BY, so row order is whatever the server returns.
    ''' </summary>
    Public Function Lista() As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT CodObra AS Código, "
        sSql += " DescrObra AS 'Descrição' "
        sSql += " FROM isi_OBR_Obras "

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Lista = .DataTable_Get(sSql)
        End With

    End Function
    ''' <summary>
    ''' Reads the extra jobs of one work, ordered by work and IdTrab.
    ''' </summary>
    Public Function LerTrab(ByVal sCodigo As String, iIdTrab As Short) As DataTable
        Dim sSql As String = String.Empty
        sSql = " Select  t.CodObra,t.IdTrab,t.DataTrab,t.Descr,  "
        sSql += " t.Valor ,"
        sSql += " t.CustoPrevisto, "
        sSql += "t.ValorFat "
        sSql += " From isi_OBR_TrabAMais As t "
        sSql += " WHERE (t.CodObra = N'" & TextoSql(sCodigo) & "')"
        ' Any negative iIdTrab skips this filter. For example, -1 returns all extra jobs of the
        ' work, while 3 returns only the job with IdTrab 3.
        If iIdTrab > -1 Then
            sSql += " and (t.IdTrab = " & iIdTrab & ")"
        End If
        sSql += " Order by t.CodObra,t.IdTrab "

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return .DataTable_Get(sSql)
        End With
    End Function
    ''' <summary>
    ''' Builds one statement per row of dtIn, and bExiste chooses the kind for all rows: true builds
    ''' UPDATEs, false builds INSERTs. The list then goes to ExecutaSqlEmTransacao in one call,
    ''' whose Boolean is returned.
    ''' </summary>
    Public Function EscreverTrabalhos(ByVal dtIn As DataTable, iIdTrab As Short, bExiste As Boolean) As Boolean

        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False
        Dim mySql As New List(Of String)

        For Each dtRow As DataRow In dtIn.Rows
            If bExiste Then
                sSql = " UPDATE isi_OBR_TrabAmais "
                sSql += " SET "
                ' Dates are written as four-digit year, month and day joined by dashes, quoted as
                ' text.
                sSql += " DataTrab = '" & TextoSql(Format(dtRow("DataTrab"), "yyyy-MM-dd")) & "' ,"
                sSql += " Descr = '" & TextoSql(dtRow("Descr")) & "' ,"
                ' Amounts pass through TransformaEmDouble, and commas in the resulting text become
                ' dots so SQL reads them as decimals; for example, 1234,5 is sent as '1234.5'. The
                ' value stays quoted, leaving the server to convert the string.
                sSql += " Valor = '" & Replace(TransformaEmDouble(dtRow("Valor")), ",", ".") & "', "
                sSql += " CustoPrevisto = '" & Replace(TransformaEmDouble(dtRow("CustoPrevisto")), ",", ".") & "', "
                sSql += " ValorFat = '" & Replace(TransformaEmDouble(dtRow("ValorFat")), ",", ".") & "' "
                ' Updates match on the row's CodObra but on the iIdTrab argument, not the row's
                ' IdTrab, so every row in dtIn targets the same job id.
                sSql += " Where CodObra='" & TextoSql(dtRow("CodObra")) & "' and IdTrab=" & iIdTrab & " "
            Else
                sSql = " INSERT INTO isi_OBR_TrabAmais "
                sSql += " (CodObra ,IdTrab,DataTrab,Descr,Valor,CustoPrevisto,ValorFat)"
                sSql += " VALUES "
                sSql += "( "
                sSql += "'" & TextoSql(dtRow("CodObra")) & "' ,"
                ' Inserts take IdTrab from the row itself, quoted as text like the other values.
                sSql += "'" & TextoSql(dtRow("IdTrab")) & "' ,"
                sSql += "'" & TextoSql(Format(dtRow("DataTrab"), "yyyy-MM-dd")) & "' ,"
                sSql += "'" & TextoSql(dtRow("Descr")) & "', "
                sSql += " '" & Replace(TransformaEmDouble(dtRow("Valor")), ",", ".") & "', "
                sSql += " '" & Replace(TransformaEmDouble(dtRow("CustoPrevisto")), ",", ".") & "' , "
                sSql += " '" & Replace(TransformaEmDouble(dtRow("ValorFat")), ",", ".") & "' "
                sSql += " )"
            End If
            mySql.Add(sSql)
        Next

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .ExecutaSqlEmTransacao(mySql)
        End With

        Return (bOK)
    End Function
    ''' <summary>
    ''' Returns one row whose IdTrab column holds the largest IdTrab of the work. SQL's MAX gives
    ''' NULL when the work has no extra jobs, so readers of the column must handle DBNull.
    ''' </summary>
    Public Function LerPrxIdTrab(ByVal sCodigo As String) As DataTable
        Dim sSql As String = String.Empty
        sSql = "SELECT Max(IdTrab) as IdTrab "
        sSql += " From isi_OBR_TrabAMais"
        sSql += " WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function
    ''' <summary>
    ''' Deletes the single job identified by work code and IdTrab. iIdTrab is a Short, so it is
    ''' spliced in as a bare number.
    ''' </summary>
    Public Function ApagarUmTrabalho(ByVal sObra As String, iIdTrab As Short) As Boolean

        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False

        sSql = "DELETE FROM isi_OBR_TrabAMais WHERE CodObra='" & TextoSql(sObra) & "' and IdTrab=" & iIdTrab & " "

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .ExecutaSql(sSql)
        End With

        Return bOK

    End Function
    ''' <summary>
    ''' Sums Valor, CustoPrevisto and ValorFat over all jobs of the work into one row. Unlike
    ''' LerTotaisAdiantamentos there is no COALESCE, so a work with no jobs yields NULLs rather than
    ''' zeros.
    ''' </summary>
    Public Function LerValorTrabalhos(ByVal sCodigo As String) As DataTable
        Dim sSql As String = String.Empty
        sSql = "SELECT Sum(Valor) as Total,sum(CustoPrevisto) as CustoPrevisto,sum(ValorFat) as ValorFat "
        sSql += " From isi_OBR_TrabAMais"
        sSql += " WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function
    ''' <summary>
    ''' Lists works with the client name, leaving out the code sObrVirtual. The left outer join
    ''' keeps works whose CodCliente has no Clientes row; Nome is NULL for those.
    ''' </summary>
    Public Function LerObras(iEstado As Short, sObrVirtual As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT o.CodObra, o.DescrObra, o.CodCliente,c.Nome, "
        sSql += "Case "
        ' Each of the four dates comes back as NULL where it equals the base date in the CONVERT
        ' literal, so that value reads as unset to the caller.
        sSql += " When o.DataInicio = CONVERT(DATETIME, '1900-01-01', 102) then null "
        sSql += " Else o.DataInicio End As DataInicio , "
        sSql += "Case "
        sSql += " When o.DataPrevFim = CONVERT(DATETIME, '1900-01-01', 102) then null "
        sSql += " Else o.DataPrevFim End As DataPrevFim , "
        sSql += "Case "
        sSql += " When o.DataFim = CONVERT(DATETIME, '1900-01-01', 102) then null "
        sSql += " Else o.DataFim End As DataFim , "
        sSql += "Case "
        sSql += " When o.DataFecho = CONVERT(DATETIME, '1900-01-01', 102) then null "
        sSql += " Else o.DataFecho End As DataFecho  "
        sSql += " From isi_OBR_Obras as o"
        sSql += " Left Outer Join Clientes as c ON c.Codigo=o.CodCliente "
        sSql += " where o.CodObra<>'" & TextoSql(sObrVirtual) & "' "
        ' iEstado picks a state by which dates are past the base date. 1 needs a start with no end
        ' and no closing; 2 needs an end with no closing; 3 needs a closing. Any other value adds
        ' no filter, so every work except sObrVirtual is returned.
        Select Case iEstado
            Case 1 'Em Aberto
                sSql += " and   (o.DataInicio > CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and (o.DataFecho = CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and (o.DataFim = CONVERT(DATETIME, '1900-01-01 00:00:00', 102))  "
            Case 2 'Fechadas
                sSql += " and    (o.DataFim > CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and (o.DataFecho = CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) "
            Case 3
                sSql += " and    (o.DataFecho > CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) "
        End Select
        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function

    ''' <summary>
    ''' Recomputes ValorFat of one work from its auto lines in a single UPDATE with a correlated
    ''' subquery.
    ''' </summary>
    Public Function AtualizaObras(ByVal sObra As String) As Boolean
        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False
        sSql = " Update isi_OBR_Obras   "
        sSql += " set ValorFat= "
        ' ROUND to two places applies to the sum. For example, lines of 10.111 and 5.222 total
        ' 15.333 and store 15.33. COALESCE writes 0 when no qualifying line exists.
        sSql += " coalesce((select round(sum(l.TotalAuto),2) from isi_OBR_Autos As c  "
        sSql += " inner Join isi_OBR_Autos_Lin as l ON l.CodObra=c.CodObra And l.NoAuto=c.NoAuto And l.Tipo=c.Tipo  "
        ' Only Tipo 0 autos count, and of those only ones with estado 2 or NoAuto 0. The
        ' correlated CodObra condition plus GROUP BY CodObra keeps the subquery to at most one
        ' row.
        sSql += " where((c.estado = 2 And c.Tipo = 0) Or (c.Tipo = 0 And c.NoAuto = 0)) And  c.CodObra=isi_OBR_Obras.CodObra "
        sSql += " group by c.CodObra),0)  "
        sSql += " Where isi_OBR_Obras.CodObra='" & TextoSql(sObra) & "' "

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .ExecutaSql(sSql)
        End With

        Return bOK

    End Function
    ''' <summary>
    ''' Applies the same computation per extra job. An auto's Tipo is matched to the job's IdTrab,
    ''' so autos with Tipo above 0 feed the job with that IdTrab. Jobs with IdTrab 0 or below keep
    ''' their ValorFat. Grouping by CodObra and Tipo gives one sum per job.
    ''' </summary>
    Public Function AtualizaTrabalhos(ByVal sObra As String) As Boolean
        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False
        sSql = " Update isi_OBR_TrabAMais  "
        sSql += " set ValorFat=coalesce((select round(sum(l.TotalAuto),2) from isi_OBR_Autos as c "
        sSql += " inner Join isi_OBR_Autos_Lin as l ON l.CodObra=c.CodObra And l.NoAuto=c.NoAuto And l.Tipo=c.Tipo "
        sSql += " where ((c.estado=2 and c.Tipo>0 ) Or (c.Tipo>0 and c.NoAuto=0)) and  c.CodObra=isi_OBR_TrabAMais.CodObra and c.Tipo=isi_OBR_TrabAMais.IdTrab group by c.CodObra,c.Tipo),0) "
        sSql += " where isi_OBR_TrabAMais.IdTrab > 0 "
        sSql += " and isi_OBR_TrabAMais.CodObra='" & TextoSql(sObra) & "' "

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .ExecutaSql(sSql)
        End With

        Return bOK

    End Function
    ''' <summary>
    ''' Reads, writes and deletes on U_ISI_OBR_OBRAS follow the same pattern as Ler, Escrever and
    ''' Apagar, keyed by the same CodObra.
    ''' </summary>
    Public Function Ler_U_Obra(ByVal sCodigo As String) As DataTable

        Dim sSql As String = String.Empty
        sSql = "SELECT * "
        sSql += " From U_ISI_OBR_OBRAS"
        sSql += " WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"
        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function

    ''' <summary>
    ''' Like Escrever: DataTable_Set gets dtIn and a SELECT limited to sCodigo, and its Boolean
    ''' becomes the result.
    ''' </summary>
    Public Function Escrever_U_Obra(ByVal dtIn As DataTable, sCodigo As String) As Boolean

        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False

        sSql = "SELECT * "
        sSql += "From U_ISI_OBR_OBRAS"
        sSql += " WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .DataTable_Set(dtIn, sSql)
            Escrever_U_Obra = bOK
        End With

    End Function
    ''' <summary>
    ''' Removes only the U_ISI_OBR_OBRAS row for the code; the isi_OBR_Obras row is untouched.
    ''' </summary>
    Public Function Apagar_U_Obra(ByVal sCodigo As String) As Boolean
        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False

        sSql = "DELETE FROM U_ISI_OBR_OBRAS WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .ExecutaSql(sSql)
        End With

        Return bOK

    End Function
    ''' <summary>
    ''' Reads print lines by CodObra. Apagar_Tabela_ImpObra removes them by Utiliz instead.
    ''' </summary>
    Public Function Ler_LinhaImpObra(ByVal sCodigo As String) As DataTable

        Dim sSql As String = String.Empty
        sSql = "SELECT * "
        sSql += " From isi_OBR_ImprimirObra"
        sSql += " WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"
        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function
    ''' <summary>
    ''' Inserts one isi_OBR_ImprimirObra row per dtIn row in one ExecutaSqlEmTransacao call. It only
    ''' inserts, so existing lines are not replaced here.
    ''' </summary>
    Public Function Escrever_LinhaImp_Obra(ByVal dtIn As DataTable) As Boolean
        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False
        Dim mySql As New List(Of String)

        For Each dtRow As DataRow In dtIn.Rows

            sSql = " INSERT INTO isi_OBR_ImprimirObra "
            sSql += " (Utiliz,CodObra ,Tipo,Ord,Data_1,Data_2,Texto_1,Texto_2,Texto_3,Texto_4,Texto_5,Valor_1,Valor_2,Valor_3)"
            sSql += " VALUES "
            sSql += "( "
            sSql += "'" & TextoSql(dtRow("Utiliz")) & "' ,"
            sSql += "'" & TextoSql(dtRow("CodObra")) & "' ,"
            ' Tipo and Ord are written as quoted text.
            sSql += "'" & TextoSql(dtRow("Tipo")) & "' , '" & TextoSql(dtRow("Ord")) & "' ,"

            ' Each nullable column writes the SQL keyword null for DBNull. Otherwise dates are
            ' formatted with dashes, texts are escaped, and amounts get commas swapped for dots.
            If Not IsDBNull(dtRow("Data_1")) Then
                sSql += "'" & TextoSql(Format(dtRow("Data_1"), "yyyy-MM-dd")) & "' ,"
            Else
                sSql += " null , "
            End If
            If Not IsDBNull(dtRow("Data_2")) Then
                sSql += "'" & TextoSql(Format(dtRow("Data_2"), "yyyy-MM-dd")) & "' ,"
            Else
                sSql += " null , "
            End If
            If IsDBNull(dtRow("Texto_1")) Then
                sSql += " null , "
            Else
                sSql += " '" & TextoSql(dtRow("Texto_1")) & "', "
            End If
            If IsDBNull(dtRow("Texto_2")) Then
                sSql += " null , "
            Else
                sSql += " '" & TextoSql(dtRow("Texto_2")) & "', "
            End If
            If IsDBNull(dtRow("Texto_3")) Then
                sSql += " null , "
            Else
                sSql += " '" & TextoSql(dtRow("Texto_3")) & "', "
            End If
            If IsDBNull(dtRow("Texto_4")) Then
                sSql += " null , "
            Else
                sSql += " '" & TextoSql(dtRow("Texto_4")) & "', "
            End If
            If IsDBNull(dtRow("Texto_5")) Then
                sSql += " null , "
            Else
                sSql += " '" & TextoSql(dtRow("Texto_5")) & "', "
            End If

            If IsDBNull(dtRow("Valor_1")) Then
                sSql += " null , "
            Else
                sSql += " '" & Replace(TransformaEmDouble(dtRow("Valor_1")), ",", ".") & "', "
            End If

            If IsDBNull(dtRow("Valor_2")) Then
                sSql += " null , "
            Else
                sSql += " '" & Replace(TransformaEmDouble(dtRow("Valor_2")), ",", ".") & "', "
            End If
            ' The separator is part of each branch, so Valor_3 is the only value without a
            ' trailing comma before the closing parenthesis.
            If IsDBNull(dtRow("Valor_3")) Then
                sSql += " null  "
            Else
                sSql += " '" & Replace(TransformaEmDouble(dtRow("Valor_3")), ",", ".") & "' "
            End If
            sSql += " )"
            mySql.Add(sSql)
        Next

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .ExecutaSqlEmTransacao(mySql)
        End With

        Return (bOK)

    End Function

    ''' <summary>
    ''' Deletes all print lines belonging to sUtiliz, across every work.
    ''' </summary>
    Public Function Apagar_Tabela_ImpObra(ByVal sUtiliz As String) As Boolean
        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False

        sSql = "DELETE FROM isi_OBR_ImprimirObra WHERE (Utiliz = N'" & TextoSql(sUtiliz) & "')"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .ExecutaSql(sSql)
        End With

        Return bOK

    End Function
    ''' <summary>
    ''' Works like LerObras without the client join, adding ValorOrc and a CodObra range, ordered by
    ''' code.
    ''' </summary>
    Public Function LerObrasComIntervalo(iEstado As Short, sObrVirtual As String, sObrI As String, sObrF As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT o.CodObra, o.DescrObra, ValorOrc, "
        sSql += "Case "
        sSql += " When o.DataInicio = CONVERT(DATETIME, '1900-01-01', 102) then null "
        sSql += " Else o.DataInicio End As DataInicio , "
        sSql += "Case "
        sSql += " When o.DataPrevFim = CONVERT(DATETIME, '1900-01-01', 102) then null "
        sSql += " Else o.DataPrevFim End As DataPrevFim , "
        sSql += "Case "
        sSql += " When o.DataFim = CONVERT(DATETIME, '1900-01-01', 102) then null "
        sSql += " Else o.DataFim End As DataFim , "
        sSql += "Case "
        sSql += " When o.DataFecho = CONVERT(DATETIME, '1900-01-01', 102) then null "
        sSql += " Else o.DataFecho End As DataFecho  "
        sSql += " From isi_OBR_Obras as o"
        ' Both bounds are inclusive text comparisons. With sObrI A and sObrF B, code A9 is
        ' included but B1 is not, since B1 sorts after B.
        sSql += " where o.CodObra<>'" & TextoSql(sObrVirtual) & "' and o.CodObra>='" & TextoSql(sObrI) & "' and o.CodObra<='" & TextoSql(sObrF) & "'"
        Select Case iEstado
            Case 1 'Em Aberto
                sSql += " and   (o.DataInicio > CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and (o.DataFecho = CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and (o.DataFim = CONVERT(DATETIME, '1900-01-01 00:00:00', 102))  "
            Case 2 'Fechadas
                sSql += " and    (o.DataFim > CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and (o.DataFecho = CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) "
            Case 3
                sSql += " and    (o.DataFecho > CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) "
        End Select
        sSql += " Order by o.CodObra "

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function

    ''' <summary>
    ''' Lists the advances of one work with Inc_Autos renamed Inc. Id_Ad is the key that
    ''' LerRegistoAdiantamento, ApagarAdiantamento and EscreveAdiantamento take.
    ''' </summary>
    Public Function LerAdiantamentos(ByVal sCodigo As String) As DataTable
        Dim sSql As String = String.Empty
        sSql = "Select Data,Descr,ValorAd,ValorReg," &
            " Inc_Autos as Inc, Id_Ad " &
            " From isi_OBR_Adiantamentos " &
            " WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function
    ''' <summary>
    ''' Reads one advance by its numeric Id_Ad, without restricting it to a work.
    ''' </summary>
    Public Function LerRegistoAdiantamento(ByVal Indice As Long) As DataTable
        Dim sSql As String = String.Empty
        sSql = "SELECT * "
        sSql += " From isi_OBR_Adiantamentos"
        sSql += " WHERE (Id_Ad = " & Indice & ")"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function
    Public Function ApagarAdiantamento(ByVal lIndice As Long) As Boolean
        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False

        ' The numeric id is written inside an N'' literal, so the server converts that text for
        ' the comparison with Id_Ad.
        sSql = "DELETE FROM isi_OBR_Adiantamentos WHERE (Id_Ad = N'" & lIndice & "')"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .ExecutaSql(sSql)
        End With

        Return bOK

    End Function

    ''' <summary>
    ''' When lIndice is above 0, every row in dtIn updates the advance with that Id_Ad. When it is 0
    ''' or below, each row is inserted with Id_Ad left out of the column list.
    ''' </summary>
    Public Function EscreveAdiantamento(ByVal dtIn As DataTable, lIndice As Long) As Boolean

        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False
        Dim mySql As New List(Of String)

        For Each dtRow As DataRow In dtIn.Rows
            If lIndice > 0 Then
                sSql = " UPDATE isi_OBR_Adiantamentos "
                sSql += " SET Data = '" & TextoSql(Format(dtRow("Data"), "yyyy-MM-dd")) & "' ,"
                sSql += " CodObra = '" & TextoSql(dtRow("CodObra")) & "' ,"
                sSql += " Descr = '" & TextoSql(dtRow("Descr")) & "' ,"
                ' Amounts are written from the raw cell text with commas swapped for dots, not
                ' through TransformaEmDouble as in EscreverTrabalhos; for example, 250,75 is sent
                ' as '250.75'.
                sSql += " ValorAd = '" & TextoSql(Replace(dtRow("ValorAd"), ",", ".")) & "' ,"
                sSql += " ValorReg = '" & TextoSql(Replace(dtRow("ValorReg"), ",", ".")) & "' ,Inc_Autos='" & TextoSql(dtRow("inc_Autos")) & "' "
                sSql += " WHERE Id_Ad=" & lIndice & " "
            Else
                sSql = " INSERT INTO isi_OBR_Adiantamentos "
                sSql += " (Data,CodObra ,Descr,ValorAd, ValorReg,Inc_Autos)"
                sSql += " VALUES "
                sSql += "('" & TextoSql(Format(dtRow("Data"), "yyyy-MM-dd")) & "' ,"
                sSql += "'" & TextoSql(dtRow("CodObra")) & "' ,"
                sSql += "'" & TextoSql(dtRow("Descr")) & "' ,"
                sSql += "'" & TextoSql(Replace(dtRow("ValorAd"), ",", ".")) & "' ,"
                sSql += "'" & TextoSql(Replace(dtRow("ValorReg"), ",", ".")) & "' ,"
                sSql += "'" & TextoSql(dtRow("inc_Autos")) & "' )"
            End If
            mySql.Add(sSql)
        Next

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .ExecutaSqlEmTransacao(mySql)
        End With

        Return (bOK)
    End Function
    ''' <summary>
    ''' Deletes every advance of a work in one statement, the bulk counterpart of
    ''' ApagarAdiantamento.
    ''' </summary>
    Public Function ApagarTodosAdiantamentos(ByVal sCodigo As String) As Boolean
        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False

        sSql = "DELETE FROM isi_OBR_Adiantamentos WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .ExecutaSql(sSql)
        End With

        Return bOK

    End Function
    ''' <summary>
    ''' Totals the advanced and settled amounts of the work within an inclusive Data range, and
    ''' COALESCE turns an empty range into zeros. sDataIn and sDataF are text that CONVERT style
    ''' 102, the year.month.day form, must parse.
    ''' </summary>
    Public Function LerTotaisAdiantamentos_Data(ByVal sCodigo As String, sDataIn As String, sDataF As String) As DataTable

        Dim sSql As String = String.Empty
        sSql = "Select coalesce(Sum(ValorAd),0) as ValorAd,coalesce(sum(ValorReg),0) as ValorReg "
        sSql += " From isi_OBR_Adiantamentos "
        sSql += " WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"
        sSql += " And Data >= Convert(DateTime, '" & TextoSql(sDataIn) & "', 102) and  Data <= Convert(DateTime, '" & TextoSql(sDataF) & "', 102)"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With

    End Function
    ''' <summary>
    ''' Gives the same two totals over all dates of the work.
    ''' </summary>
    Public Function LerTotaisAdiantamentos(ByVal sCodigo As String) As DataTable

        Dim sSql As String = String.Empty
        sSql = "Select coalesce(Sum(ValorAd),0) as ValorAd,coalesce(sum(ValorReg),0) as ValorReg "
        sSql += " From isi_OBR_Adiantamentos "
        sSql += " WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With

    End Function


    ''' <summary>
    ''' Returns one row with column N, the number of advances the work has; N is 0 when there are
    ''' none.
    ''' </summary>
    Public Function VerificaAdiantamentos(ByVal sCodigo As String) As DataTable

        Dim sSql As String = String.Empty

        sSql = "Select  count(*) As N "
        sSql += " From isi_OBR_Adiantamentos "
        sSql += " WHERE (CodObra = N'" & TextoSql(sCodigo) & "')"

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With

    End Function

    ''' <summary>
    ''' Lists the advances settled in one auto. Its registrations are joined to advances on both
    ''' CodObra and Id_Ad, returning the advance's description and amount alongside the settled
    ''' value. Registrations with no matching advance are dropped by the inner join.
    ''' </summary>
    Public Function LerReg_Autos(ByVal sCodigo As String, NoAuto As Long) As DataTable

        Dim sSql As String = String.Empty
        sSql = " Select a.Descr,a.ValorAd as Valor,r.ValorReg "
        sSql += " From isi_OBR_Autos_Reg As r "
        sSql += " inner Join isi_OBR_Adiantamentos as a ON r.CodObra=a.CodObra And r.Id_Ad=a.Id_Ad "
        sSql += " where (r.CodObra = N'" & TextoSql(sCodigo) & "' and r.NoAuto=" & NoAuto & " )"
        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With

    End Function
    ''' <summary>
    ''' Lists open works only (start set, no end, no closing), without sObrav, under the same
    ''' aliases as Lista.
    ''' </summary>
    Public Function ListaObrasGrelha(sObrav As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT CodObra AS Código, "
        sSql += " DescrObra AS 'Descrição' "
        sSql += " FROM isi_OBR_Obras "
        sSql += " where   (DataInicio > CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and (DataFecho = CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and (DataFim = CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and CodObra<>'" & TextoSql(sObrav) & "'  "
        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function
    Public Function ListaObrasGrelhaDespesas(sObraV As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT CodObra AS Código, "
        sSql += " DescrObra AS 'Descrição' "
        sSql += " FROM isi_OBR_Obras "
        ' AND binds tighter than OR. The result is therefore all open works plus the work sObraV
        ' whatever its dates, whereas ListaObrasGrelha excludes that code.
        sSql += " where   (DataInicio > CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and (DataFecho = CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and (DataFim = CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) Or CodObra='" & TextoSql(sObraV) & "' "
        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function
    ''' <summary>
    ''' Reads the menu option row for one user and one option code.
    ''' </summary>
    Public Function LerOpcaoMenu(sUserId As String, sOp As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "Select * from isi_OBR_MenuOpcoes where CodUtil='" & TextoSql(sUserId) & "' and Opcao='" & TextoSql(sOp) & "' "

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return .DataTable_Get(sSql)
        End With
    End Function

    ''' <summary>
    ''' When bNovo is false, only Estado is updated, matched by the row's Opcao and CodUtil. When it
    ''' is true, all four columns are inserted. All rows go through one ExecutaSqlEmTransacao call.
    ''' </summary>
    Public Function GravaOpcao(ByVal dtIn As DataTable, bNovo As Boolean) As Boolean
        Dim sSql As String = String.Empty
        Dim bOK As Boolean = False
        Dim mySql As New List(Of String)

        For Each dtRow As DataRow In dtIn.Rows
            If Not bNovo Then

                sSql = " UPDATE isi_OBR_MenuOpcoes "
                sSql += " SET Estado = '" & TextoSql(dtRow("Estado")) & "' "
                sSql += " WHERE Opcao='" & TextoSql(dtRow("Opcao")) & "' and CodUtil='" & TextoSql(dtRow("CodUtil")) & "' "

            Else
                sSql = " INSERT INTO isi_OBR_MenuOpcoes "
                sSql += " (CodUtil,Opcao ,NomeOpcao,Estado)"
                sSql += " VALUES "
                sSql += "('" & TextoSql(dtRow("CodUtil")) & "' ,"
                sSql += "'" & TextoSql(dtRow("Opcao")) & "' ,"
                sSql += "'" & TextoSql(dtRow("NomeOpcao")) & "' ,"
                sSql += "'" & TextoSql(dtRow("Estado")) & "' )"
            End If
            mySql.Add(sSql)
        Next

        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            bOK = .ExecutaSqlEmTransacao(mySql)
        End With

        Return (bOK)
    End Function
    ''' <summary>
    ''' Lists open works with client code and name, using the same state test as LerObras with
    ''' iEstado 1 and leaving out sObrVirtual.
    ''' </summary>
    Public Function ListaObrasConsumos(sObrVirtual As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "SELECT o.CodObra as Obra, o.DescrObra as 'Descrição Obra', o.CodCliente as 'Cod. Cliente',c.Nome as 'Nome Cliente'"
        sSql += " From isi_OBR_Obras as o"
        sSql += " Left Outer Join Clientes as c ON c.Codigo=o.CodCliente "
        sSql += " where o.CodObra<>'" & TextoSql(sObrVirtual) & "' "
        sSql += " and   (o.DataInicio > CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and (o.DataFecho = CONVERT(DATETIME, '1900-01-01 00:00:00', 102)) and (o.DataFim = CONVERT(DATETIME, '1900-01-01 00:00:00', 102))  "
        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function
    Public Function ListaGuiasConsumos() As DataTable
        Dim sSql As String = String.Empty

        ' Doc joins type, year, series and number with slashes. Data is formatted as dd-MM-yyyy
        ' text, so sorting uses the raw c.DATA, newest first. The inner join drops documents whose
        ' Terceiro has no Clientes row.
        sSql = "Select  Concat(c.TpDoc,'/',c.ANO,'/',c.SERIE ,'/',c.NNUMDOC) as Doc,Format(c.Data,'dd-MM-yyyy') as Data,c.Processo as Obra,c.Terceiro as Cliente,cl.Nome as 'Nome Cliente'"
        sSql += " From DocGcCab As c"
        sSql += " inner Join Clientes as cl ON cl.Codigo=c.Terceiro"
        sSql += " where c.AREAG = 3 And c.TPTERC = 2 And c.TpfStc = 0 And SINALCT = 0 And c.[CONVERT] <> -1 and c.Nvias<>-1"
        sSql += " order by c.DATA Desc"
        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function
    ''' <summary>
    ''' Returns number, date text and Obra for documents of one type, year and series, skipping
    ''' nvias -1, oldest first. iAno is spliced in as a bare number.
    ''' </summary>
    Public Function ListaConsumos(sTpDoc As String, iAno As Short, sSerie As String) As DataTable
        Dim sSql As String = String.Empty

        sSql = "Select  c.NNumDoc as Número,format(c.Data,'dd-MM-yyyy') as Data,c.Processo as Obra "
        sSql += " From DocGcCab As c "
        sSql += " where c.nvias <> -1"
        sSql += " And c.TpDoc='" & TextoSql(sTpDoc) & "' and c.Ano=" & iAno & " and c.Serie='" & TextoSql(sSerie) & "' "
        sSql += " order by c.Data"
        Dim Conn As New Geral.AcessoDados
        With Conn
            .ConectionString = mySession.ConnectionString.ToString
            Return (.DataTable_Get(sSql))
        End With
    End Function

    ''' <summary>
    ''' Concatenating with an empty string turns the value into text. Each single quote is then
    ''' doubled so the value stays inside a quoted SQL literal; for example, it's becomes it''s.
    ''' </summary>
    Private Function TextoSql(ByVal oValor As Object) As String
        Return Replace(CStr("" & oValor), "'", "''")
    End Function
End Class
