' Stand-in for the maker's Geral.ini: reads a key of a section of a Windows .ini file
' ([Section] lines, Key=Value lines, ";" comments; names compared without case).
Namespace Geral
    Public Class ini
        Public Property FicheiroIni As String

        ''' <summary>The key's value, trimmed; "" when the file, the section or the key is missing.
        ''' Every caller passes False as the third argument (a plain value).</summary>
        Public Function Ler(sSeccao As String, sChave As String, bFlag As Boolean) As String
            If Not IO.File.Exists(FicheiroIni) Then Return ""
            Dim seccao = ""
            For Each linha In IO.File.ReadAllLines(FicheiroIni).Select(Function(l) l.Trim())
                If linha.StartsWith("[") AndAlso linha.EndsWith("]") Then
                    seccao = linha.Substring(1, linha.Length - 2).Trim()
                ElseIf Not linha.StartsWith(";") AndAlso linha.Contains("=") AndAlso String.Equals(seccao, sSeccao, StringComparison.OrdinalIgnoreCase) Then
                    Dim p = linha.IndexOf("="c)
                    If String.Equals(linha.Substring(0, p).Trim(), sChave, StringComparison.OrdinalIgnoreCase) Then Return linha.Substring(p + 1).Trim()
                End If
            Next
            Return ""
        End Function
    End Class
End Namespace
