' Lets an operator choose a user code and mark which main-menu options that user is forbidden to
' open, then stores those choices. Every item of the main form's menu strip is collected
' recursively. Each tagged item becomes a row holding its tag, a name indented by depth, and a
' Boolean state read from the stored per-user option. The rows are shown sorted in a grouping grid
' where only the check box is editable, and the confirm button writes each grid record back. In
' copy mode a newly validated user does not reload the grid, so the options already on screen can
' be saved under that user.
Imports System.Data.DataRow
Imports System.Data.DataTable
Imports System.Data.DataSet
Imports System.Exception
Imports System.ComponentModel.CancelEventArgs

Public Class FrmDefinirOpcoes
    ''' <summary>
    ''' Data access object shared by loading, which reads each option's stored state, and
    ''' confirming, which reads and then saves it.
    ''' </summary>
    Private oObra As New cl_Obras
    ''' <summary>
    ''' Rebuilt by CriaDataTable on every load, so rows from a previous user never carry over.
    ''' </summary>
    Private myDt As New DataTable
    ''' <summary>
    ''' Lets tb_Codigo lose focus without validating while the form is closing or being cleared.
    ''' </summary>
    Private myQueroSair As Boolean = False
    Private bCopiar As Boolean   '// Para indicar se está em modo cópia

    Private Sub FrmDefinirOpcoes_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Centres the form on the screen's working area using integer division.
        Me.Top = My.Computer.Screen.WorkingArea.Height \ 2 - Me.Height \ 2
        Me.Left = My.Computer.Screen.WorkingArea.Width \ 2 - Me.Width \ 2
        Me.Icon = FrmMain.Icon
        Me.KeyPreview = True
        tb_Codigo.Select()
        Limpar()
    End Sub

    Public Sub Limpar()
        tb_Codigo.Text = ""
        Desc_Uti.Text = ""
        Grid.Visible = False
        myQueroSair = False
        bCopiar = False
        Desc_Copia.Text = ""
        bt_Copiar.Enabled = True
    End Sub

    Public Sub LerOpcoes()
        Dim mylist As New List(Of ToolStripItem)

        CriaDataTable()

        Dim mydt1 As DataTable
        Dim sOp() As String
        Dim xTam As Int16

        For Each item As ToolStripItem In FrmMain.MenuStrip1.Items
            GetMenues(item, mylist)
        Next

        For Each obj As ToolStripItem In mylist
            ' Only items carrying a non-empty Tag become option rows, so untagged entries such as
            ' separators are dropped.
            If obj.Tag > "" Then
                sOp = Split(obj.Tag, ".")
                ' The number of dots in the tag gives the nesting depth, e.g. tag "3.2.1" splits
                ' into three parts, UBound is 2, and the name is prefixed with 10 spaces.
                xTam = UBound(sOp)
                If xTam >= 0 Then
                    Dim row As DataRow = myDt.NewRow
                    row("Opcao") = obj.Tag
                    row("NomeOpcao") = Space(xTam * 5) & Replace(obj.Text, "&", "")

                    ' One stored-option lookup is made per tagged menu item for the current user
                    ' code.
                    mydt1 = oObra.LerOpcaoMenu(tb_Codigo.Text, obj.Tag)

                    If mydt1.Rows.Count > 0 Then
                        ' A stored value of -1 means the option is forbidden and shows as a ticked
                        ' "Proibir" box; any other value, or no stored row, shows unticked.
                        If mydt1.Rows(0).Item("Estado") = -1 Then
                            row("Estado") = True
                        Else
                            row("Estado") = False
                        End If
                    Else
                        row("Estado") = False
                    End If
                    myDt.Rows.Add(row)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Depth-first walk that adds each item before its children, so parents precede their sub-items
    ''' in the list; only ToolStripMenuItem entries are descended into.
    ''' </summary>
    Public Sub GetMenues(ByVal Current As ToolStripItem, ByRef menues As List(Of ToolStripItem))
        menues.Add(Current)
        If TypeOf Current Is ToolStripMenuItem Then
            For Each item As ToolStripItem In CType(Current, ToolStripMenuItem).DropDownItems
                GetMenues(item, menues)
            Next
        End If
    End Sub

    Public Sub CriaDataTable()
        ' //Cria Grid
        myDt = New DataTable
        ' Column names must match those used by ActGrelhaCampos and by the record reads in
        ' Bt_Conf_Click.
        myDt.Columns.Add("Opcao", GetType(String))
        myDt.Columns.Add("NomeOpcao", GetType(String))
        myDt.Columns.Add("Estado", GetType(Boolean))
    End Sub

    Private Sub bt_lista_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_lista.Click
        Dim oListas As New cl_Listas
        Dim sl As String
        sl = oListas.Utilizadores()
        If sl > "" Then
            tb_Codigo.Text = sl.ToString
            tb_Codigo.Select()
            ' Tabbing out of the code box fires its Validating handler, which loads the chosen
            ' user's name and options.
            System.Windows.Forms.SendKeys.Send("{TAB}")
        Else
            tb_Codigo.Select()
        End If
        oListas = Nothing
    End Sub

    Private Sub tb_Codigo_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles tb_Codigo.Validating
        Dim mydt1 As DataTable
        ' Set by the exit, cancel and closing paths so the form can leave without forcing a valid
        ' user code.
        If myQueroSair = True Then
            e.Cancel = False
            Exit Sub
        End If
        If Trim(tb_Codigo.Text) = "" Then
            e.Cancel = False
        Else
            Dim myCl As New Cl_Utilizadores
            mydt1 = myCl.Ler(tb_Codigo.Text)
            If mydt1.Rows.Count > 0 Then
                With mydt1.Rows(0)
                    Desc_Uti.Text = .Item("Nome")

                    ' In copy mode the grid keeps the previous user's options, so confirming saves
                    ' them for this new user.
                    If bCopiar = False Then
                        ColocaOpcoes()
                    End If
                End With
            Else
                ' An unknown code is cleared and focus is held in the box by cancelling
                ' validation.
                MsgBox("Utilizador não existente!", MsgBoxStyle.Information, "Controlo de Obras")
                tb_Codigo.Text = ""
                Desc_Uti.Text = ""
                tb_Codigo.Select()
                e.Cancel = True
            End If
        End If
    End Sub

    Public Sub ColocaOpcoes()
        Dim mydt1 As DataTable
        Dim Dv1 As DataView

        LerOpcoes()

        If myDt.Rows.Count > 0 Then
            Dv1 = New DataView(myDt)
            Dv1 = myDt.DefaultView
            ' The sort is on the tag as text, so "1.10" comes before "1.2".
            Dv1.Sort = "Opcao"
            ' The grid is bound to this sorted copy, not to myDt, so edits in the grid do not
            ' change myDt.
            mydt1 = Dv1.ToTable
            ' Editing is allowed only so the check box can change; adding and removing rows is
            ' turned off.
            Call ActGrelha(False, False, True)
            Call ActGrelhaCampos(mydt1)
            Grid.Visible = True
        Else
            Limpar()
            tb_Codigo.Select()
        End If
    End Sub

    Public Sub ActGrelha(ByVal bPodeAdicionar As Boolean, ByVal bPodeApagar As Boolean, ByVal bPodeEditar As Boolean)

        With Grid
            .GridVisualStyles = CType(9, Syncfusion.Windows.Forms.GridVisualStyles)
            .EnableAutoSize = True
            .Table.DefaultRecordRowHeight = 20
            .Table.DefaultColumnHeaderRowHeight = 20
            .AllowedOptimizations = Syncfusion.Grouping.EngineOptimizations.DisableCounters
            .TableOptions.ListBoxSelectionMode = SelectionMode.One
            .TableOptions.ListBoxSelectionColorOptions = CType(1, Syncfusion.Windows.Forms.Grid.Grouping.GridListBoxSelectionColorOptions)
            .TableDescriptor.AllowEdit = bPodeEditar
            .TableDescriptor.AllowNew = bPodeAdicionar
            .TableDescriptor.AllowRemove = bPodeApagar
            .TopLevelGroupOptions.ShowCaption = False
            .BorderStyle = BorderStyle.None
        End With
    End Sub

    Public Sub ActGrelhaCampos(ByVal dt As DataTable)

        With Grid
            ''limpa o grid
            .DataSource = Nothing
            .DataSource = dt

            .TableOptions.AllowSelection = Syncfusion.Windows.Forms.Grid.GridSelectionFlags.Row Or Syncfusion.Windows.Forms.Grid.GridSelectionFlags.AlphaBlend
            Grid.TableModel.Options.AlphaBlendSelectionColor = System.Drawing.Color.Blue
            ''esconde a terceira barra
            .TopLevelGroupOptions.ShowCaption = False

            .TableDescriptor.Columns("Opcao").Width = 100
            .TableDescriptor.Columns("Opcao").HeaderText = "Opção"
            .TableDescriptor.Columns("Opcao").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("Opcao").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            ' Only the Estado column stays editable, since Opcao and NomeOpcao are read-only.
            .TableDescriptor.Columns("Opcao").ReadOnly = True
            .TableDescriptor.Columns("NomeOpcao").Width = 400
            .TableDescriptor.Columns("NomeOpcao").HeaderText = "Nome Opção"
            .TableDescriptor.Columns("NomeOpcao").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Left
            .TableDescriptor.Columns("NomeOpcao").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("NomeOpcao").Appearance.AnyRecordFieldCell.MaxLength = 50
            .TableDescriptor.Columns("NomeOpcao").ReadOnly = True
            .TableDescriptor.Columns("Estado").Width = 50
            .TableDescriptor.Columns("Estado").HeaderText = "Proibir"
            .TableDescriptor.Columns("Estado").Appearance.AnyRecordFieldCell.HorizontalAlignment = Syncfusion.Windows.Forms.Grid.GridHorizontalAlignment.Center
            .TableDescriptor.Columns("Estado").Appearance.AnyRecordFieldCell.VerticalAlignment = Syncfusion.Windows.Forms.Grid.GridVerticalAlignment.Middle
            .TableDescriptor.Columns("Estado").Appearance.AnyRecordFieldCell.CellType = Syncfusion.Windows.Forms.Grid.GridCellTypeName.CheckBox
            .TableDescriptor.Columns("Estado").Appearance.AnyRecordFieldCell.ValueMember = "Estado"
        End With
    End Sub

    Private Sub FrmDefinirOpcoes_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' With KeyPreview on, Enter moves focus forward like Tab and Escape moves it back like
        ' Shift+Tab.
        If e.KeyData = Keys.Return Then
            e.SuppressKeyPress = True
            System.Windows.Forms.SendKeys.Send("{TAB}")
        End If
        If e.KeyData = Keys.Escape Then
            e.SuppressKeyPress = True
            System.Windows.Forms.SendKeys.Send("+{TAB}")
        End If
    End Sub

    Private Sub tb_Codigo_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles tb_Codigo.KeyUp
        ' // Se pressionar Ctrl+L
        Select Case e.KeyCode
            Case Keys.L
                ' Ctrl+L in the code box opens the same user list as the list button.
                If e.Control Then
                    bt_lista_Click(sender, e)
                End If
        End Select
    End Sub

    Private Sub Bt_sair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_sair.Click
        ' Set before Close so the code box's Validating handler does not block closing.
        myQueroSair = True
        Me.Close()
    End Sub

    Private Sub Bt_cancelar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_cancelar.Click
        myQueroSair = True
        Limpar()
        tb_Codigo.Select()
    End Sub

    Private Sub FrmDefinirOpcoes_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        myQueroSair = True
        e.Cancel = False
    End Sub

    Private Sub Bt_Conf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Bt_Conf.Click
        Dim x As Integer
        Dim oRecord As Syncfusion.Grouping.Record
        Dim mydt1 As DataTable
        Dim bNexiste As Boolean = False
        ' Nothing is saved until a user code has been entered.
        If tb_Codigo.Text > "" Then
            For x = 0 To Grid.Table.Records.Count - 1
                bNexiste = True
                oRecord = Grid.Table.Records(x)
                mydt1 = oObra.LerOpcaoMenu(tb_Codigo.Text, oRecord.GetValue("Opcao"))
                ' No stored row exists for this option: a row with state -1 is added only when the
                ' box is ticked, and an unticked option is passed on with no row added.
                If mydt1.Rows.Count = 0 Then
                    If oRecord.GetValue("Estado") = True Then
                        Dim row As DataRow = mydt1.NewRow
                        row("CodUtil") = tb_Codigo.Text
                        row("Opcao") = oRecord.GetValue("Opcao")
                        row("NomeOpcao") = oRecord.GetValue("NomeOpcao")
                        row("Estado") = -1
                        mydt1.Rows.Add(row)
                        bNexiste = True
                    End If
                Else
                    ' // Se estiver a -1 é porque está proibida, logo, não há permissão ****
                    ' // Se estiver a 0 é porque existe permissão, logo, poem-se a estado -1 para ficar proibido
                    If oRecord.GetValue("Estado") = True Then
                        mydt1.Rows(0)("Estado") = -1
                    Else
                        mydt1.Rows(0)("Estado") = 0
                    End If
                    ' GravaOpcao receives True for options with no stored row and False when a
                    ' stored row was found and changed.
                    bNexiste = False
                End If
                oObra.GravaOpcao(mydt1, bNexiste)
            Next
            ' After saving, the form resets for the next user, which also leaves copy mode.
            Limpar()
            tb_Codigo.Select()
        Else
            MsgBox("Deve introduzir o Utilizador!", MsgBoxStyle.Information, "Controlo de Obras")
        End If
    End Sub

    Private Sub bt_Copiar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Copiar.Click
        ' Copy mode leaves the grid showing the current options while the code box is cleared for
        ' the target user.
        bCopiar = True
        Desc_Copia.Text = "Modo Cópia"
        Desc_Uti.Text = ""
        tb_Codigo.Text = ""
        bt_Copiar.Enabled = False
        tb_Codigo.Select()

    End Sub
End Class
