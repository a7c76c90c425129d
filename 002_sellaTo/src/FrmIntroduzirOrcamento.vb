' Declares the form's controls (three text boxes, five labels, four buttons and an open-file
' dialog) plus four private state fields, and releases the component container when the form is
' disposed.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmIntroduzirOrcamento
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the components throws.
        Try
            ' The container is disposed only on an explicit Dispose call, and only when one was
            ' created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind these controls' events.
    ''' </summary>
    Friend WithEvents Tb_Per As System.Windows.Forms.TextBox
    Friend WithEvents Tb_Valor As System.Windows.Forms.TextBox
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Bt_Aplicar As System.Windows.Forms.Button
    Friend WithEvents bt_CopVersao As System.Windows.Forms.Button
    Friend WithEvents Bt_Excel As System.Windows.Forms.Button
    Friend WithEvents Bt_Orc As System.Windows.Forms.Button
    Friend WithEvents Lb_Copia As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Tb_Obra As System.Windows.Forms.TextBox
    Friend WithEvents OpenFileDialog1 As OpenFileDialog

    Private bValidar As Boolean
    ''' <summary>
    ''' The array stays Nothing until one is assigned, so readers must check it first.
    ''' </summary>
    Dim RegistosAApagar() As String
    Dim inload As Boolean
    Dim bCopiar As Boolean
End Class
