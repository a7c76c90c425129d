''' <summary>
''' Help window (F1): shows the text of the help file inFile (a PDF beside the program, e.g.
''' Help\Orcamento.pdf), line by line, under the title inTitulo.
''' </summary>
Public Class FrmHelp
    Public inFile As String
    Public inTitulo As String

    Private Sub FrmHelp_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Icon = FrmMain.Icon
        Text = "Ajuda - " & inTitulo

        Dim sTexto As New System.Text.StringBuilder
        Try
            Using oPdf As UglyToad.PdfPig.PdfDocument = UglyToad.PdfPig.PdfDocument.Open(inFile)
                For Each oPag As UglyToad.PdfPig.Content.Page In oPdf.GetPages()
                    ' Words of one line share the baseline; a new baseline starts a new line.
                    Dim dY As Double = Double.NaN
                    For Each oPal As UglyToad.PdfPig.Content.Word In oPag.GetWords()
                        If Not Double.IsNaN(dY) Then
                            If Math.Abs(oPal.BoundingBox.Bottom - dY) > 1 Then sTexto.AppendLine() Else sTexto.Append(" ")
                        End If
                        sTexto.Append(oPal.Text)
                        dY = oPal.BoundingBox.Bottom
                    Next
                    sTexto.AppendLine()
                Next
            End Using
        Catch ex As Exception
            MsgBox("Não foi possível abrir a ajuda " & inFile & "!" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "Controlo de Obras")
        End Try
        Tb_Texto.Text = sTexto.ToString
        Tb_Texto.Select(0, 0)
    End Sub

    Private Sub Bt_sair_Click(sender As Object, e As EventArgs) Handles Bt_sair.Click
        Close()
    End Sub
End Class
