' Shared test helper (the whole team's): a MariaDB database of its own for a test class.
' Use it as  Public Class XTests : Implements IClassFixture(Of BaseDadosTeste)  and call fx.Usa() in the
' class's constructor: that points the program's mySession at the class's database (user ADMIN).
' The database (sellato_t<random>) holds the ERP stand-in (stubs/erp_standin.sql) and, when the fixture
' is built, the program's tables (cl_DataBaseUpdate.dbUpdate(21)); it is dropped after the class.
' NovaBase() makes further databases (ERP stand-in only, VersaoCatalogo 0); Executa(...) runs plain
' MariaDB SQL to set up data the program itself does not write (ERP documents).
' Needs the server of `bash stubs/mariadb.sh`. Test classes run one at a time (mySession is global).
Imports MySqlConnector
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class BaseDadosTeste
    Implements IDisposable
    Private ReadOnly bases As New List(Of String)
    Public ReadOnly Nome As String

    Public Sub New()
        Nome = NovaBase()
        Usa()
        Call New sellaTo.cl_DataBaseUpdate().dbUpdate(21)
    End Sub

    Public Shared Function Ligacao(sBase As String) As String
        Return "Data Source=127.0.0.1;Initial Catalog=" & sBase & ";User ID=sellato;Password=sellato"
    End Function

    ''' <summary>Points mySession at this class's database (or at sBase), as FrmLogin would after ADMIN logs in;
    ''' first closes the windows a previous test left open.</summary>
    Public Sub Usa(Optional sBase As String = Nothing)
        ' A window a previous test left open would take this test's dialogs.
        For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).ToList()
            f.Dispose()
        Next
        sBase = If(sBase, Nome)
        sellaTo.mySession = New sellaTo.cl_sessao With {.Servidor = "127.0.0.1", .NomeBaseDados = sBase,
            .SqlUser = "sellato", .SqlPassword = "sellato", .ConnectionString = Ligacao(sBase), .User_Id = "ADMIN"}
    End Sub

    ''' <summary>A new database with the ERP stand-in and its seed; returns its name.</summary>
    Public Function NovaBase() As String
        Dim sBase = "sellato_t" & Guid.NewGuid().ToString("N").Substring(0, 10)
        Executa("sellato", "CREATE DATABASE " & sBase & " CHARACTER SET utf8mb4 COLLATE utf8mb4_uca1400_as_ci")
        bases.Add(sBase)
        Dim pasta = New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not IO.File.Exists(IO.Path.Combine(pasta.FullName, "stubs", "erp_standin.sql")) : pasta = pasta.Parent : End While
        Executa(sBase, IO.File.ReadAllText(IO.Path.Combine(pasta.FullName, "stubs", "erp_standin.sql")))
        Return sBase
    End Function

    ''' <summary>Runs plain MariaDB statements (separated by ";" at line ends) on a database; values as @parameters.</summary>
    Public Shared Sub Executa(sBase As String, sql As String, Optional parametros As Dictionary(Of String, Object) = Nothing)
        Using cn As New MySqlConnection(Ligacao(sBase) & ";SslMode=None")
            cn.Open()
            For Each s In sql.Split({";" & vbLf, ";" & vbCrLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(x) x.Trim() <> "")
                Using cmd As New MySqlCommand(s, cn)
                    For Each p In If(parametros, New Dictionary(Of String, Object)) : cmd.Parameters.AddWithValue(p.Key, p.Value) : Next
                    cmd.ExecuteNonQuery()
                End Using
            Next
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each b In bases : Executa("sellato", "DROP DATABASE IF EXISTS " & b) : Next
    End Sub
End Class
