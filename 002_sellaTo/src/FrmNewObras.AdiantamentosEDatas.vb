' Saves the advance-payment grid rows through oObra and deletes the advances queued in
' RegistosAApagar. It also holds focus handlers that swap each date text box for its
' DateTimePicker. GravaAdiantamentos works row by row: it reads the stored record, changes it or
' adds a new row, and writes it back. After that loop, it runs the queued deletes.
Imports System.Data.SqlClient
Imports System.Math
Imports System.Drawing.Color
Imports EVVETO.Forms

Partial Public Class FrmNewObras
    Inherits System.Windows.Forms.Form

    Enum RsTipo
        None
        NewRecord
        UpdateRecord
    End Enum

    ''' <summary>
    ''' Each grid record holding a Data value is written with the work code from tb_codigo. The
    ''' numeric cells go through TransformaEmDouble or TransformaEmInteiro, taken from their string
    ''' form.
    ''' </summary>
    Public Sub GravaAdiantamentos()
        Dim CR As Syncfusion.Grouping.Record
        Dim i As Int16, Sec As Int16
        Dim NewReg As Boolean = True
        Dim Tabela As DataTable

        Sec = Grid_Ad.Table.Records.Count - 1
        For i = 0 To Sec
            CR = Grid_Ad.Table.Records(i)
            ' A row with no date is neither written nor deleted here.
            If IsDBNull(CR.GetValue("Data")) = False Then
                Tabela = oObra.LerRegistoAdiantamento(TransformaEmLong(CR.GetValue("Id_Ad")))
                ' The lookup result chooses the branch. If Id_Ad 15 returns a row, row 0 is
                ' overwritten. If nothing comes back, as for a grid row not yet stored, a NewRow
                ' is added to the returned table, which keeps the column layout from the read.
                If Tabela.Rows.Count > 0 Then
                    Tabela.Rows(0)("Data") = CR.GetValue("Data").ToString
                    Tabela.Rows(0)("CodObra") = tb_codigo.Text
                    Tabela.Rows(0)("Descr") = CR.GetValue("Descr").ToString
                    Tabela.Rows(0)("ValorAd") = TransformaEmDouble(CR.GetValue("ValorAd").ToString)
                    Tabela.Rows(0)("ValorReg") = TransformaEmDouble(CR.GetValue("ValorReg").ToString)
                    Tabela.Rows(0)("Inc_Autos") = TransformaEmInteiro(CR.GetValue("Inc").ToString)
                    NewReg = True
                Else
                    ' Columns are filled exactly as in the update branch, so a change to one
                    ' branch must be matched in the other.
                    Dim Registo As DataRow
                    Registo = Tabela.NewRow()
                    Registo("Data") = CR.GetValue("Data").ToString
                    Registo("CodObra") = tb_codigo.Text
                    Registo("Descr") = CR.GetValue("Descr").ToString
                    Registo("ValorAd") = TransformaEmDouble(CR.GetValue("ValorAd").ToString)
                    Registo("ValorReg") = TransformaEmDouble(CR.GetValue("ValorReg").ToString)
                    Registo("Inc_Autos") = TransformaEmInteiro(CR.GetValue("Inc").ToString)
                    Tabela.Rows.Add(Registo)

                End If
                ' Both branches send the table and the grid's Id_Ad to the same write call.
                oObra.EscreveAdiantamento(Tabela, TransformaEmLong(CR.GetValue("Id_Ad")))
            End If
        Next i
        ' UBound gives the highest index, and the loop starts at 1, so slot 0 is never passed on.
        ' With Sec 3, the ids at indexes 1 to 3 are deleted. With Sec 0, nothing is.
        Sec = UBound(RegistosAApagar)
        If Sec > 0 Then
            For i = 1 To Sec
                oObra.ApagarAdiantamento(RegistosAApagar(i))
            Next i
        End If
    End Sub


    ''' <summary>
    ''' The picker is reset to now and unchecked, then shown and selected before the text box is
    ''' hidden, so focus lands on the picker. Every handler below repeats this pattern for its own
    ''' date field.
    ''' </summary>
    Private Sub Tb_DataAdj_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tb_DataAdj.GotFocus
        Dtp_Adj.Value = Now
        Dtp_Adj.Checked = False
        Dtp_Adj.Visible = True
        Dtp_Adj.Select()
        Tb_DataAdj.Visible = False
    End Sub


    Private Sub Tb_DataRet_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tb_DataRet.GotFocus
        dtp_Ret.Value = Now
        dtp_Ret.Checked = False
        dtp_Ret.Visible = True
        dtp_Ret.Select()
        Tb_DataRet.Visible = False
    End Sub


    Private Sub Tb_DataPlan_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tb_DataPlan.GotFocus
        dtp_Plan.Value = Now
        dtp_Plan.Checked = False
        dtp_Plan.Visible = True
        dtp_Plan.Select()
        Tb_DataPlan.Visible = False
    End Sub


    Private Sub Tb_DataEnc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tb_DataEnc.GotFocus
        dtp_Enc.Value = Now
        dtp_Enc.Checked = False
        dtp_Enc.Visible = True
        dtp_Enc.Select()
        Tb_DataEnc.Visible = False
    End Sub


    Private Sub Tb_DataLac_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tb_DataLac.GotFocus
        dtp_Lac.Value = Now
        dtp_Lac.Checked = False
        dtp_Lac.Visible = True
        dtp_Lac.Select()
        Tb_DataLac.Visible = False
    End Sub


    ''' <summary>
    ''' The handler for the production-completion date uses its own dtp_ConcProd picker, so it is
    ''' independent of the dtp_Conc pair below.
    ''' </summary>
    Private Sub Tb_DataConcProd_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tb_DataConcProd.GotFocus
        dtp_ConcProd.Value = Now
        dtp_ConcProd.Checked = False
        dtp_ConcProd.Visible = True
        dtp_ConcProd.Select()
        Tb_DataConcProd.Visible = False
    End Sub


    Private Sub Tb_DataEmb_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tb_DataEmb.GotFocus
        dtp_Emb.Value = Now
        dtp_Emb.Checked = False
        dtp_Emb.Visible = True
        dtp_Emb.Select()
        Tb_DataEmb.Visible = False
    End Sub


    Private Sub Tb_DataCarga_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tb_DataCarga.GotFocus
        dtp_Carga.Value = Now
        dtp_Carga.Checked = False
        dtp_Carga.Visible = True
        dtp_Carga.Select()
        Tb_DataCarga.Visible = False
    End Sub


    Private Sub Tb_DataIns_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tb_DataIns.GotFocus
        dtp_Ins.Value = Now
        dtp_Ins.Checked = False
        dtp_Ins.Visible = True
        dtp_Ins.Select()
        Tb_DataIns.Visible = False
    End Sub


    ''' <summary>
    ''' The last pair follows the same order: picker value, unchecked state, visibility, focus, then
    ''' the text box is hidden.
    ''' </summary>
    Private Sub Tb_DataConc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Tb_DataConc.GotFocus
        dtp_Conc.Value = Now
        dtp_Conc.Checked = False
        dtp_Conc.Visible = True
        dtp_Conc.Select()
        Tb_DataConc.Visible = False
    End Sub

End Class
