''' <summary>
''' Reads and writes cost, sales, stock, equipment, expense and proposal data of works (obras) by
''' joining SQL text together and running it through a new Geral.AcessoDados built from
''' mySession.ConnectionString in each method. Readers return the table from DataTable_Get, and
''' writers return the Boolean from ExecutaSql or ExecutaSqlEmTransacao. Detalhe/Resumo pairs share
''' filters: one obra or a code range, a date range, and one excluded code sObr. The allocation
''' methods share isi_OBR_ImpTemp: ApagaTabelaImpTemp empties it, EscreveImptemp fills it, and
''' CalculaPesosObras reads whatever it holds at that point. The proposal Prepara methods only
''' append statements to a list that the caller passes in, and GravaemTransacao runs that list in
''' one call.
''' </summary>
Public Class Cl_Dados

    ''' <summary>
    ''' Gives the labour cost of one obra per day and employee. Each register row costs its normal
    ''' hours times the normal rate, plus the same product for each of the five extra-hour tiers.
    ''' These costs are summed per group and rounded to 2 decimals. Example: 8 normal hours at 10
    ''' plus 2 tier-1 hours at 15 gives 80 + 30 = 110. The inner join to isi_Obr_Funcionarios drops
    ''' register rows whose CodFunc has no employee row.
    ''' </summary>
    Public Function LerMaoObraDetalhe(ByVal sObra As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  m.DataRegisto,m.CodFunc,f.Nome,round(sum(QtdHoraNor*VlrHorNor)+sum(QtdHorExt1*VlrHorExt1)+sum(QtdHorExt2*VlrHorExt2)+sum(QtdHorExt3*VlrHorExt3)+sum(QtdHorExt4*VlrHorExt4)+sum(QtdHorExt5*VlrHorExt5),2) As Valor"
        cupdate += " From isi_OBR_Funcionarios_MO As m "
        cupdate += " inner Join isi_Obr_Funcionarios as f ON f.Codigo=m.CodFunc "
        ' The clause matches sObra and excludes sObr at the same time, so passing the same code
        ' for both returns no rows at all.
        cupdate += " WHERE (m.CodObra = N'" & sObra & "' and m.CodObra <> N'" & sObr & "')"
        ' SQL Server's CONVERT with style 102 parses both dates, so sDataIn and sDataF must be
        ' text in that style's year.month.day form. Both ends are inclusive at midnight, so a
        ' DataRegisto with a time later than midnight on the last day falls outside the range.
        cupdate += " and m.DataRegisto >= Convert(DateTime, '" & sDataIn & "', 102) and  m.DataRegisto <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " group by m.DataRegisto, m.CodFunc, f.Nome "
        cupdate += " order by m.DataRegisto, m.CodFunc "
        ' Each call builds its own data-access object from the session connection string and
        ' releases the reference once the table is read. This pattern recurs throughout the class.
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Returns the raw register rows of one obra with every hour-quantity and rate column, without
    ''' grouping or totals, so a caller can split the cost by hour tier. The filters and ordering
    ''' match LerMaoObraDetalhe.
    ''' </summary>
    Public Function LerMaoObraDetalhePorTipo(ByVal sObra As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  m.DataRegisto,m.CodFunc,f.Nome, "
        cupdate += " QtdHoraNor, VlrHorNor,QtdHorExt1, VlrHorExt1,QtdHorExt2, VlrHorExt2,QtdHorExt3, VlrHorExt3,QtdHorExt4, VlrHorExt4,"
        cupdate += " QtdHorExt5, VlrHorExt5"
        cupdate += " From isi_OBR_Funcionarios_MO As m "
        cupdate += " inner Join isi_Obr_Funcionarios as f ON f.Codigo=m.CodFunc "
        cupdate += " WHERE (m.CodObra = N'" & sObra & "' and m.CodObra <> N'" & sObr & "')"
        cupdate += " and m.DataRegisto >= Convert(DateTime, '" & sDataIn & "', 102) and  m.DataRegisto <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " order by m.DataRegisto, m.CodFunc "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Gives the labour cost per obra over a range of codes, using the same six hour tiers as the
    ''' detail readers. Rounding to 2 decimals happens once, on each obra's total. There is no join
    ''' to the employee table here.
    ''' </summary>
    Public Function LerMaoObraResumo(ByVal sObraI As String, sObraF As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  round(sum(QtdHoraNor*VlrHorNor)+sum(QtdHorExt1*VlrHorExt1)+sum(QtdHorExt2*VlrHorExt2)+sum(QtdHorExt3*VlrHorExt3)+sum(QtdHorExt4*VlrHorExt4)+sum(QtdHorExt5*VlrHorExt5),2) As Valor,m.CodObra"
        cupdate += " From isi_OBR_Funcionarios_MO As m "
        ' The code bounds are compared as text. For example, 'A10' sorts between 'A1' and 'A2',
        ' and a range from 'A1' to 'A2' includes it.
        cupdate += " WHERE (m.CodObra >= N'" & sObraI & "' and m.CodObra <= N'" & sObraF & "' and m.CodObra <> N'" & sObr & "') "
        cupdate += " and m.DataRegisto >= Convert(DateTime, '" & sDataIn & "', 102) and  m.DataRegisto <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " Group by m.CodObra"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Returns the sales lines of one obra, matched on the header's Processo. Rows are grouped per
    ''' document, line description and customer, and the signed line values are summed. Doc joins
    ''' type, year, series and number with slashes, so type FT, series A and number 12 give
    ''' 'FT/&lt;Ano&gt;/A/12'.
    ''' </summary>
    Public Function LerVendasDetalhe(ByVal sObra As String, sTpDoc As String, sSerie As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String, ByVal sRet_D As String, ByVal sRet_C As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        ' The factor (ABS(TPTERC - tpfstc) * 2 - 1) * -1 sets the sign of a line. When TPTERC
        ' equals tpfstc it is (0*2-1)*-1 = +1, so the value is kept. When they differ by one it is
        ' (1*2-1)*-1 = -1, so the value is negated. The same factor recurs in the DocGc queries
        ' below.
        cupdate = " Select  c.Data,c.tpdoc+'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10)) as Doc, c.Terceiro as Cliente,l.Descr as Descritivo,sum(l.Valor* ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1)) as Valor "
        cupdate += " From DocGcCab As c "
        ' Lines join their header on the four-part key of type, year, series and number. Every
        ' header-to-line join in this class uses this key.
        cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
        cupdate += " WHERE (c.Processo = N'" & sObra & "' and c.Processo<> N'" & sObr & "') "

        ' Fixed values on AREAG, TpTerc, TPOPER and NATCONTA narrow the headers. Serie > '0' is a
        ' text comparison, so series '0' and anything that sorts before it, such as an empty
        ' series, are left out.
        cupdate += " and  ( (c.AREAG = 4) AND (c.TpTerc = 2) AND (c.TPOPER = 2) AND (c.NATCONTA = 1)  and c.Serie>'0')"
        ' Documents whose type is sRet_D or sRet_C are left out of the sales figures.
        cupdate += " and c.TpDoc<>'" & sRet_D & "' and c.TpDoc<>'" & sRet_C & "' "
        ' Headers whose nvias is -1 are left out, as in the other report queries on DocGcCab.
        cupdate += " And c.nvias <> -1 "
        ' l.Valor > 0 keeps only positive lines, so zero and negative lines never reach the sum.
        cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) and l.Valor>0"
        ' GROUP BY repeats the whole Doc expression because SQL Server does not accept a
        ' select-list alias there. Lines of the same document with the same description are merged
        ' into one row.
        cupdate += " group by c.Data, c.tpdoc +'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10)),l.Descr,c.Terceiro "
        cupdate += " order by Data, c.tpdoc +'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10)) "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Summary counterpart of LerVendasDetalhe. It applies the same header, type-exclusion and
    ''' positive-line filters and sums the signed line values per Processo across sObraI to sObraF.
    ''' </summary>
    Public Function LerVendasResumo(ByVal sObraI As String, sObraF As String, sTpDoc As String, sSerie As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String, ByVal sRet_D As String, ByVal sRet_C As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = " Select  sum(l.Valor* ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1))  as Valor,c.Processo "
        cupdate += " From DocGcCab As c "
        cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
        cupdate += " WHERE (c.Processo >= N'" & sObraI & "' and c.Processo <= N'" & sObraF & "') and c.Processo<>N'" & sObr & "' "

        cupdate += " and  ( (c.AREAG = 4) AND (c.TpTerc = 2) AND (c.TPOPER = 2) AND (c.NATCONTA = 1)  and c.Serie>'0')"
        cupdate += " and c.TpDoc<>'" & sRet_D & "' and c.TpDoc<>'" & sRet_C & "' "
        cupdate += " And c.nvias <> -1 "
        cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) and l.Valor>0"
        cupdate += " Group by c.Processo"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    Public Function LerDespesasDetalhe(ByVal sObra As String, sWCompras As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String, sClasse As String, sGrupoEmp As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select c.Data,c.tpdoc+'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10))+'/'+CAST(l.NumLinha AS nvarchar(10)) as Doc, "
        cupdate += " l.Descr as Descritivo, l.Valor * ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1) as Valor "
        cupdate += " From DocGcCab As c "
        cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
        ' The inner join to U_DocGcLin keeps only lines that have an extension row, such as those
        ' GravaExtensao writes. A line without one is never assigned to any obra.
        cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc  "
        cupdate += " And u.NumLinha=l.NumLinha "
        ' Artigos is joined for the ARTOUDES, Grupo and CLASSIFICACAO_PROCESSOS filters. A line
        ' whose Artigo has no row in Artigos drops out.
        cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo "
        cupdate += " where u.Obra = N'" & sObra & "' and u.Obra <> N'" & sObr & "'"
        ' sWCompras is inserted as raw SQL: a boolean condition over the c, l, u and a aliases,
        ' supplied by the caller. The parentheses stop any OR inside it from binding with the
        ' surrounding ANDs.
        cupdate += " And ( " & sWCompras & ")"
        ' l.Quant > 0 keeps only lines with a positive quantity.
        cupdate += " And c.nvias <> -1 And l.Quant > 0 "
        ' A non-empty sGrupoEmp removes that article group here. LerDespSubContratosResumo and
        ' LerDespSubContratosDetalhe keep only that group, so the two sets of readers split the
        ' lines between them.
        If sGrupoEmp <> "" Then cupdate += " and a.Grupo<>'" & sGrupoEmp & "' "
        ' Only ARTOUDES = -1 entries count here, and a non-empty sClasse removes that one
        ' classification. The stock readers take ARTOUDES = 0 plus non-zero entries of
        ' classification sClasse. So a line with ARTOUDES -1 and classification sClasse counts as
        ' stock, not as expense.
        If sClasse <> "" Then
            cupdate += " And a.ARTOUDES=-1 and a.CLASSIFICACAO_PROCESSOS <>'" & sClasse & "' "
        Else
            cupdate += " And a.ARTOUDES=-1 "
        End If
        cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " order by Data, c.tpdoc +'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10))+'/'+CAST(l.NumLinha AS nvarchar(10)) "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Gives the signed totals per u.Obra over a code range. It uses the same joins, raw sWCompras
    ''' condition, group exclusion and ARTOUDES/sClasse rules as LerDespesasDetalhe.
    ''' </summary>
    Public Function LerDespesasResumo(ByVal sObraI As String, sObraF As String, sWCompras As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String, ByVal sClasse As String, sGrupoEmp As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select "
        cupdate += " sum(l.Valor* ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1)) As Valor,u.Obra as CodObra "
        cupdate += " From DocGcCab As c "
        cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
        cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc  "
        cupdate += " And u.NumLinha=l.NumLinha "
        cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo "
        cupdate += " where u.Obra >= N'" & sObraI & "'  and u.Obra <= N'" & sObraF & "' and u.Obra <> N'" & sObr & "'"
        cupdate += " And ( " & sWCompras & ")"
        cupdate += " And c.nvias <> -1 And l.Quant > 0 "
        If sGrupoEmp <> "" Then cupdate += " and a.Grupo<>'" & sGrupoEmp & "' "
        If sClasse <> "" Then
            cupdate += " And a.ARTOUDES=-1 and a.CLASSIFICACAO_PROCESSOS <>'" & sClasse & "' "
        Else
            cupdate += " And a.ARTOUDES=-1 "
        End If
        cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " group by u.Obra "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Gives the same signed totals per u.Obra as LerDespesasResumo, but keeps only the article
    ''' group sGrupoEmp instead of excluding it. The ARTOUDES -1 rule stays fixed in the text.
    ''' </summary>
    Public Function LerDespSubContratosResumo(ByVal sObraI As String, sObraF As String, sWCompras As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String, ByVal sClasse As String, sGrupoEmp As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select "
        cupdate += " sum(l.Valor* ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1)) As Valor,u.Obra as CodObra "
        cupdate += " From DocGcCab As c "
        cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
        cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc  "
        cupdate += " And u.NumLinha=l.NumLinha "
        cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo "
        cupdate += " where u.Obra >= N'" & sObraI & "'  and u.Obra <= N'" & sObraF & "' and u.Obra <> N'" & sObr & "'"
        cupdate += " And ( " & sWCompras & ")"
        cupdate += " And c.nvias <> -1 And l.Quant > 0 And a.ARTOUDES=-1"
        If sGrupoEmp <> "" Then
            cupdate += " and a.Grupo='" & sGrupoEmp & "' "
        Else
            ' With an empty sGrupoEmp the group condition is not dropped. Grupo is compared to a
            ' fixed literal instead, so the result never widens to every group.
            cupdate += " and a.Grupo='$$%%'"
        End If
        cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " group by u.Obra "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Line-level view of the sGrupoEmp group over a code range of obras rather than a single obra.
    ''' The Doc text, sign factor and ordering match LerDespesasDetalhe.
    ''' </summary>
    Public Function LerDespSubContratosDetalhe(ByVal sObraI As String, sObraF As String, sWCompras As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String, ByVal sClasse As String, sGrupoEmp As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select c.Data,c.tpdoc+'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10))+'/'+CAST(l.NumLinha AS nvarchar(10)) as Doc, "
        cupdate += " l.Descr as Descritivo, l.Valor * ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1) as Valor "
        cupdate += " From DocGcCab As c "
        cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
        cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc  "
        cupdate += " And u.NumLinha=l.NumLinha "
        cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo "
        cupdate += " where u.Obra >= N'" & sObraI & "'  and u.Obra <= N'" & sObraF & "' and u.Obra <> N'" & sObr & "'"
        cupdate += " And ( " & sWCompras & ")"
        cupdate += " And c.nvias <> -1 And l.Quant > 0 And a.ARTOUDES=-1"
        If sGrupoEmp <> "" Then
            cupdate += " and a.Grupo='" & sGrupoEmp & "' "
        Else
            cupdate += " and a.Grupo='$$%%'"
        End If
        cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " order by Data, c.tpdoc +'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10))+'/'+CAST(l.NumLinha AS nvarchar(10)) "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Returns the stock lines of one obra from up to two parts: one selected by the sWCompras
    ''' condition and one by the sWTransp condition. Each part is built only when its condition
    ''' string is non-empty, and UNION ALL joins them when both are present. Both parts return Data,
    ''' Doc, Artigo, Descritivo, Quant, PrUnit and Valor in that order, because UNION ALL matches
    ''' columns by position.
    ''' </summary>
    Public Function LerStocksDetalhe(ByVal sObra As String, sWCompras As String, sWTransp As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String, ByVal sClasse As String, bPrecoGuias As Boolean, sTpDocCI As String, sSerieCI As String, sGrupoEmp As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        If sWCompras <> "" Then
            cupdate = " Select  c.Data,c.tpdoc+'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10))+'/'+CAST(l.NumLinha AS nvarchar(10)) as Doc, "
            cupdate += " l.Artigo,l.Descr as Descritivo,l.Quant * ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1) as Quant,"
            ' PrUnit is value divided by quantity, rounded to 4 decimals, and the CASE returns 0
            ' for a zero quantity so the division never runs on 0. Example: Valor 25 and Quant 4
            ' give 6.25. Quant and Valor carry the sign factor, while PrUnit stays unsigned.
            cupdate += "  Case when l.Quant =0 then 0 else"
            cupdate += " round(l.Valor / l.Quant, 4) End  As PrUnit, "
            cupdate += " l.Valor* ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1) as Valor "
            cupdate += " From DocGcCab As c"
            cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
            cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc "
            cupdate += " And u.NumLinha=l.NumLinha "
            cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo "
            cupdate += " where u.Obra = N'" & sObra & "' and u.Obra <> N'" & sObr & "'"
            cupdate += " And ( " & sWCompras & ")"
            cupdate += " And c.nvias <> -1 And l.Quant > 0 "
            If sGrupoEmp <> "" Then cupdate += " and a.Grupo<>'" & sGrupoEmp & "' "
            If sClasse <> "" Then
                ' With sClasse set, non-zero ARTOUDES entries of that classification join the
                ' ARTOUDES 0 entries. These are the same rows that the expense readers remove.
                cupdate += " And (a.ARTOUDES=0  OR (a.ARTOUDES <>0 and a.CLASSIFICACAO_PROCESSOS ='" & sClasse & "'))"
            Else
                cupdate += " And a.ARTOUDES=0 "
            End If
            cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) "
        End If
        If sWTransp <> "" Then
            ' UNION ALL is added only when the sWCompras part exists, so a lone sWTransp part
            ' starts the statement by itself.
            If sWCompras <> "" And sWTransp <> "" Then cupdate += " union all"
            cupdate += " Select  c.Data,c.tpdoc+'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10))+'/'+CAST(l.NumLinha AS nvarchar(10)) as Doc, "
            ' This part takes its quantity from QtdOrig instead of Quant and has no quantity > 0
            ' filter.
            cupdate += " l.Artigo,l.Descr as Descritivo,l.QtdOrig * ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1) as Quant, "
            ' Without bPrecoGuias the value comes from VlMovStk. With it, each line uses ValorO
            ' when that is above 0 and VlMovStk otherwise, for both PrUnit and Valor. Example:
            ' ValorO 50 with QtdOrig 4 gives PrUnit 12.5 and Valor 50 (signed). ValorO 0 with
            ' VlMovStk 40 gives 10 and 40.
            If Not bPrecoGuias Then
                cupdate += "  Case when l.QTDORIG =0 then 0 else"
                cupdate += " round(l.VlMovStk / l.QtdOrig, 4) End  As PrUnit, "
                ' The sign factor is written here without its outer parentheses. Because
                ' multiplication is associative, the result is the same as in the other
                ' expressions.
                cupdate += " l.VlMovStk * (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1 as Valor "
            Else
                cupdate += " Case when l.VALORO >0 then"
                cupdate += " Case when l.QTDORIG =0 then 0 else round(l.ValorO / l.QtdOrig, 4) End "
                cupdate += " Else"
                cupdate += " Case when l.QTDORIG =0 then 0 else round(l.VLMOVSTK  / l.QtdOrig, 4) End "
                cupdate += " End As PrUnit,"
                cupdate += " Case when l.VALORO >0 then	l.ValorO * (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1  else l.VLMOVSTK * (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1   end as Valor"
            End If
            cupdate += " From DocGcCab As c "
            cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
            cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc "
            cupdate += " And u.NumLinha=l.NumLinha "
            cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo "
            cupdate += " where u.Obra = N'" & sObra & "' and u.Obra <> N'" & sObr & "'"
            cupdate += " And ( " & sWTransp & ")"
            cupdate += " And c.nvias <> -1 "
            If sGrupoEmp <> "" Then cupdate += " and a.Grupo<>'" & sGrupoEmp & "' "
            If sClasse <> "" Then
                cupdate += " And (a.ARTOUDES=0  OR (a.ARTOUDES <>0 and a.CLASSIFICACAO_PROCESSOS ='" & sClasse & "'))"
            Else
                cupdate += " And a.ARTOUDES=0 "
            End If
            cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) "
        End If

        ' ORDER BY is added once, at the very end, so it sorts the combined UNION ALL result by
        ' the output columns Data and Doc that both parts expose.
        If Not cupdate = "" Then
            cupdate += " order by Data, Doc"
        End If
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Gives per-article totals for one obra over the same two parts as LerStocksDetalhe, grouped
    ''' by Grupo, Artigo and Descr within each part. UNION ALL does not merge groups, so an article
    ''' found in both parts appears as two rows. ValorMedio is a constant 0 column.
    ''' </summary>
    Public Function LerStocksDetalhe_Resumo(ByVal sObra As String, sWCompras As String, sWTransp As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String, ByVal sClasse As String, bPrecoGuias As Boolean,
                                    sTpDocCI As String, sSerieCI As String, sGrupoEmp As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        If sWCompras <> "" Then
            cupdate = " Select  a.Grupo,l.Artigo as Artigo, "
            cupdate += " l.Descr as Descritivo,sum(l.Quant* ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1)) as Quant,0 as 'ValorMedio',sum(l.Valor* ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1)) as Valor "
            cupdate += " From DocGcCab As c"
            cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
            cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc "
            cupdate += " And u.NumLinha=l.NumLinha "
            cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo "
            cupdate += " where u.Obra = N'" & sObra & "' and u.Obra <> N'" & sObr & "'"
            cupdate += " And ( " & sWCompras & ")"
            cupdate += " And c.nvias <> -1 And l.Quant > 0 "
            cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) "
            If sGrupoEmp <> "" Then cupdate += " and a.Grupo<>'" & sGrupoEmp & "' "
            If sClasse <> "" Then
                cupdate += " And (a.ARTOUDES=0  OR (a.ARTOUDES <>0 and a.CLASSIFICACAO_PROCESSOS ='" & sClasse & "'))"
            Else
                cupdate += " And a.ARTOUDES=0 "
            End If
            cupdate += " Group by l.Artigo,l.Descr,a.Grupo"
        End If
        If sWTransp <> "" Then
            If sWCompras <> "" And sWTransp <> "" Then cupdate += " union all"
            cupdate += " Select  a.Grupo,l.Artigo as Artigo, "
            cupdate += " l.Descr as Descritivo,sum(l.QtdOrig* ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1)) as Quant, 0 as 'ValorMedio', "
            If Not bPrecoGuias Then
                cupdate += " sum(l.VlMovStk * (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1) as Valor "
            Else
                ' With bPrecoGuias the choice is made per group, not per line. If the group's
                ' summed ValorO is above 0, the signed ValorO sum is used; otherwise the signed
                ' VlMovStk sum is used. Example: two lines with ValorO 30 and 0 and VlMovStk 20
                ' and 25 have a ValorO sum of 30, so Valor is 30. LerStocksDetalhe would give 30 +
                ' 25 = 55 for the same lines.
                cupdate += " case when sum(l.ValorO)>0 then"
                cupdate += " sum(l.ValorO * (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1) "
                cupdate += " else sum(l.VlMovStk * (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1)  end as Valor"
            End If
            cupdate += " From DocGcCab As c "
            cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
            cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc "
            cupdate += " And u.NumLinha=l.NumLinha "
            cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo "
            cupdate += " where u.Obra = N'" & sObra & "' and u.Obra <> N'" & sObr & "'"
            cupdate += " And ( " & sWTransp & ")"
            cupdate += " And c.nvias <> -1 "
            cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) "
            If sGrupoEmp <> "" Then cupdate += " and a.Grupo<>'" & sGrupoEmp & "' "
            If sClasse <> "" Then
                cupdate += " And (a.ARTOUDES=0  OR (a.ARTOUDES <>0 and a.CLASSIFICACAO_PROCESSOS ='" & sClasse & "'))"
            Else
                cupdate += " And a.ARTOUDES=0 "
            End If
            cupdate += " Group by l.Artigo,l.Descr,a.Grupo"
        End If

        ' Sorting by Grupo and Artigo applies to the combined result and uses the output column
        ' names.
        If Not cupdate = "" Then
            cupdate += " order by Grupo,Artigo "
        End If
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Gives the stock value per u.Obra over a code range, from the sWCompras part and the sWTransp
    ''' part joined by UNION ALL. No ORDER BY is applied, so the server decides the row order.
    ''' </summary>
    Public Function LerStocksResumo(ByVal sObraI As String, sObraF As String, sWCompras As String, sWTransp As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String, ByVal sClasse As String, bPrecoGuias As Boolean, sTpDocCI As String,
                                    sSerieCI As String, sGrupoEmp As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        If sWCompras <> "" Then
            cupdate = " Select sum(l.Valor* ((ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1)) As Valor,u.Obra as CodObra From DocGcCab As c "
            cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
            cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc And u.NumLinha=l.NumLinha "
            cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo "
            cupdate += " where u.Obra >= N'" & sObraI & "' and u.Obra <= N'" & sObraF & "'  and u.Obra <> N'" & sObr & "'"
            cupdate += " And ( " & sWCompras & ")"
            cupdate += " And c.nvias <> -1 And l.Quant > 0 "
            If sGrupoEmp <> "" Then cupdate += " and a.Grupo<>'" & sGrupoEmp & "' "
            If sClasse <> "" Then
                cupdate += " And (a.ARTOUDES=0  OR (a.ARTOUDES <>0 and a.CLASSIFICACAO_PROCESSOS ='" & sClasse & "'))"
            Else
                cupdate += " And a.ARTOUDES=0 "
            End If
            cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) "
            cupdate += " group by u.Obra "
        End If
        If sWTransp <> "" Then
            If sWCompras <> "" And sWTransp <> "" Then cupdate += " union all"
            ' The bPrecoGuias CASE tests each row's l.ValorO rather than a sum, which only works
            ' because the GROUP BY below includes that column.
            If bPrecoGuias Then
                cupdate += " Select case when (l.ValorO)>0 then"
                cupdate += " sum(l.ValorO * (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1) "
                cupdate += " else sum(l.VlMovStk * (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1)  end as Valor,"
            Else
                cupdate += " Select sum(l.VlMovStk * (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1)  As Valor,"
            End If
            cupdate += " u.Obra As CodObra From DocGcCab As c "
            cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
            cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc And u.NumLinha=l.NumLinha "
            cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo "
            cupdate += " where u.Obra >= N'" & sObraI & "' and u.Obra <= N'" & sObraF & "' and u.Obra <> N'" & sObr & "'"
            cupdate += " And ( " & sWTransp & ")"
            cupdate += " And c.nvias <> -1 "
            If sClasse <> "" Then
                cupdate += " And (a.ARTOUDES=0  OR (a.ARTOUDES <>0 and a.CLASSIFICACAO_PROCESSOS ='" & sClasse & "'))"
            Else
                cupdate += " And a.ARTOUDES=0 "
            End If
            cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) "
            ' l.ValorO and l.VlMovStk are in the GROUP BY in both branches. This splits each obra
            ' into one row per distinct pair of those values. Together with the sWCompras part,
            ' one CodObra can come back in several rows whose Valor add up to the obra's total.
            cupdate += " group by u.Obra,l.ValorO,l.VlMovStk "
        End If
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Gives the consumption value per header Processo over a code range for one document type and
    ''' series. Only positive lines with a non-empty Artigo count, and values are summed unsigned.
    ''' The article filter follows the stock rule of ARTOUDES 0, plus the sClasse classification
    ''' when one is given.
    ''' </summary>
    Public Function LerConsumosResumo(ByVal sObraI As String, sObraF As String, sTpDoc As String, sSerie As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String, ByVal sClasse As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select  sum(l.Valor)  as Valor,c.Processo "
        cupdate += " From DocGcCab As c "
        cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
        cupdate += " inner join Artigos as a ON a.Codigo=l.Artigo "
        cupdate += " WHERE (c.Processo >= N'" & sObraI & "' and c.Processo <= N'" & sObraF & "') and c.Processo<>N'" & sObr & "' "
        cupdate += " and c.TpDoc='" & sTpDoc & "' and c.Serie='" & sSerie & "' "
        cupdate += " And c.nvias <> -1 "
        ' l.Artigo > '' leaves out lines with an empty article code. It also leaves out NULL
        ' codes, since a comparison with NULL is not true.
        cupdate += " And l.Artigo>'' "
        If sClasse <> "" Then
            cupdate += " And (a.ARTOUDES=0  OR (a.ARTOUDES <>0 and a.CLASSIFICACAO_PROCESSOS ='" & sClasse & "'))"
        Else
            cupdate += " And a.ARTOUDES=0 "
        End If
        cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) and l.Valor>0"
        cupdate += " Group by c.Processo"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Line-level view of LerConsumosResumo's rows, with quantity, unit price rounded to 4 decimals
    ''' and unsigned value. There is no ORDER BY, so the server decides the row order.
    ''' </summary>
    Public Function LerConsumosDetalhe(ByVal sObraI As String, sObraF As String, sTpDoc As String, sSerie As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String, ByVal sClasse As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select  c.Data,c.tpdoc+'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10))+'/'+CAST(l.NumLinha AS nvarchar(10)) as Doc, "
        cupdate += " l.Artigo,l.Descr as Descritivo,l.Quant  as Quant,"
        cupdate += "  Case when l.Quant =0 then 0 else"
        cupdate += " round(l.Valor / l.Quant, 4) End  As PrUnit, "
        cupdate += " l.Valor as Valor "
        cupdate += " From DocGcCab As c "
        cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
        cupdate += " inner join Artigos as a ON a.Codigo=l.Artigo "
        cupdate += " WHERE (c.Processo >= N'" & sObraI & "' and c.Processo <= N'" & sObraF & "') and c.Processo<>N'" & sObr & "' "
        cupdate += " and c.TpDoc='" & sTpDoc & "' and c.Serie='" & sSerie & "' "

        cupdate += " And c.nvias <> -1 "
        cupdate += " And l.Artigo>'' "
        If sClasse <> "" Then
            cupdate += " And (a.ARTOUDES=0  OR (a.ARTOUDES <>0 and a.CLASSIFICACAO_PROCESSOS ='" & sClasse & "'))"
        Else
            cupdate += " And a.ARTOUDES=0 "
        End If
        cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) and l.Valor>0"

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Returns every row and column of isi_OBR_DataCI, with no filter.
    ''' </summary>
    Public Function LerUltimaDataCI() As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  * "
        cupdate += "From isi_OBR_DataCI"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Gives the monthly labour cost of one obra from iAno/iMes onward, with no upper limit. Values
    ''' are not rounded. The columns Obra, Ano, Mes and Valor match the names EscreveImptemp reads
    ''' from each row.
    ''' </summary>
    Public Function LerCustosMaoObraAnoMes(ByVal iAno As Short, iMes As Short, sObra As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select  CodObra as Obra,Year(DataRegisto) as Ano,Month(DataRegisto) as Mes, "
        cupdate += " sum(QtdHoraNor * VlrHorNor)+sum(QtdHorExt1*VlrHorExt1)+sum(QtdHorExt2*VlrHorExt2)+sum(QtdHorExt3*VlrHorExt3)+sum(QtdHorExt4*VlrHorExt4)+sum(QtdHorExt5*VlrHorExt5) as Valor "
        cupdate += " From isi_OBR_Funcionarios_MO "
        ' The year-month test keeps every later year, plus the months from iMes on within iAno.
        ' With iMes 6, it keeps months 6 to 12 of iAno and every month of the years after it.
        cupdate += " where (Year(DataRegisto)>" & iAno & " or (Year(DataRegisto)=" & iAno & " and month(DataRegisto)>=" & iMes & "))  and CodObra='" & sObra & "' "
        cupdate += " Group By Year(DataRegisto), Month(dataRegisto), CodObra "
        cupdate += " Order By CodObra, Year(DataRegisto), Month(dataRegisto) "

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Gives the monthly signed expense totals for one u.Obra from iAno/iMes onward. It uses the
    ''' ARTOUDES -1 and sClasse rules and the raw sWCompras condition of LerDespesasDetalhe, but has
    ''' no group filter. The output has the Obra, Ano, Mes, Valor shape.
    ''' </summary>
    Public Function LerDespesasAnoMes(ByVal iAno As Short, iMes As Short, sWCompras As String, sObra As String, sClasse As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  u.Obra as Obra,Year(c.Data) as Ano,Month(c.Data) as Mes, sum(l.Valor* (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1)  as Valor "
        cupdate += " From DocGcCab As c  "
        cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc  "
        cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc   And u.NumLinha=l.NumLinha  "
        cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo "
        If sClasse <> "" Then
            cupdate += " where a.ARTOUDES=-1 and a.CLASSIFICACAO_PROCESSOS <>'" & sClasse & "' "
        Else
            cupdate += " where a.ARTOUDES=-1 "
        End If
        cupdate += " and (Year(c.Data)>" & iAno & " or (Year(c.Data)=" & iAno & " and month(c.Data)>=" & iMes & ")) "
        cupdate += " And (" & sWCompras & ")"
        cupdate += " And c.nvias <> -1 And l.Quant > 0 and u.Obra='" & sObra & "' "
        cupdate += " group by Year(c.Data),month(c.data),u.Obra "
        cupdate += " Order by u.Obra, Year(c.Data), Month(c.Data) "

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Does the same as LerDespesasAnoMes and adds, through UNION ALL, the monthly Quant ×
    ''' ValorUnit totals that isi_OBR_Despesas_Imp holds for the obra. A month found in both sources
    ''' comes back as two rows, one per source.
    ''' </summary>
    Public Function LerDespesasAnoMes_Todas(ByVal iAno As Short, iMes As Short, sWCompras As String, sObra As String, sClasse As String) As DataTable
    '==============================todas
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  u.Obra as Obra,Year(c.Data) as Ano,Month(c.Data) as Mes, sum(l.Valor* (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1)  as Valor "
        cupdate += " From DocGcCab As c  "
        cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc  "
        cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc   And u.NumLinha=l.NumLinha  "
        cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo "
        If sClasse <> "" Then
            cupdate += " where a.ARTOUDES=-1 and a.CLASSIFICACAO_PROCESSOS <>'" & sClasse & "' "
        Else
            cupdate += " where a.ARTOUDES=-1 "
        End If
        cupdate += " and (Year(c.Data)>" & iAno & " or (Year(c.Data)=" & iAno & " and month(c.Data)>=" & iMes & ")) "
        cupdate += " And (" & sWCompras & ")"
        cupdate += " And c.nvias <> -1 And l.Quant > 0 and u.Obra='" & sObra & "' "
        cupdate += " group by Year(c.Data),month(c.data),u.Obra "
        cupdate += " Union all"
        ' The second part's columns line up with the first part's Obra, Ano, Mes and Valor by
        ' position, which is how UNION ALL combines them.
        cupdate += " Select  d.CodObra As Obra,YEAR(d.DataRegisto) As Ano, MONTH(d.DataRegisto) As Mes, sum(d.Quant*d.ValorUnit) As Valor"
        cupdate += " From isi_OBR_Despesas_Imp As d"
        cupdate += " where (year(d.DataRegisto)>" & iAno & " or (year(d.DataRegisto)=" & iAno & " and month(d.DataRegisto)>=" & iMes & ")) and d.CodObra='" & sObra & "' "
        cupdate += " group by Year(d.DataRegisto),month(d.DataRegisto ),d.codObra  "
        cupdate += " Order by u.Obra, Year(c.Data), Month(c.Data) "

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Gives the monthly stock value of one u.Obra from iAno/iMes onward, as the UNION ALL of a
    ''' part filtered by sWCompras and a part filtered by sWTransp. This yields one row per part and
    ''' month. Unlike LerStocksDetalhe, both parts are always built.
    ''' </summary>
    Public Function LerStocksAnoMes(ByVal iAno As Short, iMes As Short, sWCompras As String, sWTransp As String, sObra As String, sClasse As String, bPrecoGuias As Boolean) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select  u.Obra as Obra,year( c.Data) as Ano,Month(c.Data) as Mes, "
        cupdate += " sum(l.Valor* (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1) As Valor "
        cupdate += " From DocGcCab As c "
        cupdate += "inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc  "
        cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc  And u.NumLinha=l.NumLinha  "
        cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo  "
        If sClasse <> "" Then
            cupdate += " where (a.ARTOUDES=0  OR (a.ARTOUDES <>0 and a.CLASSIFICACAO_PROCESSOS ='" & sClasse & "'))"
        Else
            cupdate += " where a.ARTOUDES=0 "
        End If
        cupdate += " And ( " & sWCompras & ")"
        cupdate += " And c.nvias <> -1 And l.Quant > 0  and u.Obra='" & sObra & "' and (year(c.Data)>" & iAno & " or (year(c.Data)=" & iAno & " and month(c.Data)>=" & iMes & ")) "
        cupdate += " group by u.Obra, Year(c.Data), Month(c.Data) "
        cupdate += " union all "
        cupdate += " Select  u.Obra as Obra, year(c.Data) as Ano,Month(c.Data) as Mes, "
        ' In the sWTransp part, bPrecoGuias selects l.Valor and otherwise VlMovStk. ValorO is not
        ' consulted, and the l.Quant > 0 filter stays in place.
        If Not bPrecoGuias Then
            cupdate += " sum(l.VlMovStk * (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1) As Valor  "
        Else
            cupdate += " sum(l.Valor * (ABS(c.TPTERC - c.tpfstc) * 2 - 1) * -1) As Valor  "
        End If
        cupdate += " From DocGcCab As c  inner Join DocGcLin As l On l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc   "
        cupdate += " inner Join U_DocGcLin as u ON u.TpDocum=l.TpDocum And u.Ano=l.Ano And u.Serie=l.Serie And u.NNumdoc=l.NNumdoc  And u.NumLinha=l.NumLinha  "
        cupdate += " inner Join Artigos as a ON a.Codigo=l.Artigo   "
        If sClasse <> "" Then
            cupdate += " where (a.ARTOUDES=0  OR (a.ARTOUDES <>0 and a.CLASSIFICACAO_PROCESSOS ='" & sClasse & "'))"
        Else
            cupdate += " where a.ARTOUDES=0 "
        End If
        cupdate += "  And ( " & sWTransp & ")"
        cupdate += " And c.nvias <> -1 And l.Quant > 0  And u.OBRA='" & sObra & "' and (year(c.Data)>" & iAno & " or (year(c.Data)=" & iAno & " and month(c.Data)>=" & iMes & ")) "
        cupdate += " group by u.Obra, Year(c.Data), Month(c.Data) "
        cupdate += " order by u.Obra, Year(c.Data), Month(c.Data)"

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Gives the monthly equipment cost of one obra from iAno/iMes onward: Quant × ValorUnit from
    ''' isi_OBR_Equipamentos_Imp summed per month, in the Obra, Ano, Mes, Valor shape.
    ''' </summary>
    Public Function LerCustosEquipamentosAnoMes(ByVal iAno As Short, iMes As Short, sObra As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select  CodObra as Obra,Year(DataRegisto) as Ano,Month(DataRegisto) as Mes, "
        cupdate += " sum(Quant * ValorUnit) as Valor "
        cupdate += " From isi_OBR_Equipamentos_Imp "
        cupdate += " where (Year(DataRegisto)>" & iAno & " or (Year(DataRegisto)=" & iAno & " and month(DataRegisto)>=" & iMes & "))  and CodObra='" & sObra & "' "
        cupdate += " Group By Year(DataRegisto), Month(dataRegisto), CodObra "
        cupdate += " Order By CodObra, Year(DataRegisto), Month(dataRegisto) "

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Does the same as LerCustosEquipamentosAnoMes, but reads the entries of isi_OBR_Despesas_Imp.
    ''' </summary>
    Public Function LerCustosDespesasDivAnoMes(ByVal iAno As Short, iMes As Short, sObra As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select  CodObra as Obra,Year(DataRegisto) as Ano,Month(DataRegisto) as Mes, "
        cupdate += " sum(Quant * ValorUnit) as Valor "
        cupdate += " From isi_OBR_Despesas_Imp "
        cupdate += " where (Year(DataRegisto)>" & iAno & " or (Year(DataRegisto)=" & iAno & " and month(DataRegisto)>=" & iMes & "))  and CodObra='" & sObra & "' "
        cupdate += " Group By Year(DataRegisto), Month(dataRegisto), CodObra "
        cupdate += " Order By CodObra, Year(DataRegisto), Month(dataRegisto) "

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Sums the header total TotDoc per Processo for one document type over a code and date range.
    ''' Only the header is read, so each document counts once, whatever its number of lines.
    ''' </summary>
    Public Function LerRetencoesResumo(ByVal sObraI As String, sObraF As String, sTpDoc As String, sSerie As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select  sum(c.TotDoc) as Valor,c.Processo "
        cupdate += " From DocGcCab As c "
        cupdate += " WHERE (c.Processo >= N'" & sObraI & "' and c.Processo <= N'" & sObraF & "' and c.Processo <> N'" & sObr & "') "
        cupdate += " And c.Tpdoc =N'" & sTpDoc & "' "
        cupdate += " And c.nvias <> -1 "
        cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " group by c.Processo "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Empties the isi_OBR_ImpTemp scratch table, which EscreveImptemp only appends to. Without
    ''' this step, CalculaPesosObras would mix earlier rows into each month's totals.
    ''' </summary>
    Public Function ApagaTabelaImpTemp() As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False

        cupdate = "DELETE FROM isi_OBR_ImpTemp"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.ExecutaSql(cupdate)
        objdados = Nothing
        Return bResultado
    End Function
    ''' <summary>
    ''' Deletes every stored indirect-cost row from iAno/iMes onward. This is the same open-ended
    ''' period the AnoMes readers cover, so those months can be written again. Example: iMes 1
    ''' removes all of iAno and every later year.
    ''' </summary>
    Public Function ApagaRegistosCustos(ByVal iAno As Short, iMes As Short) As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False

        cupdate = "DELETE FROM isi_OBR_CustosIndiretos where (Ano>" & iAno & " or (Ano=" & iAno & " and Mes>=" & iMes & ")) "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.ExecutaSql(cupdate)
        objdados = Nothing
        Return bResultado
    End Function
    ''' <summary>
    ''' Builds one INSERT per row of dtIn, reading its Ano, Mes, Obra and Valor columns, and passes
    ''' all of them to ExecutaSqlEmTransacao in a single call. An empty dtIn produces an empty list.
    ''' </summary>
    Public Function EscreveImptemp(dtIn As DataTable) As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False
        Dim sqlLista As New List(Of String)

        For Each Linha As DataRow In dtIn.Rows
            cupdate = " INSERT INTO isi_OBR_ImpTemp "
            cupdate += " (Ano,Mes ,Obra,Valor)"
            cupdate += " VALUES "
            cupdate += "("
            ' Ano and Mes are written unquoted, so they must be numeric.
            cupdate = cupdate & Linha("Ano") & " ,"
            cupdate = cupdate & Linha("Mes") & " ,"
            cupdate = cupdate & "'" & Linha("Obra") & "' ,"
            ' Valor is turned into text and its commas become dots, so a value written with a
            ' decimal comma, such as 12,5, reaches SQL Server as '12.5'. It is quoted, and the
            ' server converts it to the column's type.
            cupdate = cupdate & "'" & Replace(Linha("Valor"), ",", ".") & "' "
            cupdate += ")"
            sqlLista.Add(cupdate)
        Next Linha

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.ExecutaSqlEmTransacao(sqlLista)
        objdados = Nothing
        Return bResultado
    End Function
    ''' <summary>
    ''' Gives each obra's share of its month in isi_OBR_ImpTemp: the obra's summed Valor divided by
    ''' the sum of every obra for the same Ano and Mes. Example: a month with obra A at 300 and obra
    ''' B at 100 has a total of 400, so A gets 0.75 and B gets 0.25. The shares of a month with a
    ''' non-zero total add up to 1.
    ''' </summary>
    Public Function CalculaPesosObras() As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = " Select i.ano,i.Mes,i.Obra,"
        ' The same correlated subquery computes the month total twice, once for the zero test and
        ' once as the divisor. When the total is 0, the share is 0 and no division by zero occurs.
        cupdate += " case (Select sum(t.Valor) As Total from isi_OBR_ImpTemp As t where t.ano=i.Ano And t.Mes=i.Mes group by t.ano,t.mes)"
        cupdate += " When 0 then 0 "
        cupdate += " else "
        cupdate += " sum(i.Valor)/(Select sum(t.Valor) As Total from isi_OBR_ImpTemp As t where t.ano=i.Ano And t.Mes=i.Mes group by t.ano,t.mes) end  As Per "
        cupdate += " From isi_OBR_ImpTemp As i "
        cupdate += " Group By i.ano, i.mes, i.Obra "
        cupdate += " Order By i.ano, i.mes, i.obra "

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Reads the stored indirect-cost rows for one year, month and obra.
    ''' </summary>
    Public Function LerImputacao(ByVal iAno As Short, iMes As Short, sObra As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select * "
        cupdate += " From isi_OBR_CustosIndiretos "
        cupdate += " where Ano=" & iAno & " and Mes=" & iMes & " and Obra='" & sObra & "' "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Passes dtIn, together with a SELECT on the same year, month and obra as LerImputacao, to
    ''' DataTable_Set, which carries out the write and returns the Boolean.
    ''' </summary>
    Public Function EscreverImputar(dtIn As DataTable, ByVal iAno As Short, iMes As Short, sObra As String) As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False


        cupdate = "SELECT * "
        cupdate += " From isi_OBR_CustosIndiretos "
        cupdate += " where Ano=" & iAno & " and Mes=" & iMes & " and Obra=N'" & sObra & "' "

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.DataTable_Set(dtIn, cupdate)
        Return bResultado
    End Function
    ''' <summary>
    ''' Reads the stored Ano, Mes, Per and Valor of one obra within a range of year-month keys.
    ''' </summary>
    Public Function LerCustosDetalhe(ByVal sObra As String, ByVal sAnoI As String, ByVal sAnoF As String, ByVal sMesI As String, ByVal sMesF As String, ByVal sObr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  Ano,Mes,Per,Valor"
        cupdate += " From isi_OBR_CustosIndiretos "
        cupdate += " WHERE (Obra = N'" & sObra & "' and Obra<>N'" & sObr & "')"
        ' Each row's key is the year text followed by the month padded to two digits, so Mes 3
        ' becomes '03'. The bounds are sAnoI+sMesI and sAnoF+sMesF joined the same way, so the
        ' test is a text comparison. sMesI and sMesF therefore need two digits, because '3' sorts
        ' after '10'.
        cupdate += " and CAST(Ano AS nvarchar(4))+right('00'+CAST(Mes AS nvarchar(2)),2)>='" & sAnoI & "'+'" & sMesI & "' and  CAST(Ano AS nvarchar(4))+right('00'+CAST(Mes AS nvarchar(2)),2)<='" & sAnoF & "'+'" & sMesF & "'"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Sums the stored Valor per obra over a code range, using the same text year-month keys and
    ''' two-digit month requirement as LerCustosDetalhe.
    ''' </summary>
    Public Function LerCustosResumo(ByVal sObraI As String, sObraF As String, ByVal sAnoI As String, ByVal sAnoF As String, ByVal sMesI As String, ByVal sMesF As String, ByVal sObr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  sum(Valor) as Valor,m.Obra as CodObra"
        cupdate += " From isi_OBR_CustosIndiretos As m "
        cupdate += " WHERE (Obra >= N'" & sObraI & "' and Obra <= N'" & sObraF & "' and Obra <> N'" & sObr & "') "
        cupdate += " and CAST(Ano AS nvarchar(4))+right('00'+CAST(Mes AS nvarchar(2)),2)>='" & sAnoI & "'+'" & sMesI & "' and  CAST(Ano AS nvarchar(4))+right('00'+CAST(Mes AS nvarchar(2)),2)<='" & sAnoF & "'+'" & sMesF & "'"
        cupdate += " group by m.Obra"

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Returns a one-row table holding the highest NNumDoc for a document type, series and year.
    ''' Coalesce turns the no-match case into 0. The function has no As clause, so its declared
    ''' return type is Object.
    ''' </summary>
    Public Function ProximoNumero(sTpdoc As String, sSerie As String, ByVal iAno As Short)
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        ' No nvias filter is applied here, so headers with nvias -1 count toward the maximum.
        cupdate = "Select  coalesce(Max(NNumDoc),0) as NNumDoc"
        cupdate += " From DocGcCab "
        cupdate += " WHERE (TpDoc = N'" & sTpdoc & "' and Serie='" & sSerie & "' and Ano=" & iAno & " ) "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function


    ''' <summary>
    ''' Lists documents of one type for one obra over a date range, one row per document and line
    ''' description. The line join repeats the header TotDoc on every line, so max(c.TotDoc) takes
    ''' it once per group instead of multiplying it by the line count.
    ''' </summary>
    Public Function LerRetencoes(ByVal sObra As String, sTpDoc As String, sSerie As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select  c.Data,c.tpdoc+'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10)) as Doc, l.Descr as Descritivo,max(c.TotDoc) as Valor "
        cupdate += " From DocGcCab As c "
        cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
        cupdate += " WHERE (c.Processo = N'" & sObra & "' and c.Processo <> N'" & sObr & "') "
        cupdate += " And c.Tpdoc =N'" & sTpDoc & "' "
        cupdate += " And c.nvias <> -1 "
        ' Only lines with a non-empty Artigo are joined, so a document appears only if at least
        ' one of its lines has an article code.
        cupdate += " And l.Artigo>'' "
        cupdate += " And c.Data >= Convert(DateTime, '" & sDataIn & "', 102) and  c.Data <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " group by c.Data, c.tpdoc +'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10)),l.Descr "
        cupdate += " order by Data, c.tpdoc +'/'+CAST(c.Ano AS nvarchar(4))+'/'+c.Serie+'/'+CAST(c.NNumdoc AS nvarchar(10)) "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Lists equipment entries within a date range, an obra code range and an equipment code range.
    ''' Each row also shows the obra description, the equipment name and Total = Quant × ValorUnit.
    ''' The inner joins drop entries whose obra or equipment code has no matching row.
    ''' </summary>
    Public Function LerImputEquipamentos(ByVal sDataIn As String, ByVal sDataF As String, ByVal sObraIn As String, sObraF As String, sEquipIn As String, sEquipF As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  m.Id,m.DataRegisto,m.CodObra, o.DescrObra ,m.CodEquip,f.Nome,m.Descr,m.Quant,m.ValorUnit,m.Quant*m.ValorUnit as Total "
        cupdate += " From isi_OBR_Equipamentos_Imp As m "
        cupdate += " Inner Join isi_OBR_Obras as o ON o.CodObra=m.CodObra"
        cupdate += " inner Join isi_OBR_Equipamentos as f ON f.CodEquip=m.CodEquip "
        cupdate += " where "
        cupdate += " m.DataRegisto >= Convert(DateTime, '" & sDataIn & "', 102) and  m.DataRegisto <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " and m.CodObra>='" & sObraIn & "' and m.CodObra<='" & sObraF & " '"
        cupdate += " and m.CodEquip>='" & sEquipIn & "' and m.CodEquip<='" & sEquipF & " '"
        cupdate += " order by m.DataRegisto "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Reads one equipment entry by its numeric Id.
    ''' </summary>
    Public Function LerRegistoImputEquipamento(ByVal Indice As Long) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "SELECT * "
        cupdate += " From isi_OBR_Equipamentos_Imp"
        cupdate += " WHERE (Id = " & Indice & ")"

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Saves equipment entries from dtIn and runs all the statements through ExecutaSqlEmTransacao
    ''' in a single call. When lIndice is above 0, each row becomes an UPDATE of the entry with that
    ''' Id, so every row targets the same entry. Otherwise each row becomes an INSERT that also
    ''' records the creating operator and time.
    ''' </summary>
    Public Function EscreveImputEquipamento(dtIn As DataTable, ByVal lIndice As Long) As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False
        Dim sqlLista As New List(Of String)
        For Each Linha As DataRow In dtIn.Rows
            If lIndice > 0 Then
                cupdate = " UPDATE isi_OBR_Equipamentos_Imp "
                ' Dates are formatted as yyyy-MM-dd and timestamps as yyyy-MM-dd HH:mm:ss, so the
                ' SQL text does not depend on the client's date format.
                cupdate += " SET DataRegisto = '" & Format(Linha("DataRegisto"), "yyyy-MM-dd") & "' ,"
                cupdate += " CodObra = '" & Linha("CodObra") & "' ,"
                cupdate += " CodEquip = '" & Linha("CodEquip") & "' ,"
                ' Apostrophes in Descr are doubled so the text stays inside its SQL literal.
                cupdate += " Descr = '" & Replace(Linha("Descr").ToString(), "'", "''") & "' ,"
                ' Quant and ValorUnit have their commas turned into dots. The UPDATE writes them
                ' as bare numbers, while the INSERT quotes them and lets SQL Server convert the
                ' text.
                cupdate += " Quant = " & Replace(Linha("Quant"), ",", ".") & " ,"
                cupdate += " ValorUnit = " & Replace(Linha("ValorUnit"), ",", ".") & ", "
                cupdate += " OperaUp = '" & Linha("OperaUp") & "' ,"
                cupdate += " OperaDataUp = '" & Format(Linha("OperaDataUp"), "yyyy-MM-dd HH:mm:ss") & "' "
                cupdate += " WHERE Id=" & lIndice & " "
            Else
                cupdate = " INSERT INTO isi_OBR_Equipamentos_Imp "
                cupdate += " (DataRegisto,CodObra ,CodEquip,Descr,Quant, ValorUnit,OperaNovo,OperaDataNovo,OperaUp,OperaDataUp)"
                cupdate += " VALUES "
                cupdate += "('" & Format(Linha("DataRegisto"), "yyyy-MM-dd") & "' ,"
                cupdate += "'" & Linha("CodObra") & "' ,"
                cupdate += "'" & Linha("CodEquip") & "' ,"
                cupdate += "'" & Replace(Linha("Descr").ToString(), "'", "''") & "' ,"
                cupdate += "'" & Replace(Linha("Quant"), ",", ".") & "' ,"
                cupdate += "'" & Replace(Linha("ValorUnit"), ",", ".") & "' ,"
                cupdate += "'" & Linha("OperaNovo") & "' ,"
                cupdate += "'" & Format(Linha("OperaDataNovo"), "yyyy-MM-dd HH:mm:ss") & "' ,"
                cupdate += "'" & Linha("OperaUp") & "' ,"
                cupdate += "'" & Format(Linha("OperaDataUp"), "yyyy-MM-dd HH:mm:ss") & "' )"
            End If
            sqlLista.Add(cupdate)
        Next Linha

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.ExecutaSqlEmTransacao(sqlLista)
        objdados = Nothing
        Return bResultado
    End Function
    ''' <summary>
    ''' Deletes one equipment entry by Id. The Id is written as an N'' text literal, which SQL
    ''' Server converts for the comparison with the column.
    ''' </summary>
    Public Function ApagarImputEquipamento(lIndice As Long) As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False

        cupdate = "DELETE FROM isi_OBR_Equipamentos_Imp WHERE (Id = N'" & lIndice & "')"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.ExecutaSql(cupdate)
        objdados = Nothing
        Return bResultado
    End Function
    ''' <summary>
    ''' Reads every entry recorded for equipment code sEq.
    ''' </summary>
    Public Function LerImputEquipamento(ByVal sEq As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "SELECT * "
        cupdate += " From isi_OBR_Equipamentos_Imp"
        cupdate += " WHERE (CodEquip = '" & sEq & "')"

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Lists expense entries within a date range, an obra code range and an expense-type range,
    ''' with the obra description, the type description as Nome, and Total = Quant × ValorUnit. The
    ''' inner joins drop entries whose obra or type has no matching row.
    ''' </summary>
    Public Function LerImputDespesas(ByVal sDataIn As String, ByVal sDataF As String, ByVal sObraIn As String, sObraF As String, sDespIn As String, sDespF As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  m.Id,m.DataRegisto,m.CodObra, o.DescrObra ,m.TipoDespesa,f.Descr as Nome,m.Descr,m.Quant,m.ValorUnit,m.Quant*m.ValorUnit as Total "
        cupdate += " From isi_OBR_Despesas_Imp As m "
        cupdate += " Inner Join isi_OBR_Obras as o ON o.CodObra=m.CodObra"
        cupdate += " inner Join isi_OBR_TiposDespesas as f ON f.Codigo=m.TipoDespesa "
        cupdate += " where "
        cupdate += " m.DataRegisto >= Convert(DateTime, '" & sDataIn & "', 102) and  m.DataRegisto <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " and m.CodObra>='" & sObraIn & "' and m.CodObra<='" & sObraF & " '"
        cupdate += " and m.TipoDespesa>='" & sDespIn & "' and m.TipoDespesa<='" & sDespF & " '"
        cupdate += " order by m.DataRegisto "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Reads one expense entry by its numeric Id.
    ''' </summary>
    Public Function LerRegistoImputDespesa(ByVal Indice As Long) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "SELECT * "
        cupdate += " From isi_OBR_Despesas_Imp"
        cupdate += " WHERE (Id = " & Indice & ")"

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Builds statements the same way as EscreveImputEquipamento, for isi_OBR_Despesas_Imp with
    ''' TipoDespesa in place of CodEquip. With lIndice above 0, every row updates that one Id;
    ''' otherwise each row is inserted.
    ''' </summary>
    Public Function EscreveImputDespesa(dtIn As DataTable, ByVal lIndice As Long) As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False
        Dim sqlLista As New List(Of String)
        For Each Linha As DataRow In dtIn.Rows
            If lIndice > 0 Then
                cupdate = " UPDATE isi_OBR_Despesas_Imp "
                cupdate += " SET DataRegisto = '" & Format(Linha("DataRegisto"), "yyyy-MM-dd") & "' ,"
                cupdate += " CodObra = '" & Linha("CodObra") & "' ,"
                cupdate += " TipoDespesa = '" & Linha("TipoDespesa") & "' ,"
                cupdate += " Descr = '" & Replace(Linha("Descr").ToString(), "'", "''") & "' ,"
                cupdate += " Quant = " & Replace(Linha("Quant"), ",", ".") & " ,"
                cupdate += " ValorUnit = " & Replace(Linha("ValorUnit"), ",", ".") & ", "
                cupdate += " OperaUp = '" & Linha("OperaUp") & "' ,"
                cupdate += " OperaDataUp = '" & Format(Linha("OperaDataUp"), "yyyy-MM-dd HH:mm:ss") & "' "
                cupdate += " WHERE Id=" & lIndice & " "
            Else
                cupdate = " INSERT INTO isi_OBR_Despesas_Imp "
                cupdate += " (DataRegisto,CodObra ,TipoDespesa,Descr,Quant, ValorUnit,OperaNovo,OperaDataNovo,OperaUp,OperaDataUp)"
                cupdate += " VALUES "
                cupdate += "('" & Format(Linha("DataRegisto"), "yyyy-MM-dd") & "' ,"
                cupdate += "'" & Linha("CodObra") & "' ,"
                cupdate += "'" & Linha("TipoDespesa") & "' ,"
                cupdate += "'" & Replace(Linha("Descr").ToString(), "'", "''") & "' ,"
                cupdate += "'" & Replace(Linha("Quant"), ",", ".") & "' ,"
                cupdate += "'" & Replace(Linha("ValorUnit"), ",", ".") & "' ,"
                cupdate += "'" & Linha("OperaNovo") & "' ,"
                cupdate += "'" & Format(Linha("OperaDataNovo"), "yyyy-MM-dd HH:mm:ss") & "' ,"
                cupdate += "'" & Linha("OperaUp") & "' ,"
                cupdate += "'" & Format(Linha("OperaDataUp"), "yyyy-MM-dd HH:mm:ss") & "' )"
            End If
            sqlLista.Add(cupdate)
        Next Linha

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.ExecutaSqlEmTransacao(sqlLista)
        objdados = Nothing
        Return bResultado
    End Function
    ''' <summary>
    ''' Deletes one expense entry by Id, written as an N'' text literal as in
    ''' ApagarImputEquipamento.
    ''' </summary>
    Public Function ApagarImputDespesa(lIndice As Long) As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False

        cupdate = "DELETE FROM isi_OBR_Despesas_Imp WHERE (Id = N'" & lIndice & "')"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.ExecutaSql(cupdate)
        objdados = Nothing
        Return bResultado
    End Function
    ''' <summary>
    ''' Reads every entry recorded for expense type sDesp.
    ''' </summary>
    Public Function LerImputDespesa(ByVal sDesp As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "SELECT * "
        cupdate += " From isi_OBR_Despesas_Imp"
        cupdate += " WHERE (TipoDespesa = '" & sDesp & "')"

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Lists the equipment entries of one obra in a date range, with the equipment name and each
    ''' line's Total rounded to 2 decimals, ordered by date and equipment.
    ''' </summary>
    Public Function LerEquipDetalhe(ByVal sObra As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  m.DataRegisto,m.CodEquip,f.Nome,m.Descr as Descritivo,m.Quant,m.ValorUnit,round(m.Quant*m.ValorUnit,2) as Total "
        cupdate += " From isi_OBR_Equipamentos_Imp As m "
        cupdate += " inner Join isi_Obr_Equipamentos as f ON f.CodEquip=m.CodEquip "
        cupdate += " WHERE (m.CodObra = N'" & sObra & "' and m.CodObra <> N'" & sObr & "')"
        cupdate += " and m.DataRegisto >= Convert(DateTime, '" & sDataIn & "', 102) and  m.DataRegisto <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " order by m.DataRegisto, m.CodEquip "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Gives the equipment cost per obra. sum(round(...)) rounds each line before adding, so for
    ''' the same filters the result equals the sum of LerEquipDetalhe's Total column, provided each
    ''' entry's equipment code has a row there.
    ''' </summary>
    Public Function LerEquipamentosResumo(ByVal sObraI As String, sObraF As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  sum(round(Quant*ValorUnit,2)) as Valor,m.CodObra "
        cupdate += " From isi_OBR_Equipamentos_Imp As m "
        cupdate += " WHERE (m.CodObra >= N'" & sObraI & "' and m.CodObra <= N'" & sObraF & "' and m.CodObra <> N'" & sObr & "') "
        cupdate += " and m.DataRegisto >= Convert(DateTime, '" & sDataIn & "', 102) and  m.DataRegisto <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " Group by m.CodObra "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Lists the miscellaneous expense entries of one obra in a date range, with the type
    ''' description as Nome and each line's Total rounded to 2 decimals.
    ''' </summary>
    Public Function LerDespesasDivDetalhe(ByVal sObra As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  m.DataRegisto,m.TipoDespesa,f.Descr as Nome,m.Descr as Descritivo,m.Quant,m.ValorUnit,round(m.Quant*m.ValorUnit,2) as Total "
        cupdate += " From isi_OBR_Despesas_Imp As m "
        cupdate += " inner Join isi_Obr_TiposDespesas as f ON f.Codigo=m.TipoDespesa "
        cupdate += " WHERE (m.CodObra = N'" & sObra & "' and m.CodObra <> N'" & sObr & "')"
        cupdate += " and m.DataRegisto >= Convert(DateTime, '" & sDataIn & "', 102) and  m.DataRegisto <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " order by m.DataRegisto, m.TipoDespesa "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Gives the miscellaneous expense cost per obra, rounding each line before summing, in the
    ''' same way as LerEquipamentosResumo.
    ''' </summary>
    Public Function LerDespesasDivResumo(ByVal sObraI As String, sObraF As String, ByVal sDataIn As String, ByVal sDataF As String, ByVal sObr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  sum(round(Quant*ValorUnit,2)) as Valor,m.CodObra "
        cupdate += " From isi_OBR_Despesas_Imp As m "
        cupdate += " WHERE (m.CodObra >= N'" & sObraI & "' and m.CodObra <= N'" & sObraF & "' and m.CodObra <> N'" & sObr & "') "
        cupdate += " and m.DataRegisto >= Convert(DateTime, '" & sDataIn & "', 102) and  m.DataRegisto <= Convert(DateTime, '" & sDataF & "', 102) "
        cupdate += " group by m.CodObra "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Copies a document's own series and number into MANUAL_EXTERNAL_SERIE and
    ''' MANUAL_EXTERNAL_INVOICENO on that same header. The header is found by type, year, series and
    ''' number, and the number is stored as quoted text.
    ''' </summary>
    Public Function Atualizadoc(sTpdoc As String, ByVal iAno As Short, sSerie As String, lNumDoc As Long) As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False
        Dim sqlLista As New List(Of String)


        cupdate = " UPDATE DocGcCab "
        cupdate += " SET MANUAL_EXTERNAL_SERIE = '" & sSerie & "' ,"
        cupdate += " MANUAL_EXTERNAL_INVOICENO = '" & lNumDoc & "' "
        cupdate += " WHERE TpDoc='" & sTpdoc & "' and Ano=" & iAno & " and Serie='" & sSerie & "' and NNumdoc=" & lNumDoc & " "
        sqlLista.Add(cupdate)


        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.ExecutaSqlEmTransacao(sqlLista)
        objdados = Nothing
        Return bResultado
    End Function

    ''' <summary>
    ''' Reads the lines of one document in line order, showing PRUNIT as Custo and Valor as Quant ×
    ''' PRUNIT rounded to 2 decimals.
    ''' </summary>
    Public Function LerLinhasConsumo(sTpDoc As String, ByVal iAno As Short, sSerie As String, ByVal lNumero As Long) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  l.Armazem,l.Artigo,l.Descr ,l.Unidade ,l.Quant ,l.PRUNIT as Custo,round(l.Quant *l.PRUNIT ,2) as Valor  "
        cupdate += " From DocGcLin as l "
        ' 0=0 is always true, so every following condition can begin with And.
        cupdate += " where 0=0"
        cupdate += " And l.TpDocum='" & sTpDoc & "' and l.Ano=" & iAno & " and l.Serie='" & sSerie & "' and l.NNumdoc=" & lNumero & ""
        cupdate += " order by l.NUMLINHA "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Reads the header of one document with its obra description and customer name. The outer
    ''' joins keep the header when Processo has no obra or the obra has no customer, leaving those
    ''' columns NULL. A header with nvias -1 returns no row.
    ''' </summary>
    Public Function LerDocumentoConsumo(sTpDoc As String, ByVal iAno As Short, sSerie As String, ByVal lNumero As Long) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = "Select  c.Data,c.Processo,o.CodObra,o.DescrObra,cl.Nome,c.VNumDoc "
        cupdate += " From DocGcCab As c "
        cupdate += " Left outer Join isi_OBR_Obras as o ON o.CodObra=c.Processo "
        cupdate += " Left outer Join Clientes as cl ON cl.Codigo=o.CodCliente"
        cupdate += " where c.nvias <> -1"
        cupdate += " And c.TpDoc='" & sTpDoc & "' and c.Ano=" & iAno & " and c.Serie='" & sSerie & "' and c.NNumdoc=" & lNumero & ""
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Reads every column of the article with code sArt.
    ''' </summary>
    Public Function LerArtigo(sArt As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = "Select  * "
        cupdate += " From Artigos As a "
        cupdate += " where a.Codigo='" & sArt & "' "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Lists articles with ArtouDes 0, Inactivo 0 and stdisp above 0, in Código and Descrição
    ''' columns, ordered by code.
    ''' </summary>
    Public Function ListaArtigosbyCodigo() As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "SELECT Codigo as 'Código', "
        cupdate += " Nome as 'Descrição' "
        cupdate += " FROM Artigos  "
        cupdate += " where ArtouDes=0 and Inactivo=0 and stdisp>0 Order by Codigo"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Returns the same rows as ListaArtigosbyCodigo, ordered by name instead of code.
    ''' </summary>
    Public Function ListaArtigosByNome() As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "SELECT Codigo as 'Código', "
        cupdate += " Nome as 'Descrição' "
        cupdate += " FROM Artigos  "
        cupdate += " where ArtouDes=0 and Inactivo=0 and stdisp>0"
        cupdate += " Order by Nome"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Finds articles whose name matches sDescr exactly. Apostrophes are doubled so that names
    ''' containing them still form a valid literal and match.
    ''' </summary>
    Public Function LerArtigoByNome(ByVal sDescr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "SELECT * "
        cupdate += "From Artigos "
        cupdate += " WHERE (Nome = N'" & Replace(sDescr, "'", "''") & "')"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Lists every unit as Código and Descrição, ordered by code.
    ''' </summary>
    Public Function ListaUnidades() As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "SELECT Cod as 'Código', "
        cupdate += " Descr as 'Descrição' "
        cupdate += " FROM Unid  "
        cupdate += " Order by Cod"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Reads every column of the unit with code sUn.
    ''' </summary>
    Public Function LerUnidade(sUn As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = "Select  * "
        cupdate += " From Unid  "
        cupdate += " where Cod='" & sUn & "' "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Reads the ArtArm row for one article and one warehouse.
    ''' </summary>
    Public Function LerArtArm(sArt As String, sArm As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = "Select  * "
        cupdate += " From ArtArm As a "
        cupdate += " where a.Artigo='" & sArt & "' and a.Armazem='" & sArm & "' "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Writes one U_DocGcLin row per row of dtIn, copying its TpDocum, NNumdoc, NumLinha, Serie and
    ''' Ano and tagging each with sObra. These are the extension rows that the expense and stock
    ''' readers join as u to assign lines to an obra. All inserts run in one ExecutaSqlEmTransacao
    ''' call.
    ''' </summary>
    Public Function GravaExtensao(dtIn As DataTable, sObra As String) As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False
        Dim sqlLista As New List(Of String)
        For Each Linha As DataRow In dtIn.Rows
            cupdate = " INSERT INTO U_DocGcLin "
            cupdate += " (TpDocum,NNumdoc ,NumLinha,Serie,Ano, Obra)"
            cupdate += " VALUES "
            cupdate += "("
            cupdate = cupdate & "'" & Linha("TpDocum") & "' ,"
            cupdate = cupdate & Linha("NNumdoc") & " ,"
            cupdate = cupdate & Linha("NumLinha") & " ,"
            cupdate = cupdate & "'" & Linha("Serie") & "' ,"
            cupdate = cupdate & Linha("Ano") & " ,"
            cupdate += "'" & sObra & "'  )"
            sqlLista.Add(cupdate)
        Next Linha
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.ExecutaSqlEmTransacao(sqlLista)
        objdados = Nothing
        Return bResultado
    End Function

    ''' <summary>
    ''' Reads every column of one document's lines in line order. The columns include the key fields
    ''' that GravaExtensao reads.
    ''' </summary>
    Public Function LerLinhasConsumo_Inteira(sTpDoc As String, ByVal iAno As Short, sSerie As String, ByVal lNumero As Long) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = "Select  * "
        cupdate += " From DocGcLin as l "
        cupdate += " where 0=0"
        cupdate += " And l.TpDocum='" & sTpDoc & "' and l.Ano=" & iAno & " and l.Serie='" & sSerie & "' and l.NNumdoc=" & lNumero & ""
        cupdate += " order by l.NUMLINHA "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Reads the article, description, unit and quantity of one document's lines, only those with
    ''' LinAnu 0, in line order.
    ''' </summary>
    Public Function LerLinhasGuias(sTp As String, ByVal iAno As Short, sSer As String, ByVal lNum As Long) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = "Select  l.Artigo,l.Descr,l.Unidade,l.Quant "
        cupdate += " From DocGcLin as l "
        cupdate += " where 0=0"
        cupdate += " And l.TpDocum='" & sTp & "' and l.Ano=" & iAno & " and l.Serie='" & sSer & "' and l.NNumdoc=" & lNum & " and l.LinAnu=0"
        cupdate += " order by l.NUMLINHA "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Sets [Convert] to -1 on one document header. The brackets are needed because CONVERT is a
    ''' reserved word in T-SQL.
    ''' </summary>
    Public Function AtualizaGuia(sTpdoc As String, ByVal iAno As Short, sSerie As String, lNumDoc As Long) As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False
        Dim sqlLista As New List(Of String)


        cupdate = " UPDATE DocGcCab "
        cupdate += " SET [Convert] = -1"
        cupdate += " WHERE TpDoc='" & sTpdoc & "' and Ano=" & iAno & " and Serie='" & sSerie & "' and NNumdoc=" & lNumDoc & " "
        sqlLista.Add(cupdate)


        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.ExecutaSqlEmTransacao(sqlLista)
        objdados = Nothing
        Return bResultado
    End Function
    ''' <summary>
    ''' Lists every proposal header with display captions for the version and reference columns.
    ''' </summary>
    Public Function ListaPropostas() As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "SELECT Proposta,Versao as Versão, Referencia as Referência, Cliente,Projeto "
        cupdate += "From isi_OBR_Propostas_Cab "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' With an empty sVer, returns every version of the proposal; otherwise returns only that
    ''' version.
    ''' </summary>
    Public Function LerProposta(ByVal sProp As String, ByVal sVer As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = "Select  * "
        cupdate += " From isi_OBR_Propostas_Cab As p "
        cupdate += " where p.Proposta='" & sProp & "' "
        If sVer <> "" Then cupdate += " And p.Versao ='" & sVer & "' "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Works like LerProposta with both filters always applied. Note that the parameters come in
    ''' version-first order.
    ''' </summary>
    Public Function LerVersao(ByVal sVer As String, sProp As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = "Select  * "
        cupdate += " From isi_OBR_Propostas_Cab As p "
        cupdate += " where p.Proposta='" & sProp & "' "
        cupdate += " And p.Versao ='" & sVer & "' "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Reads every line of one proposal version, ordered by Capitulo.
    ''' </summary>
    Public Function LerLinhasProposta(ByVal sProp As String, ByVal sVer As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = "Select  * "
        cupdate += " From isi_OBR_Propostas_Lin As p "
        cupdate += " where p.Proposta='" & sProp & "' "
        cupdate += " And p.Versao ='" & sVer & "' "
        cupdate += " Order by p.Capitulo"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Reads the line of one proposal version that belongs to chapter sCap.
    ''' </summary>
    Public Function LerLinhaProposta(ByVal sProp As String, ByVal sVer As String, ByVal sCap As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = "Select  * "
        cupdate += " From isi_OBR_Propostas_Lin As p "
        cupdate += " where p.Proposta='" & sProp & "' "
        cupdate += " And p.Versao ='" & sVer & "' and p.Capitulo='" & sCap & "' "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Appends one UPDATE per row of dtin to sqlLista without running anything, and always returns
    ''' True. The SET takes the key columns from the row while the WHERE uses sProp, sVer and sCap,
    ''' so new values can move a line to another chapter or version. GravaemTransacao runs the list
    ''' later.
    ''' </summary>
    Public Function PreparaLinhaProposta_Update(dtin As DataTable, ByRef sqlLista As List(Of String), sProp As String, sVer As String, sCap As String) As Boolean
        Dim sSql As String = String.Empty


        For Each Linha As DataRow In dtin.Rows()
            sSql = " Update isi_OBR_Propostas_Lin "
            sSql = sSql & " Set  Proposta='" & Linha("Proposta") & "',Versao='" & Linha("Versao") & "',Capitulo='" & Linha("Capitulo") & "',"
            sSql = sSql & " Artigo='" & Linha("Artigo") & "',Trabalho='" & Linha("Trabalho") & "',Unidade='" & Linha("Unidade") & "',Totaliza=" & Linha("Totaliza") & ","
            ' Totaliza is written unquoted, so it must be numeric. Quant, VlrUnit and VlrUnitCusto
            ' have their commas turned into dots.
            sSql += " Quant = " & Replace(Linha("Quant"), ",", ".") & ", VlrUnit = " & Replace(Linha("VlrUnit"), ",", ".") & ",VlrUnitCusto = " & Replace(Linha("VlrUnitCusto"), ",", ".") & ""
            sSql = sSql & " where  Proposta='" & sProp & "' and Versao='" & sVer & "' and Capitulo='" & sCap & "' "
            sqlLista.Add(sSql)
        Next Linha
        Return True
    End Function
    ''' <summary>
    ''' Appends one INSERT per row of dtin to sqlLista without running anything, and always returns
    ''' True.
    ''' </summary>
    Public Function PreparaLinhaProposta_Inserir(dtin As DataTable, ByRef sqlLista As List(Of String)) As Boolean
        Dim sSql As String = String.Empty

        For Each Linha As DataRow In dtin.Rows()
            sSql = " INSERT INTO isi_OBR_Propostas_Lin "
            sSql = sSql & " (Proposta,Versao,Capitulo,Artigo,Trabalho,Unidade,Totaliza,Quant,VlrUnit,VlrUnitCusto)"
            sSql += " VALUES "
            sSql = sSql & " ( "
            sSql = sSql & " '" & Linha("Proposta") & "','" & Linha("Versao") & "','" & Linha("Capitulo") & "','" & Linha("Artigo") & "','" & Linha("Trabalho") & "',"
            ' Totaliza goes in unquoted, while the three amounts are quoted, comma-to-dot text
            ' that SQL Server converts on insert.
            sSql = sSql & " '" & Linha("Unidade") & "'," & Linha("Totaliza") & ",'" & Replace(Linha("Quant"), ",", ".") & "','" & Replace(Linha("VlrUnit"), ",", ".") & "','" & Replace(Linha("VlrUnitCusto"), ",", ".") & "'  "
            sSql += ") "
            sqlLista.Add(sSql)
        Next Linha
        Return True
    End Function
    ''' <summary>
    ''' Appends a header UPDATE per row of dtin, located by the old sProp and sVer. Free-text fields
    ''' have their apostrophes doubled, Data is formatted as yyyy-MM-dd, and IVA uses a dot as
    ''' decimal separator.
    ''' </summary>
    Public Function PreparaProposta_Update(dtin As DataTable, ByRef sqlLista As List(Of String), sProp As String, sVer As String) As Boolean
        Dim sSql As String = String.Empty

        For Each Linha As DataRow In dtin.Rows()
            sSql = " Update isi_OBR_Propostas_Cab "
            sSql = sSql & " Set  Proposta='" & Linha("Proposta") & "',Versao='" & Linha("Versao") & "',Referencia='" & Replace(Linha("Referencia").ToString(), "'", "''") & "',"
            sSql = sSql & " Data='" & Format(Linha("Data"), "yyyy-MM-dd") & "',Cliente='" & Replace(Linha("Cliente").ToString(), "'", "''") & "',Projeto='" & Replace(Linha("Projeto").ToString(), "'", "''") & "',Localidade='" & Replace(Linha("Localidade").ToString(), "'", "''") & "', "
            sSql += " IVA ='" & Replace(Linha("IVA"), ",", ".") & "' , CodObra='" & Linha("CodObra") & "' "
            sSql = sSql & " where  Proposta='" & sProp & "' and Versao='" & sVer & "' "
            sqlLista.Add(sSql)
        Next Linha
        Return True
    End Function
    ''' <summary>
    ''' Appends a header INSERT per row of dtin, with the same text escaping and formatting as
    ''' PreparaProposta_Update, and always returns True.
    ''' </summary>
    Public Function PreparaProposta_Inserir(dtin As DataTable, ByRef sqlLista As List(Of String)) As Boolean
        Dim sSql As String = String.Empty

        For Each Linha As DataRow In dtin.Rows()
            sSql = " INSERT INTO isi_OBR_Propostas_Cab "
            sSql = sSql & " (Proposta,Versao,Referencia,Data,Cliente,Projeto,Localidade,IVA,CodObra)"
            sSql += " VALUES "
            sSql = sSql & " ( "
            sSql = sSql & " '" & Linha("Proposta") & "','" & Linha("Versao") & "','" & Replace(Linha("Referencia").ToString(), "'", "''") & "','" & Format(Linha("Data"), "yyyy-MM-dd") & "','" & Replace(Linha("Cliente").ToString(), "'", "''") & "',"
            sSql = sSql & " '" & Replace(Linha("Projeto").ToString(), "'", "''") & "','" & Replace(Linha("Localidade").ToString(), "'", "''") & "', '" & Replace(Linha("IVA"), ",", ".") & "', '" & Linha("CodObra") & "'"
            sSql += ") "
            sqlLista.Add(sSql)
        Next Linha

        Return True
    End Function
    ''' <summary>
    ''' Runs the statements that the Prepara methods collected in one ExecutaSqlEmTransacao call.
    ''' List order is execution order, so a DELETE added after an INSERT for the same key would
    ''' remove the new row.
    ''' </summary>
    Public Function GravaemTransacao(sqlLista As List(Of String)) As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.ExecutaSqlEmTransacao(sqlLista)
        objdados = Nothing
        Return bResultado
    End Function
    ''' <summary>
    ''' Appends the delete of one chapter line of a proposal version. Nothing is removed until
    ''' GravaemTransacao runs.
    ''' </summary>
    Public Function PreparaApagarLinhaProposta(ByVal sCap As String, ByRef sqlLista As List(Of String), sProp As String, sVer As String) As Boolean
        Dim sSql As String = String.Empty

        sSql = "DELETE FROM isi_OBR_Propostas_Lin where  Proposta='" & sProp & "' and Versao='" & sVer & "' and Capitulo='" & sCap & "' "
        sqlLista.Add(sSql)
        Return True
    End Function
    ''' <summary>
    ''' Reads the ParamAPL row whose NumReg is 1.
    ''' </summary>
    Public Function LerParamAPL() As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  * "
        cupdate += " From ParamAPL As p "
        cupdate += " where p.NumReg= 1"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

    ''' <summary>
    ''' Reads the RgIva row with code sRg.
    ''' </summary>
    Public Function LerRegimeIVA(ByVal sRg As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "Select  * "
        cupdate += " From RgIva As p "
        cupdate += " where p.Codigo= '" & sRg & "' "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Appends the delete of one proposal version's header, to be run later by GravaemTransacao
    ''' together with the rest of the list.
    ''' </summary>
    Public Function PreparaProposta_Anular(ByRef sqlLista As List(Of String), sProp As String, sVer As String) As Boolean
        Dim sSql As String = String.Empty

        sSql = "DELETE FROM isi_OBR_Propostas_Cab where  Proposta='" & sProp & "' and Versao='" & sVer & "' "
        sqlLista.Add(sSql)
        Return True
    End Function
    ''' <summary>
    ''' Appends the delete of every line of one proposal version. It does nothing to the header, so
    ''' PreparaProposta_Anular is needed to remove that as well.
    ''' </summary>
    Public Function PreparaLinhasProposta_Anular(ByRef sqlLista As List(Of String), sProp As String, sVer As String) As Boolean
        Dim sSql As String = String.Empty

        sSql = "DELETE FROM isi_OBR_Propostas_Lin where  Proposta='" & sProp & "' and Versao='" & sVer & "' "
        sqlLista.Add(sSql)
        Return True
    End Function
    ''' <summary>
    ''' Reads the proposal headers linked to obra code sObr.
    ''' </summary>
    Public Function LerProposta_Obra(ByVal sObr As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable


        cupdate = "Select  * "
        cupdate += " From isi_OBR_Propostas_Cab As p "
        cupdate += " where p.CodObra='" & sObr & "' "
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Unlinks every proposal tied to obra sObr by setting its CodObra to an empty string. After
    ''' that, LerProposta_Obra finds none for that code.
    ''' </summary>
    Public Function UpdateProposta_Obra(ByVal sObr As String) As Boolean
        Dim cupdate As String = String.Empty
        Dim bResultado As Boolean = False
        Dim sqlLista As New List(Of String)


        cupdate = " UPDATE isi_OBR_Propostas_Cab "
        cupdate += " SET CodObra='' "
        cupdate += " WHERE CodObra='" & sObr & "' "
        sqlLista.Add(cupdate)

        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        bResultado = objdados.ExecutaSqlEmTransacao(sqlLista)
        objdados = Nothing
        Return bResultado
    End Function
    ''' <summary>
    ''' Returns every row of ParamApl, whereas LerParamAPL keeps only NumReg 1.
    ''' </summary>
    Public Function LerParametros_ERP() As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = "SELECT * "
        cupdate += " From ParamApl"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function
    ''' <summary>
    ''' Gives the monthly consumption totals of one obra for a document type and series, from
    ''' iAno/iMes onward. Values are unsigned, and only positive lines with a non-empty Artigo
    ''' count. The output uses the Obra, Ano, Mes, Valor shape.
    ''' </summary>
    Public Function LerConsumosAnoMes(sObra As String, sObraF As String, sTpDoc As String, sSerie As String, ByVal iAno As Short, iMes As Short, sObr As String, sClasse As String) As DataTable
        Dim cupdate As String = String.Empty
        Dim dt As DataTable

        cupdate = " Select  sum(l.Valor)  as Valor,c.Processo as Obra, c.Ano, month(c.Data) as Mes"
        cupdate += " From DocGcCab As c "
        cupdate += " inner Join DocGcLin as l ON l.TpDocum=c.TpDoc And l.Ano=c.Ano And l.Serie=c.Serie And l.NNumdoc=c.NNumdoc "
        cupdate += " inner join Artigos as a ON a.Codigo=l.Artigo "
        cupdate += " WHERE (c.Processo = N'" & sObra & "' ) and c.Processo<>N'" & sObr & "' "
        cupdate += " and c.TpDoc='" & sTpDoc & "' and c.Serie='" & sSerie & "' "
        cupdate += " And c.nvias <> -1 "
        cupdate += " And l.Artigo>'' "
        If sClasse <> "" Then
            cupdate += " And (a.ARTOUDES=0  OR (a.ARTOUDES <>0 and a.CLASSIFICACAO_PROCESSOS ='" & sClasse & "'))"
        Else
            cupdate += " And a.ARTOUDES=0 "
        End If
        ' The year test and the grouping use the header's Ano column, while the month comes from
        ' Data. The other AnoMes readers take both the year and the month from the date instead.
        cupdate += " and (c.Ano>" & iAno & " or (c.Ano=" & iAno & " and month(c.Data)>=" & iMes & "))  "
        cupdate += " Group by c.Ano,month(c.Data),c.Processo"
        cupdate += " Order by c.Processo,c.Ano,month(c.Data)"
        Dim objdados As Geral.AcessoDados = New Geral.AcessoDados With {
            .ConectionString = mySession.ConnectionString.ToString()
        }
        dt = objdados.DataTable_Get(cupdate)
        objdados = Nothing
        Return dt
    End Function

End Class
