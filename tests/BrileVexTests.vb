Imports Xunit
Imports brileVex

''' <summary>
''' A key built with no arguments leaves Serie as Nothing while TipoDocumento and Sector start as
''' empty strings, so code reading a new key must test Serie for Nothing, not for "".
''' </summary>
Public Class BrileVexTests
    <Fact>
    Public Sub NovaChaveComecaComSerieNothingETextosVazios()
        Dim k As New VelvovoDocComKey
        Assert.Null(k.Serie)
        Assert.Equal("", k.TipoDocumento)
        Assert.Equal("", k.Sector)
    End Sub

    <Fact>
    Public Sub ExemploDoReadme()
        Dim par As New VelvovoDocComKeyPar
        par.Origem = New VelvovoDocComKey("ENC", "2024", 15, 2024)
        par.Destino = New VelvovoDocComKey("FA", "A", 0, 2024)
        Assert.Equal("ENC -> FA", par.Origem.TipoDocumento & " -> " & par.Destino.TipoDocumento)
    End Sub

    <Fact>
    Public Sub CadaLadoDoParEUmaChaveNovaPropria()
        Dim p As New VelvovoDocComKeyPar
        Assert.NotNull(p.Origem)
        Assert.NotNull(p.Destino)
        ' Each side of a new pair is its own instance: setting Origem's Numero to 5 leaves
        ' Destino's at 0.
        Assert.NotSame(p.Origem, p.Destino)
        p.Origem.Numero = 5
        Assert.Equal(0, p.Destino.Numero)
    End Sub
End Class
