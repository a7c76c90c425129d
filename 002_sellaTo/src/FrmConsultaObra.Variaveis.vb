' Declares the per-instance state of FrmConsultaObra, builds its designer controls when the form
' is constructed, and releases the components container when the form is disposed.
Imports brileVex.isiGcoConnector
Imports System.ComponentModel
Imports isiKernel2022S.isiKernel
Imports Syncfusion.Windows.Forms

Partial Public Class FrmConsultaObra
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer

    Dim myQueroSair As Boolean = False
    ''' <summary>
    ''' Both objects are created with each form instance and live as long as it does.
    ''' </summary>
    Dim oAuto As New Cl_Autos
    Dim oObra As New cl_Obras
    Dim IgnoraKeydows As Boolean = False
    Dim bTemAutos As Boolean = False
    Dim bValidar As Boolean = False
    Dim bLimpaFiltros_Vendas As Boolean = True

    ''' <summary>
    ''' Every bLimpaFiltros flag starts True, one per data area, so all areas open in the same
    ''' state.
    ''' </summary>
    Dim bLimpaFiltros_Artigos As Boolean = True
    Dim bLimpaFiltros_ArtRes As Boolean = True
    Dim bLimpaFiltros_CI As Boolean = True
    Dim bLimpaFiltros_Despesas As Boolean = True
    Dim bLimpaFiltros_DespDiv As Boolean = True
    Dim bLimpaFiltros_Equip As Boolean = True
    Dim bLimpaFiltros_Reter As Boolean = True
    Dim bLimpaFiltros_Mao As Boolean = True
    Dim bLimpaFiltros_SubContrato As Boolean = True
    Dim bLimpaFiltros_Consumos As Boolean = True

    ''' <summary>
    ''' Starts empty, with no columns until code fills it.
    ''' </summary>
    Dim LstMeses As New DataTable

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' This call sits in Finally so the base Form is disposed even if freeing components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
