' Reads, writes and deletes labour time records in isi_OBR_Funcionarios_MO, each holding a
' normal-hour quantity and rate plus five extra-hour quantities and rates for one worker code and
' one work code. Every public method builds its SQL text by concatenation, creates a new
' Geral.AcessoDados with the session connection string and hands the text to it. Text values have
' single quotes doubled, dates go out in fixed year-month-day formats, and numbers pass through
' NumeroSql so a decimal comma becomes an invariant point. All writes built from one DataTable are
' sent together in a single transactional call.
Imports System.Data
Imports System.Globalization
Imports Geral.AcessoDados
Public Class Cl_MaoObra


    ''' <summary>
    ''' Returns the record whose Id equals Indice. The Long is concatenated unquoted, and an Id that
    ''' matches nothing gives an empty table.
    ''' </summary>
    Public Function LerRegistoMO(ByVal Indice As Long) As DataTable
        Dim sSQL As String = String.Empty
        sSQL = "SELECT * "
        sSQL += " From isi_OBR_Funcionarios_MO"
        sSQL += " WHERE (Id = " & Indice & ")"

        Dim oDB As New Geral.AcessoDados
        oDB.ConectionString = mySession.ConnectionString.ToString()
        Return oDB.DataTable_Get(sSQL)
    End Function

    ''' <summary>
    ''' When lIndice is positive, each row becomes an UPDATE aimed at that one Id. Otherwise each
    ''' row becomes an INSERT that also fills OperaNovo and OperaDataNovo.
    ''' </summary>
    Public Function EscreveMaoObra(ByVal dtIn As DataTable, ByVal lIndice As Long) As Boolean

        Dim sSql As String = String.Empty
        Dim bOk As Boolean = False
        Dim cmds As New List(Of String)


        ' Each row of dtIn must carry every column read below. Inserts also need OperaNovo and
        ' OperaDataNovo.
        For Each oRow As DataRow In dtIn.Rows
            If lIndice > 0 Then
                sSql = " UPDATE isi_OBR_Funcionarios_MO "
                ' Only the date part is written, so any time of day in DataRegisto is dropped.
                ' OperaDataUp below keeps hours, minutes and seconds.
                sSql += " SET DataRegisto = '" & Format(oRow("DataRegisto"), "yyyy-MM-dd") & "' ,"
                sSql += " CodObra = '" & Replace(oRow("CodObra").ToString(), "'", "''") & "' ,"
                sSql += " CodFunc = '" & Replace(oRow("CodFunc").ToString(), "'", "''") & "' ,"
                sSql += " QtdHoraNor = '" & NumeroSql(oRow("QtdHoraNor")) & "' ,"
                sSql += " QtdHorExt1 = '" & NumeroSql(oRow("QtdHorExt1")) & "', "
                sSql += " QtdHorExt2 = '" & NumeroSql(oRow("QtdHorExt2")) & "' ,"
                sSql += " QtdHorExt3 = '" & NumeroSql(oRow("QtdHorExt3")) & "' ,"
                sSql += " QtdHorExt4 = '" & NumeroSql(oRow("QtdHorExt4")) & "' ,"
                sSql += " QtdHorExt5 = '" & NumeroSql(oRow("QtdHorExt5")) & "' ,"
                sSql += " VlrHorNor = '" & NumeroSql(oRow("VlrHorNor")) & "' ,"
                sSql += " VlrHorExt1 = '" & NumeroSql(oRow("VlrHorExt1")) & "', "
                sSql += " VlrHorExt2 = '" & NumeroSql(oRow("VlrHorExt2")) & "' ,"
                sSql += " VlrHorExt3 = '" & NumeroSql(oRow("VlrHorExt3")) & "' ,"
                sSql += " VlrHorExt4 = '" & NumeroSql(oRow("VlrHorExt4")) & "' ,"
                sSql += " VlrHorExt5 = '" & NumeroSql(oRow("VlrHorExt5")) & "' ,"
                sSql += " OperaUp = '" & Replace(oRow("OperaUp").ToString(), "'", "''") & "' ,"
                sSql += " OperaDataUp = '" & Format(oRow("OperaDataUp"), "yyyy-MM-dd HH:mm:ss") & "' "
                ' The key comes from the lIndice argument, not from the row, so several rows in
                ' dtIn all rewrite the same record.
                sSql += " WHERE Id=" & lIndice & " "

            Else
                ' Numbers are quoted here, as in the UPDATE, so the server converts the
                ' invariant text to the column type.
                sSql = " INSERT INTO isi_OBR_Funcionarios_MO "
                sSql += " (DataRegisto,CodObra ,CodFunc,QtdHoraNor, QtdHorExt1,QtdHorExt2,QtdHorExt3,QtdHorExt4,QtdHorExt5,VlrHorNor,VlrHorExt1,VlrHorExt2,VlrHorExt3,VlrHorExt4,VlrHorExt5,OperaNovo,OperaDataNovo,OperaUp,OperaDataUp)"
                sSql += " VALUES "
                sSql += "(" & "'" & Format(oRow("DataRegisto"), "yyyy-MM-dd") & "' ,"
                sSql += "'" & Replace(oRow("CodObra").ToString(), "'", "''") & "' ,"
                sSql += "'" & Replace(oRow("CodFunc").ToString(), "'", "''") & "' ,"

                sSql += "'" & NumeroSql(oRow("QtdHoraNor")) & "' ,"
                sSql += "'" & NumeroSql(oRow("QtdHorExt1")) & "' ,"
                sSql += "'" & NumeroSql(oRow("QtdHorExt2")) & "' ,"
                sSql += "'" & NumeroSql(oRow("QtdHorExt3")) & "' ,"
                sSql += "'" & NumeroSql(oRow("QtdHorExt4")) & "' ,"
                sSql += "'" & NumeroSql(oRow("QtdHorExt5")) & "' ,"

                sSql += "'" & NumeroSql(oRow("VlrHorNor")) & "' ,"
                sSql += "'" & NumeroSql(oRow("VlrHorExt1")) & "' ,"
                sSql += "'" & NumeroSql(oRow("VlrHorExt2")) & "' ,"
                sSql += "'" & NumeroSql(oRow("VlrHorExt3")) & "' ,"
                sSql += "'" & NumeroSql(oRow("VlrHorExt4")) & "' ,"
                sSql += "'" & NumeroSql(oRow("VlrHorExt5")) & "' ,"

                sSql += "'" & Replace(oRow("OperaNovo").ToString(), "'", "''") & "' ,"
                sSql += "'" & Format(oRow("OperaDataNovo"), "yyyy-MM-dd HH:mm:ss") & "' ,"
                sSql += "'" & Replace(oRow("OperaUp").ToString(), "'", "''") & "' ,"
                sSql += "'" & Format(oRow("OperaDataUp"), "yyyy-MM-dd HH:mm:ss") & "' )"
            End If
            ' Statements are only collected here, so nothing reaches the database until the whole
            ' table has been turned into SQL.
            cmds.Add(sSql)
        Next


        Dim oDB As New Geral.AcessoDados
        oDB.ConectionString = mySession.ConnectionString.ToString()

        ' With an empty dtIn the list is empty. The returned Boolean is whatever
        ' ExecutaSqlEmTransacao reports for the batch.
        Return oDB.ExecutaSqlEmTransacao(cmds)
    End Function

    ''' <summary>
    ''' Gives invariant numeric text. For example, "12,5" becomes "12.5", parses to 12.5 and is
    ''' returned as "12.5". The input may hold at most one separator, because a value such as
    ''' "1.234,5" turns into "1.234.5" and Decimal.Parse throws.
    ''' </summary>
    Private Function NumeroSql(ByVal valor As Object) As String
        Dim s As String = Replace(CStr(valor), ",", ".")
        ' Empty text is returned unchanged, which produces '' in the generated SQL.
        If String.IsNullOrEmpty(s) Then Return s
        Return Decimal.Parse(s, NumberStyles.Float, CultureInfo.InvariantCulture).ToString(CultureInfo.InvariantCulture)
    End Function
    ''' <summary>
    ''' Returns records whose date, work code and worker code each fall inside an inclusive range,
    ''' with the work description and worker name added. Records with no matching work or worker row
    ''' are left out by the inner joins, and results are ordered by DataRegisto.
    ''' </summary>
    Public Function LerTempos(ByVal sDataIn As String, ByVal sDataF As String, ByVal sObraIn As String, ByVal sObraF As String, ByVal sFuncIn As String, ByVal sFuncF As String) As DataTable
        Dim sSQL As String = String.Empty
        sSQL = "Select  m.Id,m.DataRegisto,m.CodObra, o.DescrObra ,m.CodFunc,f.Nome,QtdHoraNor,QtdHorExt1,QtdHorExt2,QtdHorExt3,QtdHorExt4,QtdHorExt5, "
        sSQL += " VlrHorNor, VlrHorExt1, VlrHorExt2, VlrHorExt3, VlrHorExt4, VlrHorExt5 "
        sSQL += " From isi_OBR_Funcionarios_MO As m "
        sSQL += " Inner Join isi_OBR_Obras as o ON o.CodObra=m.CodObra"
        sSQL += " inner Join isi_OBR_Funcionarios as f ON f.Codigo=m.CodFunc "
        sSQL += " where "
        ' Style 102 makes SQL Server read the date text as yyyy.mm.dd, so sDataIn and sDataF must
        ' use that layout.
        sSQL += " m.DataRegisto >= Convert(DateTime, '" & Replace(sDataIn, "'", "''") & "', 102) and  m.DataRegisto <= Convert(DateTime, '" & Replace(sDataF, "'", "''") & "', 102) "
        sSQL += " and m.CodObra>='" & Replace(sObraIn, "'", "''") & "' and m.CodObra<='" & Replace(sObraF, "'", "''") & " '"
        sSQL += " and m.CodFunc>='" & Replace(sFuncIn, "'", "''") & "' and m.CodFunc<='" & Replace(sFuncF, "'", "''") & " '"
        sSQL += " order by m.DataRegisto "

        Dim oDB As New Geral.AcessoDados
        oDB.ConectionString = mySession.ConnectionString.ToString()
        Return oDB.DataTable_Get(sSQL)
    End Function
    ''' <summary>
    ''' Deletes the record with Id lIndice and returns the Boolean reported by ExecutaSql.
    ''' </summary>
    Public Function ApagarMaoObra(ByVal lIndice As Long) As Boolean
        Dim bOk As Boolean = False
        Dim sSql As String = String.Empty

        sSql = "DELETE FROM isi_OBR_Funcionarios_MO WHERE (Id = N'" & lIndice & "')"

        Dim oDB As New Geral.AcessoDados
        oDB.ConectionString = mySession.ConnectionString.ToString()
        bOk = oDB.ExecutaSql(sSql)

        Return bOk

    End Function


    ''' <summary>
    ''' Returns every record for the worker code sFunc, with no date or work filter.
    ''' </summary>
    Public Function LerImputMO(ByVal sFunc As String) As DataTable
        Dim sSQL As String = String.Empty
        sSQL = "SELECT * "
        sSQL += " From isi_OBR_Funcionarios_MO"
        sSQL += " WHERE (CodFunc = '" & Replace(sFunc, "'", "''") & "')"

        Dim oDB As New Geral.AcessoDados
        oDB.ConectionString = mySession.ConnectionString.ToString()
        Return oDB.DataTable_Get(sSQL)
    End Function
End Class
