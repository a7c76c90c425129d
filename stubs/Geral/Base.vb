' Stand-in for the maker's Geral.Base: the reversible scrambling of the users' passwords.
' Each printable ASCII character is shifted within the printable range by an amount that grows with
' its position, so the stored text has the password's length (it fits Password nvarchar(10)).
Namespace Geral
    Public Class Base
        Private Function Desloca(sTexto As String, iSinal As Integer) As String
            Dim r As New Text.StringBuilder
            For i = 0 To Len(sTexto) - 1
                Dim c = AscW(sTexto(i))
                If c >= 32 AndAlso c <= 126 Then c = 32 + (((c - 32 + iSinal * (7 + 3 * i)) Mod 95) + 95) Mod 95
                r.Append(ChrW(c))
            Next
            Return r.ToString()
        End Function

        Public Function Encripta(sTexto As String) As String
            Return Desloca(sTexto, 1)
        End Function

        Public Function Desencripta(sTexto As String) As String
            Return Desloca(sTexto, -1)
        End Function
    End Class
End Namespace
