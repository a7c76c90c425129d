''' <summary>
''' Shows pick lists over the program's lookup tables and returns the key the user chose. Each
''' method first fetches a DataTable from a data class, gives a Geral.Lista its title and window
''' width, and calls Lista_Prepara. It then sizes the grid columns by position, and Lista_Mostra
''' returns the chosen Syncfusion record or Nothing. The key is read from that record by column name
''' and returned as text, and both a cancelled pick and any exception give an empty string. Some
''' methods also pass extra columns back through ByRef arguments.
''' </summary>
Public Class cl_Listas

    Public Function Utilizadores() As String
        Dim cl As New Cl_Utilizadores
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista(False)
            ' Title and window width are set before Lista_Prepara and column widths after it. The
            ' widths address columns by index, so they depend on the column order of the table in
            ' dt.
            lst.Titulo = "Lista de Utilizadores"
            lst.LarguraDaJanela = 503
            lst.Lista_Prepara(dt)
            ' Column widths here are 100 and 350 inside a 503 window. If dt has fewer columns than
            ' indexed, the exception is caught below and the method returns an empty string.
            lst.Grelha.TableDescriptor.Columns(0).Width = 100
            lst.Grelha.TableDescriptor.Columns(1).Width = 350

            ' Lista_Mostra gives Nothing when no record is chosen, and that becomes an empty
            ' string. The Catch returns the same value, so callers cannot tell a cancel from a
            ' failure.
            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                ' The key is fetched by the column name Código, so the data class's query must
                ' expose that alias.
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function

    ''' <summary>
    ''' Same sequence as Utilizadores, using the postal-code rows from cl_CPostais.Lista. The widths
    ''' 150 + 450 = 600 leave 55 of the 655 window beyond the columns, a margin most lists here
    ''' keep.
    ''' </summary>
    Public Function CPostais() As String
        Dim cl As New cl_CPostais
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista
            lst.Titulo = "Lista de Códigos Postais"
            lst.LarguraDaJanela = 655
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 450

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function


    ''' <summary>
    ''' Same two-column pattern, with the key read from the Código column of the table that
    ''' Cl_TiposObra.Lista returns.
    ''' </summary>
    Public Function TiposObra() As String
        Dim cl As New Cl_TiposObra
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista
            lst.Titulo = "Lista de Tipos de Obra"
            lst.LarguraDaJanela = 655
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 450

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function
    Public Function Func() As String
        Dim cl As New Cl_Funcionarios
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista(-1)
            ' Passing -1 takes the non-zero branch of Cl_Funcionarios.Lista, so inactive employees
            ' are listed too.
            lst.Titulo = "Lista de Funcionários"
            lst.LarguraDaJanela = 755
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 450
            ' Index 2 is the Ativo column, which Cl_Funcionarios.Lista selects whatever its
            ' argument. The widths 150 + 450 + 100 = 700 sit inside the 755 window.
            lst.Grelha.TableDescriptor.Columns(2).Width = 100

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                ' Returns the employee's Codigo, read through its Código alias.
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function


    Public Function ListaObras() As String
        Dim cl As New cl_Obras
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista
            lst.Titulo = "Lista de Obras"
            lst.LarguraDaJanela = 800
            ' Columns 0 and 1 take 150 + 600 = 750 of the 800 window.
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 600

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function
    ''' <summary>
    ''' sObraV goes unchanged to cl_Obras.ListaObrasGrelha. Everything after the fetch matches
    ''' ListaObras, including the 800 width and the Código key.
    ''' </summary>
    Public Function ListaObrasGrelha(ByVal sObraV As String) As String
        Dim cl As New cl_Obras
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher

            dt = cl.ListaObrasGrelha(sObraV)
            lst.Titulo = "Lista de Obras"
            lst.LarguraDaJanela = 800
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 600

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function
    Public Function ListaFuncGrelha() As String
        Dim cl As New Cl_Funcionarios
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher

            dt = cl.ListaFuncGrelha
            ' Rows come from Cl_Funcionarios.ListaFuncGrelha, so only active employees appear, as
            ' code and name, matching the two widths set below.
            lst.Titulo = "Lista de Obras"
            lst.LarguraDaJanela = 800
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 600

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function
    ''' <summary>
    ''' Rows come from cl_Clientes.ListaClientes. The widths 150 + 500 = 650 fit the 705 window, and
    ''' the client's Código is returned.
    ''' </summary>
    Public Function ListaClientes() As String
        Dim cl As New cl_Clientes
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.ListaClientes
            lst.Titulo = "Lista de Clientes"
            lst.LarguraDaJanela = 705
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 500

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function

    Public Function ListaVendedores() As String
        Dim cl As New Cl_Vendedores
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.ListaClientes
            ' Rows come from Cl_Vendedores.ListaClientes, and the chosen record must carry a
            ' Código column for a key to come back.
            lst.Titulo = "Lista de Vendedores"
            lst.LarguraDaJanela = 605
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 400

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function
    ''' <summary>
    ''' Country pick list over Cl_Paises.Lista, with the same layout as the sellers list: a 605
    ''' window and widths of 150 and 400.
    ''' </summary>
    Public Function ListaPaises() As String
        Dim cl As New Cl_Paises
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista
            lst.Titulo = "Lista de Paises"
            lst.LarguraDaJanela = 605
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 400

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function


    ''' <summary>
    ''' sObra, IdSel and iHist go unchanged to Cl_Autos.ListaAutos. Three columns of 100, 150 and
    ''' 150 (400 in total) fit the 450 window.
    ''' </summary>
    Public Function ListaAutos(ByVal sObra As String, ByVal IdSel As Short, ByVal iHist As Short) As String
        Dim cl As New Cl_Autos
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.ListaAutos(sObra, IdSel, iHist)
            lst.Titulo = "Lista de Autos"
            lst.LarguraDaJanela = 450
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 100
            lst.Grelha.TableDescriptor.Columns(1).Width = 150
            lst.Grelha.TableDescriptor.Columns(2).Width = 150

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                ' The chosen auto is identified by its NoAuto column rather than Código, and it
                ' comes back as text.
                sResult = reg.GetValue("NoAuto").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function


    ''' <summary>
    ''' Lists archive types and, like the other 655-wide lists, sizes only columns 0 and 1.
    ''' </summary>
    Public Function TiposArquivo() As String
        Dim cl As New Cl_TiposArquivo
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista
            lst.Titulo = "Lista de Tipos de Arquivo"
            lst.LarguraDaJanela = 655
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 450

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function
    ''' <summary>
    ''' Expense types come from Cl_TiposDespesas.Lista and return their Código.
    ''' </summary>
    Public Function TiposDespesa() As String
        Dim cl As New Cl_TiposDespesas
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista
            lst.Titulo = "Lista de Tipos de Despesas"
            lst.LarguraDaJanela = 655
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 450

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function


    ''' <summary>
    ''' Equipment types come from Cl_TiposEquipamentos.Lista. The result is the Código text, or
    ''' empty on cancel or error.
    ''' </summary>
    Public Function TiposEquipamento() As String
        Dim cl As New Cl_TiposEquipamentos
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista
            lst.Titulo = "Lista de Tipos de Equipamentos"
            lst.LarguraDaJanela = 655
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 450

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function

    ''' <summary>
    ''' Lists every row of Cl_Equipamentos.Lista, code and name ordered by code. The value returned
    ''' is CodEquip under its Código alias.
    ''' </summary>
    Public Function Equipamentos() As String
        Dim cl As New Cl_Equipamentos
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista
            lst.Titulo = "Lista de Equipamentos"
            lst.LarguraDaJanela = 655
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 450

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function

    ''' <summary>
    ''' Categories come from Cl_Categorias.Lista and use the same layout as the other 655-wide
    ''' lists.
    ''' </summary>
    Public Function Categorias() As String
        Dim cl As New Cl_Categorias
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista
            lst.Titulo = "Lista de Categorias"
            lst.LarguraDaJanela = 655
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 450

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function

    ''' <summary>
    ''' Uses Cl_Artigos.Lista, while ListaTodosArtigos uses Cl_Artigos.ListaArtigos with the same
    ''' window and widths.
    ''' </summary>
    Public Function ListaArtigos() As String
        Dim cl As New Cl_Artigos
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista
            lst.Titulo = "Lista de Artigos"
            lst.LarguraDaJanela = 655
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 450

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function
    ''' <summary>
    ''' Units come from Cl_Unidades.Lista, with the same Código key and 150/450 widths.
    ''' </summary>
    Public Function ListaUnidades() As String
        Dim cl As New Cl_Unidades
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.Lista
            lst.Titulo = "Lista de Unidades"
            lst.LarguraDaJanela = 655
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 450

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function
    ''' <summary>
    ''' sOutraInf must reach index 2 or higher: element 1 gets the work's description and element 2
    ''' the client name, and element 0 is left alone. If the array is Nothing or too short, the
    ''' exception goes to the Catch and the method returns an empty string, even though sResult was
    ''' already set.
    ''' </summary>
    Public Function ListaObrasConsumos(ByVal sObrCI As String, ByRef sOutraInf() As String) As String

        Dim cl As New cl_Obras
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.ListaObrasConsumos(sObrCI)
            lst.Titulo = "Lista de Obras em Execução"
            ' The 1070 window holds four columns of 100 + 400 + 100 + 400 = 1000.
            lst.LarguraDaJanela = 1070
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 100
            lst.Grelha.TableDescriptor.Columns(1).Width = 400
            lst.Grelha.TableDescriptor.Columns(2).Width = 100
            lst.Grelha.TableDescriptor.Columns(3).Width = 400

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                ' The key here is the Obra column. On a cancel, sOutraInf is not touched and keeps
                ' whatever the caller put there.
                sResult = reg.GetValue("Obra").ToString
                sOutraInf(1) = reg.GetValue("Descrição Obra").ToString
                sOutraInf(2) = reg.GetValue("Nome Cliente").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function

    ''' <summary>
    ''' sOutraInf must reach index 3, because elements 1 to 3 receive Obra, Nome Cliente and Data,
    ''' and the Doc column is returned. The writes happen in that order. With an array ending at
    ''' index 2, the work and client are already stored when the write to element 3 fails and the
    ''' Catch returns an empty string.
    ''' </summary>
    Public Function ListaGuiasConsumos(ByRef sOutraInf() As String) As String

        Dim cl As New cl_Obras
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.ListaGuiasConsumos
            lst.Titulo = "Lista de Guias de Transporte"
            lst.LarguraDaJanela = 850
            lst.Lista_Prepara(dt)
            ' Five widths, 150 + 80 + 100 + 100 + 365 = 795, fit inside the 850 window.
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 80
            lst.Grelha.TableDescriptor.Columns(2).Width = 100
            lst.Grelha.TableDescriptor.Columns(3).Width = 100
            lst.Grelha.TableDescriptor.Columns(4).Width = 365

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Doc").ToString
                sOutraInf(1) = reg.GetValue("Obra").ToString
                sOutraInf(2) = reg.GetValue("Nome Cliente").ToString
                ' Data goes through ToString, so a DBNull Data yields "" instead of failing the
                ' whole pick.
                sOutraInf(3) = reg.GetValue("Data").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function

    ''' <summary>
    ''' The arguments reach cl_Obras.ListaConsumos in the order sTp, iAno, sSer, not in this
    ''' method's own parameter order. The chosen row's Número is returned, and its Data goes to
    ''' sOutraInf(1), so the array needs an index 1.
    ''' </summary>
    Public Function ListaConsumos(ByVal iAno As Short, ByVal sSer As String, ByVal sTp As String, ByRef sOutraInf() As String) As String
        Dim cl As New cl_Obras
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.ListaConsumos(sTp, iAno, sSer)
            lst.Titulo = "Lista de Consumos"
            ' Three 100-wide columns (300 in total) fit the 360 window.
            lst.LarguraDaJanela = 360
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 100
            lst.Grelha.TableDescriptor.Columns(1).Width = 100
            lst.Grelha.TableDescriptor.Columns(2).Width = 100

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Número").ToString
                sOutraInf(1) = reg.GetValue("Data").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function
    ''' <summary>
    ''' Identical to ListaArtigos except that the rows come from Cl_Artigos.ListaArtigos.
    ''' </summary>
    Public Function ListaTodosArtigos() As String
        Dim cl As New Cl_Artigos
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.ListaArtigos
            lst.Titulo = "Lista de Artigos"
            lst.LarguraDaJanela = 655
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 450

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
            Else
                sResult = reg.GetValue("Código").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function

    ''' <summary>
    ''' A proposal is identified by two values: Proposta is returned and Versão goes back through
    ''' sVer. On a cancel both are emptied. On an exception only the return value is cleared,
    ''' because assigning sVer is the last step that can throw, so sVer keeps the value the caller
    ''' passed in.
    ''' </summary>
    Public Function ListaPropostas(ByRef sVer As String) As String
        Dim cl As New Cl_Dados
        Dim dt As New DataTable
        Dim sResult As String = String.Empty
        Dim sSql As String = String.Empty

        Dim reg As Syncfusion.Grouping.Record
        Dim lst As New Geral.Lista

        Try
            'prepara dt para escolher
            dt = cl.ListaPropostas()
            lst.Titulo = "Lista de Propostas"
            ' Five columns, 150 + 100 + 200 + 290 + 290 = 1030, fit the 1090 window.
            lst.LarguraDaJanela = 1090
            lst.Lista_Prepara(dt)
            lst.Grelha.TableDescriptor.Columns(0).Width = 150
            lst.Grelha.TableDescriptor.Columns(1).Width = 100
            lst.Grelha.TableDescriptor.Columns(2).Width = 200
            lst.Grelha.TableDescriptor.Columns(3).Width = 290
            lst.Grelha.TableDescriptor.Columns(4).Width = 290

            reg = lst.Lista_Mostra
            If IsNothing(reg) Then
                sResult = ""
                sVer = ""
            Else
                sResult = reg.GetValue("Proposta").ToString
                sVer = reg.GetValue("Versão").ToString
            End If
        Catch ex As Exception
            sResult = ""
        End Try

        lst = Nothing
        cl = Nothing

        Return sResult
    End Function

End Class
