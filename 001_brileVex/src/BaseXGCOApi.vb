''' <summary>
''' The program's connector to the ERP (Variaveis.mApiXGCO).
''' </summary>
Public Class BaseXGCOApi
    Private ReadOnly mLigacao As String

    ''' <summary>The ERP's company database (the program's connection string).</summary>
    Public Sub New(sLigacao As String)
        mLigacao = sLigacao
    End Sub

    ''' <summary>Opens the document of the key in the ERP.</summary>
    Public Sub AbrirDocumento(oDoc As VelvovoDocComKey)
        ERP.Documentos.Mostrar(mLigacao, oDoc.TipoDocumento, oDoc.Serie, oDoc.Numero, oDoc.Ano)
    End Sub
End Class
