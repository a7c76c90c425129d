Partial Class FrmConsultaObra
    Inherits System.Windows.Forms.Form

    'NOTA: o procedimento que se segue é exigido pelo Windows Form Designer
    'Pode ser modificado no Windows Form Designer.  
    'Não o modifique com o editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        GroupBox1 = New GroupBox()
        Bt_Ok = New Button()
        Label20 = New Label()
        Label19 = New Label()
        Dtp_Final = New DateTimePicker()
        Dtp_Inicial = New DateTimePicker()
        Dtp_Fim = New DateTimePicker()
        Dtp_Prev = New DateTimePicker()
        Dtp_In = New DateTimePicker()
        Tb_DataFim = New TextBox()
        Tb_DataPrev = New TextBox()
        Label23 = New Label()
        Label22 = New Label()
        Label21 = New Label()
        Tb_DataIn = New TextBox()
        Tb_Desc = New TextBox()
        lb_Codigo = New Label()
        Bt_lista_Obra = New Button()
        Tb_Obra = New TextBox()
        Tb_MargV = New TextBox()
        Tb_MargP = New TextBox()
        Label11 = New Label()
        Label10 = New Label()
        Tb_Vendas = New TextBox()
        Label8 = New Label()
        Tb_CustoPrev = New TextBox()
        Tb_Adj = New TextBox()
        Label7 = New Label()
        Label6 = New Label()
        GroupBox2 = New GroupBox()
        Tb_DescCP = New TextBox()
        Tb_CPostal = New TextBox()
        Tb_Local = New TextBox()
        Tb_Morada = New TextBox()
        Tb_Cli = New TextBox()
        Label5 = New Label()
        Tb_Nome = New TextBox()
        Label4 = New Label()
        Label3 = New Label()
        Label1 = New Label()
        Label2 = New Label()
        Painel = New Syncfusion.Windows.Forms.Tools.TabControlAdv()
        TabPageAdv1 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Grid_Vendas = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        TabPageAdv2 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Grid_Despesas = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        TabPageAdv3 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Grid_Artigos = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        TabPageAdv7 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Grid_Art_Res = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        TabPageAdv4 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Grid_Mao = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        TabPageAdv8 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Grid_DespDiv = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        TabPageAdv9 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Grid_Equip = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        TabPageAdv10 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Grid_SubContrato = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        TabPageAdv5 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        GridGroupingControl1 = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Grid_Custos = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        TabPageAdv6 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Grid_Reter = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Bt_sair = New Button()
        GroupBox3 = New GroupBox()
        Label26 = New Label()
        Tb_SubContratos = New TextBox()
        Label25 = New Label()
        Label24 = New Label()
        Tb_Adiant = New TextBox()
        Tb_Reg = New TextBox()
        Label18 = New Label()
        Label17 = New Label()
        Tb_Equip = New TextBox()
        Tb_DespDiv = New TextBox()
        Tb_Reter = New TextBox()
        Label16 = New Label()
        Label9 = New Label()
        Tb_CustosI = New TextBox()
        Label15 = New Label()
        Tb_Custos = New TextBox()
        Label14 = New Label()
        Tb_Mao = New TextBox()
        Label13 = New Label()
        Tb_Artigos = New TextBox()
        Label12 = New Label()
        Tb_Despesas = New TextBox()
        Bt_Excel = New Button()
        Bt_Cancelar = New Button()
        Bt_Imp = New Button()
        TabPageAdv11 = New Syncfusion.Windows.Forms.Tools.TabPageAdv()
        Grid_Consumos = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Tb_Consumos = New TextBox()
        Label27 = New Label()
        GroupBox1.SuspendLayout()
        GroupBox2.SuspendLayout()
        CType(Painel, System.ComponentModel.ISupportInitialize).BeginInit()
        Painel.SuspendLayout()
        TabPageAdv1.SuspendLayout()
        CType(Grid_Vendas, System.ComponentModel.ISupportInitialize).BeginInit()
        TabPageAdv2.SuspendLayout()
        CType(Grid_Despesas, System.ComponentModel.ISupportInitialize).BeginInit()
        TabPageAdv3.SuspendLayout()
        CType(Grid_Artigos, System.ComponentModel.ISupportInitialize).BeginInit()
        TabPageAdv7.SuspendLayout()
        CType(Grid_Art_Res, System.ComponentModel.ISupportInitialize).BeginInit()
        TabPageAdv4.SuspendLayout()
        CType(Grid_Mao, System.ComponentModel.ISupportInitialize).BeginInit()
        TabPageAdv8.SuspendLayout()
        CType(Grid_DespDiv, System.ComponentModel.ISupportInitialize).BeginInit()
        TabPageAdv9.SuspendLayout()
        CType(Grid_Equip, System.ComponentModel.ISupportInitialize).BeginInit()
        TabPageAdv10.SuspendLayout()
        CType(Grid_SubContrato, System.ComponentModel.ISupportInitialize).BeginInit()
        TabPageAdv5.SuspendLayout()
        CType(GridGroupingControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Grid_Custos, System.ComponentModel.ISupportInitialize).BeginInit()
        TabPageAdv6.SuspendLayout()
        CType(Grid_Reter, System.ComponentModel.ISupportInitialize).BeginInit()
        GroupBox3.SuspendLayout()
        TabPageAdv11.SuspendLayout()
        CType(Grid_Consumos, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' GroupBox1
        ' 
        GroupBox1.Controls.Add(Bt_Ok)
        GroupBox1.Controls.Add(Label20)
        GroupBox1.Controls.Add(Label19)
        GroupBox1.Controls.Add(Dtp_Final)
        GroupBox1.Controls.Add(Dtp_Inicial)
        GroupBox1.Controls.Add(Dtp_Fim)
        GroupBox1.Controls.Add(Dtp_Prev)
        GroupBox1.Controls.Add(Dtp_In)
        GroupBox1.Controls.Add(Tb_DataFim)
        GroupBox1.Controls.Add(Tb_DataPrev)
        GroupBox1.Controls.Add(Label23)
        GroupBox1.Controls.Add(Label22)
        GroupBox1.Controls.Add(Label21)
        GroupBox1.Controls.Add(Tb_DataIn)
        GroupBox1.Controls.Add(Tb_Desc)
        GroupBox1.Controls.Add(lb_Codigo)
        GroupBox1.Controls.Add(Bt_lista_Obra)
        GroupBox1.Controls.Add(Tb_Obra)
        GroupBox1.Location = New Point(5, 5)
        GroupBox1.Name = "GroupBox1"
        GroupBox1.Size = New Size(686, 159)
        GroupBox1.TabIndex = 216
        GroupBox1.TabStop = False
        GroupBox1.Text = "Informação Obra "
        ' 
        ' Bt_Ok
        ' 
        Bt_Ok.CausesValidation = False
        Bt_Ok.Location = New Point(651, 83)
        Bt_Ok.Name = "Bt_Ok"
        Bt_Ok.Size = New Size(30, 22)
        Bt_Ok.TabIndex = 228
        Bt_Ok.TabStop = False
        Bt_Ok.Text = "OK"
        Bt_Ok.TextAlign = ContentAlignment.TopLeft
        Bt_Ok.UseVisualStyleBackColor = True
        ' 
        ' Label20
        ' 
        Label20.Location = New Point(466, 98)
        Label20.Name = "Label20"
        Label20.Size = New Size(70, 20)
        Label20.TabIndex = 227
        Label20.Text = "Data Final"
        Label20.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label19
        ' 
        Label19.Location = New Point(466, 69)
        Label19.Name = "Label19"
        Label19.Size = New Size(70, 20)
        Label19.TabIndex = 226
        Label19.Text = "Data Inicial"
        Label19.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Dtp_Final
        ' 
        Dtp_Final.Checked = False
        Dtp_Final.CustomFormat = "dd-MM-yyyy"
        Dtp_Final.Format = DateTimePickerFormat.[Short]
        Dtp_Final.Location = New Point(542, 99)
        Dtp_Final.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Dtp_Final.Name = "Dtp_Final"
        Dtp_Final.Size = New Size(100, 20)
        Dtp_Final.TabIndex = 225
        ' 
        ' Dtp_Inicial
        ' 
        Dtp_Inicial.Checked = False
        Dtp_Inicial.CustomFormat = "dd-MM-yyyy"
        Dtp_Inicial.Format = DateTimePickerFormat.[Short]
        Dtp_Inicial.Location = New Point(542, 73)
        Dtp_Inicial.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Dtp_Inicial.Name = "Dtp_Inicial"
        Dtp_Inicial.Size = New Size(100, 20)
        Dtp_Inicial.TabIndex = 224
        ' 
        ' Dtp_Fim
        ' 
        Dtp_Fim.Checked = False
        Dtp_Fim.CustomFormat = "dd-MM-yyyy"
        Dtp_Fim.Format = DateTimePickerFormat.[Short]
        Dtp_Fim.Location = New Point(98, 125)
        Dtp_Fim.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Dtp_Fim.Name = "Dtp_Fim"
        Dtp_Fim.ShowCheckBox = True
        Dtp_Fim.Size = New Size(100, 20)
        Dtp_Fim.TabIndex = 223
        ' 
        ' Dtp_Prev
        ' 
        Dtp_Prev.Checked = False
        Dtp_Prev.CustomFormat = "dd-MM-yyyy"
        Dtp_Prev.Format = DateTimePickerFormat.[Short]
        Dtp_Prev.Location = New Point(98, 99)
        Dtp_Prev.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Dtp_Prev.Name = "Dtp_Prev"
        Dtp_Prev.ShowCheckBox = True
        Dtp_Prev.Size = New Size(100, 20)
        Dtp_Prev.TabIndex = 222
        ' 
        ' Dtp_In
        ' 
        Dtp_In.Checked = False
        Dtp_In.CustomFormat = "dd-MM-yyyy"
        Dtp_In.Format = DateTimePickerFormat.[Short]
        Dtp_In.Location = New Point(98, 73)
        Dtp_In.MinDate = New Date(1900, 1, 1, 0, 0, 0, 0)
        Dtp_In.Name = "Dtp_In"
        Dtp_In.ShowCheckBox = True
        Dtp_In.Size = New Size(100, 20)
        Dtp_In.TabIndex = 221
        ' 
        ' Tb_DataFim
        ' 
        Tb_DataFim.Location = New Point(98, 125)
        Tb_DataFim.MaxLength = 10
        Tb_DataFim.Name = "Tb_DataFim"
        Tb_DataFim.Size = New Size(100, 20)
        Tb_DataFim.TabIndex = 217
        ' 
        ' Tb_DataPrev
        ' 
        Tb_DataPrev.Location = New Point(98, 99)
        Tb_DataPrev.MaxLength = 10
        Tb_DataPrev.Name = "Tb_DataPrev"
        Tb_DataPrev.Size = New Size(100, 20)
        Tb_DataPrev.TabIndex = 216
        ' 
        ' Label23
        ' 
        Label23.Location = New Point(16, 125)
        Label23.Name = "Label23"
        Label23.Size = New Size(82, 20)
        Label23.TabIndex = 220
        Label23.Text = "Data Fim"
        Label23.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label22
        ' 
        Label22.Location = New Point(16, 98)
        Label22.Name = "Label22"
        Label22.Size = New Size(82, 20)
        Label22.TabIndex = 219
        Label22.Text = "Data Prev. Fim"
        Label22.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label21
        ' 
        Label21.Location = New Point(16, 75)
        Label21.Name = "Label21"
        Label21.Size = New Size(82, 20)
        Label21.TabIndex = 218
        Label21.Text = "Data Início"
        Label21.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Tb_DataIn
        ' 
        Tb_DataIn.Location = New Point(98, 73)
        Tb_DataIn.MaxLength = 10
        Tb_DataIn.Name = "Tb_DataIn"
        Tb_DataIn.Size = New Size(100, 20)
        Tb_DataIn.TabIndex = 215
        ' 
        ' Tb_Desc
        ' 
        Tb_Desc.Location = New Point(233, 18)
        Tb_Desc.MaxLength = 80
        Tb_Desc.Multiline = True
        Tb_Desc.Name = "Tb_Desc"
        Tb_Desc.Size = New Size(372, 36)
        Tb_Desc.TabIndex = 10
        ' 
        ' lb_Codigo
        ' 
        lb_Codigo.Location = New Point(16, 16)
        lb_Codigo.Name = "lb_Codigo"
        lb_Codigo.Size = New Size(61, 20)
        lb_Codigo.TabIndex = 213
        lb_Codigo.Text = "No Obra"
        lb_Codigo.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Bt_lista_Obra
        ' 
        Bt_lista_Obra.CausesValidation = False
        Bt_lista_Obra.Location = New Point(184, 18)
        Bt_lista_Obra.Name = "Bt_lista_Obra"
        Bt_lista_Obra.Size = New Size(21, 22)
        Bt_lista_Obra.TabIndex = 214
        Bt_lista_Obra.TabStop = False
        Bt_lista_Obra.Text = "..."
        Bt_lista_Obra.TextAlign = ContentAlignment.TopLeft
        Bt_lista_Obra.UseVisualStyleBackColor = True
        ' 
        ' Tb_Obra
        ' 
        Tb_Obra.Location = New Point(83, 19)
        Tb_Obra.MaxLength = 15
        Tb_Obra.Name = "Tb_Obra"
        Tb_Obra.Size = New Size(100, 20)
        Tb_Obra.TabIndex = 5
        ' 
        ' Tb_MargV
        ' 
        Tb_MargV.Location = New Point(137, 419)
        Tb_MargV.MaxLength = 15
        Tb_MargV.Name = "Tb_MargV"
        Tb_MargV.Size = New Size(100, 20)
        Tb_MargV.TabIndex = 235
        Tb_MargV.TextAlign = HorizontalAlignment.Right
        ' 
        ' Tb_MargP
        ' 
        Tb_MargP.Location = New Point(137, 445)
        Tb_MargP.MaxLength = 15
        Tb_MargP.Name = "Tb_MargP"
        Tb_MargP.Size = New Size(100, 20)
        Tb_MargP.TabIndex = 234
        Tb_MargP.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label11
        ' 
        Label11.Location = New Point(7, 445)
        Label11.Name = "Label11"
        Label11.Size = New Size(91, 20)
        Label11.TabIndex = 233
        Label11.Text = "Margem (%)"
        Label11.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label10
        ' 
        Label10.Location = New Point(7, 418)
        Label10.Name = "Label10"
        Label10.Size = New Size(91, 20)
        Label10.TabIndex = 232
        Label10.Text = "Margem (Vlr)"
        Label10.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Tb_Vendas
        ' 
        Tb_Vendas.Location = New Point(137, 386)
        Tb_Vendas.MaxLength = 15
        Tb_Vendas.Name = "Tb_Vendas"
        Tb_Vendas.Size = New Size(100, 20)
        Tb_Vendas.TabIndex = 229
        Tb_Vendas.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label8
        ' 
        Label8.Location = New Point(7, 386)
        Label8.Name = "Label8"
        Label8.Size = New Size(54, 20)
        Label8.TabIndex = 228
        Label8.Text = "Vendas"
        Label8.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Tb_CustoPrev
        ' 
        Tb_CustoPrev.Location = New Point(137, 45)
        Tb_CustoPrev.MaxLength = 15
        Tb_CustoPrev.Name = "Tb_CustoPrev"
        Tb_CustoPrev.Size = New Size(100, 20)
        Tb_CustoPrev.TabIndex = 227
        Tb_CustoPrev.TextAlign = HorizontalAlignment.Right
        ' 
        ' Tb_Adj
        ' 
        Tb_Adj.Location = New Point(137, 19)
        Tb_Adj.MaxLength = 15
        Tb_Adj.Name = "Tb_Adj"
        Tb_Adj.Size = New Size(100, 20)
        Tb_Adj.TabIndex = 226
        Tb_Adj.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label7
        ' 
        Label7.Location = New Point(7, 45)
        Label7.Name = "Label7"
        Label7.Size = New Size(91, 20)
        Label7.TabIndex = 225
        Label7.Text = "Custo Previsto"
        Label7.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label6
        ' 
        Label6.Location = New Point(7, 19)
        Label6.Name = "Label6"
        Label6.Size = New Size(103, 20)
        Label6.TabIndex = 224
        Label6.Text = "Valor Adjudicado"
        Label6.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' GroupBox2
        ' 
        GroupBox2.Controls.Add(Tb_DescCP)
        GroupBox2.Controls.Add(Tb_CPostal)
        GroupBox2.Controls.Add(Tb_Local)
        GroupBox2.Controls.Add(Tb_Morada)
        GroupBox2.Controls.Add(Tb_Cli)
        GroupBox2.Controls.Add(Label5)
        GroupBox2.Controls.Add(Tb_Nome)
        GroupBox2.Controls.Add(Label4)
        GroupBox2.Controls.Add(Label3)
        GroupBox2.Controls.Add(Label1)
        GroupBox2.Controls.Add(Label2)
        GroupBox2.Location = New Point(707, 5)
        GroupBox2.Name = "GroupBox2"
        GroupBox2.Size = New Size(571, 159)
        GroupBox2.TabIndex = 218
        GroupBox2.TabStop = False
        GroupBox2.Text = "Informação Cliente"
        ' 
        ' Tb_DescCP
        ' 
        Tb_DescCP.Enabled = False
        Tb_DescCP.Location = New Point(188, 117)
        Tb_DescCP.MaxLength = 50
        Tb_DescCP.Name = "Tb_DescCP"
        Tb_DescCP.Size = New Size(215, 20)
        Tb_DescCP.TabIndex = 225
        ' 
        ' Tb_CPostal
        ' 
        Tb_CPostal.Enabled = False
        Tb_CPostal.Location = New Point(101, 117)
        Tb_CPostal.MaxLength = 10
        Tb_CPostal.Name = "Tb_CPostal"
        Tb_CPostal.Size = New Size(71, 20)
        Tb_CPostal.TabIndex = 224
        ' 
        ' Tb_Local
        ' 
        Tb_Local.Enabled = False
        Tb_Local.Location = New Point(101, 91)
        Tb_Local.MaxLength = 50
        Tb_Local.Name = "Tb_Local"
        Tb_Local.Size = New Size(302, 20)
        Tb_Local.TabIndex = 223
        ' 
        ' Tb_Morada
        ' 
        Tb_Morada.Enabled = False
        Tb_Morada.Location = New Point(101, 65)
        Tb_Morada.MaxLength = 80
        Tb_Morada.Name = "Tb_Morada"
        Tb_Morada.Size = New Size(302, 20)
        Tb_Morada.TabIndex = 222
        ' 
        ' Tb_Cli
        ' 
        Tb_Cli.Enabled = False
        Tb_Cli.Location = New Point(101, 12)
        Tb_Cli.MaxLength = 15
        Tb_Cli.Name = "Tb_Cli"
        Tb_Cli.Size = New Size(71, 20)
        Tb_Cli.TabIndex = 221
        ' 
        ' Label5
        ' 
        Label5.Location = New Point(15, 12)
        Label5.Name = "Label5"
        Label5.Size = New Size(61, 20)
        Label5.TabIndex = 220
        Label5.Text = "Cliente"
        Label5.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Tb_Nome
        ' 
        Tb_Nome.Enabled = False
        Tb_Nome.Location = New Point(101, 38)
        Tb_Nome.MaxLength = 80
        Tb_Nome.Name = "Tb_Nome"
        Tb_Nome.Size = New Size(302, 20)
        Tb_Nome.TabIndex = 219
        ' 
        ' Label4
        ' 
        Label4.Location = New Point(15, 117)
        Label4.Name = "Label4"
        Label4.Size = New Size(61, 20)
        Label4.TabIndex = 218
        Label4.Text = "Cod. Postal"
        Label4.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label3
        ' 
        Label3.Location = New Point(15, 90)
        Label3.Name = "Label3"
        Label3.Size = New Size(61, 20)
        Label3.TabIndex = 217
        Label3.Text = "Localidade"
        Label3.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label1
        ' 
        Label1.Location = New Point(15, 38)
        Label1.Name = "Label1"
        Label1.Size = New Size(61, 20)
        Label1.TabIndex = 215
        Label1.Text = "Nome"
        Label1.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label2
        ' 
        Label2.Location = New Point(15, 65)
        Label2.Name = "Label2"
        Label2.Size = New Size(61, 20)
        Label2.TabIndex = 216
        Label2.Text = "Morada"
        Label2.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Painel
        ' 
        Painel.ActiveTabColor = Color.FromArgb(CByte(1), CByte(115), CByte(199))
        Painel.BeforeTouchSize = New Size(1004, 498)
        Painel.Controls.Add(TabPageAdv1)
        Painel.Controls.Add(TabPageAdv2)
        Painel.Controls.Add(TabPageAdv3)
        Painel.Controls.Add(TabPageAdv7)
        Painel.Controls.Add(TabPageAdv4)
        Painel.Controls.Add(TabPageAdv8)
        Painel.Controls.Add(TabPageAdv9)
        Painel.Controls.Add(TabPageAdv10)
        Painel.Controls.Add(TabPageAdv11)
        Painel.Controls.Add(TabPageAdv5)
        Painel.Controls.Add(TabPageAdv6)
        Painel.InactiveTabColor = Color.FromArgb(CByte(225), CByte(225), CByte(225))
        Painel.ItemSize = New Size(90, 22)
        Painel.Location = New Point(5, 184)
        Painel.Multiline = True
        Painel.Name = "Painel"
        Painel.Size = New Size(1004, 498)
        Painel.SizeMode = Syncfusion.Windows.Forms.Tools.TabSizeMode.ShrinkToFit
        Painel.TabIndex = 219
        ' 
        ' TabPageAdv1
        ' 
        TabPageAdv1.AutoSizeMode = AutoSizeMode.GrowAndShrink
        TabPageAdv1.Controls.Add(Grid_Vendas)
        TabPageAdv1.Image = Nothing
        TabPageAdv1.ImageSize = New Size(16, 16)
        TabPageAdv1.Location = New Point(1, 25)
        TabPageAdv1.Name = "TabPageAdv1"
        TabPageAdv1.ShowCloseButton = True
        TabPageAdv1.Size = New Size(1001, 471)
        TabPageAdv1.TabIndex = 1
        TabPageAdv1.Text = "Vendas"
        TabPageAdv1.ThemesEnabled = False
        ' 
        ' Grid_Vendas
        ' 
        Grid_Vendas.AlphaBlendSelectionColor = Color.FromArgb(CByte(64), CByte(0), CByte(120), CByte(215))
        Grid_Vendas.BackColor = SystemColors.Control
        Grid_Vendas.Dock = DockStyle.Fill
        Grid_Vendas.Location = New Point(0, 0)
        Grid_Vendas.Name = "Grid_Vendas"
        Grid_Vendas.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Grid_Vendas.Size = New Size(1001, 471)
        Grid_Vendas.TabIndex = 0
        Grid_Vendas.Text = "GridGroupingControl1"
        Grid_Vendas.UseRightToLeftCompatibleTextBox = True
        Grid_Vendas.VersionInfo = "16.4460.0.42"
        ' 
        ' TabPageAdv2
        ' 
        TabPageAdv2.Controls.Add(Grid_Despesas)
        TabPageAdv2.Image = Nothing
        TabPageAdv2.ImageSize = New Size(16, 16)
        TabPageAdv2.Location = New Point(1, 25)
        TabPageAdv2.Name = "TabPageAdv2"
        TabPageAdv2.ShowCloseButton = True
        TabPageAdv2.Size = New Size(1001, 471)
        TabPageAdv2.TabIndex = 2
        TabPageAdv2.Text = "Despesas"
        TabPageAdv2.ThemesEnabled = False
        ' 
        ' Grid_Despesas
        ' 
        Grid_Despesas.AlphaBlendSelectionColor = Color.FromArgb(CByte(64), CByte(0), CByte(120), CByte(215))
        Grid_Despesas.BackColor = SystemColors.Control
        Grid_Despesas.Dock = DockStyle.Fill
        Grid_Despesas.Location = New Point(0, 0)
        Grid_Despesas.Name = "Grid_Despesas"
        Grid_Despesas.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Grid_Despesas.Size = New Size(1001, 471)
        Grid_Despesas.TabIndex = 1
        Grid_Despesas.Text = "GridGroupingControl1"
        Grid_Despesas.UseRightToLeftCompatibleTextBox = True
        Grid_Despesas.VersionInfo = "16.4460.0.42"
        ' 
        ' TabPageAdv3
        ' 
        TabPageAdv3.Controls.Add(Grid_Artigos)
        TabPageAdv3.Image = Nothing
        TabPageAdv3.ImageSize = New Size(16, 16)
        TabPageAdv3.Location = New Point(1, 25)
        TabPageAdv3.Name = "TabPageAdv3"
        TabPageAdv3.ShowCloseButton = True
        TabPageAdv3.Size = New Size(1001, 471)
        TabPageAdv3.TabIndex = 3
        TabPageAdv3.Text = "Artigos"
        TabPageAdv3.ThemesEnabled = False
        ' 
        ' Grid_Artigos
        ' 
        Grid_Artigos.AlphaBlendSelectionColor = Color.FromArgb(CByte(64), CByte(0), CByte(120), CByte(215))
        Grid_Artigos.BackColor = SystemColors.Control
        Grid_Artigos.Dock = DockStyle.Fill
        Grid_Artigos.Location = New Point(0, 0)
        Grid_Artigos.Name = "Grid_Artigos"
        Grid_Artigos.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Grid_Artigos.Size = New Size(1001, 471)
        Grid_Artigos.TabIndex = 2
        Grid_Artigos.Text = "GridGroupingControl1"
        Grid_Artigos.UseRightToLeftCompatibleTextBox = True
        Grid_Artigos.VersionInfo = "16.4460.0.42"
        ' 
        ' TabPageAdv7
        ' 
        TabPageAdv7.Controls.Add(Grid_Art_Res)
        TabPageAdv7.Image = Nothing
        TabPageAdv7.ImageSize = New Size(16, 16)
        TabPageAdv7.Location = New Point(1, 25)
        TabPageAdv7.Name = "TabPageAdv7"
        TabPageAdv7.ShowCloseButton = True
        TabPageAdv7.Size = New Size(1001, 471)
        TabPageAdv7.TabIndex = 7
        TabPageAdv7.Text = "Artigos (Res)"
        TabPageAdv7.ThemesEnabled = False
        ' 
        ' Grid_Art_Res
        ' 
        Grid_Art_Res.AlphaBlendSelectionColor = Color.FromArgb(CByte(64), CByte(0), CByte(120), CByte(215))
        Grid_Art_Res.BackColor = SystemColors.Control
        Grid_Art_Res.Dock = DockStyle.Fill
        Grid_Art_Res.Location = New Point(0, 0)
        Grid_Art_Res.Name = "Grid_Art_Res"
        Grid_Art_Res.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Grid_Art_Res.Size = New Size(1001, 471)
        Grid_Art_Res.TabIndex = 0
        Grid_Art_Res.Text = "Grid_Art_Res"
        Grid_Art_Res.UseRightToLeftCompatibleTextBox = True
        Grid_Art_Res.VersionInfo = "16.4460.0.42"
        ' 
        ' TabPageAdv4
        ' 
        TabPageAdv4.Controls.Add(Grid_Mao)
        TabPageAdv4.Image = Nothing
        TabPageAdv4.ImageSize = New Size(16, 16)
        TabPageAdv4.Location = New Point(1, 25)
        TabPageAdv4.Name = "TabPageAdv4"
        TabPageAdv4.ShowCloseButton = True
        TabPageAdv4.Size = New Size(1001, 471)
        TabPageAdv4.TabIndex = 4
        TabPageAdv4.Text = "Mão Obra"
        TabPageAdv4.ThemesEnabled = False
        ' 
        ' Grid_Mao
        ' 
        Grid_Mao.AlphaBlendSelectionColor = Color.FromArgb(CByte(64), CByte(0), CByte(120), CByte(215))
        Grid_Mao.BackColor = SystemColors.Control
        Grid_Mao.Dock = DockStyle.Fill
        Grid_Mao.Location = New Point(0, 0)
        Grid_Mao.Name = "Grid_Mao"
        Grid_Mao.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Grid_Mao.Size = New Size(1001, 471)
        Grid_Mao.TabIndex = 2
        Grid_Mao.Text = "GridGroupingControl1"
        Grid_Mao.UseRightToLeftCompatibleTextBox = True
        Grid_Mao.VersionInfo = "16.4460.0.42"
        ' 
        ' TabPageAdv8
        ' 
        TabPageAdv8.Controls.Add(Grid_DespDiv)
        TabPageAdv8.Image = Nothing
        TabPageAdv8.ImageSize = New Size(16, 16)
        TabPageAdv8.Location = New Point(1, 25)
        TabPageAdv8.Name = "TabPageAdv8"
        TabPageAdv8.ShowCloseButton = True
        TabPageAdv8.Size = New Size(1001, 471)
        TabPageAdv8.TabIndex = 8
        TabPageAdv8.Text = "Desp. Diversas"
        TabPageAdv8.ThemesEnabled = False
        ' 
        ' Grid_DespDiv
        ' 
        Grid_DespDiv.AlphaBlendSelectionColor = Color.FromArgb(CByte(64), CByte(0), CByte(120), CByte(215))
        Grid_DespDiv.BackColor = SystemColors.Control
        Grid_DespDiv.Dock = DockStyle.Fill
        Grid_DespDiv.Location = New Point(0, 0)
        Grid_DespDiv.Name = "Grid_DespDiv"
        Grid_DespDiv.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Grid_DespDiv.Size = New Size(1001, 471)
        Grid_DespDiv.TabIndex = 0
        Grid_DespDiv.Text = "GridGroupingControl2"
        Grid_DespDiv.UseRightToLeftCompatibleTextBox = True
        Grid_DespDiv.VersionInfo = "16.4460.0.42"
        ' 
        ' TabPageAdv9
        ' 
        TabPageAdv9.Controls.Add(Grid_Equip)
        TabPageAdv9.Image = Nothing
        TabPageAdv9.ImageSize = New Size(16, 16)
        TabPageAdv9.Location = New Point(1, 25)
        TabPageAdv9.Name = "TabPageAdv9"
        TabPageAdv9.ShowCloseButton = True
        TabPageAdv9.Size = New Size(1001, 471)
        TabPageAdv9.TabIndex = 9
        TabPageAdv9.Text = "Equipamentos"
        TabPageAdv9.ThemesEnabled = False
        ' 
        ' Grid_Equip
        ' 
        Grid_Equip.AlphaBlendSelectionColor = Color.FromArgb(CByte(64), CByte(0), CByte(120), CByte(215))
        Grid_Equip.BackColor = SystemColors.Control
        Grid_Equip.Dock = DockStyle.Fill
        Grid_Equip.Location = New Point(0, 0)
        Grid_Equip.Name = "Grid_Equip"
        Grid_Equip.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Grid_Equip.Size = New Size(1001, 471)
        Grid_Equip.TabIndex = 0
        Grid_Equip.Text = "GridGroupingControl2"
        Grid_Equip.UseRightToLeftCompatibleTextBox = True
        Grid_Equip.VersionInfo = "16.4460.0.42"
        ' 
        ' TabPageAdv10
        ' 
        TabPageAdv10.Controls.Add(Grid_SubContrato)
        TabPageAdv10.Image = Nothing
        TabPageAdv10.ImageSize = New Size(16, 16)
        TabPageAdv10.Location = New Point(1, 25)
        TabPageAdv10.Name = "TabPageAdv10"
        TabPageAdv10.ShowCloseButton = True
        TabPageAdv10.Size = New Size(1001, 471)
        TabPageAdv10.TabIndex = 10
        TabPageAdv10.Text = "SubContratos"
        TabPageAdv10.ThemesEnabled = False
        ' 
        ' Grid_SubContrato
        ' 
        Grid_SubContrato.AlphaBlendSelectionColor = Color.FromArgb(CByte(64), CByte(0), CByte(120), CByte(215))
        Grid_SubContrato.BackColor = SystemColors.Control
        Grid_SubContrato.Dock = DockStyle.Fill
        Grid_SubContrato.Location = New Point(0, 0)
        Grid_SubContrato.Name = "Grid_SubContrato"
        Grid_SubContrato.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Grid_SubContrato.Size = New Size(1001, 471)
        Grid_SubContrato.TabIndex = 1
        Grid_SubContrato.Text = "GridGroupingControl2"
        Grid_SubContrato.UseRightToLeftCompatibleTextBox = True
        Grid_SubContrato.VersionInfo = "16.4460.0.42"
        ' 
        ' TabPageAdv5
        ' 
        TabPageAdv5.Controls.Add(GridGroupingControl1)
        TabPageAdv5.Controls.Add(Grid_Custos)
        TabPageAdv5.Image = Nothing
        TabPageAdv5.ImageSize = New Size(16, 16)
        TabPageAdv5.Location = New Point(1, 25)
        TabPageAdv5.Name = "TabPageAdv5"
        TabPageAdv5.ShowCloseButton = True
        TabPageAdv5.Size = New Size(1001, 471)
        TabPageAdv5.TabIndex = 5
        TabPageAdv5.Text = "Custos Indiretos"
        TabPageAdv5.ThemesEnabled = False
        ' 
        ' GridGroupingControl1
        ' 
        GridGroupingControl1.AlphaBlendSelectionColor = Color.FromArgb(CByte(64), CByte(0), CByte(120), CByte(215))
        GridGroupingControl1.BackColor = SystemColors.Window
        GridGroupingControl1.Location = New Point(486, 59)
        GridGroupingControl1.Name = "GridGroupingControl1"
        GridGroupingControl1.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        GridGroupingControl1.Size = New Size(8, 8)
        GridGroupingControl1.TabIndex = 4
        GridGroupingControl1.Text = "GridGroupingControl1"
        GridGroupingControl1.UseRightToLeftCompatibleTextBox = True
        GridGroupingControl1.VersionInfo = "16.4460.0.42"
        ' 
        ' Grid_Custos
        ' 
        Grid_Custos.AlphaBlendSelectionColor = Color.FromArgb(CByte(64), CByte(0), CByte(120), CByte(215))
        Grid_Custos.BackColor = SystemColors.Control
        Grid_Custos.Dock = DockStyle.Fill
        Grid_Custos.Location = New Point(0, 0)
        Grid_Custos.Name = "Grid_Custos"
        Grid_Custos.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Grid_Custos.Size = New Size(1001, 471)
        Grid_Custos.TabIndex = 3
        Grid_Custos.Text = "GridGroupingControl1"
        Grid_Custos.UseRightToLeftCompatibleTextBox = True
        Grid_Custos.VersionInfo = "16.4460.0.42"
        ' 
        ' TabPageAdv6
        ' 
        TabPageAdv6.Controls.Add(Grid_Reter)
        TabPageAdv6.Image = Nothing
        TabPageAdv6.ImageSize = New Size(16, 16)
        TabPageAdv6.Location = New Point(1, 25)
        TabPageAdv6.Name = "TabPageAdv6"
        TabPageAdv6.ShowCloseButton = True
        TabPageAdv6.Size = New Size(1001, 471)
        TabPageAdv6.TabIndex = 6
        TabPageAdv6.Text = "Retenções"
        TabPageAdv6.ThemesEnabled = False
        ' 
        ' Grid_Reter
        ' 
        Grid_Reter.AlphaBlendSelectionColor = Color.FromArgb(CByte(64), CByte(0), CByte(120), CByte(215))
        Grid_Reter.BackColor = SystemColors.Control
        Grid_Reter.Dock = DockStyle.Fill
        Grid_Reter.Location = New Point(0, 0)
        Grid_Reter.Name = "Grid_Reter"
        Grid_Reter.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Grid_Reter.Size = New Size(1001, 471)
        Grid_Reter.TabIndex = 0
        Grid_Reter.Text = "GridGroupingControl1"
        Grid_Reter.UseRightToLeftCompatibleTextBox = True
        Grid_Reter.VersionInfo = "16.4460.0.42"
        ' 
        ' Bt_sair
        ' 
        Bt_sair.CausesValidation = False
        Bt_sair.Location = New Point(1203, 693)
        Bt_sair.Name = "Bt_sair"
        Bt_sair.Size = New Size(75, 23)
        Bt_sair.TabIndex = 223
        Bt_sair.Text = "&Sair"
        Bt_sair.UseVisualStyleBackColor = True
        ' 
        ' GroupBox3
        ' 
        GroupBox3.Controls.Add(Label27)
        GroupBox3.Controls.Add(Tb_Consumos)
        GroupBox3.Controls.Add(Label26)
        GroupBox3.Controls.Add(Tb_SubContratos)
        GroupBox3.Controls.Add(Label25)
        GroupBox3.Controls.Add(Label24)
        GroupBox3.Controls.Add(Tb_Adiant)
        GroupBox3.Controls.Add(Tb_Reg)
        GroupBox3.Controls.Add(Label18)
        GroupBox3.Controls.Add(Label17)
        GroupBox3.Controls.Add(Tb_Equip)
        GroupBox3.Controls.Add(Tb_DespDiv)
        GroupBox3.Controls.Add(Tb_Reter)
        GroupBox3.Controls.Add(Label16)
        GroupBox3.Controls.Add(Label9)
        GroupBox3.Controls.Add(Tb_CustosI)
        GroupBox3.Controls.Add(Label11)
        GroupBox3.Controls.Add(Tb_MargP)
        GroupBox3.Controls.Add(Tb_MargV)
        GroupBox3.Controls.Add(Label15)
        GroupBox3.Controls.Add(Label10)
        GroupBox3.Controls.Add(Tb_Custos)
        GroupBox3.Controls.Add(Label14)
        GroupBox3.Controls.Add(Tb_Mao)
        GroupBox3.Controls.Add(Label13)
        GroupBox3.Controls.Add(Tb_Artigos)
        GroupBox3.Controls.Add(Label8)
        GroupBox3.Controls.Add(Tb_Vendas)
        GroupBox3.Controls.Add(Label12)
        GroupBox3.Controls.Add(Tb_Despesas)
        GroupBox3.Controls.Add(Tb_Adj)
        GroupBox3.Controls.Add(Label6)
        GroupBox3.Controls.Add(Tb_CustoPrev)
        GroupBox3.Controls.Add(Label7)
        GroupBox3.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        GroupBox3.Location = New Point(1015, 170)
        GroupBox3.Name = "GroupBox3"
        GroupBox3.Size = New Size(263, 513)
        GroupBox3.TabIndex = 224
        GroupBox3.TabStop = False
        GroupBox3.Text = "Totais"
        ' 
        ' Label26
        ' 
        Label26.Location = New Point(7, 263)
        Label26.Name = "Label26"
        Label26.Size = New Size(91, 18)
        Label26.TabIndex = 247
        Label26.Text = "SubContratos"
        Label26.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Tb_SubContratos
        ' 
        Tb_SubContratos.Location = New Point(137, 261)
        Tb_SubContratos.MaxLength = 15
        Tb_SubContratos.Name = "Tb_SubContratos"
        Tb_SubContratos.Size = New Size(100, 20)
        Tb_SubContratos.TabIndex = 246
        Tb_SubContratos.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label25
        ' 
        Label25.Location = New Point(7, 102)
        Label25.Name = "Label25"
        Label25.Size = New Size(130, 20)
        Label25.TabIndex = 245
        Label25.Text = "Reg. Adiantamentos"
        Label25.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label24
        ' 
        Label24.Location = New Point(7, 75)
        Label24.Name = "Label24"
        Label24.Size = New Size(91, 20)
        Label24.TabIndex = 244
        Label24.Text = "Adiantamentos"
        Label24.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Tb_Adiant
        ' 
        Tb_Adiant.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Tb_Adiant.Location = New Point(137, 76)
        Tb_Adiant.MaxLength = 15
        Tb_Adiant.Name = "Tb_Adiant"
        Tb_Adiant.Size = New Size(100, 20)
        Tb_Adiant.TabIndex = 235
        Tb_Adiant.TextAlign = HorizontalAlignment.Right
        ' 
        ' Tb_Reg
        ' 
        Tb_Reg.Font = New Font("Microsoft Sans Serif", 8.25F, FontStyle.Bold, GraphicsUnit.Point, CByte(0))
        Tb_Reg.Location = New Point(137, 102)
        Tb_Reg.MaxLength = 15
        Tb_Reg.Name = "Tb_Reg"
        Tb_Reg.Size = New Size(100, 20)
        Tb_Reg.TabIndex = 236
        Tb_Reg.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label18
        ' 
        Label18.Location = New Point(7, 207)
        Label18.Name = "Label18"
        Label18.Size = New Size(112, 20)
        Label18.TabIndex = 243
        Label18.Text = "Equipamentos"
        Label18.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label17
        ' 
        Label17.Location = New Point(7, 178)
        Label17.Name = "Label17"
        Label17.Size = New Size(112, 20)
        Label17.TabIndex = 242
        Label17.Text = "Desp. Diversas"
        Label17.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Tb_Equip
        ' 
        Tb_Equip.Location = New Point(137, 207)
        Tb_Equip.MaxLength = 15
        Tb_Equip.Name = "Tb_Equip"
        Tb_Equip.Size = New Size(100, 20)
        Tb_Equip.TabIndex = 241
        Tb_Equip.TextAlign = HorizontalAlignment.Right
        ' 
        ' Tb_DespDiv
        ' 
        Tb_DespDiv.Location = New Point(137, 181)
        Tb_DespDiv.MaxLength = 15
        Tb_DespDiv.Name = "Tb_DespDiv"
        Tb_DespDiv.Size = New Size(100, 20)
        Tb_DespDiv.TabIndex = 240
        Tb_DespDiv.TextAlign = HorizontalAlignment.Right
        ' 
        ' Tb_Reter
        ' 
        Tb_Reter.Location = New Point(137, 476)
        Tb_Reter.MaxLength = 15
        Tb_Reter.Name = "Tb_Reter"
        Tb_Reter.Size = New Size(100, 20)
        Tb_Reter.TabIndex = 239
        Tb_Reter.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label16
        ' 
        Label16.Location = New Point(7, 475)
        Label16.Name = "Label16"
        Label16.Size = New Size(115, 20)
        Label16.TabIndex = 238
        Label16.Text = "Retenções"
        Label16.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Label9
        ' 
        Label9.Location = New Point(7, 321)
        Label9.Name = "Label9"
        Label9.Size = New Size(103, 18)
        Label9.TabIndex = 237
        Label9.Text = "Custos Indiretos"
        Label9.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Tb_CustosI
        ' 
        Tb_CustosI.Location = New Point(137, 321)
        Tb_CustosI.MaxLength = 15
        Tb_CustosI.Name = "Tb_CustosI"
        Tb_CustosI.Size = New Size(100, 20)
        Tb_CustosI.TabIndex = 236
        Tb_CustosI.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label15
        ' 
        Label15.Location = New Point(7, 353)
        Label15.Name = "Label15"
        Label15.Size = New Size(91, 18)
        Label15.TabIndex = 235
        Label15.Text = "Total Custos"
        Label15.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Tb_Custos
        ' 
        Tb_Custos.Location = New Point(137, 351)
        Tb_Custos.MaxLength = 15
        Tb_Custos.Name = "Tb_Custos"
        Tb_Custos.Size = New Size(100, 20)
        Tb_Custos.TabIndex = 234
        Tb_Custos.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label14
        ' 
        Label14.Location = New Point(7, 234)
        Label14.Name = "Label14"
        Label14.Size = New Size(91, 18)
        Label14.TabIndex = 233
        Label14.Text = "Mão Obra"
        Label14.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Tb_Mao
        ' 
        Tb_Mao.Location = New Point(137, 234)
        Tb_Mao.MaxLength = 15
        Tb_Mao.Name = "Tb_Mao"
        Tb_Mao.Size = New Size(100, 20)
        Tb_Mao.TabIndex = 232
        Tb_Mao.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label13
        ' 
        Label13.Location = New Point(7, 153)
        Label13.Name = "Label13"
        Label13.Size = New Size(91, 20)
        Label13.TabIndex = 231
        Label13.Text = "Artigos"
        Label13.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Tb_Artigos
        ' 
        Tb_Artigos.Location = New Point(137, 155)
        Tb_Artigos.MaxLength = 15
        Tb_Artigos.Name = "Tb_Artigos"
        Tb_Artigos.Size = New Size(100, 20)
        Tb_Artigos.TabIndex = 230
        Tb_Artigos.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label12
        ' 
        Label12.Location = New Point(7, 129)
        Label12.Name = "Label12"
        Label12.Size = New Size(91, 20)
        Label12.TabIndex = 229
        Label12.Text = "Despesas"
        Label12.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' Tb_Despesas
        ' 
        Tb_Despesas.Location = New Point(137, 129)
        Tb_Despesas.MaxLength = 15
        Tb_Despesas.Name = "Tb_Despesas"
        Tb_Despesas.Size = New Size(100, 20)
        Tb_Despesas.TabIndex = 228
        Tb_Despesas.TextAlign = HorizontalAlignment.Right
        ' 
        ' Bt_Excel
        ' 
        Bt_Excel.CausesValidation = False
        Bt_Excel.Location = New Point(88, 693)
        Bt_Excel.Name = "Bt_Excel"
        Bt_Excel.Size = New Size(75, 23)
        Bt_Excel.TabIndex = 232
        Bt_Excel.TabStop = False
        Bt_Excel.Text = "&Excel "
        Bt_Excel.UseVisualStyleBackColor = True
        ' 
        ' Bt_Cancelar
        ' 
        Bt_Cancelar.Location = New Point(6, 693)
        Bt_Cancelar.Name = "Bt_Cancelar"
        Bt_Cancelar.Size = New Size(75, 23)
        Bt_Cancelar.TabIndex = 233
        Bt_Cancelar.Text = "Ca&ncelar"
        Bt_Cancelar.UseVisualStyleBackColor = True
        ' 
        ' Bt_Imp
        ' 
        Bt_Imp.CausesValidation = False
        Bt_Imp.Location = New Point(169, 693)
        Bt_Imp.Name = "Bt_Imp"
        Bt_Imp.Size = New Size(75, 23)
        Bt_Imp.TabIndex = 234
        Bt_Imp.TabStop = False
        Bt_Imp.Text = "&Imprimir"
        Bt_Imp.UseVisualStyleBackColor = True
        ' 
        ' TabPageAdv11
        ' 
        TabPageAdv11.Controls.Add(Grid_Consumos)
        TabPageAdv11.Image = Nothing
        TabPageAdv11.ImageSize = New Size(16, 16)
        TabPageAdv11.Location = New Point(1, 25)
        TabPageAdv11.Name = "TabPageAdv11"
        TabPageAdv11.ShowCloseButton = True
        TabPageAdv11.Size = New Size(1001, 471)
        TabPageAdv11.TabIndex = 11
        TabPageAdv11.Text = "Consumos"
        TabPageAdv11.ThemesEnabled = False
        ' 
        ' Grid_Consumos
        ' 
        Grid_Consumos.AlphaBlendSelectionColor = Color.FromArgb(CByte(64), CByte(0), CByte(120), CByte(215))
        Grid_Consumos.BackColor = SystemColors.Control
        Grid_Consumos.Dock = DockStyle.Fill
        Grid_Consumos.Location = New Point(0, 0)
        Grid_Consumos.Name = "Grid_Consumos"
        Grid_Consumos.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GrayWhenLostFocus
        Grid_Consumos.Size = New Size(1001, 471)
        Grid_Consumos.TabIndex = 1
        Grid_Consumos.Text = "GridGroupingControl1"
        Grid_Consumos.UseRightToLeftCompatibleTextBox = True
        Grid_Consumos.VersionInfo = "16.4460.0.42"
        ' 
        ' Tb_Consumos
        ' 
        Tb_Consumos.Location = New Point(137, 291)
        Tb_Consumos.MaxLength = 15
        Tb_Consumos.Name = "Tb_Consumos"
        Tb_Consumos.Size = New Size(100, 20)
        Tb_Consumos.TabIndex = 248
        Tb_Consumos.TextAlign = HorizontalAlignment.Right
        ' 
        ' Label27
        ' 
        Label27.Location = New Point(7, 291)
        Label27.Name = "Label27"
        Label27.Size = New Size(91, 18)
        Label27.TabIndex = 249
        Label27.Text = "Consumos"
        Label27.TextAlign = ContentAlignment.MiddleLeft
        ' 
        ' FrmConsultaObra
        ' 
        AutoScaleDimensions = New SizeF(6F, 13F)
        AutoScaleMode = AutoScaleMode.Font
        ClientSize = New Size(1284, 723)
        Controls.Add(Bt_Imp)
        Controls.Add(Bt_Cancelar)
        Controls.Add(Bt_Excel)
        Controls.Add(GroupBox3)
        Controls.Add(Bt_sair)
        Controls.Add(Painel)
        Controls.Add(GroupBox2)
        Controls.Add(GroupBox1)
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        Name = "FrmConsultaObra"
        Text = "Resumo da Obra"
        GroupBox1.ResumeLayout(False)
        GroupBox1.PerformLayout()
        GroupBox2.ResumeLayout(False)
        GroupBox2.PerformLayout()
        CType(Painel, System.ComponentModel.ISupportInitialize).EndInit()
        Painel.ResumeLayout(False)
        TabPageAdv1.ResumeLayout(False)
        CType(Grid_Vendas, System.ComponentModel.ISupportInitialize).EndInit()
        TabPageAdv2.ResumeLayout(False)
        CType(Grid_Despesas, System.ComponentModel.ISupportInitialize).EndInit()
        TabPageAdv3.ResumeLayout(False)
        CType(Grid_Artigos, System.ComponentModel.ISupportInitialize).EndInit()
        TabPageAdv7.ResumeLayout(False)
        CType(Grid_Art_Res, System.ComponentModel.ISupportInitialize).EndInit()
        TabPageAdv4.ResumeLayout(False)
        CType(Grid_Mao, System.ComponentModel.ISupportInitialize).EndInit()
        TabPageAdv8.ResumeLayout(False)
        CType(Grid_DespDiv, System.ComponentModel.ISupportInitialize).EndInit()
        TabPageAdv9.ResumeLayout(False)
        CType(Grid_Equip, System.ComponentModel.ISupportInitialize).EndInit()
        TabPageAdv10.ResumeLayout(False)
        CType(Grid_SubContrato, System.ComponentModel.ISupportInitialize).EndInit()
        TabPageAdv5.ResumeLayout(False)
        CType(GridGroupingControl1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Grid_Custos, System.ComponentModel.ISupportInitialize).EndInit()
        TabPageAdv6.ResumeLayout(False)
        CType(Grid_Reter, System.ComponentModel.ISupportInitialize).EndInit()
        GroupBox3.ResumeLayout(False)
        GroupBox3.PerformLayout()
        TabPageAdv11.ResumeLayout(False)
        CType(Grid_Consumos, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
    End Sub
End Class
