<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Mnu_Obras = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_FichaObras = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Analises = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Custos = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Sistema = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Sair = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Propostas = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Orcamentos = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_ConsultaObra = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_AnaliseObras = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_TotaisObras = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_DefinirOpcoes = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_CustosIndiretos = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_TemposObra = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_TemposData = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_ImportarEquipamentos = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_ImportarDespesas = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_TemposTotais = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Parametros = New System.Windows.Forms.ToolStripMenuItem()
        Me.Mnu_Utilizadores = New System.Windows.Forms.ToolStripMenuItem()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_Obras, Me.Mnu_Analises, Me.Mnu_Custos, Me.Mnu_Sistema})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(800, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'Mnu_Obras
        '
        Me.Mnu_Obras.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_FichaObras, Me.Mnu_Propostas, Me.Mnu_Orcamentos})
        Me.Mnu_Obras.Name = "Mnu_Obras"
        Me.Mnu_Obras.Size = New System.Drawing.Size(52, 20)
        Me.Mnu_Obras.Tag = "1"
        Me.Mnu_Obras.Text = "&Obras"
        '
        'Mnu_FichaObras
        '
        Me.Mnu_FichaObras.Name = "Mnu_FichaObras"
        Me.Mnu_FichaObras.Size = New System.Drawing.Size(180, 22)
        Me.Mnu_FichaObras.Tag = "1.1"
        Me.Mnu_FichaObras.Text = "Obras"
        '
        'Mnu_Analises
        '
        Me.Mnu_Analises.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_ConsultaObra, Me.Mnu_AnaliseObras, Me.Mnu_TotaisObras})
        Me.Mnu_Analises.Name = "Mnu_Analises"
        Me.Mnu_Analises.Size = New System.Drawing.Size(67, 20)
        Me.Mnu_Analises.Tag = "2"
        Me.Mnu_Analises.Text = "&Análises"
        '
        'Mnu_Custos
        '
        Me.Mnu_Custos.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_CustosIndiretos, Me.Mnu_TemposObra, Me.Mnu_TemposData, Me.Mnu_ImportarEquipamentos, Me.Mnu_ImportarDespesas, Me.Mnu_TemposTotais})
        Me.Mnu_Custos.Name = "Mnu_Custos"
        Me.Mnu_Custos.Size = New System.Drawing.Size(56, 20)
        Me.Mnu_Custos.Tag = "3"
        Me.Mnu_Custos.Text = "&Custos"
        '
        'Mnu_Sistema
        '
        Me.Mnu_Sistema.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Mnu_Parametros, Me.Mnu_Utilizadores, Me.Mnu_DefinirOpcoes, Me.Mnu_Sair})
        Me.Mnu_Sistema.Name = "Mnu_Sistema"
        Me.Mnu_Sistema.Size = New System.Drawing.Size(60, 20)
        Me.Mnu_Sistema.Tag = "4"
        Me.Mnu_Sistema.Text = "&Sistema"
        '
        'Mnu_Sair
        '
        Me.Mnu_Sair.Name = "Mnu_Sair"
        Me.Mnu_Sair.Size = New System.Drawing.Size(180, 22)
        Me.Mnu_Sair.Text = "Sai&r"
        '
        'Mnu_ConsultaObra
        '
        Me.Mnu_ConsultaObra.Name = "Mnu_ConsultaObra"
        Me.Mnu_ConsultaObra.Size = New System.Drawing.Size(180, 22)
        Me.Mnu_ConsultaObra.Tag = "2.1"
        Me.Mnu_ConsultaObra.Text = "Consulta de Obra"
        '
        'Mnu_AnaliseObras
        '
        Me.Mnu_AnaliseObras.Name = "Mnu_AnaliseObras"
        Me.Mnu_AnaliseObras.Size = New System.Drawing.Size(180, 22)
        Me.Mnu_AnaliseObras.Tag = "2.2"
        Me.Mnu_AnaliseObras.Text = "Análise de Obras"
        '
        'Mnu_TotaisObras
        '
        Me.Mnu_TotaisObras.Name = "Mnu_TotaisObras"
        Me.Mnu_TotaisObras.Size = New System.Drawing.Size(180, 22)
        Me.Mnu_TotaisObras.Tag = "2.3"
        Me.Mnu_TotaisObras.Text = "Totais de Obras"
        '
        'Mnu_DefinirOpcoes
        '
        Me.Mnu_DefinirOpcoes.Name = "Mnu_DefinirOpcoes"
        Me.Mnu_DefinirOpcoes.Size = New System.Drawing.Size(180, 22)
        Me.Mnu_DefinirOpcoes.Tag = "4.3"
        Me.Mnu_DefinirOpcoes.Text = "Definir Opções"
        '
        'Mnu_CustosIndiretos
        '
        Me.Mnu_CustosIndiretos.Name = "Mnu_CustosIndiretos"
        Me.Mnu_CustosIndiretos.Size = New System.Drawing.Size(220, 22)
        Me.Mnu_CustosIndiretos.Tag = "3.1"
        Me.Mnu_CustosIndiretos.Text = "Imputar Custos Indiretos"
        '
        'Mnu_TemposObra
        '
        Me.Mnu_TemposObra.Name = "Mnu_TemposObra"
        Me.Mnu_TemposObra.Size = New System.Drawing.Size(220, 22)
        Me.Mnu_TemposObra.Tag = "3.2"
        Me.Mnu_TemposObra.Text = "Importar Tempos - Obra"
        '
        'Mnu_TemposData
        '
        Me.Mnu_TemposData.Name = "Mnu_TemposData"
        Me.Mnu_TemposData.Size = New System.Drawing.Size(220, 22)
        Me.Mnu_TemposData.Tag = "3.3"
        Me.Mnu_TemposData.Text = "Importar Tempos - Data"
        '
        'Mnu_ImportarEquipamentos
        '
        Me.Mnu_ImportarEquipamentos.Name = "Mnu_ImportarEquipamentos"
        Me.Mnu_ImportarEquipamentos.Size = New System.Drawing.Size(220, 22)
        Me.Mnu_ImportarEquipamentos.Tag = "3.4"
        Me.Mnu_ImportarEquipamentos.Text = "Importar Equipamentos"
        '
        'Mnu_ImportarDespesas
        '
        Me.Mnu_ImportarDespesas.Name = "Mnu_ImportarDespesas"
        Me.Mnu_ImportarDespesas.Size = New System.Drawing.Size(220, 22)
        Me.Mnu_ImportarDespesas.Tag = "3.5"
        Me.Mnu_ImportarDespesas.Text = "Importar Despesas"
        '
        'Mnu_TemposTotais
        '
        Me.Mnu_TemposTotais.Name = "Mnu_TemposTotais"
        Me.Mnu_TemposTotais.Size = New System.Drawing.Size(220, 22)
        Me.Mnu_TemposTotais.Tag = "3.6"
        Me.Mnu_TemposTotais.Text = "Importar Tempos - Totais"
        '
        'Mnu_Parametros
        '
        Me.Mnu_Parametros.Name = "Mnu_Parametros"
        Me.Mnu_Parametros.Size = New System.Drawing.Size(180, 22)
        Me.Mnu_Parametros.Tag = "4.1"
        Me.Mnu_Parametros.Text = "Parâmetros"
        '
        'Mnu_Utilizadores
        '
        Me.Mnu_Utilizadores.Name = "Mnu_Utilizadores"
        Me.Mnu_Utilizadores.Size = New System.Drawing.Size(180, 22)
        Me.Mnu_Utilizadores.Tag = "4.2"
        Me.Mnu_Utilizadores.Text = "Utilizadores"
        '
        'Mnu_Propostas
        '
        Me.Mnu_Propostas.Name = "Mnu_Propostas"
        Me.Mnu_Propostas.Size = New System.Drawing.Size(210, 22)
        Me.Mnu_Propostas.Tag = "1.2"
        Me.Mnu_Propostas.Text = "Propostas de Orçamento"
        '
        'Mnu_Orcamentos
        '
        Me.Mnu_Orcamentos.Name = "Mnu_Orcamentos"
        Me.Mnu_Orcamentos.Size = New System.Drawing.Size(210, 22)
        Me.Mnu_Orcamentos.Tag = "1.3"
        Me.Mnu_Orcamentos.Text = "Orçamentos"
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "FrmMain"
        Me.Text = "Controlo de Obras"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents Mnu_Obras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_FichaObras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Analises As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Custos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Sistema As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Sair As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Propostas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Orcamentos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_ConsultaObra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_AnaliseObras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_TotaisObras As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_DefinirOpcoes As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_CustosIndiretos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_TemposObra As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_TemposData As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_ImportarEquipamentos As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_ImportarDespesas As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_TemposTotais As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Parametros As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Mnu_Utilizadores As System.Windows.Forms.ToolStripMenuItem
End Class
