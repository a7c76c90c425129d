''' <summary>
''' Looks up a code through one of the data classes and returns a List(Of String) whose first item
''' is a flag. On a hit, the flag "1" is followed by chosen fields of the first row; on a miss, the
''' list holds only "0". Each method creates the lookup object, calls its Ler (or
''' LerProposta/LerVersao) and reads the named columns, which that query must return. Fields are
''' converted implicitly from Object to String, so a null in a column that is read raises an
''' exception that nothing here catches.
''' </summary>
Public Class Cl_Validacoes


    ''' <summary>
    ''' For example, a code found by cl_CPostais gives {"1", Descr} and an unknown one gives {"0"},
    ''' so callers must check the flag before reading index 1.
    ''' </summary>
    Public Function CPostal(sPostal As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New cl_CPostais
        cT = db.Ler(sPostal)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("Descr"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function

    ''' <summary>
    ''' A hit gives six items, {"1", Nome, EMail, Contacto, Vendedor, Telef}, in this fixed order.
    ''' Callers read them by position, so reordering the Adds changes what each index means.
    ''' </summary>
    Public Function Cliente(sCodCliente As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New cl_Clientes
        cT = db.Ler(sCodCliente)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("Nome"))
            sL.Add(cT.Rows(0).Item("EMail"))
            sL.Add(cT.Rows(0).Item("Contacto"))
            sL.Add(cT.Rows(0).Item("Vendedor"))
            sL.Add(cT.Rows(0).Item("Telef"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function

    ''' <summary>
    ''' Same lookup as Cliente, but it returns the address fields: {"1", Nome, Morada, Local,
    ''' CDPostal}.
    ''' </summary>
    Public Function ClienteAuto(sCodCliente As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New cl_Clientes
        cT = db.Ler(sCodCliente)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("Nome"))
            sL.Add(cT.Rows(0).Item("Morada"))
            sL.Add(cT.Rows(0).Item("Local"))
            sL.Add(cT.Rows(0).Item("CDPostal"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function


    ''' <summary>
    ''' Reads DescrObra, not Descr, so cl_Obras.Ler must return that column.
    ''' </summary>
    Public Function Obra(sCodObra As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New cl_Obras
        cT = db.Ler(sCodObra)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("DescrObra"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function

    ''' <summary>
    ''' A hit returns {"1", Nome} from Cl_Funcionarios.Ler.
    ''' </summary>
    Public Function Func(sFunc As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New Cl_Funcionarios
        cT = db.Ler(sFunc)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("Nome"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function

    ''' <summary>
    ''' Cl_Vendedores.Ler selects every column of Vendedor, which makes Nome available here.
    ''' </summary>
    Public Function Vendedor(sVnd As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New Cl_Vendedores
        cT = db.Ler(sVnd)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("Nome"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function
    ''' <summary>
    ''' Cl_TiposObra.Ler returns Codigo and Descr, and only Descr is passed back after the flag.
    ''' </summary>
    Public Function TpObra(sTp As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New Cl_TiposObra
        cT = db.Ler(sTp)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("Descr"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function

    ''' <summary>
    ''' Cl_Paises.Ler matches on Cod rather than Codigo; the result is again {"1", Descr} or {"0"}.
    ''' </summary>
    Public Function Pais(sTp As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New Cl_Paises
        cT = db.Ler(sTp)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("Descr"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function

    ''' <summary>
    ''' Uses Cl_TiposArquivo.Ler, which returns zero rows for an unknown code, and that gives {"0"}.
    ''' </summary>
    Public Function TpArquivo(sTp As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New Cl_TiposArquivo
        cT = db.Ler(sTp)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("Descr"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function

    ''' <summary>
    ''' Uses Cl_TiposEquipamentos.Ler; only Descr follows the flag.
    ''' </summary>
    Public Function TipoEquip(sTp As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New Cl_TiposEquipamentos
        cT = db.Ler(sTp)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("Descr"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function
    ''' <summary>
    ''' A hit gives {"1", Descr} from Cl_Categorias.Ler.
    ''' </summary>
    Public Function Categoria(sTp As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New Cl_Categorias
        cT = db.Ler(sTp)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("Descr"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function
    ''' <summary>
    ''' A hit gives {"1", Nome, BlNotas, PVPSIVA, PCMPSIVA}; the two price columns arrive as strings
    ''' formatted by the implicit conversion under the current culture.
    ''' </summary>
    Public Function Artigos(sTp As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New Cl_Artigos
        cT = db.Ler(sTp)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("Nome"))
            sL.Add(cT.Rows(0).Item("BlNotas"))
            sL.Add(cT.Rows(0).Item("PVPSIVA"))
            sL.Add(cT.Rows(0).Item("PCMPSIVA"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function

    ''' <summary>
    ''' Cl_Unidades.Ler matches on Cod and returns Cod and Descr, and only Descr is passed on.
    ''' </summary>
    Public Function Unidades(sTp As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New Cl_Unidades
        cT = db.Ler(sTp)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
            sL.Add(cT.Rows(0).Item("Descr"))
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function

    ''' <summary>
    ''' Reports only whether LerProposta found a row; no fields follow the flag.
    ''' </summary>
    Public Function Propostas(sProp As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New Cl_Dados
        cT = db.LerProposta(sProp, "")

        If cT.Rows.Count > 0 Then
            sL.Add("1")
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function

    ''' <summary>
    ''' sVer goes first and sProp second to LerVersao, and the list holds only the flag.
    ''' </summary>
    Public Function Versoes(sVer As String, sProp As String) As List(Of String)

        Dim sL As New List(Of String)
        Dim cT As DataTable

        Dim db As New Cl_Dados
        cT = db.LerVersao(sVer, sProp)

        If cT.Rows.Count > 0 Then
            sL.Add("1")
        Else
            sL.Add("0")
        End If
        db = Nothing

        Return sL

    End Function

End Class
