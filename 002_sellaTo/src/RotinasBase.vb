' Shared helpers for the rest of the program. One applies a fixed set of display options to a
' ribbon control, and one maps numeric error codes to Portuguese messages and shows them in a
' message box. A group turns values into text fragments for SQL statements, writing NULL for
' database nulls. Another group converts loosely typed values to Boolean, Date, Double, Integer,
' String or Long, swallowing conversion errors and falling back to a default. The functions keep
' no shared state and need no call order.
Imports System.Data.Sql

Module RotinasBase
    ''' <summary>
    ''' Every option is set late-bound, so the argument is typed Object and the member names are
    ''' resolved only at run time; an object lacking any of them raises an error at that point. It
    ''' returns True whenever it finishes.
    ''' </summary>
    Public Function FormataRibbon(ByVal oObjecto As Object) As Boolean
        With oObjecto
            .ShowRibbonDisplayOptionButton = False
            .CaptionAlignment = 2
            .CausesValidation = False
            .CollapsePanel = False
            .EnableRibbonCustomization = False
            .HideMenuButtonToolTip = True
            .HideToolTip = True
            .MenuButtonEnabled = False
            .QuickPanelVisible = False
            .ShowContextMenu = False
            .ShowLauncher = False
            .ShowQuickItemsDropDownButton = False
            .ShowQuickPanelBelowRibbon = False
            .ShowQuickItemsDropDownButton = False
        End With
        Return True
    End Function
    ''' <summary>
    ''' Looks up the text for iErro, beeps, then shows the text with an icon chosen by iNivel: 0
    ''' information, 1 exclamation, 2 critical. An unknown code gives an empty message, and an
    ''' iNivel outside 0 to 2 only beeps with no box. It returns True on every path, so callers
    ''' cannot tell which one ran.
    ''' </summary>
    Public Function MostraErro(ByVal iErro As Integer, Optional ByVal iNivel As Integer = 0) As Boolean
        Dim sMsg As String = String.Empty
        Select Case iErro
            Case 1
                sMsg = "o Código Postal não existe !"
            Case 2
                sMsg = "o Comercial não existe !"
            Case 3
                sMsg = "o NIF está incorrecto !"
            Case 4
                sMsg = "Não é possivel apagar o agente. Existem processos deste agente!"
            Case 5
                sMsg = "Número de contribuinte errado !"
            Case 6
                sMsg = "Não é possivel apagar o preponente porque tem processos !"
            Case 7
                sMsg = "A financeira não existe !"
            Case 8
                sMsg = "Não foi possivel eliminar o registo !"
            Case 100
                sMsg = "Deve indicar o primeiro titular !"
            Case 101
                sMsg = "Entidade indicada não existe !"
            Case 102
                sMsg = "Cada entidade só pode ser indicada uma vez !"
            Case 103
                sMsg = "Deve indicar o agente !"
            Case 104
                sMsg = "O Agente indicado não existe !"
            Case 105
                sMsg = "Deve indicar o comercial !"
            Case 106
                sMsg = "Deve indicar o marca !"
            Case 107
                sMsg = "Deve indicar o modelo !"
            Case 108
                sMsg = "Matricula incorrecta !"
            Case 109
                sMsg = "Valor da viatura não pode ser zero !"
            Case 110
                sMsg = "O Ano da viatura não pode ser zero !"
            Case 111
                sMsg = "O valor do crédito tem de ser superior a zero !"
            Case 112
                sMsg = "O número de meses deve ser superior a zero !"
            Case 113
                sMsg = "O número de meses deve ser inferior a 121 !"
            Case 114
                sMsg = "O número de meses indicado não é permitido !"
            Case 115
                sMsg = "O valor de crédito não indicado não pode ser liquidado no número de meses indicado !"
            Case 116
                sMsg = "O valor da mensalidade tem de ser superior a zero !"
            Case 117
                sMsg = "Não existem pedidos de financiamento aprovados pelas financeiras !"
            Case 118
                sMsg = "Existem pedidos de financiamento aprovados, mas incorrectamente preenchidos !"
            Case 200
                sMsg = "Não foi indicado qualquer valor!"
            Case 300
                sMsg = "Não foi possivel gravar codigo ATR !"
            Case Else
                sMsg = ""
        End Select
        Beep()
        Select Case iNivel
            Case 0
                MsgBox(sMsg, MsgBoxStyle.Information, "Gestão de Créditos")
            Case 1
                MsgBox(sMsg, MsgBoxStyle.Exclamation, "Gestão de Créditos")
            Case 2
                MsgBox(sMsg, MsgBoxStyle.Critical, "Gestão de Créditos")
        End Select
        Return True
    End Function
    ''' <summary>
    ''' Builds a SQL Server Convert expression from the date's parts, or the literal NULL for
    ''' DBNull. The parts are not zero-padded, so month 3 and minute 5 are written as 3 and 5.
    ''' </summary>
    Public Function sqlFD(ByVal oIn As Object) As String
        Dim sTemp As String
        If IsDBNull(oIn) Then
            sTemp = "NULL"
        Else
            sTemp = "Convert(DateTime, '" + CStr(Year(oIn)) + "-" + CStr(Month(oIn)) + "-" + CStr(DateAndTime.Day(oIn)) + " " + CStr(Hour(oIn)) + ":" + CStr(Minute(oIn)) + ":" + CStr(Second(oIn)) + "', 102)"
        End If
        Return CStr(sTemp)
    End Function
    ''' <summary>
    ''' Parses the value's text as a Double under the current culture, then turns it back into text
    ''' and swaps the comma for a dot so it reads as a SQL number. For example, 12,5 under a
    ''' comma-decimal culture becomes 12.5.
    ''' </summary>
    Public Function sqlFN(ByVal oIn As Object) As String
        Dim sTemp As String
        If IsDBNull(oIn) Then
            sTemp = "NULL"
        Else
            sTemp = CStr(Replace(Convert.ToDouble(oIn.ToString), ",", "."))
        End If
        Return sTemp
    End Function
    ''' <summary>
    ''' Writes a value as an integer literal, so True becomes 1 and False becomes 0. DBNull gives
    ''' NULL, and anything Convert.ToInt32 rejects, such as the text True, gives 0.
    ''' </summary>
    Public Function sqlFB(ByVal oIn As Object) As String
        Dim sTemp As String
        Try
            If IsDBNull(oIn) Then
                sTemp = "NULL"
            Else
                sTemp = CStr(Convert.ToInt32(oIn))
            End If
        Catch ex As Exception
            sTemp = "0"
        End Try
        Return sTemp
    End Function
    ''' <summary>
    ''' Unlike the other sql helpers, it returns the value itself unchanged and replaces only
    ''' DBNull, with the string NULL. Any quoting is left to the caller.
    ''' </summary>
    Public Function SqlF(ByVal oIN As Object) As Object
        Dim oTemp As Object
        If IsDBNull(oIN) Then
            oTemp = "NULL"
        Else
            oTemp = oIN
        End If
        Return oTemp
    End Function
    ''' <summary>
    ''' The Transforma functions share one pattern: try a Convert call and, if it throws, return the
    ''' type's default instead of passing the error on. Here a failed conversion gives False.
    ''' </summary>
    Public Function TransformaEmBoolean(ByRef Anything As Object) As Boolean
        Dim bresult As Boolean = False
        Try
            bresult = Convert.ToBoolean(Anything)
        Catch ex As Exception
        End Try
        Return bresult
    End Function
    ''' <summary>
    ''' A value that cannot be read as a date, including DBNull, yields Date.MinValue, which
    ''' therefore marks a missing or invalid date.
    ''' </summary>
    Public Function TransformaEmdata(ByVal dData As Object) As Date
        Dim dTemp As Date
        Try
            dTemp = Convert.ToDateTime(dData)
        Catch ex As Exception
            dTemp = Date.MinValue
        End Try
        Return dTemp
    End Function
    ''' <summary>
    ''' Text is parsed under the current culture; a failure, including DBNull, gives 0.
    ''' </summary>
    Public Function TransformaEmDouble(ByRef anything As Object) As Double
        Dim dresult As Double = 0
        Try
            dresult = Convert.ToDouble(anything)
        Catch ex As Exception
            dresult = 0
        End Try
        Return dresult
    End Function
    ''' <summary>
    ''' Convert.ToInt32 rounds a fractional number to the nearest even integer, so 2.5 gives 2 and
    ''' 3.5 gives 4. Failures give 0.
    ''' </summary>
    Public Function TransformaEmInteiro(ByRef anything As Object) As Integer
        Dim iresult As Integer = 0
        Try
            iresult = Convert.ToInt32(anything)
        Catch ex As Exception
        End Try
        Return iresult
    End Function
    ''' <summary>
    ''' Both DBNull and Nothing convert to an empty string, so the result is never Nothing.
    ''' </summary>
    Public Function TransformaEmString(ByRef anything As Object) As String
        Dim sresult As String = String.Empty
        Try
            sresult = Convert.ToString(anything)
        Catch ex As Exception
        End Try
        Return sresult
    End Function
    ''' <summary>
    ''' Works like TransformaEmInteiro but with the 64-bit range, so values beyond the Integer
    ''' limits still convert. Failures give 0.
    ''' </summary>
    Public Function TransformaEmLong(ByRef anything As Object) As Long
        Dim lresult As Long = 0
        Try
            lresult = Convert.ToInt64(anything)
        Catch ex As Exception
        End Try
        Return lresult
    End Function
End Module
