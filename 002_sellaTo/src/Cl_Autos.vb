' Builds and runs the SQL behind a job's budget lines (isi_OBR_Orcamentos), its autos (headers in
' isi_OBR_Autos, lines in isi_OBR_Autos_Lin) and the parameter sets in isi_OBR_Parametros. Each
' public method composes SQL text, embeds values through the three shared Sql* helpers, and runs
' it on a new Geral.AcessoDados bound to the session connection string. Reads return a DataTable
' and writes return the Boolean reported by that object. Most queries filter on a Tipo value
' passed as idSel or iTipo: rows with Tipo 0 belong to the job itself and rows with Tipo above 0
' to an isi_OBR_TrabAMais entry whose IdTrab equals that Tipo. An auto is built by taking a number
' from LerPrxAuto, then writing its header with EscreverCabAuto and its lines with
' EscreverLinhaAuto. Its Estado is shown as 0 in progress, 1 approved and 2 invoiced;
' LerAutosPorFaturar lists approved ones and AtualizaAuto marks them invoiced.
Imports System.Globalization

Public Class Cl_Autos

    ''' <summary>
    ''' Prepara um valor de texto para ser colocado entre plicas numa instrução SQL
    ''' </summary>
    ''' <param name="oValor">Valor a tratar</param>
    ''' <returns></returns>
    Private Shared Function SqlTexto(ByVal oValor As Object) As String
        ' Doubles each single quote so the value stays inside the surrounding quotes, for example
        ' O'Neil becomes O''Neil. Convert.ToString turns Nothing and DBNull into an empty string,
        ' so a missing value is written as ''.
        Return Convert.ToString(oValor).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Prepara um valor numérico (com ponto decimal) para uma instrução SQL
    ''' </summary>
    ''' <param name="oValor">Valor a tratar</param>
    ''' <returns></returns>
    Private Shared Function SqlNumero(ByVal oValor As Object) As String
        ' A comma decimal separator, as produced by Convert.ToString under a comma culture,
        ' becomes a point, so 12,5 is returned as 12.5. The text itself is returned, not the
        ' parsed Double.
        Dim sValor As String = Replace(Convert.ToString(oValor), ",", ".")
        Dim dValor As Double
        ' The parse only validates. Text that is still not a number after the swap, such as
        ' 1.234,5 becoming 1.234.5, an empty string from DBNull, or letters, raises
        ' FormatException. The write methods build all statements before executing any, so this
        ' exception stops a batch before anything is sent.
        If Not Double.TryParse(sValor, NumberStyles.Float, CultureInfo.InvariantCulture, dValor) Then
            Throw New FormatException("Valor numérico inválido")
        End If
        Return sValor
    End Function

    ''' <summary>
    ''' Prepara uma data (yyyy-MM-dd) para uma instrução SQL
    ''' </summary>
    ''' <param name="oValor">Valor a tratar</param>
    ''' <returns></returns>
    Private Shared Function SqlData(ByVal oValor As Object) As String
        ' Convert.ToDateTime raises InvalidCastException on DBNull, which is why EscreverCabAuto
        ' tests the optional dates before calling this. The invariant culture keeps the output as
        ' four-digit year, month and day, whatever the session culture is.
        Return Convert.ToDateTime(oValor).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Ler orçamento de uma obra (Quantidade, custo, fração a faturar)
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <returns></returns>
    Public Function LerRegistoOrc(ByVal sObra As String) As DataTable
        ' Returns every budget line of the job across all Tipo values, unordered. The 0.0 and 0
        ' literals fill the same columns, in the same order, as LerOrcamento, so the result has
        ' that shape with the computed figures zeroed.
        Dim sSql As String = String.Empty
        sSql = "SELECT  o.CodObra, o.NumLinha, o.ArtOrc, o.Descr, o.Un, o.QuantOrc, o.PUnitOrc, o.TotalOrc, 0.0 as QuantAuto,0.0 as TotalAuto,0.0 as QuantaFat,0.0 as TotalaFat,o.QuantFat, o.TotalFat,0 as PerFat,0.0 as QtdaFat,0.0 as QtdFat "
        sSql += " From isi_OBR_Orcamentos as o "
        sSql += " WHERE (o.CodObra = '" + SqlTexto(sObra) + "')"

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerRegistoOrc = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function


    ''' <summary>
    ''' Ler orçamento de uma obra (Quantidade, custo, fração a faturar)
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <returns></returns>
    Public Function LerOrcamento(ByVal sObra As String, ByVal idSel As Short) As DataTable
        ' The "to invoice" columns are computed per row: QuantOrc 100 and QuantFat 40 give
        ' QuantaFat 60. QtdaFat and QtdFat repeat QuantaFat and QuantFat under other names.
        ' QuantAuto and TotalAuto start at 0.0 to hold figures entered for an auto.
        Dim sSql As String = String.Empty
        sSql = "SELECT  o.CodObra, o.NumLinha, o.ArtOrc, o.Descr, o.Un, o.QuantOrc, o.PUnitOrc, o.TotalOrc, 0.0 as QuantAuto,0.0 as TotalAuto,o.QuantOrc-o.QuantFat as QuantaFat,o.TotalOrc-o.TotalFat as TotalaFat,o.QuantFat, o.TotalFat, "
        ' PerFat is the invoiced share of the budget as a percentage rounded to two places:
        ' TotalOrc 2000 and TotalFat 500 give 25.00. A line with TotalOrc 0 yields 0 instead of
        ' dividing by zero.
        sSql += " Case when o.TotalOrc=0 then "
        sSql += " 0"
        sSql += " Else round(o.TotalFat/o.TotalOrc*100,2) "
        sSql += " End  As PerFat ,o.QuantOrc-o.QuantFat as QtdaFat,o.QuantFat as QtdFat"
        sSql += " From isi_OBR_Orcamentos as o "
        sSql += " WHERE (o.CodObra = '" + SqlTexto(sObra) + "' and Tipo=" + idSel.ToString + ")"
        ' Tipo is fixed by the filter, so rows come back in NumLinha order.
        sSql += " order by o.CodObra,o.Tipo,o.NumLinha "

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerOrcamento = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function

    ''' <summary>
    ''' Ler uma linha do orçamento, devolve vazia se não existe
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <param name="iNumLin">número da linha</param>
    ''' <returns></returns>
    Public Function LerLinhaOrcamento(ByVal sObra As String, ByVal iNumLin As Short, ByVal idSel As Short) As DataTable
        ' Matches on job, line number and Tipo together. When nothing matches, an empty table is
        ' returned, and its row count can tell the caller which bExiste value to pass to
        ' EscreverLinhaOrcamento.
        Dim sSql As String = String.Empty
        sSql = "SELECT  o.CodObra, o.NumLinha, o.ArtOrc, o.Descr, o.Un, o.QuantOrc, o.PUnitOrc, o.TotalOrc,o.QuantFat, o.TotalFat,Tipo"
        sSql += " From isi_OBR_Orcamentos as o "
        sSql += " WHERE (o.CodObra = '" + SqlTexto(sObra) + "' and o.NumLinha=" + iNumLin.ToString + " and Tipo=" + idSel.ToString + " )"
        sSql += " order by o.CodObra,o.NumLinha "

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerLinhaOrcamento = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function

    ''' <summary>
    ''' Inserir/Atualizar uma linha do orçamento
    ''' </summary>
    ''' <param name="dtIn">Datatable com uma linha com os valores a tratar</param>
    ''' <returns></returns>
    Public Function EscreverLinhaOrcamento(ByVal dtIn As DataTable, ByVal bExiste As Boolean, ByVal idSel As Short) As Boolean

        ' bExiste applies to every row of dtIn, so one call is either all UPDATEs or all INSERTs.
        ' Each row adds one statement, and an empty table adds none.
        Dim sSqlx As String = String.Empty
        Dim okGrava As Boolean = False
        Dim sqls As New List(Of String)
        For Each lin As DataRow In dtIn.Rows
            If bExiste Then
                sSqlx = " UPDATE isi_OBR_Orcamentos "
                sSqlx += " SET "
                ' CodObra and NumLinha are set to the same values the WHERE clause matches on, so
                ' the update leaves a line's key unchanged. Tipo is taken from idSel here, not
                ' from the row.
                sSqlx += " CodObra = '" & SqlTexto(lin.Item("CodObra")) & "' ,"
                sSqlx += " NumLinha = " & SqlNumero(lin.Item("NumLinha")) & " ,"
                sSqlx += " ArtOrc = '" & SqlTexto(lin.Item("ArtOrc")) & "' ,"
                sSqlx += " Descr = '" & SqlTexto(lin.Item("Descr")) & "' ,"
                sSqlx += " Un = '" & SqlTexto(lin.Item("Un")) & "' ,"
                sSqlx += " QuantOrc = '" & SqlNumero(lin.Item("QuantOrc")) & "' ,"
                sSqlx += " PUnitOrc = '" & SqlNumero(lin.Item("PUnitOrc")) & "' ,"
                sSqlx += " TotalOrc = '" & SqlNumero(lin.Item("TotalOrc")) & "' ,"
                sSqlx += " QuantFat = '" & SqlNumero(lin.Item("QuantFat")) & "' ,"
                sSqlx += " TotalFat = '" & SqlNumero(lin.Item("TotalFat")) & "' "
                sSqlx += " Where CodObra='" & SqlTexto(lin.Item("CodObra")) & "'  and NumLinha=" & SqlNumero(lin.Item("NumLinha")) & " and Tipo=" & idSel & " "
            Else
                ' The insert reads Tipo from the row's own Tipo column and ignores idSel, so dtIn
                ' needs that column when bExiste is False.
                sSqlx = " INSERT INTO isi_OBR_Orcamentos "
                sSqlx += " (CodObra ,NumLinha,ArtOrc, Descr,Un,QuantOrc,PUnitOrc,TotalOrc,QuantFat,TotalFat,Tipo)"
                sSqlx += " VALUES "
                sSqlx += "( "
                sSqlx += "'" & SqlTexto(lin.Item("CodObra")) & "' ,"
                sSqlx += "" & SqlNumero(lin.Item("NumLinha")) & " ,"
                sSqlx += "'" & SqlTexto(lin.Item("ArtOrc")) & "' ,"
                sSqlx += "'" & SqlTexto(lin.Item("Descr")) & "' ,"
                sSqlx += "'" & SqlTexto(lin.Item("Un")) & "' ,"
                sSqlx += "'" & SqlNumero(lin.Item("QuantOrc")) & "' ,"
                sSqlx += "'" & SqlNumero(lin.Item("PUnitOrc")) & "' ,"
                sSqlx += "'" & SqlNumero(lin.Item("TotalOrc")) & "' ,"
                sSqlx += "'" & SqlNumero(lin.Item("QuantFat")) & "' ,"
                sSqlx += "'" & SqlNumero(lin.Item("TotalFat")) & "' ,"
                sSqlx += "" & SqlNumero(lin.Item("Tipo")) & " "
                sSqlx += " )"
            End If
            sqls.Add(sSqlx)
        Next
        Dim cmdTrans As New Geral.AcessoDados
        cmdTrans.ConectionString = mySession.ConnectionString.ToString
        ' All statements of the call go to ExecutaSqlEmTransacao as one list, and its Boolean
        ' becomes the result.
        okGrava = cmdTrans.ExecutaSqlEmTransacao(sqls)
        cmdTrans = Nothing
        EscreverLinhaOrcamento = okGrava
    End Function

    ''' <summary>
    ''' Ler próximo número auto
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <returns></returns>
    Public Function LerPrxAuto(ByVal sObra As String, ByVal IdSel As Short) As DataTable
        Dim sSql As String = String.Empty
        ' The next number is the job's highest NoAuto for this Tipo plus one. A job with no autos
        ' gets 1, and one whose highest is 3 gets 4. The number is only read here; it is first
        ' stored when EscreverCabAuto inserts a header with it.
        sSql = " Select  coalesce(Max(NoAuto), 0) + 1 As NoAuto "
        sSql += " From isi_OBR_Autos "
        sSql += " WHERE (CodObra = '" + SqlTexto(sObra) + "' and Tipo=" + IdSel.ToString + ")"

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerPrxAuto = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing

    End Function

    ''' <summary>
    ''' Ler as linhas do extrato de um Auto
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <param name="lNoAuto">Número do Auto</param>
    ''' <returns></returns>
    Public Function LerLinhasAuto(ByVal sObra As String, ByVal lNoAuto As Long, ByVal IDSel As Short) As DataTable
        Dim sSql As String = String.Empty
        ' Returns only the key and the two amounts entered for the auto, in NumLinha order. Budget
        ' details come from the isi_OBR_Orcamentos queries matched on NumLinha.
        sSql = " Select  CodObra,NumLinha,QuantAuto,TotalAuto "
        sSql += " From isi_OBR_Autos_Lin "
        sSql += " WHERE (CodObra = '" + SqlTexto(sObra) + "' and NoAuto=" + lNoAuto.ToString + " and Tipo=" & IDSel & ")"
        sSql += " order by NumLinha "

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerLinhasAuto = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function

    ''' <summary>
    ''' Ler os cabeçalhos do extrato de um Auto
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <param name="lNoAuto">Número do Auto</param>
    ''' <returns></returns>
    Public Function LerCabAuto(ByVal sObra As String, ByVal lNoAuto As Long, ByVal IdSel As Short) As DataTable
        Dim sSql As String = String.Empty
        ' Returns the full header row for one auto, or an empty table when that job, number and
        ' Tipo combination does not exist.
        sSql = " Select  * "
        sSql += " From isi_OBR_Autos "
        sSql += " WHERE (CodObra = '" + SqlTexto(sObra) + "' and NoAuto=" + lNoAuto.ToString + " and Tipo=" + IdSel.ToString + " )"

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerCabAuto = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function

    ''' <summary>
    ''' Lista de autos ja feitos
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <returns></returns>
    Public Function ListaAutos(ByVal sObra As String, ByVal IdSel As Short, ByVal iHist As Short) As DataTable
        Dim sSql As String = String.Empty
        ' The date is returned as formatted dd-MM-yyyy text under the column name 'Data Auto'. The
        ' ORDER BY uses the raw DataAuto column, so newest autos come first by real date, and
        ' NoAuto breaks ties. An Estado outside 0 to 2 falls through the CASE and yields NULL.
        sSql = "SELECT NoAuto AS NoAuto, "
        sSql += " format(DataAuto,'dd-MM-yyyy') AS 'Data Auto', "
        sSql += " Case Estado"
        sSql += " when 0 then 'Em Execução' "
        sSql += " when 1 Then 'Aprovado' "
        sSql += " when 2 then 'Faturado' "
        sSql += " End As Estado "
        sSql += " FROM isi_OBR_Autos "
        sSql += " where CodObra='" & SqlTexto(sObra) & "' and Tipo=" & IdSel & " "
        ' With iHist equal to 1, the auto numbered 0 is left out. ExtratoAutosGerais and
        ' ExtratoAutosTM label that number 'Histórico'.
        If iHist = 1 Then
            sSql += " and NoAuto>=1"
        End If
        sSql += " Order by DataAuto Desc,NoAuto Desc "

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        ListaAutos = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing

    End Function

    ''' <summary>
    ''' Apagar o orçamento de uma obra
    ''' </summary>
    ''' <param name="sCodigo">Cod Obra</param>
    ''' <returns></returns>
    Public Function AnularOrc(ByVal sCodigo As String, ByVal iDSel As Short) As Boolean
        Dim sSql As String = String.Empty
        Dim okExec As Boolean = False

        ' Removes every budget line of the job for the given Tipo in one statement. Lines of other
        ' Tipo values and any auto rows are left in place. The N prefix makes the code a Unicode
        ' literal.
        sSql = "DELETE FROM isi_OBR_Orcamentos WHERE (CodObra = N'" + SqlTexto(sCodigo) + "' and Tipo=" & iDSel & ")"
        Dim cmdExec As New Geral.AcessoDados
        cmdExec.ConectionString = mySession.ConnectionString.ToString
        okExec = cmdExec.ExecutaSql(sSql)
        cmdExec = Nothing
        AnularOrc = okExec
    End Function

    ''' <summary>
    ''' Ler uma linha das linhas dos autos , devolve vazia se não existe
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <param name="lNoAuto">No do Auto</param>
    ''' <param name="lNumLinha">número da linha</param>
    ''' <returns></returns>
    Public Function LerLinhaAuto(ByVal sObra As String, ByVal lNoAuto As Long, ByVal lNumLinha As Long, ByVal iDSel As Short) As DataTable
        Dim sSql As String = String.Empty
        ' Matches the full key of an auto line: job, auto number, line number and Tipo. An empty
        ' table means the line has not been written yet.
        sSql = " Select * "
        sSql += " From isi_OBR_Autos_Lin "
        sSql += " WHERE (CodObra = '" + SqlTexto(sObra) + "' and NoAuto=" + lNoAuto.ToString + " and NumLinha=" + lNumLinha.ToString + " and Tipo=" & iDSel & ")"
        sSql += " order by NumLinha "

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerLinhaAuto = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function

    ''' <summary>
    ''' Inserir/Atualizar uma linha das linhas dos Autos
    ''' </summary>
    ''' <param name="dtIn">Datatable com uma linha com os valores a tratar</param>
    ''' <returns></returns>
    Public Function EscreverLinhaAuto(ByVal dtIn As DataTable, ByVal bExiste As Boolean, ByVal IdSel As Short) As Boolean

        ' bExiste decides UPDATE or INSERT for every row. Each row needs CodObra, NoAuto and
        ' NumLinha columns in both cases.
        Dim sSqlx As String = String.Empty
        Dim okGrava As Boolean = False
        Dim sqls As New List(Of String)
        For Each lin As DataRow In dtIn.Rows
            If bExiste Then
                sSqlx = " UPDATE isi_OBR_Autos_Lin "
                sSqlx += " SET "
                ' An existing line only has its quantity and total replaced; its key columns are
                ' used only to find it.
                sSqlx += " QuantAuto = '" & SqlNumero(lin.Item("QuantAuto")) & "' ,"
                sSqlx += " TotalAuto = '" & SqlNumero(lin.Item("TotalAuto")) & "' "
                sSqlx += " Where CodObra='" & SqlTexto(lin.Item("CodObra")) & "' and NoAuto=" & SqlNumero(lin.Item("NoAuto")) & " and NumLinha=" & SqlNumero(lin.Item("NumLinha")) & " and Tipo=" & IdSel & " "
            Else
                sSqlx = " INSERT INTO isi_OBR_Autos_Lin "
                sSqlx += " (CodObra ,NoAuto,NumLinha,QuantAuto,TotalAuto,Tipo)"
                sSqlx += " VALUES "
                sSqlx += "( "
                sSqlx += "'" & SqlTexto(lin.Item("CodObra")) & "' ,"
                sSqlx += "" & SqlNumero(lin.Item("NoAuto")) & " ,"
                sSqlx += "" & SqlNumero(lin.Item("NumLinha")) & " ,"
                sSqlx += "'" & SqlNumero(lin.Item("QuantAuto")) & "' ,"
                sSqlx += "'" & SqlNumero(lin.Item("TotalAuto")) & "' , "
                ' Tipo for a new line comes from the row, passed through SqlTexto and quoted,
                ' while the update path uses IdSel.
                sSqlx += "'" & SqlTexto(lin.Item("Tipo")) & "'  "
                sSqlx += " )"
            End If
            sqls.Add(sSqlx)
        Next
        Dim cmdTrans As New Geral.AcessoDados
        cmdTrans.ConectionString = mySession.ConnectionString.ToString
        okGrava = cmdTrans.ExecutaSqlEmTransacao(sqls)
        cmdTrans = Nothing
        EscreverLinhaAuto = okGrava
    End Function
    ''' <summary>
    ''' Inserir/Atualizar uma linha do cabeçalho do Auto
    ''' </summary>
    ''' <param name="dtIn">Datatable com uma linha com os valores a tratar</param>
    ''' <returns></returns>
    Public Function EscreverCabAuto(ByVal dtIn As DataTable, ByVal bExiste As Boolean, ByVal idSel As Short) As Boolean

        ' An update rewrites the header's date and state and sets both optional dates. An insert
        ' writes only the key, DataAuto and Estado, so DataAprovacao and DataFatura are first
        ' filled by a later update or by AtualizaAuto.
        Dim sSqlx As String = String.Empty
        Dim okGrava As Boolean = False
        Dim sqls As New List(Of String)
        For Each lin As DataRow In dtIn.Rows
            If bExiste Then
                sSqlx = " UPDATE isi_OBR_Autos "
                sSqlx += " SET "
                sSqlx += " DataAuto = '" & SqlData(lin.Item("DataAuto")) & "' ,"
                sSqlx += " Estado=" & SqlNumero(lin.Item("Estado")) & " "
                ' Each optional date is written when present and reset to NULL when the row holds
                ' DBNull. Updating a header therefore also clears any date the row does not carry.
                If Not IsDBNull(lin.Item("DataAprovacao")) Then
                    sSqlx += " , DataAprovacao = '" & SqlData(lin.Item("DataAprovacao")) & "' "
                Else
                    sSqlx += " , DataAprovacao =null "
                End If
                If Not IsDBNull(lin.Item("DataFatura")) Then
                    sSqlx += " , DataFatura = '" & SqlData(lin.Item("DataFatura")) & "' "
                Else
                    sSqlx += " , DataFatura =null "
                End If
                sSqlx += " Where CodObra='" & SqlTexto(lin.Item("CodObra")) & "' and NoAuto=" & SqlNumero(lin.Item("NoAuto")) & " and Tipo=" & idSel & " "

            Else
                ' Tipo comes from the row's Tipo column here, while the UPDATE branch matches on
                ' idSel.
                sSqlx = " INSERT INTO isi_OBR_Autos "
                sSqlx += " (CodObra ,NoAuto,DataAuto,Estado,Tipo)"
                sSqlx += " VALUES "
                sSqlx += "( "
                sSqlx += "'" & SqlTexto(lin.Item("CodObra")) & "' ,"
                sSqlx += "" & SqlNumero(lin.Item("NoAuto")) & " ,"
                sSqlx += "'" & SqlData(lin.Item("DataAuto")) & "' ,"
                sSqlx += "" & SqlNumero(lin.Item("Estado")) & " ,"
                sSqlx += "" & SqlNumero(lin.Item("Tipo")) & " "
                sSqlx += " )"
            End If
            sqls.Add(sSqlx)
        Next
        Dim cmdTrans As New Geral.AcessoDados
        cmdTrans.ConectionString = mySession.ConnectionString.ToString
        okGrava = cmdTrans.ExecutaSqlEmTransacao(sqls)
        cmdTrans = Nothing
        EscreverCabAuto = okGrava
    End Function
    ''' <summary>
    ''' Apagar as linhas dos Autos
    ''' </summary>
    ''' <param name="sCodigo">Cod Obra</param>
    ''' <returns></returns>
    Public Function AnularAutoLinhas(ByVal sCodigo As String, ByVal lNoAuto As Long, ByVal idSel As Short) As Boolean
        Dim sSql As String = String.Empty
        Dim okExec As Boolean = False

        ' Deletes all lines of one auto in a single statement. AnularAutoCab removes the header in
        ' a separate call, without a shared transaction, so removing a whole auto takes both
        ' calls, each with its own result.
        sSql = "DELETE FROM isi_OBR_Autos_Lin WHERE (CodObra = N'" + SqlTexto(sCodigo) + "' and NoAuto=" & lNoAuto & " and Tipo=" & idSel & " )"
        Dim cmdExec As New Geral.AcessoDados
        cmdExec.ConectionString = mySession.ConnectionString.ToString
        okExec = cmdExec.ExecutaSql(sSql)
        cmdExec = Nothing
        AnularAutoLinhas = okExec
    End Function
    ''' <summary>
    ''' Apagar o cabecalho dos Autos
    ''' </summary>
    ''' <param name="sCodigo">Cod Obra</param>
    ''' <returns></returns>
    Public Function AnularAutoCab(ByVal sCodigo As String, ByVal lNoAuto As Long, ByVal idSel As Short) As Boolean
        Dim sSql As String = String.Empty
        Dim okExec As Boolean = False

        ' Deletes only the header row. Lines under the same job, number and Tipo stay unless
        ' AnularAutoLinhas is called as well.
        sSql = "DELETE FROM isi_OBR_Autos WHERE (CodObra = N'" + SqlTexto(sCodigo) + "' and NoAuto=" & lNoAuto & " and Tipo=" & idSel & " )"
        Dim cmdExec As New Geral.AcessoDados
        cmdExec.ConectionString = mySession.ConnectionString.ToString
        okExec = cmdExec.ExecutaSql(sSql)
        cmdExec = Nothing
        AnularAutoCab = okExec
    End Function
    ''' <summary>
    ''' Ler os parâmetros
    ''' </summary>
    ''' <param name="iNumero">Número dos parâmetros</param>
    ''' <returns></returns>
    Public Function LerParametros(ByVal iNumero As Short) As DataTable
        Dim sSql As String = String.Empty
        ' Returns the parameter set stored under this number, or an empty table when none exists.
        sSql = "SELECT * "
        sSql += "From isi_OBR_Parametros"
        sSql += " WHERE Numero = " & iNumero & " "

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerParametros = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function
    ''' <summary>
    ''' Apagar os parametros
    ''' </summary>
    ''' <param name="iNumero">Número dos parâmetros</param>
    ''' <returns></returns>
    Public Function ApagarParametros(ByVal iNumero As Short) As Boolean
        Dim sSql As String = String.Empty
        Dim okExec As Boolean = False

        ' Removes every parameter row stored under this number.
        sSql = "DELETE FROM isi_OBR_Parametros WHERE Numero = " & iNumero & " "

        Dim cmdExec As New Geral.AcessoDados
        cmdExec.ConectionString = mySession.ConnectionString.ToString
        okExec = cmdExec.ExecutaSql(sSql)
        cmdExec = Nothing
        ApagarParametros = okExec
    End Function

    ''' <summary>
    ''' Gravar os parâmetros
    ''' </summary>
    ''' <param name="dtIn">Datatable com as linhas dos parâmetros</param>
    ''' <returns></returns>
    Public Function EscreverParametros(ByVal dtIn As DataTable, ByVal iNumero As Short) As Boolean
        Dim sSqlx As String = String.Empty
        Dim okGrava As Boolean = False

        ' The SELECT names the parameter columns restricted to this Numero, and it is passed
        ' together with dtIn to DataTable_Set, whose Boolean becomes the result.
        sSqlx = "SELECT Numero,Setor, Arm,TpDocFt,SerieFt,ModeloAuto,PastaAutos,DescFat,ObraCI,TpDocRet_D,TpDocRet_C,SerieRet_D,SerieRet_C,DescRet,ClasseDescritor,TpDocCI,SerieCI,GrupoSubEmp "
        sSqlx += "From isi_OBR_Parametros "
        sSqlx += " WHERE Numero = " & iNumero & " "

        Dim cmdTrans As New Geral.AcessoDados
        cmdTrans.ConectionString = mySession.ConnectionString.ToString
        okGrava = cmdTrans.DataTable_Set(dtIn, sSqlx)
        EscreverParametros = okGrava
    End Function
    ''' <summary>
    ''' Ler orçamento de uma obra (Quantidade, custo, fração a faturar)
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <returns></returns>
    Public Function LerOrcamentoInicial(ByVal sObra As String, ByVal iTipo As Short) As DataTable
        Dim sSql As String = String.Empty
        ' Gives the same figures as LerOrcamento without the QuantAuto, TotalAuto, QtdaFat and
        ' QtdFat columns. PerFat follows the same zero guard, for example TotalOrc 0 gives 0.
        sSql = "SELECT  o.CodObra, o.NumLinha, o.ArtOrc, o.Descr, o.Un, o.QuantOrc, o.PUnitOrc, o.TotalOrc, o.QuantOrc-o.QuantFat as QuantaFat,o.TotalOrc-o.TotalFat as TotalaFat,o.QuantFat, o.TotalFat, "
        sSql += " Case when o.TotalOrc=0 then "
        sSql += " 0"
        sSql += " Else round(o.TotalFat/o.TotalOrc*100,2) "
        sSql += " End  As PerFat "
        sSql += " From isi_OBR_Orcamentos as o "
        sSql += " WHERE (o.CodObra = '" + SqlTexto(sObra) + "' and o.Tipo=" & iTipo & ")"
        sSql += " order by o.CodObra,o.Tipo,o.NumLinha "

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerOrcamentoInicial = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function
    ''' <summary>
    ''' Ler orçamento de uma obra (Quantidade, custo, fração a faturar)
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <returns></returns>
    Public Function LerRegistoOrcInicial(ByVal sObra As String) As DataTable
        Dim sSql As String = String.Empty
        ' Returns every budget line of the job across all Tipo values, with the computed columns
        ' zeroed. The columns match LerOrcamentoInicial in name and order.
        sSql = "SELECT  o.CodObra, o.NumLinha, o.ArtOrc, o.Descr, o.Un, o.QuantOrc, o.PUnitOrc, o.TotalOrc, 0.0 as QuantaFat,0.0 as TotalaFat,o.QuantFat, o.TotalFat,0 as PerFat "
        sSql += " From isi_OBR_Orcamentos as o "
        sSql += " WHERE (o.CodObra = '" + SqlTexto(sObra) + "')"

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerRegistoOrcInicial = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function

    Public Function TemTrabalhos(ByVal sObra As String) As DataTable
        ' COUNT without GROUP BY always returns exactly one row, so Trab is 0 when the job has no
        ' extra-work entries instead of the table being empty.
        Dim sSql As String = String.Empty
        sSql = "Select count(CodObra) as Trab"
        sSql += " from isi_OBR_TrabAMais "
        sSql += " WHERE (CodObra = '" + SqlTexto(sObra) + "')"

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        TemTrabalhos = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function
    Public Function TemAutos(ByVal sObra As String, ByVal Idsel As Short) As DataTable
        Dim sSql As String = String.Empty
        ' An empty result means the job has no autos for this Tipo. Otherwise the rows list the
        ' existing numbers in ascending order.
        sSql = " Select  CodObra,NoAuto "
        sSql += " From isi_OBR_Autos "
        sSql += " WHERE (CodObra = '" + SqlTexto(sObra) + "' and Tipo=" & Idsel & ") Order by NoAuto"

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        TemAutos = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing

    End Function

    ''' <summary>
    ''' Autos aprovados por faturar
    ''' </summary>
    ''' <returns></returns>
    Public Function LerAutosPorFaturar() As DataTable
        Dim sSql As String = String.Empty

        ' Covers every job: it takes approved autos (Estado 1) with numbers above 0, so autos
        ' numbered 0 never appear. The inner joins drop any auto whose job or client row is
        ' missing.
        sSql = " Select a.CodObra, "
        ' A Tipo of 0 takes the job's description and sets TM to ''. Any other Tipo takes the
        ' description of the extra-work entry whose IdTrab equals that Tipo and sets TM to 'TM'.
        ' The left join leaves that description NULL when no entry matches.
        sSql += " Case a.Tipo when 0 then o.DescrObra Else t.Descr End As DescrObra, "
        sSql += " o.CodCliente, c.Nome, a.DataAprovacao, a.NoAuto, case a.tipo when 0 then '' else 'TM' end as TM,"
        ' ValorAuto adds up the auto's line totals by job, number and Tipo. An auto with no lines
        ' gets NULL, because there is no coalesce here, unlike in the extract queries.
        sSql += " (select sum(TotalAuto) as total from isi_OBR_Autos_lin as l where l.Noauto=a.NoAuto And l.Tipo =a.Tipo And l.CodObra =a.CodObra) as ValorAuto,a.Tipo "
        sSql += " From isi_OBR_Autos As a "
        sSql += " inner Join isi_OBR_Obras as o ON o.CodObra=a.CodObra "
        sSql += " inner Join Clientes as c ON c.Codigo=o.CodCliente "
        sSql += " Left outer join isi_OBR_TrabAMais as t ON t.CodObra=a.CodObra And t.IdTrab=a.Tipo "
        sSql += " where a.NoAuto > 0 And a.Estado = 1 "
        sSql += " order by a.CodObra, a.tipo, a.NoAuto "

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerAutosPorFaturar = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing

    End Function

    ''' <summary>
    ''' Verifica se existe alguma numeração de documento de venda
    ''' </summary>
    ''' <returns></returns>
    Public Function VerificaData(ByVal iAno As Short, ByVal sSerie As String, ByVal sTpDoc As String) As DataTable

        Dim sSql As String = String.Empty


        ' Returns at most one row, holding the most recent Data of a docgccab document with this
        ' type and year whose series is either the given one or '0'. An empty table means none was
        ' found.
        sSql = "Select  Top 1 Data from docgccab "
        sSql += " Where TpDoc ='" & SqlTexto(sTpDoc) & "' and (Serie='" & SqlTexto(sSerie) & "' or Serie='0' )and Ano=" & iAno & " "
        sSql += " Order by Data desc "

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        VerificaData = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function

    ''' <summary>
    ''' Inserir/Atualizar o campo DocERP na tabela do auto
    ''' </summary>
    ''' <param name="dtIn">Datatable com uma linha com os valores a tratar</param>
    ''' <returns></returns>
    Public Function AtualizaAuto(ByVal dtIn As DataTable, ByVal sObra As String, ByVal lAuto As Long, ByVal iTipo As Short, ByVal sDocERP As String, ByVal dDataFat As DateTime) As Boolean

        ' The statement is built only from the parameters, so every row of dtIn queues the same
        ' UPDATE. An empty table sends nothing, and the result is then whatever
        ' ExecutaSqlEmTransacao reports for an empty list.
        Dim sSqlx As String = String.Empty
        Dim okGrava As Boolean = False
        Dim sqls As New List(Of String)
        For Each lin As DataRow In dtIn.Rows
            sSqlx = " UPDATE isi_OBR_Autos "
            sSqlx += " SET "
            ' Sets the state to 2, which the listing queries show as 'Faturado', and records the
            ' ERP document reference and invoice date in the same statement.
            sSqlx += " Estado= 2, "
            sSqlx += " DocERP= '" & SqlTexto(sDocERP) & "' "
            ' Format with the yyyy-MM-dd pattern gives the same digit layout as SqlData, but it
            ' takes a DateTime directly instead of converting an object.
            sSqlx += " , DataFatura = '" & Format(dDataFat, "yyyy-MM-dd") & "' "
            sSqlx += " Where CodObra='" & SqlTexto(sObra) & "' and NoAuto=" & lAuto & " and Tipo=" & iTipo & " "
            sqls.Add(sSqlx)
        Next
        Dim cmdTrans As New Geral.AcessoDados
        cmdTrans.ConectionString = mySession.ConnectionString.ToString
        okGrava = cmdTrans.ExecutaSqlEmTransacao(sqls)
        cmdTrans = Nothing
        AtualizaAuto = okGrava
    End Function
    ''' <summary>
    ''' Ler totais orçamento de uma obra (Quantidade, custo, fração a faturar)
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <returns></returns>
    Public Function LerTotaisOrcamento(ByVal sObra As String, ByVal IdSel As Short) As DataTable
        Dim sSql As String = String.Empty
        ' Aggregates without GROUP BY return a single row. When the job has no lines for this
        ' Tipo, both totals are NULL rather than 0.
        sSql = " Select  round(sum(TotalOrc),2) as TotalOrc, round(sum(TotalFat),2) as TotalFat "
        sSql += " From isi_OBR_Orcamentos "
        sSql += " WHERE (CodObra = '" & SqlTexto(sObra) & "' and Tipo=" & IdSel & ") "

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerTotaisOrcamento = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function
    ''' <summary>
    ''' Lista de autos ja feitos para o extrato da obra
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <returns></returns>
    Public Function ExtratoAutosGerais(ByVal sObra As String) As DataTable
        Dim sSql As String = String.Empty

        ' Only autos with Tipo 0 are included. Number 0 is labelled 'Histórico' and the others get
        ' an empty label. Valor sums the auto's line totals, with coalesce turning an auto with no
        ' lines into 0 before rounding to two places.
        sSql = "Select  a.NoAuto, "
        sSql += " Case a.NoAuto"
        sSql += " when 0 then 'Histórico'"
        sSql += " Else ''"
        sSql += " End As Tipo,a.DataAuto As Data,"
        sSql += " round(coalesce((select sum(TotalAuto) as total from isi_OBR_Autos_lin as l "
        sSql += " where l.Noauto = a.NoAuto And l.Tipo = a.Tipo And l.CodObra = a.CodObra),0),2) as Valor,"
        sSql += " Case Estado"
        sSql += " when 0 then 'Em Execução'"
        sSql += " when 1 then 'Aprovado'"
        sSql += " when 2 then 'Faturado'"
        sSql += " End As Estado"
        sSql += " From isi_OBR_Autos As a"
        sSql += " Where (a.CodObra = '" & SqlTexto(sObra) & "') AND (a.Tipo = 0)"
        ' The second part adds one row for the job's own budget, taken from isi_OBR_Obras, with
        ' NoAuto -1, label 'Orc' and the budget value. Sorting by NoAuto puts it first, then the
        ' historic auto 0, then the numbered autos. UNION also drops rows that are fully
        ' identical.
        sSql += " union"
        sSql += " Select  -1 As NoAuto,'Orc' as Tipo,o.DataCriacao as 'Data' ,o.ValorOrc as Valor,'' as Estado from isi_OBR_Obras as o "
        sSql += " where o.CodObra ='" & SqlTexto(sObra) & "' "
        sSql += " order by a.NoAuto"

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        ExtratoAutosGerais = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing

    End Function
    ''' <summary>
    ''' Lista de autos dos Trabalhos a mais
    ''' </summary>
    ''' <param name="sObra">Código da obra</param>
    ''' <returns></returns>
    Public Function ExtratoAutosTM(ByVal sObra As String) As DataTable
        Dim sSql As String = String.Empty

        ' Takes only autos with Tipo above 0 and returns their Tipo as TM, so each row can be
        ' matched to its extra-work entry. Valor uses the same coalesce-and-round sum as
        ' ExtratoAutosGerais.
        sSql = " Select  a.NoAuto,  "
        sSql += " Case a.NoAuto When 0 Then 'Histórico' Else '' End As Tipo, "
        sSql += " a.DataAuto As Data, "
        sSql += " round(coalesce((select sum(TotalAuto) As total from isi_OBR_Autos_lin As l  where l.Noauto = a.NoAuto And l.Tipo = a.Tipo And l.CodObra = a.CodObra), 0),2) as Valor, "

        sSql += " Case Estado When 0 Then 'Em Execução' when 1 then 'Aprovado' when 2 then 'Faturado' End As Estado ,a.tipo as TM"
        sSql += " From isi_OBR_Autos As a "
        sSql += " Where (a.CodObra = '" & SqlTexto(sObra) & "') AND (a.Tipo > 0)  "
        sSql += " union "
        sSql += " Select  "
        ' Each extra-work entry adds a budget row with NoAuto -1 and its IdTrab in the label, so
        ' IdTrab 2 reads 'Orc(2)'. Ordering by TM and then NoAuto puts each entry's budget row
        ' before its autos.
        sSql += " -1 As NoAuto,'Orc('+cast(o.IdTrab as nvarchar(5))+')' as Tipo,"
        sSql += " o.DataTrab as 'Data' ,o.Valor as Valor,'' as Estado ,o.IdTrab as TM "
        sSql += " From isi_OBR_TrabAMais As o "
        sSql += " Where o.CodObra ='" & SqlTexto(sObra) & "'  "
        sSql += " order by TM, NoAuto "

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        ExtratoAutosTM = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing

    End Function
    ''' <summary>
    ''' Apagar linha do orçamento
    ''' </summary>
    ''' <returns></returns>
    Public Function ApagarLinhaOrc(ByVal sObr As String, ByVal lIndice As Long, ByVal iTipo As Short) As Boolean
        Dim sSql As String = String.Empty
        Dim okExec As Boolean = False
        ' Deletes one budget line by job, line number and Tipo. The remaining lines are not
        ' renumbered, so gaps in NumLinha stay.
        sSql = "DELETE FROM isi_OBR_Orcamentos WHERE (CodObra='" & SqlTexto(sObr) & "' and NumLinha = " & lIndice & " and Tipo=" & iTipo & ")"
        Dim cmdExec As New Geral.AcessoDados
        cmdExec.ConectionString = mySession.ConnectionString.ToString
        okExec = cmdExec.ExecutaSql(sSql)
        cmdExec = Nothing
        ApagarLinhaOrc = okExec
    End Function
    Public Function LerMaxLinhaOrc(ByVal sObra As String, ByVal idSel As Short) As DataTable
        Dim sSql As String = String.Empty
        sSql = "SELECT  coalesce(MAX(o.NumLinha),0) as NoLinha "
        sSql += " From isi_OBR_Orcamentos as o "
        sSql += " WHERE (o.CodObra = '" + SqlTexto(sObra) + "' and Tipo=" & idSel & " )"

        Dim cmdSel As New Geral.AcessoDados
        cmdSel.ConectionString = mySession.ConnectionString.ToString
        LerMaxLinhaOrc = cmdSel.DataTable_Get(sSql)
        cmdSel = Nothing
    End Function

End Class
