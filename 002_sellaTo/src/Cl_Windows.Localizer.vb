Imports System.Globalization
Imports Syncfusion.Windows.Forms

''' <summary>
''' Supplies fixed Portuguese text to Syncfusion Windows Forms controls through
''' ILocalizationProvider; it keeps no state, so the empty constructor is enough.
''' </summary>
Public Class Localizer
    Implements ILocalizationProvider

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Looks up only the resource key; culture and ctrl are ignored, so every culture and control
    ''' gets the same Portuguese wording.
    ''' </summary>
    Public Function GetLocalizedString(culture As CultureInfo, name As String, ctrl As Object) As String Implements ILocalizationProvider.GetLocalizedString

        Dim resourceString As String = [String].Empty
        Select Case name
            Case "RecordNavigatorOF"
                ' Portuguese for "of", for the record navigator.
                Return "de"

            Case "StartsWith"
                Return "Começa com"

            Case "EndsWith"
                Return "Termina em"

            Case "Equals"
                Return "Igual a"

            Case "GreaterThan"
                Return "Maior que"

            Case "GreaterThanOrEqualTo"
                Return "Maior ou igual que"

            Case "LessThan"
                Return "Menor que"

            Case "LessThanOrEqualTo"
                Return "Menor ou igual que"

            Case "Like"
                Return "Semelhante"

            Case "Match"
                Return "Contêm"

            Case "NotEquals"
                Return "Diferente"

            Case "ExpressionMATCH"
                Return "Expressões regulares"

            Case "All"
                Return "(todos)"

            Case "Custom"
                Return "(personalizar...)"

            Case "Empty"
                Return "(vazio)"
        End Select

        ' Any key not listed above returns String.Empty.
        Return resourceString
    End Function
End Class
