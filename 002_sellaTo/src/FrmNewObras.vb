' Declares the controls and state of a designer-generated partial form class: a grouping grid, a
' group box, ten DateTimePicker controls, eleven text boxes and eleven labels, plus fields for a
' data table, a mode, filter strings and several flags. Only declarations appear here, so every
' field starts at its default value.
Imports System.Data
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Math
Imports System.Resources
Imports Syncfusion.Windows.Forms.Tools
Imports Syncfusion.Windows.Forms.Grid.Grouping
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Drawing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Size
Imports isi_Kernel.Cl_BaseDados
Imports isi_Kernel.cl_Sistema
Imports isi_Kernel.cl_Utilizador

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class FrmNewObras
    Inherits System.Windows.Forms.Form

    'Requerido pelo Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets event handlers bind to these controls through Handles clauses, and assigning
    ''' a new instance to a field moves those bindings to it.
    ''' </summary>
    Friend WithEvents Grid_Ad As Syncfusion.Windows.Forms.Grid.Grouping.GridGroupingControl
    Friend WithEvents Gb_DatasEspeciais As GroupBox
    Friend WithEvents Dtp_Adj As DateTimePicker
    Friend WithEvents Tb_DataAdj As TextBox
    Friend WithEvents dtp_Lac As DateTimePicker
    Friend WithEvents dtp_Enc As DateTimePicker
    Friend WithEvents Tb_DataLac As TextBox
    Friend WithEvents Tb_DataEnc As TextBox
    Friend WithEvents dtp_Plan As DateTimePicker
    Friend WithEvents Tb_DataPlan As TextBox
    Friend WithEvents dtp_Ret As DateTimePicker
    Friend WithEvents Tb_DataRet As TextBox
    Friend WithEvents dtp_Conc As DateTimePicker
    Friend WithEvents dtp_Ins As DateTimePicker
    Friend WithEvents dtp_Carga As DateTimePicker
    Friend WithEvents dtp_Emb As DateTimePicker
    Friend WithEvents Tb_DataConc As TextBox
    Friend WithEvents Tb_DataIns As TextBox
    Friend WithEvents Tb_DataCarga As TextBox
    Friend WithEvents Tb_DataEmb As TextBox
    Friend WithEvents dtp_ConcProd As DateTimePicker
    Friend WithEvents Tb_DataConcProd As TextBox
    Friend WithEvents Label39 As Label
    Friend WithEvents Label38 As Label
    Friend WithEvents Label37 As Label
    Friend WithEvents Label36 As Label
    Friend WithEvents Label35 As Label
    Friend WithEvents Label44 As Label
    Friend WithEvents Label43 As Label
    Friend WithEvents Label42 As Label
    Friend WithEvents Label41 As Label
    Friend WithEvents Label40 As Label
    Friend WithEvents Label45 As Label
    Friend WithEvents Tb_Prop As TextBox

    ''' <summary>
    ''' Reference fields such as this table start as Nothing, and the Boolean flags below start as
    ''' False, until something assigns them.
    ''' </summary>
    Private myDt As DataTable
    Private RsMode As RsTipo
    Private bCopiar As Boolean
    ''' <summary>
    ''' These two fields are Public, so code outside the form can set or read them directly; the
    ''' string starts as Nothing.
    ''' </summary>
    Public inCodObra As String
    Public bRefresca As Boolean
    Private sWhereCompras As String
    Private sWhereTransp As String
    Private NaoPodeAnular As Boolean
    ''' <summary>
    ''' With no bounds given, the array is Nothing until ReDim or an assignment gives it elements,
    ''' so reading its Length before then fails.
    ''' </summary>
    Private RegistosAApagar() As Long
    Private bPrecoGuias As Boolean
End Class
