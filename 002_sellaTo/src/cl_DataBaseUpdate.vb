' Reads the stored catalogue version, then either builds the full schema for version 0 or runs
' each numbered schema step above the stored version in ascending order, and finally writes the
' caller's version number back to the same row. Every method opens its own Geral.AcessoDados on
' mySession's connection string and sends one SQL statement per ExecutaSql call, so no two
' statements share a batch. Later steps alter tables that earlier ones create; for example, step 5
' adds CustoPrevisto to the TrabAMais table that step 3 creates. Several tables are therefore
' defined twice, once in CriarTabelas and once in the step that first added them, and the two
' definitions must describe the same final columns. Two helpers do data work: one recomputes
' invoiced budget quantities from auto lines, and the other copies the works list into
' U_ISI_OBR_OBRAS.
Imports Geral.Serialize
Imports Geral.Encryption
Imports Geral.Variaveis
Imports velvovoKernel2022.cl_User1

''' <summary>
''' Brings the database schema to the current catalogue version. The version lives in the
''' VersaoCatalogo column of the velvovo_sistema row with Numero 21. Every table definition in
''' CriarTabelas must already include the columns that the Compatibiliza steps add later, because a
''' new database runs CriarTabelas and none of those steps.
''' </summary>
Public Class cl_DataBaseUpdate


    ''' <summary>
    ''' Reads the stored version, runs the Case whose label equals it, and passes iNovaVersao to
    ''' Updatecatalogo as the last call of every Case. For example, a stored 18 runs steps 19, 20
    ''' and 21 in that order and then writes iNovaVersao. A stored value outside 0 and 2 to 20, such
    ''' as 1 or 21, matches no Case, so no statement runs and the stored version stays as it was.
    ''' The number written is iNovaVersao, not 21, and the next run matches its Case against
    ''' whatever the caller passed.
    ''' </summary>
    Public Function dbUpdate(ByVal iNovaVersao As Integer) As Boolean
        Dim mySql As String = String.Empty

        ' The velvovo_sistema row with Numero 21 is not created in this class and must exist
        ' before this runs. Updatecatalogo writes to the same row.
        mySql = "SELECT VersaoCatalogo FROM  velvovo_sistema WHERE  (Numero = " & System.Convert.ToInt32(21) & ")"
        Dim rsTab1 As DataTable



        ' This connection object serves only this one read and is released before any step runs,
        ' because each step and Updatecatalogo opens its own.
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString
        rsTab1 = myAceDad.DataTable_Get(mySql)
        myAceDad = Nothing

        ' Rows.Item(0) throws when the query returns no row, so an empty velvovo_sistema stops the
        ' update before any schema change.
        Dim myReg As DataRow = rsTab1.Rows.Item(0)

        ' The column value passes through TransformaEmInteiro before Select compares it with the
        ' integer Case labels.
        Select Case TransformaEmInteiro(myReg.Item("VersaoCatalogo"))
            ' A new database takes this branch. CriarTabelas already produces the final table
            ' shapes, so none of the Compatibiliza steps run here.
            Case 0
                CriarTabelas()
                Updatecatalogo(iNovaVersao)
            ' Each Case lists every later step in ascending order. The order matters because a
            ' step can ALTER a table that an earlier step CREATEs. For example, Compatibiliza05
            ' adds CustoPrevisto to the TrabAMais table from Compatibiliza03, and Compatibiliza10
            ' adds Per to the CustosIndiretos table from Compatibiliza06.
            Case 2
                Compatibiliza03()
                Compatibiliza04()
                Compatibiliza05()
                Compatibiliza06()
                Compatibiliza07()
                Compatibiliza08()
                Compatibiliza09()
                Compatibiliza10()
                Compatibiliza11()
                Compatibiliza12()
                Compatibiliza13()
                Compatibiliza14()
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                ' Updatecatalogo comes after every step call, so an exception thrown by a step
                ' leaves the stored version at its old value, and the next run starts from that
                ' same Case.
                Updatecatalogo(iNovaVersao)
            Case 3
                Compatibiliza04()
                Compatibiliza05()
                Compatibiliza06()
                Compatibiliza07()
                Compatibiliza08()
                Compatibiliza09()
                Compatibiliza10()
                Compatibiliza11()
                Compatibiliza12()
                Compatibiliza13()
                Compatibiliza14()
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 4
                Compatibiliza05()
                Compatibiliza06()
                Compatibiliza07()
                Compatibiliza08()
                Compatibiliza09()
                Compatibiliza10()
                Compatibiliza11()
                Compatibiliza12()
                Compatibiliza13()
                Compatibiliza14()
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 5
                Compatibiliza06()
                Compatibiliza07()
                Compatibiliza08()
                Compatibiliza09()
                Compatibiliza10()
                Compatibiliza11()
                Compatibiliza12()
                Compatibiliza13()
                Compatibiliza14()
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 6
                Compatibiliza07()
                Compatibiliza08()
                Compatibiliza09()
                Compatibiliza10()
                Compatibiliza11()
                Compatibiliza12()
                Compatibiliza13()
                Compatibiliza14()
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 7
                Compatibiliza08()
                Compatibiliza09()
                Compatibiliza10()
                Compatibiliza11()
                Compatibiliza12()
                Compatibiliza13()
                Compatibiliza14()
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 8
                Compatibiliza09()
                Compatibiliza10()
                Compatibiliza11()
                Compatibiliza12()
                Compatibiliza13()
                Compatibiliza14()
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 9
                Compatibiliza10()
                Compatibiliza11()
                Compatibiliza12()
                Compatibiliza13()
                Compatibiliza14()
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 10
                Compatibiliza11()
                Compatibiliza12()
                Compatibiliza13()
                Compatibiliza14()
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
             Case 11
                Compatibiliza12()
                Compatibiliza13()
                Compatibiliza14()
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 12
                Compatibiliza13()
                Compatibiliza14()
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 13
                Compatibiliza14()
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 14
                Compatibiliza15()
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 15
                Compatibiliza16()
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 16
                Compatibiliza17()
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 17
                Compatibiliza18()
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 18
                Compatibiliza19()
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            Case 19
                Compatibiliza20()
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
            ' Case 20 runs only step 21. Adding a step 22 means appending Compatibiliza22 after
            ' Compatibiliza21 in every Case from 2 to 20, adding a Case 21 that lists it, and
            ' writing its columns into CriarTabelas, because Case 0 never runs the steps.
            Case 20
                Compatibiliza21()
                Updatecatalogo(iNovaVersao)
        End Select
        ' True is returned whenever the Select finishes. The Boolean results of ExecutaSql and
        ' Updatecatalogo are not collected into this value.
        Return True
    End Function

    ''' <summary>
    ''' Runs a script file as a series of batches. Non-blank lines are appended with CRLF, and each
    ''' line that trims to exactly GO sends the text collected so far and then clears it. For
    ''' example, the lines "ALTER TABLE t ADD c int", "", "GO", "UPDATE t SET c=0" and "GO" produce
    ''' two ExecutaSql calls. Only text followed by a GO line is sent. The result is that of the
    ''' last batch, and a file with no GO line returns False, the Boolean default.
    ''' </summary>
    Private Function Update(ByVal sFile As String, ByVal iCatalogo As Integer) As Boolean
        Dim sLine As String
        Dim sqlline As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        Try

            ' File number 1 is fixed, so that channel must be free when this runs. FileClose(1) is
            ' called on both the normal path and the exception path so the channel is released
            ' either way.
            FileOpen(1, sFile, OpenMode.Input)
            Do While Not EOF(1)

                sLine = LineInput(1)
                ' The GO test compares the whole trimmed line. A line such as "GO 2", or GO
                ' followed by a comment, is not a separator; it is added to the SQL text instead.
                If Trim(sLine) = "GO" Then
                    Update = myAceDad.ExecutaSql(sqlline)
                    sqlline = ""
                ElseIf Trim(sLine) <> "" Then
                    sqlline = sqlline & sLine & vbCrLf
                End If
            Loop

            FileClose(1)


        Catch ex As Exception
            ' Any exception here, from opening or reading the file or thrown out of ExecutaSql,
            ' closes the channel, shows the message and returns False. Batches already sent before
            ' the failure stay applied.
            FileClose(1)
            MsgBox(ex.Message.ToString)
            Update = False
        End Try
        myAceDad = Nothing

    End Function

    ''' <summary>
    ''' Writes iVersao into the VersaoCatalogo column of the same row that dbUpdate reads. The
    ''' result starts as False and is then replaced by the ExecutaSql result. iVersao is an Integer,
    ''' so concatenating it needs no quoting.
    ''' </summary>
    Private Function Updatecatalogo(ByVal iVersao As Integer) As Boolean
        Dim mySql As String = String.Empty
        Updatecatalogo = False

        mySql = "UPDATE  velvovo_sistema SET VersaoCatalogo =" & iVersao & " WHERE  (Numero = " & System.Convert.ToInt32(21) & ")"
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString
        Updatecatalogo = myAceDad.ExecutaSql(mySql)
    End Function
#Region "CriarTabelas"
    ''' <summary>
    ''' Creates every table directly in its final shape, sending one CREATE per ExecutaSql call
    ''' without checking the return values. It does not write the catalogue version; dbUpdate calls
    ''' Updatecatalogo after it. Any column that a Compatibiliza step adds must also appear in the
    ''' matching CREATE here, and any table that a step creates must also be created here.
    ''' </summary>
    Public Sub CriarTabelas()
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString
        '*************
        '*Autos
        '*************

        mySql = " CREATE TABLE [dbo].[isi_OBR_Autos]( "
        ' Tipo is part of the key, so the same NoAuto can occur once per Tipo within a work.
        ' Compatibiliza08 treats Tipo 0 as the work itself and matches Tipo above 0 to
        ' TrabAMais.IdTrab.
        mySql = mySql & " [CodObra] [nvarchar](15) Not NULL,    [NoAuto] [Int] Not NULL,    [DataAuto] [DateTime] NULL,    [DocERP] [nvarchar](50) NULL, "
        mySql = mySql & " [Estado] [smallint] NULL,    [DataAprovacao] [DateTime] NULL,    [DataFatura] [DateTime] NULL, [Tipo] [smallint] NOT NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_Autos_1] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [CodObra] Asc, "
        mySql = mySql & " [NoAuto] ASC ,[Tipo] ASC "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        ' Lines join to their header on CodObra, NoAuto and Tipo, as in Compatibiliza08. NumLinha
        ' matches Orcamentos.NumLinha, which is how BuiltValoresFaturadosOrcamento sums QuantAuto
        ' and TotalAuto per budget line.
        mySql = " CREATE TABLE [dbo].[isi_OBR_Autos_Lin]( "
        mySql = mySql & " [CodObra] [nvarchar](15) Not NULL,    [NoAuto] [Int] Not NULL,    [NumLinha] [smallint] Not NULL,    [QuantAuto] [money] NULL, "
        mySql = mySql & " [TotalAuto] [money] NULL, [Tipo] [smallint] NOT NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_Autos_Lin] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [CodObra] Asc, "
        mySql = mySql & " [NoAuto] ASC, "
        mySql = mySql & " [NumLinha] Asc ,	[Tipo] ASC "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)
        '*************
        '*Funcionários
        '*************

        mySql = " CREATE TABLE [dbo].[isi_OBR_Funcionarios]( "
        mySql = mySql & " [Codigo] [nvarchar](10) Not NULL,    [Nome] [nvarchar](60) NULL,    [Morada] [nvarchar](50) NULL,    [Localidade] [nvarchar](50) NULL, "
        mySql = mySql & " [CodPostal] [nvarchar](10) NULL,    [Telemovel] [nvarchar](15) NULL,    [NIF] [nvarchar](15) NULL,    [NISS] [nvarchar](15) NULL,    [DataNasc] [DateTime] NULL, "
        mySql = mySql & " [DataAdm] [DateTime] NULL,    [Vencimento] [money] NULL,    [CustoHoraNor] [money] NULL,    [CustoHoraExt1] [money] NULL,   [CustoHoraExt2] [money] NULL, "
        mySql = mySql & " [CustoHoraExt3] [money] NULL,    [CustoHoraExt4] [money] NULL,    [CustoHoraExt5] [money] NULL,    [eMail] [nvarchar](200) NULL, "
        ' Quadro, Inativo and Categoria are the columns that Compatibiliza09, 14 and 15 add to
        ' older databases.
        mySql = mySql & " [Obs] [ntext] NULL,  Quadro   smallint Null, Inativo smallint Null, Categoria nvarchar(10) Null,"
        mySql = mySql & " Constraint [PK_velvovo_OBR_Funcionarios] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [Codigo] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_Funcionarios_MO]( "
        ' Id is an identity, so several hour records can exist for the same work, worker and date.
        ' Each Qtd column pairs with a Vlr column for the normal rate and the five extra rates
        ' that Funcionarios prices as CustoHoraNor to CustoHoraExt5.
        mySql = mySql & " [Id] [Int] IDENTITY(1, 1) Not NULL,	[DataRegisto] [DateTime] NULL,    [CodObra] [nvarchar](15) NULL,    [CodFunc] [nvarchar](10) NULL,    [QtdHoraNor] [money] NULL, "
        mySql = mySql & " [QtdHorExt1] [money] NULL,    [QtdHorExt2] [money] NULL,    [QtdHorExt3] [money] NULL,    [QtdHorExt4] [money] NULL,    [QtdHorExt5] [money] NULL, "
        mySql = mySql & " [VlrHorNor] [money] NULL,    [VlrHorExt1] [money] NULL,    [VlrHorExt2] [money] NULL,    [VlrHorExt3] [money] NULL,    [VlrHorExt4] [money] NULL, "
        mySql = mySql & " [VlrHorExt5] [money] NULL,    [OperaNovo] [nvarchar](10) NULL,    [OperaDataNovo] [DateTime] NULL,    [OperaUp] [nvarchar](10) NULL, "
        mySql = mySql & " [OperaDataUp] [DateTime] NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_Funcionarios_MO] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [Id] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        '*************
        '*Obras
        '*************

        mySql = " CREATE TABLE [dbo].[isi_OBR_Obras]( "
        mySql = mySql & " [CodObra] [nvarchar](15) Not NULL,    [DescrObra] [nvarchar](50) NULL,    [DescrObraCompleta] [ntext] NULL,    [Obs] [ntext] NULL,    [Morada] [nvarchar](100) NULL,    [Localidade] [nvarchar](50) NULL, "
        mySql = mySql & " [CodPostal] [nvarchar](8) NULL,    [GPS] [nvarchar](50) NULL,    [CodCliente] [nvarchar](15) NULL,    [Estado] [smallint] NULL,    [DataCriacao] [DateTime] NULL,    [DataInicio] [DateTime] NULL,    [DataPrevFim] [DateTime] NULL, "
        mySql = mySql & " [DataFim] [DateTime] NULL,    [DataFecho] [DateTime] NULL,    [TipoObra] [nvarchar](10) NULL,    [ObraRel] [nvarchar](25) NULL,    [OperaNovo] [nvarchar](10) NULL,    [OperaDataNovo] [DateTime] NULL, "
        mySql = mySql & " [OperaUp] [nvarchar](10) NULL,    [OperaDataUp] [DateTime] NULL,    [Armazem] [nvarchar](6) NULL,    [VNumero] [nvarchar](32) NULL,    [Vendedor] [nvarchar](6) NULL, "
        mySql = mySql & " [RespObra] [nvarchar](10) NULL,    [ContactoObra] [nvarchar](50) NULL,    [ValorOrc] [money] NULL,    [ValorAdj] [money] NULL,    [CodPais] [nvarchar](3) NULL, "
        ' Contrato and VossaObra come from step 3, CustoPrevisto from step 5, Retencao from step 7
        ' and ValorFat from step 8. ValorOrc and ValorFat hold the Tipo 0 totals that
        ' Compatibiliza08 computes from budget lines and autos.
        mySql = mySql & " [NoOrcamento] [nvarchar](20) NULL, Contrato  [nvarchar](20) NULL, VossaObra [nvarchar](20) NULL, CustoPrevisto  money NULL, Retencao money Null,  ValorFat   money Null, "
        ' These ten date columns are the ones Compatibiliza19 adds. Proposta and Versao on the
        ' next line come from Compatibiliza20 and have the same types as the key of Propostas_Cab.
        mySql = mySql & " DataAdj DateTime Null,DataRet DateTime Null,DataPlan DateTime Null,DataEnc DateTime Null ,DataLac DateTime Null,DataConcProd DateTime Null,DataEmb DateTime Null,DataCarga DateTime Null,DataIns DateTime Null,DataConc DateTime Null,"
        mySql = mySql & " Proposta nvarchar(10) null, Versao nvarchar(10) null "
        mySql = mySql & " Constraint [PK_velvovo_OBR_Obras] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [CodObra] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        '*************
        '*Orçamentos
        '*************
        mySql = " CREATE TABLE [dbo].[isi_OBR_Orcamentos](   " & " [CodObra] [nvarchar](15) Not NULL, " & "   [NumLinha] [smallint] Not NULL, " & "   [ArtOrc] [nvarchar](30) Not NULL, "
        ' QuantFat and TotalFat are filled by BuiltValoresFaturadosOrcamento. Tipo 0 lines sum
        ' into Obras.ValorOrc, and lines with Tipo above 0 sum into the TrabAMais row whose IdTrab
        ' equals that Tipo.
        mySql = mySql & " [Descr] [ntext] NULL,    [Un] [nvarchar](10) NULL,    [QuantOrc] [money] NULL,    [PUnitOrc] [money] NULL,    [TotalOrc] [money] NULL,     [QuantFat] [money] NULL, "
        mySql = mySql & " [TotalFat] [money] NULL, "
        mySql = mySql & " [Tipo] [smallint] Not NULL, "
        mySql = mySql & "  Constraint [PK_velvovo_OBR_Orcamentos_1] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [CodObra] Asc, "
        mySql = mySql & " [NumLinha] ASC, "
        mySql = mySql & " [Tipo] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        '*************
        '*Parâmetros
        '*************

        mySql = " CREATE TABLE [dbo].[isi_OBR_Parametros]( "
        mySql = mySql & " [Numero] [smallint] Not NULL,    [Setor] [nvarchar](3) NULL,    [Arm] [nvarchar](6) NULL,    [TpDocFt] [nvarchar](3) NULL, "
        ' DescFat comes from step 3 and ObraCI from step 6.
        mySql = mySql & " [SerieFt] [nvarchar](10) NULL,    [ModeloAuto] [nvarchar](200) NULL,    [PastaAutos] [nvarchar](200) NULL, DescFat  [nvarchar](15) NULL,ObraCI  [nvarchar](15) NULL,"
        ' The retention columns come from step 7, ClasseDescritor from step 16, TpDocCI and
        ' SerieCI from step 18, and GrupoSubEmp from step 21. The series columns are nvarchar(10),
        ' the size that steps 12 and 13 set on older databases.
        mySql = mySql & " TpDocRet_D   nvarchar(3)  Null,TpDocRet_C   [nvarchar](3)  Null,SerieRet_D   [nvarchar](10)  Null, SerieRet_C   [nvarchar](10)  Null,DescRet   nvarchar(15)  Null,ClasseDescritor   nvarchar(8)  Null,TpDocCI   [nvarchar](3)  Null,SerieCI   [nvarchar](10)  Null,GrupoSubEmp nvarchar(6) Null,"
        mySql = mySql & " Constraint [PK_velvovo_OBR_Parametros] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [Numero] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & "  ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        '*************
        '*Tipos Obra
        '*************

        mySql = " CREATE TABLE [dbo].[isi_OBR_TiposObra]( "
        ' The key is declared inline here. Compatibiliza09 adds the same named constraint to older
        ' databases where this table already existed without it.
        mySql = mySql & " [Codigo] [nvarchar](10) Not NULL, "
        mySql = mySql & " [Descr] [nvarchar](30) NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_TiposObra] PRIMARY KEY CLUSTERED "
        mySql = mySql & "( "
        mySql = mySql & " [Codigo] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_Utilizadores]( "
        mySql = mySql & " [CodUtil] [nvarchar](10) Not NULL, "
        mySql = mySql & " [Nome] [nvarchar](50) NULL, "
        mySql = mySql & " [Password] [nvarchar](10) NULL, "
        mySql = mySql & " Constraint [PK_velvovo_Utilizadores] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [CodUtil] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        '************
        '* Utilizadores
        '************

        mySql = " CREATE TABLE [dbo].[isi_Utilizadores_OBR]( "
        mySql = mySql & "[CodUtil] [nvarchar](10) Not NULL, "
        mySql = mySql & "[Nivel] [smallint] NULL, "
        mySql = mySql & "Constraint [PK_velvovo_Utilizadores_OBR] PRIMARY KEY CLUSTERED  "
        mySql = mySql & "( "
        mySql = mySql & "[CodUtil] Asc "
        mySql = mySql & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & ") ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        ' Step 3 creates this table without CustoPrevisto and ValorFat, and steps 5 and 8 add
        ' them. Both columns are already part of the definition here.
        mySql = "CREATE TABLE [dbo].[isi_OBR_TrabAMais]( "
        mySql = mySql & " [CodObra] [nvarchar](15) Not NULL,"
        mySql = mySql & " [IdTrab] [smallint] Not NULL, "
        mySql = mySql & " [DataTrab] [DateTime] NULL, "
        mySql = mySql & " [Descr] [nvarchar](80) NULL, "
        mySql = mySql & " [Valor] [money] NULL, CustoPrevisto  money NULL, ValorFat money null, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_TrabAMais] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [CodObra] Asc, "
        mySql = mySql & " [IdTrab] ASC "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & ") ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        '**************
        '*Arquivo de Ficheiros
        '**************
        mySql = "CREATE TABLE [dbo].[isi_OBR_ArquivoFicheiros]( "
        ' The key spans entity code, entity type, file number and archive type, so one file number
        ' can be reused across entity types. FILLFACTOR 90 leaves a tenth of each index page free,
        ' and Compatibiliza04 uses the same definition.
        mySql = mySql & " [CodEntidade] [nvarchar](15) Not NULL,    [TipoEntidade] [smallint] Not NULL,    [FicheiroNumero] [Int]  Not NULL, "
        mySql = mySql & " [TipoArquivo] [nvarchar](10) Not NULL,    [Descricao] [ntext] NULL,    [Data] [DateTime] NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_ArquivoFicheiros] PRIMARY KEY CLUSTERED "
        mySql = mySql & " (   	[CodEntidade] Asc,    [TipoEntidade] ASC,    [FicheiroNumero] Asc,    [TipoArquivo] ASC "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 90) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_TiposArquivo]( "
        mySql = mySql & " [Codigo] [nvarchar](10) Not NULL, "
        mySql = mySql & " [Descr] [nvarchar](30) NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_TiposArquivo] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [Codigo] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[velvovo_ArquivoDigital]( "
        ' Id is an identity and Imagem uses the Image type, which TEXTIMAGE_ON places in PRIMARY.
        ' Compatibiliza04 creates the same table.
        mySql = mySql & " [Id] [Int] IDENTITY(1, 1) Not NULL, "
        mySql = mySql & " [NomeFicheiro] [nvarchar](250) NULL, "
        mySql = mySql & " [Imagem] [Image] NULL, "
        mySql = mySql & " [Extensao] [nvarchar](10) NULL, "
        mySql = mySql & " Constraint [PK_velvovo_ArquivoDigital] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [Id] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_ImpTemp]( "
        mySql = mySql & " [Ano] [smallint] Not NULL,    [Mes] [smallint] Not NULL,    [Obra] [nvarchar](15) Not NULL,    [Valor] [money] NULL, "
        ' The identity Id is part of the key. Two rows for the same Ano, Mes and Obra, for example
        ' 2023, 5 and W1, can coexist because each receives its own Id.
        mySql = mySql & " [Id] [Int] IDENTITY(1, 1) Not NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_ImpTemp] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [Ano] Asc,    [Mes] ASC,    [Obra] Asc,"
        mySql = mySql & " [Id] ASC "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_CustosIndiretos]( "
        mySql = mySql & " [Ano] [smallint] Not NULL,    [Mes] [smallint] Not NULL,    [Obra] [nvarchar](15) Not NULL,"
        ' The key without an identity allows one row per work per month. Per is the column that
        ' Compatibiliza10 adds to the step 6 version of this table.
        mySql = mySql & " [Valor] [money] NULL, [Per] [money] NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_CustosIndiretos] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [Ano] Asc,    [Mes] ASC,"
        mySql = mySql & " [Obra] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        ' Same definition as in Compatibiliza09, as are the expense types, equipment and the two
        ' imputation tables that follow.
        mySql = " CREATE TABLE [dbo].[isi_OBR_TiposEquipamentos]( "
        mySql = mySql & " [Codigo] [nvarchar](10) Not NULL, "
        mySql = mySql & " [Descr] [nvarchar](30) NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_TiposEquipamentos] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [Codigo] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_TiposDespesas]( "
        mySql = mySql & " [Codigo] [nvarchar](10) Not NULL, "
        mySql = mySql & " [Descr] [nvarchar](30) NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_TiposDespesas] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [Codigo] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = "CREATE TABLE [dbo].[isi_OBR_Equipamentos]( "
        mySql = mySql & "  [CodEquip] [nvarchar](15) Not NULL,    [Nome] [nvarchar](50) NULL,    [Tipo] [nvarchar](10) NULL,    [Proprio] [smallint] NULL,    [Abatido] [smallint] NULL, "
        mySql = mySql & " [ValorUnit] [money] NULL,    [Unidade] [nvarchar](5) NULL,    [Marca] [nvarchar](30) NULL,    [Modelo] [nvarchar](30) NULL,    [Matricula] [nvarchar](15) NULL, "
        mySql = mySql & " [AnoMatricula] [smallint] NULL,    [DataAq] [DateTime] NULL, "
        mySql = mySql & " [ValorAq] [money] NULL, [Obs] [ntext] NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_Equipamentos] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [CodEquip] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_Equipamentos_Imp]( "
        ' The imputation rows use an identity Id as the key, so the work and equipment codes are
        ' not unique here. OperaNovo, OperaUp and their dates have the same layout as in
        ' Funcionarios_MO and Despesas_Imp.
        mySql = mySql & " [Id] [int] IDENTITY(1,1) NOT NULL,    [DataRegisto] [DateTime] NULL,    [CodObra] [nvarchar](15) NULL,    [CodEquip] [nvarchar](15) NULL,    [Descr] [nvarchar](50) NULL, "
        mySql = mySql & " [Quant] [money] NULL, "
        mySql = mySql & " [ValorUnit] [money] NULL, [OperaNovo] [nvarchar](10) NULL,	[OperaDataNovo] [datetime] NULL,	[OperaUp] [nvarchar](10) NULL,	[OperaDataUp] [datetime] NULL,"
        mySql = mySql & " Constraint [PK_velvovo_OBR_Equipamentos_Imp] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [Id] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = "CREATE TABLE [dbo].[isi_OBR_Despesas_Imp]( "
        mySql = mySql & " [Id] [Int] IDENTITY(1, 1) Not NULL,	[DataRegisto] [DateTime] NULL,    [CodObra] [nvarchar](15) NULL,    [TipoDespesa] [nvarchar](10) NULL, "
        mySql = mySql & " [Descr] [nvarchar](50) NULL,    [Quant] [money] NULL,    [ValorUnit] [money] NULL,    [OperaNovo] [nvarchar](10) NULL,    [OperaDataNovo] [DateTime] NULL, "
        mySql = mySql & " [OperaUp] [nvarchar](10) NULL, "
        mySql = mySql & " [OperaDataUp] [DateTime] NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_Despesas_Imp] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [Id] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY]"
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_ImprimirObra]( "
        ' The key is Utiliz, CodObra and Tipo. Ord is not in it, so each user can hold only one
        ' row per work and Tipo whatever its Ord. Compatibiliza10 uses the same definition.
        mySql = mySql & " [Utiliz] [nvarchar](10) Not NULL,    [CodObra] [nvarchar](15) Not NULL,    [Tipo] [smallint] Not NULL,    [Ord] [smallint] Not NULL,"
        mySql = mySql & " [Data_1] [DateTime] NULL,    [Data_2] [DateTime] NULL,    [Texto_1] [nvarchar](30) NULL,    [Texto_2] [nvarchar](30) NULL,    [Texto_3] [nvarchar](100) NULL,    [Texto_4] [nvarchar](100) NULL,"
        mySql = mySql & " [Texto_5] [nvarchar](100) NULL,    [Valor_1] [money] NULL,    [Valor_2] [money] NULL,"
        mySql = mySql & " [Valor_3] [money] NULL,"
        mySql = mySql & "  Constraint [PK_velvovo_OBR_ImprimirObra] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ("
        mySql = mySql & " [Utiliz] Asc,"
        mySql = mySql & " [CodObra] ASC,"
        mySql = mySql & " [Tipo] Asc"
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        mySql = mySql & " ) ON [PRIMARY]"
        myAceDad.ExecutaSql(mySql)

        ' This rewrites descriptions in velvovo_OBR_Orcamentos, so it must stay after that table's
        ' CREATE above.
        Compatibiliza11()
        '************
        'Adiantamentos
        '************


        mySql = " CREATE TABLE [dbo].[isi_OBR_Adiantamentos]( "
        ' Id_Ad is an identity, so advance numbers increase across all works, and each pair of
        ' CodObra and Id_Ad is unique. Compatibiliza12 creates the same table.
        mySql = mySql & " [CodObra] [nvarchar](15) Not NULL,    [Id_Ad] [Int] IDENTITY(1, 1) Not NULL,	[Data] [DateTime] NULL,    [Descr] [nvarchar](50) NULL, "
        mySql = mySql & " [ValorAd] [money] NULL, "
        mySql = mySql & " [ValorReg] [money] NULL, [Inc_Autos] [smallint] NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_Adiantamentos] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [CodObra] Asc, "
        mySql = mySql & " [Id_Ad] ASC "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = "CREATE TABLE [dbo].[isi_OBR_Autos_Reg]("
        ' One row per advance per auto records the amount settled against that auto. The key
        ' CodObra, NoAuto and Id_Ad does not include Tipo, unlike isi_OBR_Autos.
        mySql = mySql & " [CodObra] [nvarchar](15) Not NULL,    [NoAuto] [Int] Not NULL,    [Id_Ad] [Int] Not NULL,"
        mySql = mySql & " [ValorReg] [money] NULL,"
        mySql = mySql & " Constraint [PK_velvovo_OBR_Autos_Reg] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ("
        mySql = mySql & " [CodObra] Asc,"
        mySql = mySql & " [NoAuto] ASC, "
        mySql = mySql & " [Id_Ad] Asc"
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        '************
        'Categorias
        '************


        mySql = " CREATE TABLE [dbo].[isi_OBR_Categorias]( "
        ' Codigo has the same length, nvarchar(10), as Funcionarios.Categoria, which
        ' Compatibiliza15 adds alongside this table.
        mySql = mySql & " [Codigo] [nvarchar](10) Not NULL, "
        mySql = mySql & " [Descr] [nvarchar](30) NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_Categorias] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [Codigo] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)


        '*************
        'Menu Opções
        '*************

        mySql = " CREATE TABLE [dbo].[isi_OBR_MenuOpcoes]("
        ' The key is CodUtil and Opcao, so each option has one Estado per user. Compatibiliza17
        ' uses the same definition.
        mySql = mySql & " [CodUtil] [nvarchar](9) Not NULL,    [Opcao] [nvarchar](50) Not NULL,    [NomeOpcao] [nvarchar](100) NULL,"
        mySql = mySql & " [Estado] [smallint] NULL,"
        mySql = mySql & " Constraint [PK_velvovo_OBR_MenuOpcoes] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [CodUtil] Asc,"
        mySql = mySql & " [Opcao] ASC "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        mySql = mySql & " ) ON [PRIMARY]"
        myAceDad.ExecutaSql(mySql)

        mySql = "CREATE TABLE [dbo].[isi_OBR_Propostas_Cab]("
        ' Each Proposta can have several Versao values. Obras stores the same pair in its Proposta
        ' and Versao columns.
        mySql = mySql & " [Proposta] [nvarchar](10) Not NULL,    [Versao] [nvarchar](10) Not NULL,    [Referencia] [nvarchar](30) NULL,    [Data] [DateTime] NULL,"
        mySql = mySql & " [Cliente] [nvarchar](50) NULL,    [Projeto] [nvarchar](30) NULL,    [Localidade] [nvarchar](50) NULL,    [IVA] [money] NULL,"
        mySql = mySql & " [CodObra] [nvarchar](15) NULL,"
        mySql = mySql & " Constraint [PK_velvovo_OBR_Propostas_Cab] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ("
        mySql = mySql & " [Proposta] Asc,"
        mySql = mySql & " [Versao] ASC"
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        mySql = mySql & " ) ON [PRIMARY]"
        myAceDad.ExecutaSql(mySql)

        mySql = "CREATE TABLE [dbo].[isi_OBR_Propostas_Lin]("
        ' Lines are keyed by chapter code within a proposal version, so each Capitulo occurs once
        ' per version. Trabalho is nvarchar(Max), hence TEXTIMAGE_ON. Compatibiliza20 uses the
        ' same definition.
        mySql = mySql & "  [Proposta] [nvarchar](10) Not NULL,    [Versao] [nvarchar](10) Not NULL,    [Capitulo] [nvarchar](15) Not NULL,    [Artigo] [nvarchar](30) NULL,"
        mySql = mySql & "  [Trabalho] [nvarchar](Max) NULL,    [Unidade] [nvarchar](3) NULL,    [Quant] [money] NULL,    [VlrUnit] [money] NULL,    [Desconto] [money] NULL,"
        mySql = mySql & " [VlrUnitCusto] [money] NULL,    [Totaliza] [smallint] NULL,"
        mySql = mySql & "   Constraint [PK_velvovo_OBR_Propostas_Lin] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ("
        mySql = mySql & " [Proposta] Asc,"
        mySql = mySql & " [Versao] ASC,"
        mySql = mySql & " [Capitulo] Asc"
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        mySql = mySql & " ) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"
        myAceDad.ExecutaSql(mySql)

    End Sub
#End Region

#Region "Compatibilizações"

    ''' <summary>
    ''' Schema step 3. It adds Contrato and VossaObra to works and DescFat to parameters, and
    ''' creates velvovo_OBR_TrabAMais.
    ''' </summary>
    Public Sub Compatibiliza03()
        '19/01/2018
        Dim mySql As String = String.Empty
        ' Adds the step 3 columns and creates TrabAMais. Each statement opens nothing new beyond
        ' this one connection object and is sent in its own ExecutaSql call.
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        ' The ALTER and the UPDATE that follows are sent as separate calls, so the UPDATE is
        ' compiled once the column exists. SQL Server rejects a batch that adds a column and
        ' references it in the same batch.
        mySql = "ALTER TABLE  isi_OBR_Obras ADD"
        mySql = mySql & " Contrato  [nvarchar](20) NULL, VossaObra [nvarchar](20) NULL"
        myAceDad.ExecutaSql(mySql)

        ' Existing rows get empty strings instead of NULL. No DEFAULT is declared, so rows
        ' inserted later without these columns still hold NULL.
        mySql = "Update isi_OBR_Obras Set Contrato='', VossaObra='' "
        myAceDad.ExecutaSql(mySql)

        mySql = "ALTER TABLE  isi_OBR_Parametros ADD"
        mySql = mySql & " DescFat  [nvarchar](15) NULL"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_Parametros Set DescFat='' "
        myAceDad.ExecutaSql(mySql)

        ' This version has no CustoPrevisto or ValorFat. Steps 5 and 8 add them, and later steps
        ' rely on this table existing.
        mySql = "CREATE TABLE [dbo].[isi_OBR_TrabAMais]( "
        mySql = mySql & " [CodObra] [nvarchar](15) Not NULL,"
        mySql = mySql & " [IdTrab] [smallint] Not NULL, "
        mySql = mySql & " [DataTrab] [DateTime] NULL, "
        mySql = mySql & " [Descr] [nvarchar](80) NULL, "
        mySql = mySql & " [Valor] [money] NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_TrabAMais] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [CodObra] Asc, "
        mySql = mySql & " [IdTrab] ASC "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & ") ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

    End Sub

    ''' <summary>
    ''' Creates the file archive table, the archive types table and the digital archive table, with
    ''' definitions identical to those in CriarTabelas. No rows are written.
    ''' </summary>
    Public Sub Compatibiliza04()
        '12/03/2018
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        '**************
        '*Arquivo de Ficheiros
        '**************
        mySql = "CREATE TABLE [dbo].[isi_OBR_ArquivoFicheiros]( "
        mySql = mySql & " [CodEntidade] [nvarchar](15) Not NULL,    [TipoEntidade] [smallint] Not NULL,    [FicheiroNumero] [Int]  Not NULL, "
        mySql = mySql & " [TipoArquivo] [nvarchar](10) Not NULL,    [Descricao] [ntext] NULL,    [Data] [DateTime] NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_ArquivoFicheiros] PRIMARY KEY CLUSTERED "
        mySql = mySql & " (   	[CodEntidade] Asc,    [TipoEntidade] ASC,    [FicheiroNumero] Asc,    [TipoArquivo] ASC "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON, FILLFACTOR = 90) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_TiposArquivo]( "
        mySql = mySql & " [Codigo] [nvarchar](10) Not NULL, "
        mySql = mySql & " [Descr] [nvarchar](30) NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_TiposArquivo] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [Codigo] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[velvovo_ArquivoDigital]( "
        mySql = mySql & " [Id] [Int] IDENTITY(1, 1) Not NULL, "
        mySql = mySql & " [NomeFicheiro] [nvarchar](250) NULL, "
        mySql = mySql & " [Imagem] [Image] NULL, "
        mySql = mySql & " [Extensao] [nvarchar](10) NULL, "
        mySql = mySql & " Constraint [PK_velvovo_ArquivoDigital] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [Id] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

    End Sub

    ''' <summary>
    ''' Adds CustoPrevisto to works and to the TrabAMais table from step 3, and sets it to 0 on
    ''' existing rows so that sums over it do not meet NULL.
    ''' </summary>
    Public Sub Compatibiliza05()
        '18/05/2018
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = "ALTER TABLE  isi_OBR_Obras ADD "
        mySql = mySql & " CustoPrevisto  money Null "
        myAceDad.ExecutaSql(mySql)
        mySql = "Update isi_OBR_Obras Set CustoPrevisto=0 "
        myAceDad.ExecutaSql(mySql)

        mySql = "ALTER TABLE  isi_OBR_TrabAMais ADD "
        mySql = mySql & " CustoPrevisto  money Null "
        myAceDad.ExecutaSql(mySql)
        mySql = "Update isi_OBR_TrabAMais Set CustoPrevisto=0 "
        myAceDad.ExecutaSql(mySql)

    End Sub

    ''' <summary>
    ''' Adds ObraCI to parameters and creates ImpTemp and CustosIndiretos. CustosIndiretos is
    ''' created here without Per, which Compatibiliza10 adds.
    ''' </summary>
    Public Sub Compatibiliza06()
        '11/07/2018
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = "ALTER TABLE  isi_OBR_Parametros ADD"
        mySql = mySql & " ObraCI  [nvarchar](15) NULL"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_Parametros Set ObraCI='' "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_ImpTemp]( "
        mySql = mySql & " [Ano] [smallint] Not NULL,    [Mes] [smallint] Not NULL,    [Obra] [nvarchar](15) Not NULL,    [Valor] [money] NULL, "
        mySql = mySql & " [Id] [Int] IDENTITY(1, 1) Not NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_ImpTemp] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [Ano] Asc,    [Mes] ASC,    [Obra] Asc,"
        mySql = mySql & " [Id] ASC "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_CustosIndiretos]( "
        mySql = mySql & " [Ano] [smallint] Not NULL,    [Mes] [smallint] Not NULL,    [Obra] [nvarchar](15) Not NULL,"
        mySql = mySql & " [Valor] [money] NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_CustosIndiretos] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [Ano] Asc,    [Mes] ASC,"
        mySql = mySql & " [Obra] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)
    End Sub

    ''' <summary>
    ''' Adds Retencao to works with 0 on existing rows, and adds the five retention document columns
    ''' to parameters.
    ''' </summary>
    Public Sub Compatibiliza07()
        '20/07/2018

        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = "ALTER TABLE  isi_OBR_Obras ADD"
        mySql = mySql & " Retencao   money Null"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_Obras Set Retencao=0 "
        myAceDad.ExecutaSql(mySql)

        mySql = "ALTER TABLE  isi_OBR_Parametros ADD"
        mySql = mySql & " TpDocRet_D   nvarchar(3)  Null,TpDocRet_C   nvarchar(3)  Null,SerieRet_D   nvarchar(10)  Null, SerieRet_C  nvarchar(10)  Null,DescRet  nvarchar(15)  Null"
        myAceDad.ExecutaSql(mySql)

        ' The document types start as empty strings, while the two series start as the text '0'.
        ' Compatibiliza18 fills SerieCI the same way.
        mySql = "Update isi_OBR_Parametros Set TpDocRet_D='',TpDocRet_C='' , SerieRet_D='0', SerieRet_C='0',DescRet='' "
        myAceDad.ExecutaSql(mySql)

    End Sub

    ''' <summary>
    ''' Adds ValorFat to TrabAMais and to works, then recomputes the budgeted and invoiced totals of
    ''' both from budget lines and autos. Each total is rounded to 2 decimals and set to 0 when no
    ''' source row exists.
    ''' </summary>
    Public Sub Compatibiliza08()
        '30/07/2018
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        ' The column must exist before the UPDATE statements below that set it, so the ALTER goes
        ' first and in its own call.
        mySql = "ALTER TABLE  isi_OBR_TrabAMais ADD"
        mySql = mySql & " ValorFat   money Null"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_TrabAMais Set ValorFat=0 "
        myAceDad.ExecutaSql(mySql)

        ' Budget lines whose Tipo equals IdTrab are summed into Valor. For example, lines of
        ' 100.004 and 50.003 sum to 150.007 and round to 150.01. IdTrab 0 is excluded because Tipo
        ' 0 lines belong to the work itself.
        mySql = " Update isi_OBR_TrabAMais "
        mySql = mySql & " set Valor=coalesce((select round(sum(o.TotalOrc),2) from isi_OBR_Orcamentos as o where o.CodObra=isi_OBR_TrabAMais.CodObra And o.Tipo=isi_OBR_TrabAMais.IdTrab),0) "
        mySql = mySql & " where isi_OBR_TrabAMais.IdTrab > 0 "
        myAceDad.ExecutaSql(mySql)

        mySql = " Update isi_OBR_TrabAMais  "
        ' Only autos with estado 2, or with NoAuto 0, count. For example, auto 0 with 100, auto 1
        ' in state 2 with 50 and auto 2 in state 1 with 30 give ValorFat 150. Grouping by CodObra
        ' and Tipo inside a filter on one work and one Tipo yields at most one row, so the
        ' subquery stays scalar.
        mySql = mySql & " set ValorFat=coalesce((select round(sum(l.TotalAuto),2) from isi_OBR_Autos as c "
        mySql = mySql & " inner Join isi_OBR_Autos_Lin as l ON l.CodObra=c.CodObra And l.NoAuto=c.NoAuto And l.Tipo=c.Tipo "
        mySql = mySql & " where ((c.estado=2 and c.Tipo>0 ) Or (c.Tipo>0 and c.NoAuto=0)) and  c.CodObra=isi_OBR_TrabAMais.CodObra and c.Tipo=isi_OBR_TrabAMais.IdTrab group by c.CodObra,c.Tipo),0) "
        mySql = mySql & " where isi_OBR_TrabAMais.IdTrab > 0 "
        myAceDad.ExecutaSql(mySql)

        ' There is no WHERE here, so every work's ValorOrc is overwritten. A work with no Tipo 0
        ' budget lines gets 0.
        mySql = " Update isi_OBR_Obras "
        mySql = mySql & " set ValorOrc=coalesce((select round(sum(o.TotalOrc),2) from isi_OBR_Orcamentos as o where o.CodObra=isi_OBR_Obras.CodObra And o.Tipo=0),0) "
        myAceDad.ExecutaSql(mySql)

        ' Works receive ValorFat only now, after the ValorOrc recalculation and just before the
        ' update below, which needs the column.
        mySql = "ALTER TABLE  isi_OBR_Obras ADD"
        mySql = mySql & " ValorFat   money Null"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_Obras Set ValorFat=0 "
        myAceDad.ExecutaSql(mySql)

        ' Uses the same auto selection as for TrabAMais, restricted to Tipo 0, and sums over every
        ' matching line of the work.
        mySql = " Update isi_OBR_Obras   "
        mySql = mySql & " set ValorFat= "
        mySql = mySql & " coalesce((select round(sum(l.TotalAuto),2) from isi_OBR_Autos As c  "
        mySql = mySql & " inner Join isi_OBR_Autos_Lin as l ON l.CodObra=c.CodObra And l.NoAuto=c.NoAuto And l.Tipo=c.Tipo  "
        mySql = mySql & " where((c.estado = 2 And c.Tipo = 0) Or (c.Tipo = 0 And c.NoAuto = 0)) And  c.CodObra=isi_OBR_Obras.CodObra "
        mySql = mySql & " group by c.CodObra),0)  "
        myAceDad.ExecutaSql(mySql)

    End Sub

    ''' <summary>
    ''' Adds Quadro to workers, adds a primary key to work types, creates the equipment and expense
    ''' tables with their imputation tables, and then recomputes invoiced budget values.
    ''' </summary>
    Public Sub Compatibiliza09()
        '09/10/2018
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = "ALTER TABLE  isi_OBR_Funcionarios ADD"
        mySql = mySql & " Quadro   smallint Null"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_Funcionarios Set Quadro=0 "
        myAceDad.ExecutaSql(mySql)

        ' Adding the key requires every existing Codigo to be unique and non-null. A duplicate in
        ' work types makes this statement fail.
        mySql = " ALTER TABLE isi_OBR_TiposObra "
        mySql = mySql & " ADD Constraint PK_velvovo_OBR_TiposObra  "
        mySql = mySql & " PRIMARY KEY CLUSTERED (Codigo) "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_TiposEquipamentos]( "
        mySql = mySql & " [Codigo] [nvarchar](10) Not NULL, "
        mySql = mySql & " [Descr] [nvarchar](30) NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_TiposEquipamentos] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [Codigo] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_TiposDespesas]( "
        mySql = mySql & " [Codigo] [nvarchar](10) Not NULL, "
        mySql = mySql & " [Descr] [nvarchar](30) NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_TiposDespesas] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [Codigo] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = "CREATE TABLE [dbo].[isi_OBR_Equipamentos]( "
        mySql = mySql & "  [CodEquip] [nvarchar](15) Not NULL,    [Nome] [nvarchar](50) NULL,    [Tipo] [nvarchar](10) NULL,    [Proprio] [smallint] NULL,    [Abatido] [smallint] NULL, "
        mySql = mySql & " [ValorUnit] [money] NULL,    [Unidade] [nvarchar](5) NULL,    [Marca] [nvarchar](30) NULL,    [Modelo] [nvarchar](30) NULL,    [Matricula] [nvarchar](15) NULL, "
        mySql = mySql & " [AnoMatricula] [smallint] NULL,    [DataAq] [DateTime] NULL, "
        mySql = mySql & " [ValorAq] [money] NULL, [Obs] [ntext] NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_Equipamentos] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [CodEquip] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_Equipamentos_Imp]( "
        mySql = mySql & " [Id] [int] IDENTITY(1,1) NOT NULL,    [DataRegisto] [DateTime] NULL,    [CodObra] [nvarchar](15) NULL,    [CodEquip] [nvarchar](15) NULL,    [Descr] [nvarchar](50) NULL, "
        mySql = mySql & " [Quant] [money] NULL, "
        mySql = mySql & " [ValorUnit] [money] NULL, [OperaNovo] [nvarchar](10) NULL,	[OperaDataNovo] [datetime] NULL,	[OperaUp] [nvarchar](10) NULL,	[OperaDataUp] [datetime] NULL,"
        mySql = mySql & " Constraint [PK_velvovo_OBR_Equipamentos_Imp] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [Id] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = "CREATE TABLE [dbo].[isi_OBR_Despesas_Imp]( "
        mySql = mySql & " [Id] [Int] IDENTITY(1, 1) Not NULL,	[DataRegisto] [DateTime] NULL,    [CodObra] [nvarchar](15) NULL,    [TipoDespesa] [nvarchar](10) NULL, "
        mySql = mySql & " [Descr] [nvarchar](50) NULL,    [Quant] [money] NULL,    [ValorUnit] [money] NULL,    [OperaNovo] [nvarchar](10) NULL,    [OperaDataNovo] [DateTime] NULL, "
        mySql = mySql & " [OperaUp] [nvarchar](10) NULL, "
        mySql = mySql & " [OperaDataUp] [DateTime] NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_Despesas_Imp] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [Id] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY]"
        myAceDad.ExecutaSql(mySql)

        ' This needs QuantFat and TotalFat in velvovo_OBR_Orcamentos, and those columns are part
        ' of that table's CREATE.
        BuiltValoresFaturadosOrcamento()

    End Sub
    ''' <summary>
    ''' Schema step 10. It copies works into U_velvovo_Obr_Obras, adds Per to CustosIndiretos, and
    ''' creates ImprimirObra.
    ''' </summary>
    Public Sub Compatibiliza10()
        '    22/10/2018
        Dim mySql As String = String.Empty
        ' Copies the works into U_ISI_OBR_OBRAS through Cria_U_velvovo_Obras, adds Per to indirect
        ' costs, and creates the print table.
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        ' U_velvovo_Obr_Obras is not created in this class and must already exist when this step
        ' runs.
        Cria_U_velvovo_Obras()

        ' Alters the CustosIndiretos table that step 6 created. Existing rows get Per 0.
        mySql = "ALTER TABLE  isi_OBR_CustosIndiretos ADD"
        mySql = mySql & " Per money Null"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_CustosIndiretos Set Per=0 "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_ImprimirObra]( "
        mySql = mySql & " [Utiliz] [nvarchar](10) Not NULL,    [CodObra] [nvarchar](15) Not NULL,    [Tipo] [smallint] Not NULL,    [Ord] [smallint] Not NULL,"
        mySql = mySql & " [Data_1] [DateTime] NULL,    [Data_2] [DateTime] NULL,    [Texto_1] [nvarchar](30) NULL,    [Texto_2] [nvarchar](30) NULL,    [Texto_3] [nvarchar](100) NULL,    [Texto_4] [nvarchar](100) NULL,"
        mySql = mySql & " [Texto_5] [nvarchar](100) NULL,    [Valor_1] [money] NULL,    [Valor_2] [money] NULL,"
        mySql = mySql & " [Valor_3] [money] NULL,"
        mySql = mySql & "  Constraint [PK_velvovo_OBR_ImprimirObra] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ("
        mySql = mySql & " [Utiliz] Asc,"
        mySql = mySql & " [CodObra] ASC,"
        mySql = mySql & " [Tipo] Asc"
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        mySql = mySql & " ) ON [PRIMARY]"
        myAceDad.ExecutaSql(mySql)

    End Sub
    ''' <summary>
    ''' Removes apostrophes from budget line descriptions. CriarTabelas also calls it, after the
    ''' table is created, where it finds no rows to change.
    ''' </summary>
    Public Sub Compatibiliza11()
        '    06/11/2019
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString


        mySql = " Update isi_OBR_Orcamentos "
        ' REPLACE does not take ntext, so Descr is cast to nvarchar(4000) first, and the stored
        ' result holds at most 4000 characters. Inside the SQL literal, '''' is a single
        ' apostrophe, so "O'Neil" becomes "ONeil".
        mySql = mySql & " set Descr=replace(CAST(Descr as nVarchar(4000)),'''','') "
        myAceDad.ExecutaSql(mySql)

    End Sub
    ''' <summary>
    ''' Creates the advances table and the auto settlement table, and sets the three series columns
    ''' of parameters to nvarchar(10) NULL.
    ''' </summary>
    Public Sub Compatibiliza12()
        '   18/3/2021
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = " CREATE TABLE [dbo].[isi_OBR_Adiantamentos]( "
        mySql = mySql & " [CodObra] [nvarchar](15) Not NULL,    [Id_Ad] [Int] IDENTITY(1, 1) Not NULL,	[Data] [DateTime] NULL,    [Descr] [nvarchar](50) NULL, "
        mySql = mySql & " [ValorAd] [money] NULL, "
        mySql = mySql & " [ValorReg] [money] NULL, [Inc_Autos] [smallint] NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_Adiantamentos] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [CodObra] Asc, "
        mySql = mySql & " [Id_Ad] ASC "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        mySql = "CREATE TABLE [dbo].[isi_OBR_Autos_Reg]("
        mySql = mySql & " [CodObra] [nvarchar](15) Not NULL,    [NoAuto] [Int] Not NULL,    [Id_Ad] [Int] Not NULL,"
        mySql = mySql & " [ValorReg] [money] NULL,"
        mySql = mySql & " Constraint [PK_velvovo_OBR_Autos_Reg] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ("
        mySql = mySql & " [CodObra] Asc,"
        mySql = mySql & " [NoAuto] ASC, "
        mySql = mySql & " [Id_Ad] Asc"
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

        ' ALTER COLUMN keeps the existing values as long as they fit the new size. SerieRet_D and
        ' SerieRet_C were added as nvarchar(10) by step 7, so for them only the nullability is
        ' restated.
        mySql = "ALTER TABLE  isi_OBR_Parametros ALTER COLUMN"
        mySql = mySql & " SerieFT nvarchar(10)  NULL"
        myAceDad.ExecutaSql(mySql)

        mySql = "ALTER TABLE  isi_OBR_Parametros ALTER COLUMN"
        mySql = mySql & " SerieRet_D nvarchar(10)  NULL"
        myAceDad.ExecutaSql(mySql)

        mySql = "ALTER TABLE  isi_OBR_Parametros ALTER COLUMN"
        mySql = mySql & " SerieRet_C nvarchar(10)  NULL"
        myAceDad.ExecutaSql(mySql)

    End Sub
    ''' <summary>
    ''' Sends the same three ALTER COLUMN statements as step 12. A database at version 11 or below
    ''' runs both, and the second pass leaves the columns as nvarchar(10) NULL.
    ''' </summary>
    Public Sub Compatibiliza13()
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = "ALTER TABLE  isi_OBR_Parametros ALTER COLUMN"
        mySql = mySql & " SerieFT nvarchar(10)  NULL"
        myAceDad.ExecutaSql(mySql)

        mySql = "ALTER TABLE  isi_OBR_Parametros ALTER COLUMN"
        mySql = mySql & " SerieRet_D nvarchar(10)  NULL"
        myAceDad.ExecutaSql(mySql)

        mySql = "ALTER TABLE  isi_OBR_Parametros ALTER COLUMN"
        mySql = mySql & " SerieRet_C nvarchar(10)  NULL"
        myAceDad.ExecutaSql(mySql)
    End Sub
    ''' <summary>
    ''' Adds Inativo to workers, with 0 on existing rows.
    ''' </summary>
    Public Sub Compatibiliza14()
        '25/11/2022
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = "ALTER TABLE  isi_OBR_Funcionarios ADD"
        mySql = mySql & " Inativo smallint Null"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_Funcionarios Set Inativo=0 "
        myAceDad.ExecutaSql(mySql)
    End Sub

    ''' <summary>
    ''' Adds Categoria to workers, with empty strings on existing rows, and creates the categories
    ''' table whose Codigo has the same size.
    ''' </summary>
    Public Sub Compatibiliza15()
        '02/01/2023
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = "ALTER TABLE  isi_OBR_Funcionarios ADD"
        mySql = mySql & " Categoria nvarchar(10) Null"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_Funcionarios Set Categoria='' "
        myAceDad.ExecutaSql(mySql)

        mySql = " CREATE TABLE [dbo].[isi_OBR_Categorias]( "
        mySql = mySql & " [Codigo] [nvarchar](10) Not NULL, "
        mySql = mySql & " [Descr] [nvarchar](30) NULL, "
        mySql = mySql & " Constraint [PK_velvovo_OBR_Categorias] PRIMARY KEY CLUSTERED  "
        mySql = mySql & " ( "
        mySql = mySql & " [Codigo] Asc "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY] "
        mySql = mySql & " ) ON [PRIMARY] "
        myAceDad.ExecutaSql(mySql)

    End Sub
    ''' <summary>
    ''' Adds ClasseDescritor to parameters, with empty strings on existing rows.
    ''' </summary>
    Public Sub Compatibiliza16()
        '02/01/2023
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = "ALTER TABLE  isi_OBR_Parametros ADD"
        mySql = mySql & " ClasseDescritor nvarchar(8) Null"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_Parametros Set ClasseDescritor='' "
        myAceDad.ExecutaSql(mySql)
    End Sub
    ''' <summary>
    ''' Creates the per-user menu options table, with the same definition as in CriarTabelas.
    ''' </summary>
    Public Sub Compatibiliza17()
        '20/01/2023
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = " CREATE TABLE [dbo].[isi_OBR_MenuOpcoes]("
        mySql = mySql & " [CodUtil] [nvarchar](9) Not NULL,    [Opcao] [nvarchar](50) Not NULL,    [NomeOpcao] [nvarchar](100) NULL,"
        mySql = mySql & " [Estado] [smallint] NULL,"
        mySql = mySql & " Constraint [PK_velvovo_OBR_MenuOpcoes] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ( "
        mySql = mySql & " [CodUtil] Asc,"
        mySql = mySql & " [Opcao] ASC "
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        mySql = mySql & " ) ON [PRIMARY]"
        myAceDad.ExecutaSql(mySql)

    End Sub
    ''' <summary>
    ''' Adds the TpDocCI and SerieCI columns, following step 7's convention: empty document type and
    ''' series '0'.
    ''' </summary>
    Public Sub Compatibiliza18()
        '23/01/2023
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = "ALTER TABLE  isi_OBR_Parametros ADD"
        mySql = mySql & " TpDocCI nvarchar(3) Null, SerieCI nvarchar(10) null"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_Parametros Set TpDocCI='' ,SerieCI='0'"
        myAceDad.ExecutaSql(mySql)
    End Sub
    ''' <summary>
    ''' Adds ten date columns to works. No UPDATE follows, so existing rows keep NULL in all of
    ''' them.
    ''' </summary>
    Public Sub Compatibiliza19()
        '25/01/2023
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = "ALTER TABLE  isi_OBR_Obras ADD"
        mySql = mySql & " DataAdj DateTime Null,DataRet DateTime Null,DataPlan DateTime Null,DataEnc DateTime Null ,DataLac DateTime Null,DataConcProd DateTime Null,DataEmb DateTime Null,DataCarga DateTime Null,DataIns DateTime Null,DataConc DateTime Null"
        myAceDad.ExecutaSql(mySql)

    End Sub
    ''' <summary>
    ''' Creates the proposal header and line tables, then adds Proposta and Versao to works with
    ''' empty strings on existing rows.
    ''' </summary>
    Public Sub Compatibiliza20()
        '27/01/2023
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = "CREATE TABLE [dbo].[isi_OBR_Propostas_Cab]("
        mySql = mySql & " [Proposta] [nvarchar](10) Not NULL,    [Versao] [nvarchar](10) Not NULL,    [Referencia] [nvarchar](30) NULL,    [Data] [DateTime] NULL,"
        mySql = mySql & " [Cliente] [nvarchar](50) NULL,    [Projeto] [nvarchar](30) NULL,    [Localidade] [nvarchar](50) NULL,    [IVA] [money] NULL,"
        mySql = mySql & " [CodObra] [nvarchar](15) NULL,"
        mySql = mySql & " Constraint [PK_velvovo_OBR_Propostas_Cab] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ("
        mySql = mySql & " [Proposta] Asc,"
        mySql = mySql & " [Versao] ASC"
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        mySql = mySql & " ) ON [PRIMARY]"
        myAceDad.ExecutaSql(mySql)

        mySql = "CREATE TABLE [dbo].[isi_OBR_Propostas_Lin]("
        mySql = mySql & "  [Proposta] [nvarchar](10) Not NULL,    [Versao] [nvarchar](10) Not NULL,    [Capitulo] [nvarchar](15) Not NULL,    [Artigo] [nvarchar](30) NULL,"
        mySql = mySql & "  [Trabalho] [nvarchar](Max) NULL,    [Unidade] [nvarchar](3) NULL,    [Quant] [money] NULL,    [VlrUnit] [money] NULL,    [Desconto] [money] NULL,"
        mySql = mySql & " [VlrUnitCusto] [money] NULL,    [Totaliza] [smallint] NULL,"
        mySql = mySql & "   Constraint [PK_velvovo_OBR_Propostas_Lin] PRIMARY KEY CLUSTERED "
        mySql = mySql & " ("
        mySql = mySql & " [Proposta] Asc,"
        mySql = mySql & " [Versao] ASC,"
        mySql = mySql & " [Capitulo] Asc"
        mySql = mySql & " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]"
        mySql = mySql & " ) ON [PRIMARY] TEXTIMAGE_ON [PRIMARY]"
        myAceDad.ExecutaSql(mySql)

        mySql = "ALTER TABLE  isi_OBR_Obras ADD"
        mySql = mySql & " Proposta nvarchar(10) Null, Versao nvarchar(10) null"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_Obras set Proposta='', Versao=''"
        myAceDad.ExecutaSql(mySql)
    End Sub
    ''' <summary>
    ''' Adds GrupoSubEmp to parameters, with empty strings on existing rows.
    ''' </summary>
    Public Sub Compatibiliza21()
        '9/07/2024
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = "ALTER TABLE  isi_OBR_Parametros ADD"
        mySql = mySql & " GrupoSubEmp nvarchar(6) Null"
        myAceDad.ExecutaSql(mySql)

        mySql = "Update isi_OBR_Parametros Set GrupoSubEmp='' "
        myAceDad.ExecutaSql(mySql)

    End Sub
#End Region
    Public Sub BuiltValoresFaturadosOrcamento()
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        mySql = " Update isi_OBR_Orcamentos "
        mySql = mySql & " SET isi_OBR_Orcamentos.QuantFat=coalesce((SELECT         sum(a.QuantAuto) "
        mySql = mySql & " From isi_OBR_Autos_Lin As a "
        mySql = mySql & " Where (a.CodObra = isi_OBR_Orcamentos.CodObra) And (a.Tipo = isi_OBR_Orcamentos.Tipo) And a.NumLinha = isi_OBR_Orcamentos.Numlinha "
        ' Grouping by NumLinha while the WHERE fixes a single NumLinha yields at most one row, so
        ' the subquery stays scalar. COALESCE turns a line without autos into 0.
        mySql = mySql & " Group By a.Numlinha),0) "
        mySql = mySql & " , "
        mySql = mySql & " isi_OBR_Orcamentos.TotalFat = coalesce((SELECT         sum(a.TotalAuto) "
        mySql = mySql & " From isi_OBR_Autos_Lin As a "
        mySql = mySql & " Where (a.CodObra = isi_OBR_Orcamentos.CodObra) And (a.Tipo = isi_OBR_Orcamentos.Tipo) And a.NumLinha = isi_OBR_Orcamentos.Numlinha "
        mySql = mySql & " Group By a.Numlinha),0) "
        mySql = mySql & " Where "
        ' Lines with QuantOrc 0 or NULL are left out of the update and keep whatever QuantFat and
        ' TotalFat they already had.
        mySql = mySql & " isi_OBR_Orcamentos.QuantOrc > 0 "

        myAceDad.ExecutaSql(mySql)

    End Sub
    ''' <summary>
    ''' Inserts one row per work returned by cl_Obras.Lista into U_velvovo_Obr_Obras. Nothing here
    ''' checks for rows already present, so each call inserts all works again.
    ''' </summary>
    Public Sub Cria_U_velvovo_Obras()
        Dim myRsTab As DataTable
        Dim myObras As New cl_Obras
        Dim mySql As String = String.Empty
        Dim myAceDad As New Geral.AcessoDados
        myAceDad.ConectionString = mySession.ConnectionString.ToString

        ' Lista supplies the rows. Only its Código and Descrição columns are read below.
        myRsTab = myObras.Lista

        ' An empty list inserts nothing. Each row otherwise produces one INSERT in its own
        ' ExecutaSql call, and the results are not checked.
        If myRsTab.Rows.Count > 0 Then
            For Each myReg In myRsTab.Rows
                mySql = "Insert Into U_ISI_OBR_OBRAS (CodObra,DescrObra) Values ("
                ' Apostrophes are doubled so that they stay inside the SQL literal. For example,
                ' D'Ouro is sent as 'D''Ouro'. Only CodObra and DescrObra are set on the new row.
                mySql = mySql & "'" & Replace(myReg.Item("Código").ToString, "'", "''") & "' , '" & Replace(myReg.Item("Descrição").ToString, "'", "''") & "' ) "

                myAceDad.ExecutaSql(mySql)

            Next
        End If
    End Sub

End Class
