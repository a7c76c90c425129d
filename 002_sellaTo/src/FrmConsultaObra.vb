' Declares designer-managed controls for a Windows Forms form, including grouping grids, text
' boxes, labels, buttons, date pickers and tab pages, along with its public input fields and
' private state fields.
#Region " Imports "
Imports System.Data
Imports System.Data.SqlClient

Imports Microsoft.VisualBasic

Imports isi.GCO

Imports Syncfusion.GridHelperClasses
Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports Syncfusion.Grouping

Imports sellaTo.Cl_Geral
Imports sellaTo.brileVex
#End Region

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmConsultaObra
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets Handles clauses bind to these controls' events, and Friend makes them
    ''' reachable from any code in the same assembly.
    ''' </summary>
    Friend WithEvents GridGroupingControl1 As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents Tb_DespDiv As System.Windows.Forms.TextBox
    Friend WithEvents Tb_Equip As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Grid_DespDiv As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents Bt_Imp As System.Windows.Forms.Button
    Friend WithEvents Bt_Ok As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Dtp_Final As System.Windows.Forms.DateTimePicker
    Friend WithEvents Dtp_Inicial As System.Windows.Forms.DateTimePicker
    Friend WithEvents Tb_Adiant As System.Windows.Forms.TextBox
    Friend WithEvents Tb_Reg As System.Windows.Forms.TextBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents TabPageAdv10 As Syncfusion.Windows.Forms.Tools.TabPageAdv
    Friend WithEvents Grid_SubContrato As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Tb_SubContratos As System.Windows.Forms.TextBox
    Friend WithEvents TabPageAdv11 As Syncfusion.Windows.Forms.Tools.TabPageAdv
    Friend WithEvents Grid_Consumos As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Tb_Consumos As System.Windows.Forms.TextBox

#Region " Campos"

    ''' <summary>
    ''' These are Public fields, so any code holding the form can set them; the dates are plain
    ''' strings, and no format is enforced here.
    ''' </summary>
    Public inCodObra As String
    Public inDataI As String
    Public inDataF As String

    ''' <summary>
    ''' Each DataTable field is Nothing until assigned, so reading its rows before assignment throws
    ''' NullReferenceException.
    ''' </summary>
    Private dtExcel As DataTable
    Private myExcel As DataTable
    ''' <summary>
    ''' Long is 64-bit, while the Short fields below hold only -32768 to 32767.
    ''' </summary>
    Private lNoAuto As Long
    Private iEstadoAuto As Short
    Private myAutoOriginal As DataTable
    Private IdSel As Short
    Private sTextoTrab As String

    ''' <summary>
    ''' These strings are Nothing until assigned.
    ''' </summary>
    Private sWhereCompras As String
    Private sWhereTransp As String

    ''' <summary>
    ''' Starts as False until set.
    ''' </summary>
    Private bPrecoGuias As Boolean
    ''' <summary>
    ''' A class-level Dim declares a Private field, the same access as the Private lines above.
    ''' </summary>
    Dim sTpDocCI As String
    Dim sSerieCI As String
#End Region

End Class
