Imports Syncfusion.XlsIO

Partial Public Class FrmConsultaObra
    Inherits System.Windows.Forms.Form

    Public Sub LerDadosIni()
        ' Each database has its own settings file in the user's profile.
        Dim sFicheiroIni As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Lorveno\sellaTo." & Variaveis.mySession.NomeBaseDados
        Dim sTemp As String
        Dim vTemp() As String
        Dim sTemp1 As String
        Dim oIni As New Geral.ini With {
            .FicheiroIni = sFicheiroIni
        }

        sTemp = oIni.Ler("Obras", "GuiaEntradaFornecedor", False)
        vTemp = Split(sTemp, ";")

        sTemp1 = ""
        Descodifica(vTemp, sTemp1)

        sTemp = oIni.Ler("Obras", "FaturaCompra", False)
        vTemp = Split(sTemp, ";")

        ' The joining " OR " is added only when earlier keys already produced conditions.
        If sTemp1 > "" Then sTemp1 = sTemp1 & " OR "
        Descodifica(vTemp, sTemp1)
        sWhereCompras = sTemp1

        sTemp = oIni.Ler("Obras", "NotaCreditoFornecedor", False)
        vTemp = Split(sTemp, ";")

        If sTemp1 > "" Then sTemp1 = sTemp1 & " OR "
        Descodifica(vTemp, sTemp1)
        sWhereCompras = sTemp1

        sTemp = oIni.Ler("Obras", "DevolucaoFornecedor", False)
        vTemp = Split(sTemp, ";")

        If sTemp1 > "" Then sTemp1 = sTemp1 & " OR "
        Descodifica(vTemp, sTemp1)
        sWhereCompras = sTemp1

        sTemp = oIni.Ler("Obras", "GuiaTransporteCliente", False)
        vTemp = Split(sTemp, ";")

        ' Transport types start a separate filter, so they never mix with purchase types.
        sTemp1 = ""
        Descodifica(vTemp, sTemp1)

        sTemp = oIni.Ler("Obras", "DevolucaoGuiaTransporteCliente", False)
        vTemp = Split(sTemp, ";")

        If sTemp1 > "" Then sTemp1 = sTemp1 & " OR "
        Descodifica(vTemp, sTemp1)
        sWhereTransp = sTemp1
    End Sub

    Public Sub Descodifica(ByVal sTemp() As String, ByRef sWhere As String)
        Dim i As Short
        Dim iUBound As Short = CShort(UBound(sTemp))
        Dim iPos As Short

        For i = 0 To iUBound
            ' Empty entries, such as those from a trailing ";" or an unset key, add no condition.
            If sTemp(i) > "" Then
                iPos = CShort(InStr(sTemp(i), ","))

                ' An entry without a comma gives iPos 0, and Mid$ then throws. Example:
                ' "FC,Fatura" becomes "c.Tpdoc= 'FC' ".
                sWhere = sWhere & "c.Tpdoc= '" & Replace(Mid$(sTemp(i), 1, iPos - 1), "'", "''") & "' "

                If i <> iUBound Then
                    sWhere = sWhere & " OR "
                End If
            End If
        Next i
    End Sub

    Private Sub FrmConsultaObra_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If inCodObra > "" Then
            Tb_Obra.Text = inCodObra.ToString

            Tb_Obra.Select()
            bValidar = True

            ' bValidar is set before the handler is called directly, so a project passed in is
            ' checked as if typed.
            Tb_Obra_Validating(Me, New System.ComponentModel.CancelEventArgs)
        End If
    End Sub

    Private Sub Bt_Excel_Click(sender As Object, e As EventArgs) Handles Bt_Excel.Click
        Dim dtParam As DataTable
        Dim sModelo As String
        Dim bDir As Boolean = True
        Dim dtExcel As DataTable = New DataTable

        Dim sFicheiro As String = String.Empty
        Dim sPasta As String = String.Empty

        sModelo = Application.StartupPath & "\Mapas\Modelo_Resumo_Obra.xlsx"

        '******* Verificar se paramtros foram definidos
        dtParam = oAuto.LerParametros(1)

        If dtParam.Rows.Count > 0 Then
            sPasta = CStr(dtParam.Rows(0).Item("PastaAutos"))
            ' A trailing backslash is ensured so a file name can be appended to the folder.
            If Mid$(sPasta, Len(sPasta), 1) <> "\" Then
                sPasta = sPasta & "\"
            End If
        Else
            MsgBox("Parâmetros da Aplicação não estão definidos!", MsgBoxStyle.Information, "Controlo de Obras")
            Exit Sub
        End If
        '********************************************************

        If Not MensagemModeloAberto(sModelo) Then
            Exit Sub
        End If

        GravaExcel(sModelo, sFicheiro, sPasta, bDir)

        If bDir = True Then
            ' The file is opened only when GravaExcel leaves bDir True.
            System.Diagnostics.Process.Start(sFicheiro, CStr(1))
        End If
    End Sub

    Public Function MensagemModeloAberto(ByVal sModelo As String) As Boolean
        MensagemModeloAberto = True
        Dim excelengine As ExcelEngine = New ExcelEngine()
        Dim application As IApplication = excelengine.Excel

        Try

            ' The template is opened and read only as a test. Any failure, such as a missing or
            ' locked file, shows the message and returns False.
            Dim workbook As IWorkbook = application.Workbooks.Open(sModelo)
            Dim sheet As IWorksheet = workbook.Worksheets(0)
            Dim dtModelo As DataTable = sheet.ExportDataTable(sheet.UsedRange, ExcelExportDataTableOptions.ColumnNames)
            MensagemModeloAberto = True

            workbook.Close()
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            Bt_Excel.Select()
            MensagemModeloAberto = False
        End Try
        ' Disposing is done on both paths and must not throw for an unsaved workbook.
        excelengine.ThrowNotSavedOnDestroy = False
        excelengine.Dispose()
    End Function

End Class
