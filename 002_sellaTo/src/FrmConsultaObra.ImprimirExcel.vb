' Builds SQL filter fragments on document types from per-database INI settings, and drives the
' Excel export and print preview of the work summary form. LerDadosIni reads several INI keys and
' passes each list through Descodifica, which turns it into OR-joined "c.Tpdoc" comparisons stored
' in sWhereCompras and sWhereTransp. The Excel button first checks that the template workbook can
' be opened, then hands off to GravaExcel and opens the file it reports. Printing previews the
' visible grid of the current tab, with header and footer drawn by two event handlers.
Imports Syncfusion.XlsIO

Partial Public Class FrmConsultaObra
    Inherits System.Windows.Forms.Form

    Public Sub LerDadosIni()
        ' The INI file lives under the user profile and is named after the session's database, so
        ' each database keeps its own settings.
        Dim sFicheiroIni As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Lorveno\sellaTo." & Variaveis.mySession.NomeBaseDados
        Dim sTemp As String
        Dim vTemp() As String
        Dim sTemp1 As String
        Dim oIni As New Geral.ini With {
            .FicheiroIni = sFicheiroIni
        }

        ' Each key holds a ";"-separated list whose entries start with a document code followed by
        ' a comma.
        sTemp = oIni.Ler("Obras", "GuiaEntradaFornecedor", False)
        vTemp = Split(sTemp, ";")

        sTemp1 = ""
        Descodifica(vTemp, sTemp1)

        sTemp = oIni.Ler("Obras", "FaturaCompra", False)
        vTemp = Split(sTemp, ";")

        ' sTemp1 accumulates across keys, so the final purchase filter covers four keys; an empty
        ' key leaves a dangling " OR ", which Descodifica's trailing trim then removes.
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

        ' Reset so the transport filter starts fresh and does not inherit the purchase conditions.
        sTemp1 = ""
        Descodifica(vTemp, sTemp1)

        sTemp = oIni.Ler("Obras", "DevolucaoGuiaTransporteCliente", False)
        vTemp = Split(sTemp, ";")

        If sTemp1 > "" Then sTemp1 = sTemp1 & " OR "
        Descodifica(vTemp, sTemp1)
        sWhereTransp = sTemp1
    End Sub

    ''' <summary>
    ''' Appends to sWhere in place, so callers chain several lists into one filter.
    ''' </summary>
    Public Sub Descodifica(ByVal sTemp() As String, ByRef sWhere As String)
        Dim i As Short
        Dim iUBound As Short = CShort(UBound(sTemp))
        Dim iPos As Short

        For i = 0 To iUBound
            ' Empty entries, such as the one after a trailing ";", are skipped.
            If sTemp(i) > "" Then
                iPos = CShort(InStr(sTemp(i), ","))

                ' Only the text before the first comma is kept, with quotes doubled for SQL;
                ' "FC,Fatura;NC,Nota" yields "c.Tpdoc= 'FC'  OR c.Tpdoc= 'NC' ".
                sWhere = sWhere & "c.Tpdoc= '" & Replace(Mid$(sTemp(i), 1, iPos - 1), "'", "''") & "' "

                If i <> iUBound Then
                    sWhere = sWhere & " OR "
                End If
            End If
        Next i

        ' Removes the " OR " left when the last entry was empty, or when the caller added one and
        ' this list had nothing.
        If sWhere.EndsWith(" OR ") Then sWhere = sWhere.Substring(0, sWhere.Length - 4)
    End Sub

    Private Sub FrmConsultaObra_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        ' When the form opens with a preset work code, it fills the box and runs validation
        ' directly so the work loads without user input.
        If inCodObra > "" Then
            Tb_Obra.Text = inCodObra.ToString

            Tb_Obra.Select()
            bValidar = True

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

        ' Without a parameter row there is no output folder, so the export stops.
        If dtParam.Rows.Count > 0 Then
            sPasta = CStr(dtParam.Rows(0).Item("PastaAutos"))
            ' Ensures the folder ends in "\" so a file name can be appended.
            If sPasta > "" AndAlso Mid$(sPasta, Len(sPasta), 1) <> "\" Then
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

        ' The file is opened only while bDir is still True after GravaExcel.
        If bDir = True Then
            System.Diagnostics.Process.Start(sFicheiro, CStr(1))
        End If
    End Sub

    ''' <summary>
    ''' Print preview of the grid of the tab on screen, with the work and the period in the header.
    ''' </summary>
    Private Sub Bt_Imp_Click(sender As Object, e As EventArgs) Handles Bt_Imp.Click
        Dim Grid As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
        ' The first visible grouping grid on the selected tab is printed, except
        ' GridGroupingControl1.
        Grid = Painel.SelectedTab.Controls.OfType(Of Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl).FirstOrDefault(Function(g) g.Visible AndAlso g IsNot GridGroupingControl1)
        If Grid Is Nothing Then
            MsgBox("Não existem dados para imprimir!", MsgBoxStyle.Information, "Controlo de Obras")
            Exit Sub
        End If
        Dim pd As New Syncfusion.GridHelperClasses.GridPrintDocumentAdv(Grid.TableControl)
        pd.DefaultPageSettings.Margins = New System.Drawing.Printing.Margins(25, 25, 25, 25)
        AddHandler pd.DrawGridPrintHeader, AddressOf Pd_DrawGridPrintHeader
        AddHandler pd.DrawGridPrintFooter, AddressOf Pd_DrawGridPrintFooter
        ' The header height leaves room for the two bold title lines drawn in
        ' Pd_DrawGridPrintHeader.
        pd.HeaderHeight = 100
        pd.FooterHeight = 40
        pd.DefaultPageSettings.Landscape = True
        pd.ScaleColumnsToFitPage = True
        With New PrintPreviewDialog
            .Document = pd
            .WindowState = FormWindowState.Maximized
            .ShowDialog()
        End With
    End Sub

    Private Sub Pd_DrawGridPrintHeader(ByVal sender As Object, ByVal e As Syncfusion.GridHelperClasses.GridPrintHeaderFooterTemplateArgs)
        Dim r As Rectangle = e.DrawRectangle
        Dim font As New Font("Arial", 14, FontStyle.Bold)
        Dim sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Near}
        ' The title holds the work code and description, then the tab caption and the period
        ' chosen in the two date pickers.
        Dim sTexto As String = "Resumo da Obra " & Tb_Obra.Text & " - " & Tb_Desc.Text & vbCrLf &
                 Painel.SelectedTab.Text & " de " & Format(Dtp_Inicial.Value, "dd-MM-yyyy") & " a " & Format(Dtp_Final.Value, "dd-MM-yyyy")
        e.Graphics.DrawString(sTexto, font, Brushes.Black, New RectangleF(r.Location.X + 10, r.Location.Y + 10, r.Width, r.Height), sf)
        font.Dispose()
        sf.Dispose()
    End Sub

    Private Sub Pd_DrawGridPrintFooter(ByVal sender As Object, ByVal e As Syncfusion.GridHelperClasses.GridPrintHeaderFooterTemplateArgs)
        Dim r As Rectangle = e.DrawRectangle
        Dim font As New Font("Arial", 8)
        Dim sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}
        ' The page counter is centred; the print date and time are anchored to the bottom-right
        ' corner.
        e.Graphics.DrawString(String.Format("Pág. {0} de {1}", e.PageNumber, e.PageCount), font, Brushes.Black, Syncfusion.Windows.Forms.Grid.GridUtil.CenterPoint(r), sf)
        sf.Alignment = StringAlignment.Far
        sf.LineAlignment = StringAlignment.Far
        e.Graphics.DrawString(String.Format("Data: {0}", DateTime.Now), font, Brushes.Black, New Point(r.Right - 100, r.Bottom - 20), sf)
        sf.Dispose()
        font.Dispose()
    End Sub

    ''' <summary>
    ''' Returns True only if the template opens and its first sheet's used range exports as a table;
    ''' any exception shows its message, returns focus to the Excel button and returns False.
    ''' </summary>
    Public Function MensagemModeloAberto(ByVal sModelo As String) As Boolean
        MensagemModeloAberto = True
        Dim excelengine As ExcelEngine = New ExcelEngine()
        Dim application As IApplication = excelengine.Excel

        Try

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
        ' Disposal must not throw over the unsaved workbook, and the engine is disposed on both
        ' the success and failure paths.
        excelengine.ThrowNotSavedOnDestroy = False
        excelengine.Dispose()
    End Function

End Class
