' Stand-in for Syncfusion Essential Studio's grid grouping descriptors (Syncfusion.Windows.Forms.Grid.Grouping, 16.4),
' which can't be had here: table, column, summary and stacked-header descriptors, cell styles, options and the
' event arguments the program uses. The GridGroupingControl stand-in reads them when it lays out and draws.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Globalization
Imports System.Windows.Forms
Imports Syncfusion.Drawing
Imports Syncfusion.Grouping

Namespace Syncfusion.Windows.Forms.Grid.Grouping

    ''' <summary>
    ''' Descriptors, styles, options and event arguments hold what the program assigns and do no
    ''' work of their own, with a few exceptions. Reset rebuilds Columns and VisibleColumns from a
    ''' new table and marks Boolean columns as check boxes. GridTableCellStyleInfo turns a value
    ''' into the text a cell shows. GridSummaryColumnDescriptor.GetDisplayText computes its summary
    ''' directly from the rows of the group it is given.
    ''' </summary>
    Public Enum GridListBoxSelectionColorOptions
        AlwaysBlue
        ApplySelectionColor
    End Enum

    Public Enum GridTableCellType
        RecordFieldCell
        SummaryFieldCell
    End Enum

    Public Class GridEngineFactory
        Public Shared Property Factory As GroupingEngineFactory
    End Class

    ''' <summary>What is shown of the bound table: columns, visible columns and their order, summaries, stacked
    ''' headers, grouping and the record filters (column name -> operator and text).</summary>
    Public Class GridTableDescriptor
        Private sr As New List(Of GridSummaryRowDescriptor)
        Private sh As New List(Of GridStackedHeaderRowDescriptor)
        Private gc As New List(Of String)

        Public ReadOnly Property Columns As New GridColumnDescriptorCollection
        Public ReadOnly Property VisibleColumns As New GridVisibleColumnDescriptorCollection
        Public ReadOnly Property RecordFilters As New Dictionary(Of String, String())(StringComparer.OrdinalIgnoreCase)
        Public ReadOnly Property Appearance As New GridTableCellAppearance
        Public Property AllowEdit As Boolean = True
        Public Property AllowNew As Boolean = True
        Public Property AllowRemove As Boolean = True

        Public Property SummaryRows As List(Of GridSummaryRowDescriptor)
            Get
                Return sr
            End Get
            Set(value As List(Of GridSummaryRowDescriptor))
                sr = If(value, New List(Of GridSummaryRowDescriptor))
            End Set
        End Property

        Public Property StackedHeaderRows As List(Of GridStackedHeaderRowDescriptor)
            Get
                Return sh
            End Get
            Set(value As List(Of GridStackedHeaderRowDescriptor))
                sh = If(value, New List(Of GridStackedHeaderRowDescriptor))
            End Set
        End Property

        Public Property GroupedColumns As List(Of String)
            Get
                Return gc
            End Get
            Set(value As List(Of String))
                gc = If(value, New List(Of String))
            End Set
        End Property

        ''' <summary>A new data source brings its own columns, all visible, in the table's order.</summary>
        Friend Sub Reset(t As DataTable)
            Columns.Clear()
            VisibleColumns.Clear()
            If t Is Nothing Then Return
            For Each dc As DataColumn In t.Columns
                Dim c As New GridColumnDescriptor(dc.ColumnName)
                If dc.DataType Is GetType(Boolean) Then c.Appearance.AnyRecordFieldCell.CellType = GridCellTypeName.CheckBox
                Columns.Add(c)
                VisibleColumns.Add(dc.ColumnName)
            Next
        End Sub
    End Class

    Public Class GridColumnDescriptorCollection
        Inherits KeyedCollection(Of String, GridColumnDescriptor)

        Friend Sub New()
            MyBase.New(StringComparer.OrdinalIgnoreCase)
        End Sub

        Protected Overrides Function GetKeyForItem(item As GridColumnDescriptor) As String
            Return item.Name
        End Function
    End Class

    Public Class GridVisibleColumnDescriptorCollection
        Inherits List(Of String)

        Public Shadows Function Remove(name As String) As Boolean
            Return RemoveAll(Function(n) String.Equals(n, name, StringComparison.OrdinalIgnoreCase)) > 0
        End Function
    End Class

    Public Class GridColumnDescriptor
        Friend Sub New(name As String)
            Me.Name = name
            HeaderText = name
        End Sub

        Public ReadOnly Property Name As String
        Public Property HeaderText As String
        Public Property Width As Integer
        Public Property [ReadOnly] As Boolean
        Public Property AllowFilter As Boolean
        Public ReadOnly Property FilterRowOptions As New GridFilterRowOptions
        Public ReadOnly Property Appearance As New GridTableCellAppearance

        Friend ReadOnly Property Check As Boolean
            Get
                Return Appearance.AnyRecordFieldCell.CellType = GridCellTypeName.CheckBox
            End Get
        End Property
    End Class

    Public Class GridFilterRowOptions
        Public Property AllowCustomFilter As Boolean = True
    End Class

    Public Class GridTableCellAppearance
        Public ReadOnly Property AnyCell As New GridTableCellStyleInfo
        Public ReadOnly Property AnyRecordFieldCell As New GridTableCellStyleInfo
        Public ReadOnly Property AnySummaryCell As New GridTableCellStyleInfo
    End Class

    ''' <summary>A cell's style (Syncfusion's GridStyleInfo as well): value, format, alignment, colour, editing.</summary>
    Public Class GridTableCellStyleInfo
        Public Property CellValue As Object
        Public Property Format As String = ""
        Public Property HorizontalAlignment As GridHorizontalAlignment
        Public Property VerticalAlignment As GridVerticalAlignment
        Public Property Interior As BrushInfo
        Public Property WrapText As Boolean
        Public Property AutoSize As Boolean
        Public Property [ReadOnly] As Boolean
        Public Property MaxLength As Integer
        Public Property CellType As String = ""
        Public Property ValueMember As String
        Public Property ShowButtons As GridShowButtons
        Public Property CheckBoxOptions As GridCheckBoxCellInfo
        Public Property TableCellIdentity As New GridTableCellStyleInfoIdentity(GridTableCellType.RecordFieldCell, Nothing, Nothing, Nothing)

        Friend Function Copy() As GridTableCellStyleInfo
            Return DirectCast(MemberwiseClone(), GridTableCellStyleInfo)
        End Function

        ''' <summary>The text the cell shows: its value in its format (an "X" for a ticked check box).</summary>
        Friend Function Text() As String
            If CellType = GridCellTypeName.CheckBox Then Return If(Ticked(CellValue), "X", "")
            Return Fmt(CellValue, Format)
        End Function

        Friend Function Ticked(v As Object) As Boolean
            If CheckBoxOptions IsNot Nothing Then
                If v Is Nothing OrElse IsDBNull(v) Then Return CheckBoxOptions.PorOmissao
                Return CStr(v) = CheckBoxOptions.Ligado
            End If
            Try
                Return CBool(v)
            Catch ex As InvalidCastException
                Return False
            End Try
        End Function

        Friend Shared Function Fmt(v As Object, format As String) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If format <> "" AndAlso TypeOf v Is IFormattable Then Return DirectCast(v, IFormattable).ToString(format, CultureInfo.CurrentCulture)
            If TypeOf v Is Date AndAlso CDate(v).TimeOfDay = TimeSpan.Zero Then Return CDate(v).ToShortDateString()
            Return Convert.ToString(v, CultureInfo.CurrentCulture)
        End Function
    End Class

    Public Class GridTableCellStyleInfoIdentity
        Friend Sub New(type As GridTableCellType, column As GridColumnDescriptor, summaryColumn As GridSummaryColumnDescriptor, element As Object)
            TableCellType = type
            Me.Column = column
            Me.SummaryColumn = summaryColumn
            DisplayElement = element
        End Sub

        Public ReadOnly Property TableCellType As GridTableCellType
        Public ReadOnly Property Column As GridColumnDescriptor
        Public ReadOnly Property SummaryColumn As GridSummaryColumnDescriptor
        Public ReadOnly Property DisplayElement As Object
    End Class

    Public Class GridTableOptionsStyleInfo
        Public Property AllowSortColumns As Boolean = True
        Public Property ListBoxSelectionMode As SelectionMode = SelectionMode.One
        Public Property ListBoxSelectionColorOptions As GridListBoxSelectionColorOptions
        Public Property AllowSelection As GridSelectionFlags
    End Class

    Public Class GridGroupOptionsStyleInfo
        Public Property ShowCaption As Boolean = True
        Public Property ShowAddNewRecordBeforeDetails As Boolean = True
        Public Property ShowAddNewRecordAfterDetails As Boolean
        Public Property ShowFilterBar As Boolean
    End Class

    ''' <summary>One summary of a column, e.g. Format "{Sum:### ##0.00}" over DataMember.</summary>
    Public Class GridSummaryColumnDescriptor
        Public Property Name As String
        Public Property DataMember As String
        Public Property Format As String = "{Sum}"
        Public Property SummaryType As SummaryType
        Public ReadOnly Property Appearance As New GridTableCellAppearance

        Public Function GetDisplayText(group As Group) As String
            Dim v As New List(Of Double)
            For Each r In group.Linhas
                Dim x = r(DataMember)
                If Not IsDBNull(x) AndAlso IsNumeric(x) Then v.Add(CDbl(x))
            Next
            ' Each {Name} or {Name:format} placeholder is replaced. Only Sum, Count, Average,
            ' Maximum and Minimum are computed; any other name stays as written. DBNull and
            ' non-numeric values are skipped, so Count counts only the numeric ones. For example,
            ' "{Sum:0.00}" over 1.5, DBNull and 2 gives "3.50", with the current culture's decimal
            ' separator. Over no values, every computed name gives 0.
            Return System.Text.RegularExpressions.Regex.Replace(Format, "\{(\w+)(?::([^}]*))?\}",
                Function(m)
                    Dim r As Double
                    Select Case m.Groups(1).Value
                        Case "Sum" : r = v.Sum()
                        Case "Count" : r = v.Count
                        Case "Average" : r = If(v.Count = 0, 0, v.Average())
                        Case "Maximum" : r = If(v.Count = 0, 0, v.Max())
                        Case "Minimum" : r = If(v.Count = 0, 0, v.Min())
                        Case Else : Return m.Value
                    End Select
                    Return r.ToString(m.Groups(2).Value, CultureInfo.CurrentCulture)
                End Function)
        End Function
    End Class

    Public Class GridSummaryRowDescriptor
        Friend ReadOnly Titulo As String

        Public Sub New(name As String, title As String, summaryColumn As GridSummaryColumnDescriptor)
            Titulo = title
            SummaryColumns.Add(summaryColumn)
        End Sub

        Public ReadOnly Property SummaryColumns As New GridSummaryColumnDescriptorCollection
        Public ReadOnly Property Appearance As New GridTableCellAppearance
    End Class

    Public Class GridSummaryColumnDescriptorCollection
        Inherits List(Of GridSummaryColumnDescriptor)

        Public Shadows Function GetEnumerator() As GridSummaryColumnDescriptorCollectionEnumerator
            Return New GridSummaryColumnDescriptorCollectionEnumerator(Me)
        End Function
    End Class

    Public Class GridSummaryColumnDescriptorCollectionEnumerator
        Private ReadOnly lista As List(Of GridSummaryColumnDescriptor)
        Private i As Integer = -1

        Friend Sub New(lista As List(Of GridSummaryColumnDescriptor))
            Me.lista = lista
        End Sub

        Public Function MoveNext() As Boolean
            i += 1
            Return i < lista.Count
        End Function

        Public ReadOnly Property Current As GridSummaryColumnDescriptor
            Get
                Return lista(i)
            End Get
        End Property
    End Class

    ''' <summary>The summary row being drawn, over the records it sums.</summary>
    Public Class GridSummaryRow
        Friend Sub New(d As GridSummaryRowDescriptor, g As Group)
            SummaryRowDescriptor = d
            ParentGroup = g
        End Sub

        Public ReadOnly Property SummaryRowDescriptor As GridSummaryRowDescriptor
        Public ReadOnly Property ParentGroup As Group
    End Class

    Public Class GridStackedHeaderRowDescriptor
        Friend ReadOnly Cabecalhos As GridStackedHeaderDescriptor()

        Public Sub New(name As String, headers As GridStackedHeaderDescriptor())
            Cabecalhos = headers
        End Sub
    End Class

    Public Class GridStackedHeaderDescriptor
        Friend ReadOnly Texto As String

        Public Sub New(name As String, headerText As String)
            Texto = headerText
        End Sub

        Public ReadOnly Property VisibleColumns As New List(Of GridStackedHeaderVisibleColumnDescriptor)
    End Class

    Public Class GridStackedHeaderVisibleColumnDescriptor
        Friend ReadOnly Nome As String

        Public Sub New(name As String)
            Nome = name
        End Sub
    End Class

    Public Class GridTableControlControlEventArgs
        Inherits EventArgs

        Friend Sub New(tc As GridTableControl)
            TableControl = tc
        End Sub

        Public ReadOnly Property TableControl As GridTableControl
    End Class

    Public Class GridTableControlCurrentCellMovedEventArgs
        Inherits EventArgs

        Friend Sub New(tc As GridTableControl)
            TableControl = tc
        End Sub

        Public ReadOnly Property TableControl As GridTableControl
    End Class

    Public Class GridTableControlKeyEventArgs
        Inherits EventArgs

        Friend Sub New(inner As KeyEventArgs)
            Me.Inner = inner
        End Sub

        Public ReadOnly Property Inner As KeyEventArgs
    End Class

    Public Class GridTableControlKeyPressEventArgs
        Inherits EventArgs
    End Class

    Public Class GridTableControlCancelEventArgs
        Inherits EventArgs

        Friend Sub New(tc As GridTableControl)
            TableControl = tc
        End Sub

        Public ReadOnly Property TableControl As GridTableControl
        Public ReadOnly Property Inner As New CancelEventArgs
    End Class

    Public Class GridTableCellStyleInfoEventArgs
        Inherits EventArgs

        Friend Sub New(style As GridTableCellStyleInfo)
            Me.Style = style
        End Sub

        Public ReadOnly Property Style As GridTableCellStyleInfo

        Public ReadOnly Property TableCellIdentity As GridTableCellStyleInfoIdentity
            Get
                Return Style.TableCellIdentity
            End Get
        End Property
    End Class

End Namespace
