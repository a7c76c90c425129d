Imports System.Drawing

Module Variaveis
    ''' <summary>
    ''' LerDadosIni_Comum reads NomeBaseDados from here, so this must be set first.
    ''' </summary>
    Public mySession As cl_sessao 'Dados sobre a abertura e estado do programa

    'Dados sobre a empresa/programa para o controlo da janela pricipal
    Public Const sNomeAplicacao As String = "Controlo de Obras"
    Public Const iNumeroAplicacao As Integer = 21

    Public mApiXGCO As brileVex.BaseXGCOApi
    Public myboxAlertBackColor As Color = Color.FromArgb(0, 115, 198)
    Public myboxAlertForekColor As Color = Color.White
End Module
