' Stand-in for Syncfusion Essential Studio's grouping engine (Syncfusion.Grouping, 16.4), which can't be had here:
' the table with its records, the records (rows of the bound DataTable), groups and the enums the program names.
Imports System.Collections.ObjectModel
Imports Syncfusion.Windows.Forms.Grid.Grouping

Namespace Syncfusion.Grouping

    Public Enum SummaryType
        DoubleAggregate
    End Enum

    <Flags>
    Public Enum EngineOptimizations
        DisableCounters = 1
        ClientAreaCalculation = 2
    End Enum

    Public Class GroupingEngineFactory
    End Class

    Public Class RecordEventArgs
        Inherits EventArgs

        Public Property Cancel As Boolean
    End Class

    ''' <summary>A set of records; the summaries are computed over it.</summary>
    Public Class Group
        Friend ReadOnly Linhas As List(Of DataRow)

        Friend Sub New(linhas As List(Of DataRow))
            Me.Linhas = linhas
        End Sub
    End Class

    ''' <summary>A record: one row of the bound table (or the row being added).</summary>
    Public Class Record
        Friend ReadOnly Linha As DataRow
        Private ReadOnly g As GridGroupingControl

        Friend Sub New(g As GridGroupingControl, linha As DataRow)
            Me.g = g
            Me.Linha = linha
        End Sub

        Public Function GetValue(fieldName As String) As Object
            Return Linha(fieldName)
        End Function

        ''' <summary>A field the bound table lacks has nothing to hold it and is left out (FrmOrcamento sets
        ''' Tipo on its budget lines, whose table has no such column).</summary>
        Public Sub SetValue(fieldName As String, value As Object)
            If Not Linha.Table.Columns.Contains(fieldName) Then Return
            Linha(fieldName) = If(value, DBNull.Value)
            g.RefreshRow(Linha)
        End Sub

        Public Sub SetCurrent()
            g.MakeCurrent(Linha)
        End Sub
    End Class

    ''' <summary>The grid's table: its records in display order (filtered ones included), the current record
    ''' and the groups.</summary>
    Public Class Table
        Private ReadOnly g As GridGroupingControl

        Friend Sub New(g As GridGroupingControl)
            Me.g = g
        End Sub

        Public Property DefaultRecordRowHeight As Integer = 20
        Public Property DefaultColumnHeaderRowHeight As Integer = 22

        Public ReadOnly Property Records As ReadOnlyCollection(Of Record)
            Get
                Return g.Records()
            End Get
        End Property

        Public ReadOnly Property CurrentRecord As Record
            Get
                Return g.RecordOf(g.CurrentRow(True))
            End Get
        End Property

        Public Sub ExpandAllGroups()
            g.OpenGroups(True)
        End Sub

        Public Sub CollapseAllGroups()
            g.OpenGroups(False)
        End Sub
    End Class

End Namespace
