' Stand-in for the ERP host (the commercial application the program's documents belong to), which can't
' be had here: its window for one document, showing the header (DocGcCab) and the lines (DocGcLin) of
' the ERP stand-in tables, read through Geral.AcessoDados.
Imports System.Drawing
Imports System.Windows.Forms

Namespace ERP
    Public Class JanelaDocumento
        Inherits Form

        Public ReadOnly Cabecalho As New Label With {.Dock = DockStyle.Top, .Height = 60}
        Public ReadOnly Linhas As New DataGridView With {.Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False,
            .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}
    End Class

    Public Class Documentos

        ''' <summary>Shows the document TpDoc/Ano/Serie/Numero of the database sLigacao until the user closes it.</summary>
        Public Shared Sub Mostrar(sLigacao As String, sTpDoc As String, sSerie As String, lNumero As Integer, iAno As Integer)
            Dim oDados As New Geral.AcessoDados With {.ConectionString = sLigacao}
            Dim chave As New Dictionary(Of String, Object) From {{"@TpDoc", sTpDoc}, {"@Ano", iAno}, {"@Serie", sSerie}, {"@Numero", lNumero}}
            Dim dtCab = oDados.DataTable_Get("SELECT Data, Terceiro, Processo, TotDoc FROM DocGcCab WHERE TpDoc=@TpDoc AND Ano=@Ano AND Serie=@Serie AND NNumdoc=@Numero", chave)
            Using f As New JanelaDocumento
                f.Text = "Documento " & sTpDoc & " " & iAno & "/" & sSerie & "/" & lNumero
                f.Size = New Size(800, 400)
                If dtCab.Rows.Count = 0 Then
                    f.Cabecalho.Text = "Documento inexistente."
                Else
                    Dim c = dtCab.Rows(0)
                    f.Cabecalho.Text = "Data: " & Format(c("Data"), "dd-MM-yyyy") & "    Terceiro: " & c("Terceiro").ToString &
                        vbCrLf & "Processo: " & c("Processo").ToString & "    Total: " & Format(c("TotDoc"), "#,##0.00")
                End If
                f.Linhas.DataSource = oDados.DataTable_Get("SELECT NumLinha, Artigo, Descr, Quant, Valor FROM DocGcLin WHERE TpDocum=@TpDoc AND Ano=@Ano AND Serie=@Serie AND NNumdoc=@Numero ORDER BY NumLinha", chave)
                f.Controls.Add(f.Linhas)
                f.Controls.Add(f.Cabecalho)
                f.ShowDialog()
            End Using
        End Sub
    End Class
End Namespace
