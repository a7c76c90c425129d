' Stand-in for Syncfusion Essential Studio's Syncfusion.Windows.Forms.Grid (WinForms grid, 16.4), which can't be
' had here: the enums, the current cell and its renderer, the grid model and the small helpers the program uses,
' working on the DataGridView inside the GridGroupingControl stand-in.
Imports System.Drawing
Imports System.Windows.Forms
Imports Syncfusion.GridHelperClasses
Imports Syncfusion.Windows.Forms.Grid.Grouping

Namespace Syncfusion.Windows.Forms.Grid

    Public Enum GridHorizontalAlignment
        Left
        Right
        Center
    End Enum

    Public Enum GridVerticalAlignment
        Middle
    End Enum

    Public Enum GridShowCurrentCellBorder
        GrayWhenLostFocus
        GroupingAndNonGroupingView
    End Enum

    <Flags>
    Public Enum GridSelectionFlags
        Row = 1
        AlphaBlend = 2
    End Enum

    Public Enum GridShowButtons
        Show
        Hide
    End Enum

    Public Class GridCellTypeName
        Public Const CheckBox As String = "CheckBox"
    End Class

    ''' <summary>The values a check box cell stores when ticked and when not.</summary>
    Public Class GridCheckBoxCellInfo
        Friend ReadOnly Ligado, Desligado As String, PorOmissao As Boolean

        Public Sub New(checkedValue As String, uncheckedValue As String, indeterminateValue As String, defaultValue As Boolean)
            Ligado = checkedValue
            Desligado = uncheckedValue
            PorOmissao = defaultValue
        End Sub
    End Class

    Public Class GridRangeInfo
        Public Shared Function Table() As GridRangeInfo
            Return New GridRangeInfo
        End Function
    End Class

    Public Class GridUtil
        Public Shared Function CenterPoint(r As Rectangle) As Point
            Return New Point(r.X + r.Width \ 2, r.Y + r.Height \ 2)
        End Function
    End Class

    ''' <summary>The grid's model: selection colour, the table-wide style and the row heights.</summary>
    Public Class GridModel
        Public ReadOnly Property Options As New GridModelOptions
        Public ReadOnly Property TableStyle As New GridTableCellStyleInfo
        Public ReadOnly Property RowHeights As GridModelRowHeightsIndexer

        Friend Sub New(g As GridGroupingControl)
            RowHeights = New GridModelRowHeightsIndexer(g)
        End Sub
    End Class

    Public Class GridModelOptions
        Public Property AlphaBlendSelectionColor As Color
    End Class

    Public Class GridModelRowHeightsIndexer
        Private ReadOnly g As GridGroupingControl

        Friend Sub New(g As GridGroupingControl)
            Me.g = g
        End Sub

        ''' <summary>Fits each record row to its (wrapped) text; rows get their own heights only under
        ''' GridEngineFactory.Factory = AllowResizingIndividualRows, as with the real grid.</summary>
        Public Sub ResizeToFit(range As GridRangeInfo)
            If TypeOf g.Fabrica Is AllowResizingIndividualRows Then
                g.Ajustar = True
                g.EnsureLayout()
                g.FitRows()
            End If
        End Sub
    End Class

    ''' <summary>The current cell. Rows and columns count as the real grid does: 0 is the header, records and
    ''' visible columns start at 1.</summary>
    Public Class GridCurrentCell
        Private ReadOnly tc As GridTableControl

        Friend Sub New(tc As GridTableControl)
            Me.tc = tc
            Renderer = New GridCellRendererBase(tc)
        End Sub

        Public ReadOnly Property Renderer As GridCellRendererBase

        Public ReadOnly Property RowIndex As Integer
            Get
                Return If(tc.Cell Is Nothing, -1, tc.Cell.RowIndex + 1)
            End Get
        End Property

        Public ReadOnly Property ColIndex As Integer
            Get
                Return If(tc.Cell Is Nothing, -1, tc.Cell.ColumnIndex + 1)
            End Get
        End Property

        ''' <summary>Moves to the cell as the user would: an edited cell is validated first and a cancelled
        ''' validation keeps the current cell where it is.</summary>
        Public Function MoveTo(rowIndex As Integer, colIndex As Integer) As Boolean
            tc.G.EnsureLayout()
            If rowIndex < 1 OrElse rowIndex > tc.Rows.Count OrElse colIndex < 1 OrElse colIndex > tc.Columns.Count Then Return False
            Dim alvo = tc.Rows(rowIndex - 1).Cells(colIndex - 1)
            Try
                tc.Cell = alvo
            Catch ex As InvalidOperationException
                Return False
            End Try
            Return tc.Cell Is alvo
        End Function

        Public Function BeginEdit() As Boolean
            Return tc.BeginEdit(True)
        End Function
    End Class

    ''' <summary>The text of the current cell: the editor's text while editing.</summary>
    Public Class GridCellRendererBase
        Private ReadOnly tc As GridTableControl

        Friend Sub New(tc As GridTableControl)
            Me.tc = tc
        End Sub

        Public Property ControlText As String
            Get
                If tc.IsCurrentCellInEditMode AndAlso tc.EditingControl IsNot Nothing Then Return tc.EditingControl.Text
                Return If(tc.Cell Is Nothing, "", CStr(tc.Cell.FormattedValue))
            End Get
            Set(value As String)
                If tc.IsCurrentCellInEditMode AndAlso tc.EditingControl IsNot Nothing Then tc.EditingControl.Text = value
            End Set
        End Property
    End Class

End Namespace
