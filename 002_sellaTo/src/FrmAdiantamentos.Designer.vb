<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAdiantamentos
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmAdiantamentos))
        Me.Grid_Ad = New Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl()
        Me.Bt_sair = New System.Windows.Forms.Button()
        CType(Me.Grid_Ad, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grid_Ad
        '
        Me.Grid_Ad.AlphaBlendSelectionColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(215, Byte), Integer))
        Me.Grid_Ad.BackColor = System.Drawing.SystemColors.Control
        Me.Grid_Ad.Location = New System.Drawing.Point(12, 34)
        Me.Grid_Ad.Name = "Grid_Ad"
        Me.Grid_Ad.ShowCurrentCellBorderBehavior = Syncfusion.Windows.Forms.Grid.GridShowCurrentCellBorder.GroupingAndNonGroupingView
        Me.Grid_Ad.Size = New System.Drawing.Size(586, 253)
        Me.Grid_Ad.TabIndex = 257
        Me.Grid_Ad.Text = "GridGroupingControl1"
        Me.Grid_Ad.TopLevelGroupOptions.ShowAddNewRecordAfterDetails = True
        Me.Grid_Ad.TopLevelGroupOptions.ShowAddNewRecordBeforeDetails = False
        Me.Grid_Ad.UseRightToLeftCompatibleTextBox = True
        Me.Grid_Ad.VersionInfo = "16.4460.0.42"
        '
        'Bt_sair
        '
        Me.Bt_sair.CausesValidation = False
        Me.Bt_sair.Location = New System.Drawing.Point(522, 297)
        Me.Bt_sair.Name = "Bt_sair"
        Me.Bt_sair.Size = New System.Drawing.Size(75, 23)
        Me.Bt_sair.TabIndex = 258
        Me.Bt_sair.Text = "&Sair"
        Me.Bt_sair.UseVisualStyleBackColor = True
        '
        'FrmAdiantamentos
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(609, 327)
        Me.Controls.Add(Me.Bt_sair)
        Me.Controls.Add(Me.Grid_Ad)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmAdiantamentos"
        Me.Text = "Adiantamentos"
        CType(Me.Grid_Ad, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Grid_Ad As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents Bt_sair As System.Windows.Forms.Button
End Class
