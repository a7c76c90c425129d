' Edits one settings record, keyed 1 in Cl_Autos, through text boxes bound by hand to the columns
' of a DataTable. LerParametros runs on load, fills the boxes from the table's first row and sets
' rsMode to UpdateRecord or NewRecord depending on whether a row came back. Bt_Conf_Click reads
' that mode to either add a fresh row or overwrite row 0 of the same table, then hands the table
' to EscreverParametros. Anular deletes the record through ApagarParametros after a Yes/No prompt.
Imports System.ComponentModel

Public Class FrmParametros
    Private myQueroSair As Boolean = False
    ''' <summary>
    ''' Table returned by LerParametros, kept so Bt_Conf_Click writes into a table with the same
    ''' columns it was read from.
    ''' </summary>
    Private myDt As DataTable
    ''' <summary>
    ''' Starts as None and is set only by LerParametros, so Bt_Conf_Click relies on the load having
    ''' run first.
    ''' </summary>
    Private rsMode As RsTipo
    Enum RsTipo
        None
        NewRecord
        UpdateRecord

    End Enum
    Private Sub FrmParametros_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Posiciona o clientes a meio do ecrã
        Me.Top = My.Computer.Screen.WorkingArea.Height \ 2 - Me.Height \ 2
        ' Integer division keeps the coordinates whole; e.g. a 1080-high area and a 400-high form
        ' give a top of 340.
        Me.Left = My.Computer.Screen.WorkingArea.Width \ 2 - Me.Width \ 2

        Me.Icon = FrmMain.Icon
        ' Lets the form's KeyDown see keys before the focused text box does, which the Enter and
        ' Escape handling below needs.
        Me.KeyPreview = True

        LerParametros()
    End Sub

    Private Sub FrmParametros_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Enter acts as Tab, moving focus to the next control; suppressing the key keeps it from
        ' reaching the text box.
        If e.KeyData = Keys.Enter Then
            e.SuppressKeyPress = True
            SendKeys.Send("{TAB}")
        End If

        ' Escape moves focus back one control (Shift+Tab) instead of closing the form.
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            SendKeys.Send("+{TAB}")

        End If
    End Sub
    Private Sub FrmParametros_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        myQueroSair = True

        ' Closing is never cancelled, so every close request goes through.
        e.Cancel = False
    End Sub

    Private Sub Tb_SeFt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Tb_SeFt.KeyPress

    End Sub

    Sub LerParametros()
        Dim rs As New Cl_Autos
        ' Only row 0 is ever used; ToString turns DBNull fields into empty text.
        myDt = rs.LerParametros(1)
        If myDt.Rows.Count > 0 Then
            Me.Tb_Setor.Text = myDt.Rows(0).Item("Setor").ToString
            Me.Tb_ArmMP.Text = myDt.Rows(0).Item("Arm").ToString
            Me.Tb_TpFt.Text = myDt.Rows(0).Item("TpDocFt").ToString
            Me.Tb_SeFt.Text = myDt.Rows(0).Item("SerieFt").ToString
            Me.Tb_ModeloAuto.Text = myDt.Rows(0).Item("ModeloAuto").ToString
            Me.Tb_Autos.Text = myDt.Rows(0).Item("PastaAutos").ToString
            Me.Tb_Desc.Text = myDt.Rows(0).Item("Descfat").ToString
            Me.Tb_ObraCI.Text = myDt.Rows(0).Item("ObraCI").ToString
            Me.Tb_TpRet_D.Text = myDt.Rows(0).Item("TpDocRet_D").ToString
            Me.Tb_TpRet_C.Text = myDt.Rows(0).Item("TpDocRet_C").ToString
            Me.Tb_SeRet_D.Text = myDt.Rows(0).Item("SerieRet_D").ToString
            Me.Tb_SeRet_C.Text = myDt.Rows(0).Item("SerieRet_C").ToString
            Me.Tb_Desc_Ret.Text = myDt.Rows(0).Item("DescRet").ToString
            Me.Tb_Classe.Text = myDt.Rows(0).Item("ClasseDescritor").ToString
            Me.Tb_TpCI.Text = myDt.Rows(0).Item("TpDocCI").ToString
            Me.Tb_SeCI.Text = myDt.Rows(0).Item("SerieCI").ToString
            Me.Tb_SubEmp.Text = myDt.Rows(0).Item("GrupoSubEmp").ToString


            ' A row exists, so confirming edits it in place instead of inserting a second one.
            rsMode = RsTipo.UpdateRecord



        Else
            rsMode = RsTipo.NewRecord

        End If
    End Sub

    Private Sub Bt_Conf_Click(sender As Object, e As EventArgs) Handles Bt_Conf.Click
        ' Actualização
        Try
            If rsMode = RsTipo.NewRecord Then
                ' NewRow gives a row with myDt's columns; Numero is fixed at 1 to match the key
                ' used for reading, writing and deleting.
                Dim myRow As DataRow = myDt.NewRow
                myRow("Numero") = 1
                myRow("Setor") = Me.Tb_Setor.Text.ToString
                myRow("Arm") = Me.Tb_ArmMP.Text.ToString
                myRow("TpDocFt") = Me.Tb_TpFt.Text.ToString
                myRow("SerieFt") = Me.Tb_SeFt.Text.ToString
                myRow("ModeloAuto") = Me.Tb_ModeloAuto.Text.ToString
                myRow("PastaAutos") = Me.Tb_Autos.Text.ToString
                myRow("DescFat") = Me.Tb_Desc.Text.ToString
                myRow("ObraCI") = Me.Tb_ObraCI.Text.ToString
                myRow("TpDocRet_D") = Me.Tb_TpRet_D.Text.ToString
                myRow("TpDocRet_C") = Me.Tb_TpRet_C.Text.ToString
                myRow("SerieRet_D") = Me.Tb_SeRet_D.Text.ToString
                myRow("SerieRet_C") = Me.Tb_SeRet_C.Text.ToString
                myRow("DescRet") = Me.Tb_Desc_Ret.Text.ToString
                myRow("ClasseDescritor") = Me.Tb_Classe.Text.ToString
                myRow("TpDocCI") = Me.Tb_TpCI.Text.ToString
                myRow("SerieCI") = Me.Tb_SeCI.Text.ToString
                myRow("GrupoSubEmp") = Me.Tb_SubEmp.Text.ToString

                ' After this the table holds exactly the one row that EscreverParametros receives.
                myDt.Rows.Add(myRow)
            Else
                ' Assigning over row 0's values changes that row in place; a row loaded unchanged
                ' is marked Modified rather than Added.
                myDt.Rows(0).Item("Numero") = 1
                myDt.Rows(0).Item("Setor") = Me.Tb_Setor.Text.ToString
                myDt.Rows(0).Item("Arm") = Me.Tb_ArmMP.Text.ToString
                myDt.Rows(0).Item("TpDocFt") = Me.Tb_TpFt.Text.ToString
                myDt.Rows(0).Item("SerieFt") = Me.Tb_SeFt.Text.ToString
                myDt.Rows(0).Item("ModeloAuto") = Me.Tb_ModeloAuto.Text.ToString
                myDt.Rows(0).Item("PastaAutos") = Me.Tb_Autos.Text.ToString
                myDt.Rows(0).Item("DescFat") = Me.Tb_Desc.Text.ToString
                myDt.Rows(0).Item("ObraCI") = Me.Tb_ObraCI.Text.ToString
                myDt.Rows(0).Item("TpDocRet_D") = Me.Tb_TpRet_D.Text.ToString
                myDt.Rows(0).Item("TpDocRet_C") = Me.Tb_TpRet_C.Text.ToString
                myDt.Rows(0).Item("SerieRet_D") = Me.Tb_SeRet_D.Text.ToString
                myDt.Rows(0).Item("SerieRet_C") = Me.Tb_SeRet_C.Text.ToString
                myDt.Rows(0).Item("DescRet") = Me.Tb_Desc_Ret.Text.ToString
                myDt.Rows(0).Item("ClasseDescritor") = Me.Tb_Classe.Text.ToString
                myDt.Rows(0).Item("TpDocCI") = Me.Tb_TpCI.Text.ToString
                myDt.Rows(0).Item("SerieCI") = Me.Tb_SeCI.Text.ToString
                myDt.Rows(0).Item("GrupoSubEmp") = Me.Tb_SubEmp.Text.ToString

            End If

            Dim rs As New Cl_Autos
            ' Failure shows up either as a False return, reported here, or as an exception,
            ' reported by the Catch.
            If Not rs.EscreverParametros(myDt, 1) Then MsgBox("Erro ao gravar os Parâmetros!", MsgBoxStyle.Critical, "")
            rs = Nothing

        Catch ex As Exception
            MsgBox("Erro ao gravar os Parâmetros: " & ex.Message, MsgBoxStyle.Critical, "")
        End Try

        ' The form closes after Confirm whatever the outcome; the Catch above reports any
        ' failure in the steps above before it closes.
        bt_sair_Click(sender, e)
    End Sub

    Private Sub bt_cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_cancelar.Click
        myQueroSair = True

        Me.Close()
    End Sub
    Private Sub bt_Anular_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Anular.Click
        Dim ret As Boolean = False

        ' DefaultButton2 makes No the default, so an accidental Enter on the prompt does not
        ' delete the parameters.
        If MsgBox("Confirma a anulação dos Parâmetros? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "") = MsgBoxResult.Yes Then
            Dim Rs As New Cl_Autos
            ret = Rs.ApagarParametros(1)

            ' When the delete fails the form stays open with no message.
            If ret = True Then
                bt_sair_Click(sender, e)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Also called directly by Bt_Conf_Click and bt_Anular_Click, so both end by closing the form.
    ''' </summary>
    Private Sub bt_sair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_sair.Click
        myQueroSair = True

        Me.Close()
    End Sub
End Class
