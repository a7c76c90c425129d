' Part of the Geral.AcessoDados stand-in: rewrites the few T-SQL (SQL Server) constructs that MariaDB
' (sql_mode MSSQL) lacks, token by token so that text inside quotes is never touched
' (shared/notes/sql.md §2): Convert(DateTime,x,102), CAST AS nvarchar, string +, FORMAT(date,'fmt'),
' TOP n, ORDER BY after UNION, and in CREATE/ALTER TABLE [dbo]., bracketed types, money/ntext/image/
' nvarchar(Max), CLUSTERED, WITH (...), ON [PRIMARY], IDENTITY, missing commas, ADD c1, c2 and
' ALTER COLUMN. CREATE TABLE becomes CREATE TABLE IF NOT EXISTS.
Namespace Geral
    ''' <summary>
    ''' Rewrites one statement by working on a token list. Tokens splits the text into quoted
    ''' literals (with doubled quotes kept inside), bracketed names, whitespace runs, words and
    ''' single characters. Reescreve walks that list once and changes tokens in place; it blanks the
    ''' tokens it drops to "" so every index stays valid for the helpers. The list lives in the
    ''' thread-static t, so Reescreve must fill it before any helper reads it, and each thread keeps
    ''' its own. Only CREATE/ALTER statements get the table rewrites and only other statements get
    ''' the UNION ordering; TOP n is removed and appended as LIMIT n after the whole text.
    ''' </summary>
    Friend Module TSql
        Private ReadOnly FuncoesTexto As String() = {"RIGHT", "LEFT", "SUBSTRING", "LTRIM", "RTRIM", "UPPER", "LOWER", "REPLACE"}
        Private ReadOnly TiposTexto As String() = {"NVARCHAR", "VARCHAR", "CHAR", "NCHAR"}
        <ThreadStatic> Private t As List(Of String)

        Private Function Tokens(sql As String) As List(Of String)
            Dim r As New List(Of String), i = 0
            While i < sql.Length
                Dim c = sql(i), j = i + 1
                If c = "'"c Then
                    While j < sql.Length
                        If sql(j) = "'"c Then
                            If j + 1 < sql.Length AndAlso sql(j + 1) = "'"c Then j += 1 Else Exit While
                        End If
                        j += 1
                    End While
                    j = Math.Min(j + 1, sql.Length)
                ElseIf c = "["c Then
                    j = sql.IndexOf("]"c, i) + 1
                    If j = 0 Then j = sql.Length
                ElseIf Char.IsWhiteSpace(c) Then
                    While j < sql.Length AndAlso Char.IsWhiteSpace(sql(j)) : j += 1 : End While
                ElseIf Char.IsLetterOrDigit(c) OrElse c = "_"c Then
                    While j < sql.Length AndAlso (Char.IsLetterOrDigit(sql(j)) OrElse sql(j) = "_"c) : j += 1 : End While
                End If
                r.Add(sql.Substring(i, j - i))
                i = j
            End While
            Return r
        End Function

        ''' <summary>
        ''' Out-of-range indexes, including the -1 that Nx gives past the end and Pv gives before
        ''' the start, read as "", so callers can probe neighbours without bounds checks.
        ''' </summary>
        Private Function U(i As Integer) As String
            Return If(i < 0 OrElse i >= t.Count, "", t(i).ToUpperInvariant())
        End Function
        Private Function Nx(i As Integer) As Integer ' next significant token
            Do : i += 1 : Loop While i < t.Count AndAlso t(i).Trim() = ""
            Return If(i < t.Count, i, -1)
        End Function
        Private Function Pv(i As Integer) As Integer ' previous significant token
            Do : i -= 1 : Loop While i >= 0 AndAlso t(i).Trim() = ""
            Return i
        End Function
        Private Function Fecha(i As Integer) As Integer ' the ")" matching the "(" at i
            Dim d = 0
            For k = i To t.Count - 1
                If t(k) = "(" Then d += 1
                If t(k) = ")" Then d -= 1 : If d = 0 Then Return k
            Next
            Return t.Count - 1
        End Function
        Private Function Abre(i As Integer) As Integer ' the "(" matching the ")" at i
            Dim d = 0
            For k = i To 0 Step -1
                If t(k) = ")" Then d += 1
                If t(k) = "(" Then d -= 1 : If d = 0 Then Return k
            Next
            Return 0
        End Function
        Private Sub Apaga(a As Integer, b As Integer)
            For k = a To b : t(k) = "" : Next
        End Sub
        Private Function Literal(i As Integer) As Boolean
            Return i >= 0 AndAlso t(i).StartsWith("'")
        End Function
        ''' <summary>The "(" at i opens CAST(... AS [n][var]char...) or a string function.</summary>
        Private Function GrupoTexto(i As Integer) As Boolean
            Dim f = U(Pv(i))
            If FuncoesTexto.Contains(f) Then Return True
            If f <> "CAST" Then Return False
            Dim c = Fecha(i), d = 0
            For k = i + 1 To c - 1
                If t(k) = "(" Then d += 1
                If t(k) = ")" Then d -= 1
                If d = 0 AndAlso U(k) = "AS" Then Return TiposTexto.Contains(U(Nx(k)))
            Next
            Return False
        End Function
        Private Function NomeSaida(item As List(Of Integer)) As String
            Dim a = item.FindIndex(Function(k) U(k) = "AS")
            Dim n = If(a >= 0, t(item(a + 1)), t(item.Last()))
            Return n.Trim("'"c, "["c, "]"c)
        End Function
        Private Function Texto(item As List(Of Integer)) As String
            Dim a = item.FindIndex(Function(k) U(k) = "AS")
            Return String.Concat(item.Take(If(a >= 0, a, item.Count)).Select(Function(k) t(k))).ToUpperInvariant()
        End Function

        Public Function Reescreve(sql As String) As String
            t = Tokens(sql)
            Dim primeiro = U(Nx(-1)), ddl = primeiro = "CREATE" OrElse primeiro = "ALTER"
            Dim limite = "", chave = "", fim = -1
            For i = 0 To t.Count - 1
                Dim w = U(i)
                If w.StartsWith("[") Then
                    Dim dentro = w.Trim("["c, "]"c)
                    If {"NVARCHAR", "INT", "DATETIME", "MONEY", "SMALLINT", "NTEXT", "IMAGE"}.Contains(dentro) Then t(i) = dentro : w = dentro
                    If dentro = "DBO" AndAlso t(i + 1) = "." Then Apaga(i, i + 1) : Continue For
                End If
                If ddl Then
                    Select Case w
                        Case "TABLE" : If primeiro = "CREATE" Then t(i) = "TABLE IF NOT EXISTS"
                        Case "CLUSTERED", "NONCLUSTERED" : t(i) = ""
                        Case "WITH" : If t(Nx(i)) = "(" Then Apaga(i, Fecha(Nx(i)))
                        Case "ON", "TEXTIMAGE_ON" : If U(Nx(i)) = "[PRIMARY]" Then Apaga(i, Nx(i))
                        Case "MONEY" : t(i) = "DECIMAL(19,4)"
                        Case "NTEXT" : t(i) = "LONGTEXT"
                        Case "IMAGE" : t(i) = "LONGBLOB"
                        Case "CONSTRAINT" : If Not {",", "("}.Contains(t(Pv(i))) AndAlso primeiro = "CREATE" Then t(i) = ", " & t(i)
                        Case "IDENTITY"
                            ' MariaDB wants the AUTO_INCREMENT column to lead a key: add one of its own.
                            fim = Fecha(t.IndexOf("(")) : chave = ", KEY (" & t(Pv(Pv(i))) & ")"
                            Apaga(i, Fecha(Nx(i)))
                            t(i) = "AUTO_INCREMENT"
                        Case "ADD"
                            If Not {"CONSTRAINT", "COLUMN", "("}.Contains(U(Nx(i))) Then t(i) = "ADD (" : t(t.Count - 1) &= ")"
                        Case "ALTER" : If U(Nx(i)) = "COLUMN" Then t(i) = "MODIFY"
                    End Select
                End If
                Select Case w
                    Case "NVARCHAR"
                        t(i) = "VARCHAR"
                        If t(Nx(i)) = "(" AndAlso U(Nx(Nx(i))) = "MAX" Then t(i) = "LONGTEXT" : Apaga(Nx(i), Fecha(Nx(i)))
                    Case "CONVERT"
                        ' Convert(DateTime, x, 102) -> CAST(x AS DATETIME)
                        Dim p = Nx(i)
                        If p > 0 AndAlso t(p) = "(" AndAlso U(Nx(p)) = "DATETIME" Then
                            Dim c = Fecha(p), v = Pv(Pv(c))
                            t(i) = "CAST"
                            Apaga(p + 1, Nx(Nx(p)))
                            Apaga(v, c - 1)
                            t(v) = " AS DATETIME"
                        End If
                    Case "FORMAT"
                        ' FORMAT(date, 'dd-MM-yyyy') -> DATE_FORMAT(date, '%d-%m-%Y')
                        Dim c = Fecha(Nx(i)), f = Pv(c)
                        If Literal(f) Then
                            t(i) = "DATE_FORMAT"
                            For Each par In {({"yyyy", "%Y"}), ({"MM", "%m"}), ({"dd", "%d"}), ({"HH", "%H"}), ({"mm", "%i"}), ({"ss", "%s"})}
                                t(f) = t(f).Replace(par(0), par(1))
                            Next
                        End If
                    Case "+"
                        Dim l = Pv(i), r = Nx(i)
                        If Literal(l) OrElse (l >= 0 AndAlso t(l) = ")" AndAlso GrupoTexto(Abre(l))) OrElse Literal(r) OrElse
                           FuncoesTexto.Contains(U(r)) OrElse (U(r) = "CAST" AndAlso GrupoTexto(Nx(r))) Then t(i) = "||"
                    Case "TOP"
                        If U(Pv(i)) = "SELECT" Then limite = " LIMIT " & t(Nx(i)) : Apaga(i, Nx(i))
                End Select
            Next
            ' The extra key goes just before the ")" that closes the first parenthesis, i.e. at
            ' the end of the column list. For example, "(Id int IDENTITY(1,1) NOT NULL, Nome
            ' nvarchar(50))" ends as "..., Nome VARCHAR(50), KEY (Id))", with the column taken as
            ' the second significant token before IDENTITY.
            If fim >= 0 Then t(fim) = chave & t(fim)
            If Not ddl Then OrdemUnion()
            Return String.Concat(t) & limite
        End Function

        ''' <summary>ORDER BY after a UNION: an item written as in the first select list becomes that item's
        ''' output name; otherwise its table qualifier is dropped.</summary>
        Private Sub OrdemUnion()
            Dim d = 0, union = False, ordem = -1
            For k = 0 To t.Count - 1
                If t(k) = "(" Then d += 1
                If t(k) = ")" Then d -= 1
                If d = 0 AndAlso U(k) = "UNION" Then union = True
                If d = 0 AndAlso union AndAlso U(k) = "ORDER" AndAlso U(Nx(k)) = "BY" Then ordem = Nx(k)
            Next
            If ordem < 0 Then Return
            Dim lista = Itens(Nx(t.FindIndex(Function(x) x.ToUpperInvariant() = "SELECT")), Function(k) U(k) = "FROM")
            Dim novos As New List(Of String)
            For Each item In Itens(Nx(ordem), Function(k) False)
                Dim igual = lista.FirstOrDefault(Function(s) Texto(s) = Texto(item))
                If igual IsNot Nothing Then
                    novos.Add(NomeSaida(igual))
                Else
                    Dim a = item(If(item.Count > 2 AndAlso t(item(1)) = ".", 2, 0))
                    novos.Add(String.Concat(t.GetRange(a, item.Last() - a + 1)))
                End If
            Next
            Apaga(Nx(ordem), t.Count - 1)
            t(ordem) &= " " & String.Join(", ", novos)
        End Sub

        ''' <summary>The comma-separated items (significant token indexes) from i up to a depth-0 stop token.</summary>
        Private Function Itens(i As Integer, fim As Func(Of Integer, Boolean)) As List(Of List(Of Integer))
            Dim r As New List(Of List(Of Integer)) From {New List(Of Integer)}, d = 0
            For k = i To t.Count - 1
                If d = 0 AndAlso fim(k) Then Exit For
                If t(k) = "(" Then d += 1
                If t(k) = ")" Then d -= 1
                If d = 0 AndAlso t(k) = "," Then
                    r.Add(New List(Of Integer))
                ElseIf t(k).Trim() <> "" Then
                    r.Last().Add(k)
                End If
            Next
            Return r
        End Function
    End Module
End Namespace
