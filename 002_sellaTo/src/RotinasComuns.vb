' Reads the document-type settings for the purchase and transport analyses from a per-database ini
' file and turns them into SQL filter text for the caller. LerDadosIni_Comum reads each key from
' the Obras section, splits its value on semicolons and passes the pieces to Descodifica_Comum.
' Descodifica_Comum appends one c.Tpdoc comparison per entry. The string owned by the caller
' carries the text between calls, so the groups chain together with OR.
Imports Geral.Funções
Imports System.Data.Sql

Module RotinasComuns
    Public Sub LerDadosIni_Comum(ByRef sWhereCompras As String, ByRef sWhereTransp As String, ByRef bPrecoGuias As Boolean)
        Dim Regkey As String
        Dim sTemp() As String
        Dim sTextoDocs As String

        ' The ini file path joins the user profile folder with the open database name from
        ' mySession, so each database keeps its own settings. mySession must be set before this
        ' runs.
        Regkey = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) + "\Lorveno\sellaTo." & mySession.NomeBaseDados
        Dim myIni As New Geral.ini
        myIni.FicheiroIni = Regkey

        'Tipo de Documentos que são analisados na Análise Compras e Entradas
        'Para Purchase
        sTextoDocs = ""
        Regkey = myIni.Ler("Obras", "GuiaEntradaFornecedor", False)
        If Regkey <> "" Then
            sTemp = Split(Regkey, ";")
            Descodifica_Comum(sTemp, sTextoDocs)
        End If
        Regkey = myIni.Ler("Obras", "FaturaCompra", False)
        If Regkey <> "" Then
            sTemp = Split(Regkey, ";")
            ' Descodifica_Comum starts its OR logic fresh on each call, so the separator between
            ' keys is added here whenever earlier text exists.
            If sTextoDocs > "" Then
                sTextoDocs = sTextoDocs & " OR "
            End If
            Descodifica_Comum(sTemp, sTextoDocs)
            sWhereCompras = sTextoDocs
        End If
        'Para Crédito
        Regkey = myIni.Ler("Obras", "NotaCreditoFornecedor", False)
        If Regkey <> "" Then
            sTemp = Split(Regkey, ";")
            If sTextoDocs > "" Then
                sTextoDocs = sTextoDocs & " OR "
            End If
            Descodifica_Comum(sTemp, sTextoDocs)
            sWhereCompras = sTextoDocs
        End If
        'Para Devoluções
        Regkey = myIni.Ler("Obras", "DevolucaoFornecedor", False)
        If Regkey <> "" Then
            sTemp = Split(Regkey, ";")
            If sTextoDocs > "" Then
                sTextoDocs = sTextoDocs & " OR "
            End If
            Descodifica_Comum(sTemp, sTextoDocs)
        End If
        ' Only this assignment holds the text built from all four purchase keys; it overwrites the
        ' earlier ones.
        sWhereCompras = sTextoDocs

        'Tipo de Documentos que são analisados na Análise Transportes
        sTextoDocs = ""
        Regkey = myIni.Ler("Obras", "GuiaTransporteCliente", False)
        If Regkey <> "" Then
            sTemp = Split(Regkey, ";")
            Descodifica_Comum(sTemp, sTextoDocs)
        End If
        Regkey = myIni.Ler("Obras", "DevolucaoGuiaTransporteCliente", False)
        If Regkey <> "" Then
            sTemp = Split(Regkey, ";")
            If sTextoDocs > "" Then
                sTextoDocs = sTextoDocs & " OR "
            End If
            Descodifica_Comum(sTemp, sTextoDocs)
        End If
        sWhereTransp = sTextoDocs

        'Devem ser analisados os Preços nas GT
        Regkey = myIni.Ler("Obras", "PrecoGuias", False)
        If Regkey > "" Then
            bPrecoGuias = True
        Else
            bPrecoGuias = False
        End If
    End Sub
    ''' <summary>
    ''' Each non-empty entry must contain a comma. The text before the comma, with single quotes
    ''' doubled, becomes one comparison. For example, GR,Guia;FT,Fatura appends c.Tpdoc= 'GR' OR
    ''' c.Tpdoc= 'FT' to sWhere. Empty entries, such as one left by a trailing semicolon, are
    ''' skipped.
    ''' </summary>
    Public Sub Descodifica_Comum(ByVal sTemp() As String, ByRef sWhere As String)
        Dim Num As Short
        Dim numTipoDoc As Short
        Dim PosVirg As Short
        Dim bJaTem As Boolean = False
        For Num = 0 To UBound(sTemp)
            If sTemp(Num) > "" Then
                PosVirg = InStr(sTemp(Num), ",")
                If bJaTem Then
                    sWhere = sWhere & " OR "
                End If
                sWhere = sWhere & "c.Tpdoc= '" & Replace(Mid$(sTemp(Num), 1, (PosVirg) - 1), "'", "''") & "' "
                bJaTem = True
            End If
        Next Num
    End Sub
End Module
