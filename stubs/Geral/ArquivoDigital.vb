' Stand-in for the maker's Geral.ArquivoDigital (its shared library can't be had here): the digital archive's
' file store, table velvovo_ArquivoDigital (Id, NomeFicheiro, Imagem, Extensao) that cl_DataBaseUpdate creates.
' Arquivo_Add stores a file's bytes and gives its number; Arquivo_Get writes them back to a file and gives its path.
Imports MySqlConnector

Namespace Geral
    Public Class ArquivoDigital
        Public Property ConnectionString As String

        Private Function Abre() As MySqlConnection
            Return New AcessoDados With {.ConectionString = ConnectionString}.Abre()
        End Function

        ''' <summary>Stores the file (its path as name, its bytes, its extension); returns the new Id.</summary>
        Public Function Arquivo_Add(caminhoFicheiro As String) As Long
            Using cn = Abre(), cmd As New MySqlCommand("INSERT INTO velvovo_ArquivoDigital (NomeFicheiro, Imagem, Extensao) VALUES (@n, @i, @e)", cn)
                cmd.Parameters.AddWithValue("@n", caminhoFicheiro)
                cmd.Parameters.AddWithValue("@i", IO.File.ReadAllBytes(caminhoFicheiro))
                cmd.Parameters.AddWithValue("@e", IO.Path.GetExtension(caminhoFicheiro).TrimStart("."c))
                cmd.ExecuteNonQuery()
                Return cmd.LastInsertedId
            End Using
        End Function

        ''' <summary>Writes file number ficheiroNumero to the temporary folder under its own name; returns that path.</summary>
        Public Function Arquivo_Get(ficheiroNumero As Long) As String
            Using cn = Abre(), cmd As New MySqlCommand("SELECT NomeFicheiro, Imagem FROM velvovo_ArquivoDigital WHERE Id = @id", cn)
                cmd.Parameters.AddWithValue("@id", ficheiroNumero)
                Using r = cmd.ExecuteReader()
                    If Not r.Read() Then Return ""
                    Dim nome = IO.Path.GetFileName(r.GetString(0).Replace("\"c, "/"c))
                    Dim pasta = IO.Path.Combine(IO.Path.GetTempPath(), "ArquivoDigital", ficheiroNumero.ToString())
                    IO.Directory.CreateDirectory(pasta)
                    Dim caminho = IO.Path.Combine(pasta, nome)
                    IO.File.WriteAllBytes(caminho, DirectCast(r("Imagem"), Byte()))
                    Return caminho
                End Using
            End Using
        End Function
    End Class
End Namespace
