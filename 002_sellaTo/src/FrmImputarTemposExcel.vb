' Imports labour-time, equipment or expense records from the first worksheet of an Excel workbook
' into the database, one record per spreadsheet row. The caller sets inOp to choose the mode,
' which decides the form title, whether the date picker is shown and which import routine runs.
' Choosing a file loads the sheet into DtExcel, and in modes 0 and 4 also takes the work code from
' the file name. Confirming walks DtExcel, builds and saves a row for each data line, and then
' LimpaForm clears DtExcel, so a file must be chosen again before the next import.
Imports System.ComponentModel
Imports Geral.BaseDados
Imports Syncfusion.XlsIO

Public Class FrmImputarTemposExcel
    '0 - FrmImportarTempos - Obra
    '1 - FrmImportarTempos - Data
    '2 - FrmImportarEquipamentos - Data
    '3 - FrmImportarDespesas - Data
    '4 - FrmImportarTempos - Totais
    Public inOp As Short

    ''' <summary>
    ''' Holds the exported sheet between file selection and confirmation. Bt_Conf_Click does nothing
    ''' while it is Nothing.
    ''' </summary>
    Private DtExcel As DataTable
    Private sNomefix As String = String.Empty
    Private myQueroSair As Boolean = False
    ''' <summary>
    ''' Set only in modes 0 and 4, from the chosen file name. It keeps its value when a later file
    ''' is chosen in another mode.
    ''' </summary>
    Private CodObra As String
    Private oMaoObra As Cl_MaoObra = New Cl_MaoObra

    ' Entry event 
    Private Sub FrmImputarTemposExcel_Load(sender As Object, _
        ByVal e As System.EventArgs) Handles MyBase.Load

        ' Entry code 
        'posiciona o form ao centro
        Me.Top = My.Computer.Screen.WorkingArea.Height \ 2 - Me.Height \ 2
        ' Centres the form on the working area, using integer division so the position stays whole
        ' pixels.
        Me.Left = My.Computer.Screen.WorkingArea.Width \ 2 - Me.Width \ 2
        Icon = FrmMain.Icon
        ' Lets the form see key presses before the focused control, which the KeyDown handler
        ' below relies on.
        KeyPreview = True
        'carrega a frase de acordo para que se usa o form
        Select Case inOp
            Case 0 : Text = "Importar Tempos - Obra"
            Case 1 : Text = "Importar Tempos - Data"
            Case 2 : Text = "Importar Equipamentos"
            Case 3 : Text = "Importar Despesas"
            Case 4 : Text = "Importar Tempos - Totais"
            ' Any other inOp value leaves the designer's default title.
            Case Else
        End Select
        'executa rotinas necessarias no inicio
        Call LimpaForm()
    End Sub


    Private Sub Bt_Fix_Click(sender As Object, e As EventArgs) Handles Bt_Fix.Click
        ' Returns Nothing when the dialog is cancelled. In VB, Nothing <> "" is False, so a cancel
        ' leaves the form unchanged.
        Dim sPath As String = OpenFile_Excel()
        Try
            If sPath <> "" Then
                Tb_Fix.Text = sPath
                If inOp = 0 Or inOp = 4 Then ' as importações totais e por obras necessitam de número de obra
                    ' Scans backwards to the last directory separator so that only the file name
                    ' is examined.
                    For i As Short = Len(sPath) To 1 Step -1
                        If (Mid(sPath, i, 1) = IO.Path.DirectorySeparatorChar) Then
                            CodObra = Mid(sPath, i + 1, Len(sPath) - i)
                            ' Keeps the characters before the first hyphen, minus one more. For
                            ' "123 - Obra.xlsx", InStr finds the hyphen at 5, so the length is 3
                            ' and CodObra becomes "123". A name with no hyphen gives a negative
                            ' length, so Mid throws and the Catch below reports it.
                            CodObra = Mid(CodObra, 1, InStr(CodObra, "-") - 2)
                            Exit For
                        End If
                    Next
                End If
                ' Any failure while opening the workbook also lands in the Catch, which clears the
                ' path and DtExcel so that confirming has no effect.
                Call AbrirExcel(sPath)
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
            Tb_Fix.Text = ""
            DtExcel = Nothing
            Bt_Fix.Select()
        End Try
    End Sub


    Public Sub AbrirExcel(ByVal sFile As String)
        Dim workbook As IWorkbook
        Dim appl As IApplication
        Dim excelEngine As ExcelEngine
        Dim sheet As IWorksheet

        excelEngine = New ExcelEngine
        Try
            appl = excelEngine.Excel
            workbook = appl.Workbooks.Open(sFile)
            sheet = workbook.Worksheets(0)
            ' Exports the used range of the first worksheet only, with formulas replaced by their
            ' computed values. The import routines then address cells by column index.
            DtExcel = sheet.ExportDataTable(sheet.UsedRange, ExcelExportDataTableOptions.ComputedFormulaValues)
            workbook.Close()
        Finally
            ' Stops disposal of the engine from throwing because the opened workbook was never
            ' saved. The Finally block disposes the engine even when Open fails, and the exception
            ' still reaches the caller.
            excelEngine.ThrowNotSavedOnDestroy = False
            excelEngine.Dispose()
        End Try

    End Sub

    Public Function OpenFile_Excel() As String
        ' define local variables
        Dim fd As OpenFileDialog = New OpenFileDialog
        ' set the file open dialog properties
        With fd
            .AddExtension = True
            ' The pattern *.xls* matches .xls, .xlsx and .xlsm files.
            .Filter = "Excel |*.xls*"
            .Multiselect = False
            .Title = "Selecione um Ficheiro"
            ' Typed names of missing files are accepted here. The open then fails in AbrirExcel
            ' and is reported by Bt_Fix_Click.
            .CheckFileExists = False
            .CheckPathExists = True
            .FileName = ""
        End With
        ' test show dialog for OK
        If (fd.ShowDialog() = DialogResult.OK) Then
            Return fd.FileName
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' inOp must be set before the form loads because this method, called from Load, reads it.
    ''' Modes 0 and 4 take the record date from the picker, so only those modes show it. The other
    ''' modes read the date from column 0 of the sheet.
    ''' </summary>
    Public Sub LimpaForm()
        'Obra 
        If inOp = 0 Or inOp = 4 Then
            dtp_Data.Value = Now
            dtp_Data.Visible = True
            Label5.Visible = True
        Else
            dtp_Data.Visible = False
            Label5.Visible = False
        End If
        Tb_Fix.Text = ""
        DtExcel = Nothing
    End Sub

    Private Sub FrmImputarTemposExcel_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        'https://msdn.microsoft.com/en-us/library/system.windows.forms.keyeventargs%28v=vs.110%29.aspx
        'enter
        If e.KeyData = Keys.Enter Then
            ' Enter moves focus to the next control and Escape moves it to the previous one. The
            ' key press is suppressed so the focused control never receives it.
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        End If
        'escape
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            SendKeys.Send("+{TAB}")
        End If
    End Sub

    Private Sub Bt_Cancelar_Click(sender As Object, e As EventArgs) Handles Bt_Cancelar.Click
        myQueroSair = True
        Call LimpaForm()
    End Sub

    Private Sub FrmImputarTemposExcel_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        myQueroSair = True
        ' Closing is never blocked.
        e.Cancel = False
    End Sub

    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        myQueroSair = True
        Me.Close()
    End Sub

    Private Sub Bt_Conf_Click(sender As Object, e As EventArgs) Handles Bt_Conf.Click

        ' Without a loaded sheet, confirming neither imports anything nor shows the completion
        ' message.
        If DtExcel Is Nothing Then Exit Sub
        Select Case inOp
            ' Modes 0, 1 and 4 share one routine, which adjusts its column offsets by inOp.
            Case 0, 1, 4  'tempos
                ImportarTempos()
            Case 2 'equipamentos
                ImportarEquipamentos()
            Case 3 'despesas
                ImportarDespesas()
            Case Else
        End Select
        myQueroSair = True
        MsgBox("Operação concluída!", MsgBoxStyle.Information, "Controlo de Obras")
        ' Clears DtExcel after the import, so pressing confirm again cannot import the same sheet
        ' twice.
        Call LimpaForm()
    End Sub

    Public Sub ImportarTempos()
        '0 - Obra, 1 - Data, 4 - Totais
        Dim Contador As Short
        Contador = 0
        Dim DtTemposMo As DataTable
        Dim DtFunc As DataTable
        Dim CC As Cl_Funcionarios = New Cl_Funcionarios
        Dim Desvio As Short ' coluna inicial das horas
        Dim LinhasCab As Short ' linhas de cabeçalho
        ' Desvio shifts the hour columns and LinhasCab is the number of leading rows skipped. In
        ' mode 1 the normal hours are in column 4 and extras 1 to 5 are in columns 5 to 9. In mode
        ' 4 the offset is 54, so the hours are in columns 56 to 59 and the first three rows are
        ' skipped.
        If inOp = 0 Then
            Desvio = 0
            LinhasCab = 1
        ElseIf inOp = 1 Then
            Desvio = 2
            LinhasCab = 1
        ElseIf inOp = 4 Then
            Desvio = 54
            LinhasCab = 3
        End If

        ' Contador counts every exported row, including skipped ones, so that the first LinhasCab
        ' rows can be passed over.
        For Each myRow As DataRow In DtExcel.Rows
            Contador = Contador + 1
            If Contador > LinhasCab Then
                ' Rows whose first cell is empty or holds the text TOTAL are skipped. This
                ' comparison relies on late binding of the cell value.
                If Not IsDBNull(myRow(0)) AndAlso myRow(0) <> "TOTAL" Then
                    ' A new table is fetched for each spreadsheet row and written right after its
                    ' one row is added, so each line is saved by its own call.
                    DtTemposMo = oMaoObra.LerRegistoMO(-1)
                    Dim NewRowTemposMo As DataRow = DtTemposMo.NewRow
                    ' Modes 0 and 4 use the picker date, the work code from the file name and the
                    ' employee code from column 0. Mode 1 reads all three from columns 0 to 2.
                    If inOp = 0 Or inOp = 4 Then
                        NewRowTemposMo("DataRegisto") = dtp_Data.Value
                        NewRowTemposMo("CodObra") = CodObra
                        NewRowTemposMo("CodFunc") = myRow(0)
                    Else
                        NewRowTemposMo("DataRegisto") = myRow(0)
                        NewRowTemposMo("CodObra") = myRow(1)
                        NewRowTemposMo("CodFunc") = myRow(2)
                    End If
                    NewRowTemposMo("QtdHoraNor") = TransformaEmDouble(myRow(2 + Desvio))
                    NewRowTemposMo("QtdHorExt1") = TransformaEmDouble(myRow(3 + Desvio))
                    NewRowTemposMo("QtdHorExt2") = TransformaEmDouble(myRow(4 + Desvio))
                    NewRowTemposMo("QtdHorExt3") = TransformaEmDouble(myRow(5 + Desvio))
                    ' The totals layout has only four hour columns, so extras 4 and 5 are stored
                    ' as zero.
                    If inOp = 4 Then
                        NewRowTemposMo("QtdHorExt4") = 0
                        NewRowTemposMo("QtdHorExt5") = 0
                    Else
                        NewRowTemposMo("QtdHorExt4") = TransformaEmDouble(myRow(6 + Desvio))
                        NewRowTemposMo("QtdHorExt5") = TransformaEmDouble(myRow(7 + Desvio))
                    End If
                    ' Hourly rates are copied from the first matching employee row. An employee
                    ' code that is not found gets zero for every rate instead of an error.
                    DtFunc = CC.Ler(NewRowTemposMo("CodFunc"))
                    If DtFunc.Rows.Count > 0 Then
                        NewRowTemposMo("VlrHorNor") = DtFunc.Rows(0)("CustoHoraNor")
                        NewRowTemposMo("VlrHorExt1") = DtFunc.Rows(0)("CustoHoraExt1")
                        NewRowTemposMo("VlrHorExt2") = DtFunc.Rows(0)("CustoHoraExt2")
                        NewRowTemposMo("VlrHorExt3") = DtFunc.Rows(0)("CustoHoraExt3")
                        NewRowTemposMo("VlrHorExt4") = DtFunc.Rows(0)("CustoHoraExt4")
                        NewRowTemposMo("VlrHorExt5") = DtFunc.Rows(0)("CustoHoraExt5")
                    Else
                        NewRowTemposMo("VlrHorNor") = 0
                        NewRowTemposMo("VlrHorExt1") = 0
                        NewRowTemposMo("VlrHorExt2") = 0
                        NewRowTemposMo("VlrHorExt3") = 0
                        NewRowTemposMo("VlrHorExt4") = 0
                        NewRowTemposMo("VlrHorExt5") = 0
                    End If
                    ' The current session user and time are stamped as both creator and last
                    ' updater.
                    NewRowTemposMo("OperaNovo") = mySession.User_Id
                    NewRowTemposMo("OperaDataNovo") = Now
                    NewRowTemposMo("OperaUp") = mySession.User_Id
                    NewRowTemposMo("OperaDataUp") = Now
                    DtTemposMo.Rows.Add(NewRowTemposMo)
                    oMaoObra.EscreveMaoObra(DtTemposMo, 0)
                End If
            End If
        Next
    End Sub

    Public Sub ImportarEquipamentos()
        '2 - Equipamentos
        Dim Contador As Short
        Contador = 0

        Dim DtImputEquip As DataTable
        Dim CL = New Cl_Dados
        Dim oEquip = New Cl_Equipamentos
        Dim DtEq As DataTable
        Dim vPrecoEquip As Decimal

        For Each myRow As DataRow In DtExcel.Rows
            Contador = Contador + 1
            ' Exactly one header row is skipped. Each data row must fill columns 0 to 5 as date,
            ' work code, equipment code, description, quantity and unit price.
            If Contador > 1 Then
                If Not IsDBNull(myRow(0)) Then
                    DtImputEquip = CL.LerRegistoImputEquipamento(-1)
                    Dim NewRowEquip As DataRow = DtImputEquip.NewRow
                    '
                    NewRowEquip("DataRegisto") = myRow(0)
                    NewRowEquip("CodObra") = myRow(1)
                    NewRowEquip("CodEquip") = myRow(2)
                    ' The catalogue price is looked up before the sheet price is read, so it is
                    ' ready to act as a fallback.
                    DtEq = oEquip.Ler(NewRowEquip("CodEquip"))
                    If DtEq.Rows.Count > 0 Then
                        vPrecoEquip = DtEq.Rows(0)("ValorUnit")
                    Else
                        vPrecoEquip = 0
                    End If
                    '
                    NewRowEquip("Descr") = myRow(3)
                    NewRowEquip("Quant") = TransformaEmDouble(myRow(4))
                    ' A unit price of zero in the sheet means "use the catalogue price". For
                    ' example, a zero in column 5 with an equipment price of 12.5 stores 12.5. An
                    ' unknown equipment code with a zero sheet price stores 0.
                    If TransformaEmDouble(myRow(5)) = 0 Then
                        NewRowEquip("ValorUnit") = vPrecoEquip
                    Else
                        NewRowEquip("ValorUnit") = TransformaEmDouble(myRow(5))
                    End If
                    '
                    NewRowEquip("OperaNovo") = mySession.User_Id
                    NewRowEquip("OperaDataNovo") = Now
                    NewRowEquip("OperaUp") = mySession.User_Id
                    NewRowEquip("OperaDataUp") = Now
                    DtImputEquip.Rows.Add(NewRowEquip)
                    ' Each row is saved by its own write, in the same way as in ImportarTempos.
                    CL.EscreveImputEquipamento(DtImputEquip, 0)
                End If
            End If
        Next
    End Sub

    Public Sub ImportarDespesas()
        '3 - Despesas
        Dim Contador As Short
        Contador = 0

        Dim DtImputDesp As DataTable
        Dim CL As Cl_Dados = New Cl_Dados

        ' Uses the same layout as equipment: one header row, then date, work code, expense type,
        ' description, quantity and unit price in columns 0 to 5. No lookup is done, so every
        ' value comes straight from the sheet.
        For Each myRow As DataRow In DtExcel.Rows
            Contador = Contador + 1
            If Contador > 1 Then
                If Not IsDBNull(myRow(0)) Then
                    DtImputDesp = CL.LerRegistoImputDespesa(-1)
                    Dim NewRowDespesa As DataRow = DtImputDesp.NewRow
                    '
                    NewRowDespesa("DataRegisto") = myRow(0)
                    NewRowDespesa("CodObra") = myRow(1)
                    NewRowDespesa("TipoDespesa") = myRow(2)
                    NewRowDespesa("Descr") = myRow(3)
                    NewRowDespesa("Quant") = TransformaEmDouble(myRow(4))
                    NewRowDespesa("ValorUnit") = TransformaEmDouble(myRow(5))
                    '
                    NewRowDespesa("OperaNovo") = mySession.User_Id
                    NewRowDespesa("OperaDataNovo") = Now
                    NewRowDespesa("OperaUp") = mySession.User_Id
                    NewRowDespesa("OperaDataUp") = Now
                    DtImputDesp.Rows.Add(NewRowDespesa)
                    ' Each expense row is saved by its own write call.
                    CL.EscreveImputDespesa(DtImputDesp, 0)
                End If
            End If
        Next
    End Sub

    Public Sub ImportarTemposTotais()
        '0 e 1 (ambos de obra)

        Dim Contador As Short
        Contador = 0
        Dim DtTemposMo As DataTable
        Dim DtFunc As DataTable
        Dim CC As Cl_Funcionarios = New Cl_Funcionarios
        Dim Desvio As Short

        ' Any inOp other than 0 is treated as the by-date layout, with an offset of 2 columns.
        If inOp = 0 Then ' por obra
            Desvio = 0
        Else   ' por data
            Desvio = 2
        End If

        For Each myRow As DataRow In DtExcel.Rows
            Contador = Contador + 1
            If Contador > 1 Then
                If Not IsDBNull(myRow(0)) Then
                    DtTemposMo = oMaoObra.LerRegistoMO(-1)
                    Dim NewRowTemposMo As DataRow = DtTemposMo.NewRow
                    '
                    If inOp = 0 Then ' por obra
                        NewRowTemposMo("DataRegisto") = dtp_Data.Value ' todo no mesmo dia
                        NewRowTemposMo("CodObra") = CodObra ' codigo obra automatico
                    Else   ' por data
                        NewRowTemposMo("DataRegisto") = myRow(0) 'dia que esta no excel
                        NewRowTemposMo("CodObra") = myRow(1) 'obra que esta no excel
                    End If
                    '
                    NewRowTemposMo("CodFunc") = myRow(0 + Desvio)
                    NewRowTemposMo("QtdHoraNor") = TransformaEmDouble(myRow(2 + Desvio))
                    NewRowTemposMo("QtdHorExt1") = TransformaEmDouble(myRow(3 + Desvio))
                    NewRowTemposMo("QtdHorExt2") = TransformaEmDouble(myRow(4 + Desvio))
                    NewRowTemposMo("QtdHorExt3") = TransformaEmDouble(myRow(5 + Desvio))
                    NewRowTemposMo("QtdHorExt4") = TransformaEmDouble(myRow(6 + Desvio))
                    NewRowTemposMo("QtdHorExt5") = TransformaEmDouble(myRow(7 + Desvio))
                    '
                    DtFunc = CC.Ler(myRow(0 + Desvio))
                    If DtFunc.Rows.Count > 0 Then
                        NewRowTemposMo("VlrHorNor") = DtFunc.Rows(0)("CustoHoraNor")
                        NewRowTemposMo("VlrHorExt1") = DtFunc.Rows(0)("CustoHoraExt1")
                        NewRowTemposMo("VlrHorExt2") = DtFunc.Rows(0)("CustoHoraExt2")
                        NewRowTemposMo("VlrHorExt3") = DtFunc.Rows(0)("CustoHoraExt3")
                        NewRowTemposMo("VlrHorExt4") = DtFunc.Rows(0)("CustoHoraExt4")
                        NewRowTemposMo("VlrHorExt5") = DtFunc.Rows(0)("CustoHoraExt5")
                    Else
                        NewRowTemposMo("VlrHorNor") = 0
                        NewRowTemposMo("VlrHorExt1") = 0
                        NewRowTemposMo("VlrHorExt2") = 0
                        NewRowTemposMo("VlrHorExt3") = 0
                        NewRowTemposMo("VlrHorExt4") = 0
                        NewRowTemposMo("VlrHorExt5") = 0
                    End If
                    NewRowTemposMo("OperaNovo") = mySession.User_Id
                    NewRowTemposMo("OperaDataNovo") = Now
                    NewRowTemposMo("OperaUp") = mySession.User_Id
                    NewRowTemposMo("OperaDataUp") = Now
                    DtTemposMo.Rows.Add(NewRowTemposMo)
                    oMaoObra.EscreveMaoObra(DtTemposMo, 0)
                End If
            End If
        Next
    End Sub

End Class
