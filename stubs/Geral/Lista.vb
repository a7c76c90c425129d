' Stand-in for the maker's Geral.Lista (its shared library can't be had here): the pick-list window behind cl_Listas.
' It shows a DataTable in a grid and returns the chosen record (double-click or Enter), or Nothing (Esc).
Imports System.Windows.Forms
Imports Syncfusion.Grouping
Imports Syncfusion.Windows.Forms.Grid
Imports Syncfusion.Windows.Forms.Grid.Grouping

Namespace Geral

    Public Class Lista
        Private ReadOnly janela As New Form With {.StartPosition = FormStartPosition.CenterScreen, .Height = 420, .KeyPreview = True,
                                                  .MinimizeBox = False, .MaximizeBox = False, .ShowInTaskbar = False}
        Private escolhido As Record

        Public Property Titulo As String = ""
        Public Property LarguraDaJanela As Integer = 500
        Public ReadOnly Property Grelha As New GridGroupingControl With {.Dock = DockStyle.Fill}

        Public Sub New()
            janela.Controls.Add(Grelha)
            AddHandler Grelha.TableControlCurrentCellControlDoubleClick, Sub() Escolhe()
            AddHandler Grelha.TableControlCurrentCellKeyDown,
                Sub(s, e)
                    If e.Inner.KeyCode = Keys.Enter Then Escolhe()
                    If e.Inner.KeyCode = Keys.Escape Then janela.Close()
                    e.Inner.Handled = e.Inner.KeyCode = Keys.Enter OrElse e.Inner.KeyCode = Keys.Escape
                End Sub
            AddHandler janela.KeyDown, Sub(s, e) If e.KeyCode = Keys.Escape Then janela.Close()
            AddHandler janela.Shown,
                Sub()
                    If Grelha.Table.Records.Count > 0 Then Grelha.Table.Records(0).SetCurrent()
                    Grelha.Focus()
                End Sub
        End Sub

        ''' <summary>Shows dt in the grid, read-only, one whole row selected at a time.</summary>
        Public Sub Lista_Prepara(dt As DataTable)
            Grelha.DataSource = dt
            Grelha.TableDescriptor.AllowEdit = False
            Grelha.TableDescriptor.AllowNew = False
            Grelha.TableDescriptor.AllowRemove = False
            Grelha.TopLevelGroupOptions.ShowCaption = False
            Grelha.TableOptions.AllowSelection = GridSelectionFlags.Row
        End Sub

        Public Function Lista_Mostra() As Record
            escolhido = Nothing
            janela.Text = Titulo
            janela.Width = LarguraDaJanela
            janela.ShowDialog()
            Return escolhido
        End Function

        Private Sub Escolhe()
            escolhido = Grelha.Table.CurrentRecord
            If escolhido IsNot Nothing Then janela.Close()
        End Sub
    End Class

End Namespace
