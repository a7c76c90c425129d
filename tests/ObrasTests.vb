Imports Xunit
Imports System.Windows.Forms
Imports sellaTo

' The works: the digital archive of a work.
Public Class ObrasTests
    Implements IClassFixture(Of BaseDadosTeste)
    ''' <summary>
    ''' The database fixture shared by the class.
    ''' </summary>
    Private ReadOnly fx As BaseDadosTeste

    Public Sub New(f As BaseDadosTeste)
        fx = f
        fx.Usa()
    End Sub

    <Fact>
    Public Sub ArquivaVeERemoveUmFicheiroDaObra()
        ' Two archive types and a bare work for the archive to belong to.
        BaseDadosTeste.Executa(fx.Nome, "INSERT INTO isi_OBR_TiposArquivo VALUES ('PLT', 'Planta'), ('FOT', 'Fotografia');" & vbLf &
                               "INSERT INTO isi_OBR_Obras (CodObra, DescrObra) VALUES ('AR1', 'Obra do arquivo')")
        Dim ficheiro = IO.Path.Combine(IO.Path.GetTempPath(), "planta_ar1.txt")
        ' Its known content is what the viewing step checks later.
        IO.File.WriteAllText(ficheiro, "piso 1")
        ' As FrmNewObras' Lb_Arquivo opens it.
        Dim f As New FrmArquivoDigital With {.inCodObra = "AR1", .inTipoEnt = 1}
        f.Show()
        f.Tb_Fix.Text = ficheiro
        ' The type is chosen by code; the grid shows its description "Planta".
        f.Cb_Tipo.SelectedValue = "PLT"
        f.Tb_Descr.Text = "Planta do piso"
        f.Bt_Arquivar.PerformClick()
        Application.DoEvents()

        Dim r = f.Grid.Table.Records.Single()
        Assert.Equal("Planta", r.GetValue("TipoArquivo"))
        Assert.Equal(ficheiro, r.GetValue("NomeFicheiro"))
        ' Archiving leaves the typed description and the chosen type in place.
        Assert.Equal("Planta do piso", f.Tb_Descr.Text)
        Assert.Equal("PLT", f.Cb_Tipo.SelectedValue)

        ' Visualizar writes the stored bytes back to a file and hands it to the viewer (Mono 6.8 can't
        ' shell-open a document: Process.Start throws "Access denied" there).
        Dim pasta = IO.Path.Combine(IO.Path.GetTempPath(), "ArquivoDigital", r.GetValue("FicheiroNumero").ToString())
        ' The folder is removed first, so the file found afterwards can only have come from
        ' `Visualizar`.
        If IO.Directory.Exists(pasta) Then IO.Directory.Delete(pasta, True)
        Try
            ' The viewer launch may throw `Win32Exception`; it is ignored, because only the
            ' written file is checked.
            f.Bt_Visual.PerformClick()
        Catch ex As System.ComponentModel.Win32Exception
        End Try
        Assert.Equal("piso 1", IO.File.ReadAllText(IO.Path.Combine(pasta, "planta_ar1.txt")))

        ' Remove asks once (answered Yes), then clears both the stored rows and the grid.
        Assert.Equal(1, Mensagens(Sub() f.Bt_Remover.PerformClick(), "Yes"))
        Assert.Equal(0, New Cl_Arquivo().LerArquivos("AR1", 1).Rows.Count)
        Assert.Equal(0, f.Grid.Table.Records.Count)
        f.Close()
    End Sub
End Class
