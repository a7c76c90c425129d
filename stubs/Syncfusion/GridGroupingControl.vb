' Stand-in for Syncfusion Essential Studio's GridGroupingControl (Syncfusion.Windows.Forms.Grid.Grouping, 16.4), which
' can't be had here. A DataGridView (the GridTableControl) shows the bound DataTable/DataView as the descriptors
' say: columns, formats, sorting, grouping with expand/collapse, the filter bar, summary rows under the records and
' stacked headers. The grid's events are raised when the user does what their names say.
Imports System.Collections.ObjectModel
Imports System.ComponentModel
Imports System.Drawing
Imports System.Globalization
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.CompilerServices
Imports Syncfusion.Grouping
Imports Syncfusion.Windows.Forms.Grid

Namespace Syncfusion.Windows.Forms.Grid.Grouping

    Public Class GridGroupingControl
        Inherits Control
        Implements ISupportInitialize

        Friend ReadOnly TC As GridTableControl
        Friend ReadOnly Fabrica As GroupingEngineFactory = GridEngineFactory.Factory
        Friend View As DataView
        Friend Busy As Boolean          ' the stand-in itself is changing the inner grid: its events are not the user's
        Friend Dinamico As Boolean      ' GridDynamicFilter wired: filter cells take typed text and an operator
        Friend Ajustar As Boolean       ' rows fitted to their text (RowHeights.ResizeToFit)
        Private ReadOnly cap As New Label With {.Dock = DockStyle.Top, .Height = 20, .TextAlign = ContentAlignment.MiddleLeft}
        Private ReadOnly bar As New Panel With {.Dock = DockStyle.Top, .Height = 24, .Visible = False}
        Private ReadOnly foot As New Panel With {.Dock = DockStyle.Bottom, .Visible = False}
        Private ReadOnly nav As New Label With {.Dock = DockStyle.Bottom, .Height = 18, .Visible = False}
        Private ReadOnly td As New GridTableDescriptor
        Private ReadOnly tb As Table
        Private ReadOnly topts As New GridTableOptionsStyleInfo
        Private ReadOnly gopts As New GridGroupOptionsStyleInfo
        Private ReadOnly mdl As GridModel
        Private ReadOnly registos As New Dictionary(Of DataRow, Record)
        Private ReadOnly trocados As New HashSet(Of String)
        Private ReadOnly ops As New Dictionary(Of String, String)
        Private ds As Object, vis As New List(Of GridColumnDescriptor)
        Private agendado, depoisDeEditar, escrevendo, editado, enchendo, abertos, desc As Boolean
        Private novo As Object, colOrdem As String
        Private versao, versaoGrupos As Integer
        Private chaveCols, chaveForma, chaveBarra, chaveOrdem, chaveFiltro As String
        Private ordenados As List(Of DataRow), filtrados As List(Of DataRow), lista As ReadOnlyCollection(Of Record)

        Public Sub New()
            tb = New Table(Me)
            mdl = New GridModel(Me)
            TC = New GridTableControl(Me)
            Controls.AddRange(New Control() {TC, foot, bar, nav, cap})
            AddHandler TC.CellFormatting, AddressOf FormatCell
            AddHandler TC.CellPainting, AddressOf PaintCell
            AddHandler TC.CellValidating, AddressOf ValidateCell
            AddHandler TC.CellValueChanged, AddressOf CommitCell
            AddHandler TC.CellEndEdit, Sub() If depoisDeEditar Then Touch()
            AddHandler TC.CurrentCellChanged, AddressOf CellMoved
            ' Raises TableControlCurrentCellControlDoubleClick for a double click on any
            ' non-header row, group captions included. Syncfusion raises it for a double click on
            ' the current cell's control.
            AddHandler TC.CellDoubleClick, Sub(s, e) If e.RowIndex >= 0 Then DoubleClicked()
            AddHandler TC.CellClick, AddressOf CellClicked
            AddHandler TC.ColumnHeaderMouseClick, AddressOf HeaderClicked
            AddHandler TC.EditingControlShowing, AddressOf EditorShown
            AddHandler TC.CurrentCellDirtyStateChanged, Sub() If TypeOf TC.Cell Is DataGridViewCheckBoxCell AndAlso TC.IsCurrentCellDirty Then TC.CommitEdit(DataGridViewDataErrorContexts.Commit)
            AddHandler TC.DataError, Sub(s, e) e.ThrowException = False
            AddHandler TC.Scroll, Sub() LayoutBars()
            AddHandler TC.ColumnWidthChanged, Sub() LayoutBars()
            AddHandler foot.Paint, AddressOf PaintFoot
        End Sub

#Region "Members the program uses"
        Public Event TableControlCurrentCellControlDoubleClick(sender As Object, e As GridTableControlControlEventArgs)
        Public Event TableControlCurrentCellMoved(sender As Object, e As GridTableControlCurrentCellMovedEventArgs)
        Public Event TableControlCurrentCellKeyDown(sender As Object, e As GridTableControlKeyEventArgs)
        Public Event TableControlCurrentCellKeyPress(sender As Object, e As GridTableControlKeyPressEventArgs)
        Public Event TableControlCurrentCellValidating(sender As Object, e As GridTableControlCancelEventArgs)
        Public Event RecordDeleting(sender As Object, e As RecordEventArgs)
        Public Event QueryCellStyleInfo(sender As Object, e As GridTableCellStyleInfoEventArgs)

        ''' <summary>
        ''' VersionInfo, UseRightToLeftCompatibleTextBox, ShowCurrentCellBorderBehavior,
        ''' EnableAutoSize and AllowedOptimizations are stored but read nowhere in this stub, so
        ''' setting them changes nothing. Syncfusion's grid acts on them; for example,
        ''' ShowCurrentCellBorderBehavior decides how the current cell's border is drawn.
        ''' </summary>
        Public Property VersionInfo As String
        Public Property UseRightToLeftCompatibleTextBox As Boolean
        Public Property ShowCurrentCellBorderBehavior As GridShowCurrentCellBorder
        Public Property AlphaBlendSelectionColor As Color = Color.FromArgb(64, 0, 120, 215)
        ''' <summary>
        ''' Read only by HeaderBack, so a visual style here just picks the background of the column
        ''' and row headers. Syncfusion's visual styles restyle the whole grid.
        ''' </summary>
        Public Property GridVisualStyles As GridVisualStyles
        Public Property EnableAutoSize As Boolean
        Public Property BorderStyle As BorderStyle = BorderStyle.FixedSingle
        Public Property AllowedOptimizations As EngineOptimizations
        Public Property BrowseOnly As Boolean

        ' Every configuration the program does goes through one of these: the layout follows on the next idle turn.
        Public ReadOnly Property TableDescriptor As GridTableDescriptor
            Get
                Touch()
                Return td
            End Get
        End Property

        Public ReadOnly Property Table As Table
            Get
                Touch()
                Return tb
            End Get
        End Property

        Public ReadOnly Property TableOptions As GridTableOptionsStyleInfo
            Get
                Touch()
                Return topts
            End Get
        End Property

        Public ReadOnly Property TopLevelGroupOptions As GridGroupOptionsStyleInfo
            Get
                Touch()
                Return gopts
            End Get
        End Property

        Public ReadOnly Property TableModel As GridModel
            Get
                Touch()
                Return mdl
            End Get
        End Property

        Public ReadOnly Property TableControl As GridTableControl
            Get
                Touch()
                Return TC
            End Get
        End Property

        ''' <summary>A DataTable (shown through its DefaultView) or a DataView.</summary>
        Public Property DataSource As Object
            Get
                Return ds
            End Get
            Set(value As Object)
                If View IsNot Nothing Then RemoveHandler View.ListChanged, AddressOf ListChanged
                ds = value
                View = If(TypeOf value Is DataTable, DirectCast(value, DataTable).DefaultView, TryCast(value, DataView))
                td.Reset(View?.Table)
                registos.Clear()
                If View IsNot Nothing Then AddHandler View.ListChanged, AddressOf ListChanged
                versao += 1
                Touch()
            End Set
        End Property

        Public Overrides Sub Refresh()
            EnsureLayout()
            MyBase.Refresh()
        End Sub

        Private Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Private Sub EndInit() Implements ISupportInitialize.EndInit
            Touch()
        End Sub
#End Region

        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Touch()
        End Sub

        Protected Overrides Sub OnVisibleChanged(e As EventArgs)
            MyBase.OnVisibleChanged(e)
            If Visible Then Touch()
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            TC.Focus()
        End Sub

        Friend Sub Touch()
            If agendado OrElse Not IsHandleCreated Then Return
            agendado = True
            BeginInvoke(New MethodInvoker(AddressOf EnsureLayout))
        End Sub

#Region "Layout"
        ''' <summary>Brings the inner grid in line with the descriptors; the rows are rebuilt only when what they
        ''' show (columns, data, order, grouping, filters) has changed.</summary>
        Friend Sub EnsureLayout()
            agendado = False
            If TC.IsCurrentCellInEditMode Then
                depoisDeEditar = True
                Return
            End If
            depoisDeEditar = False
            Busy = True
            Try
                vis = td.VisibleColumns.Where(Function(n) td.Columns.Contains(n)).Select(Function(n) td.Columns(n)).ToList()
                Dim cols = String.Join("|", vis.Select(Function(c) c.Name & If(c.Check, "!", "")))
                If cols <> chaveCols Then
                    chaveCols = cols
                    TC.Columns.Clear()
                    For Each c In vis
                        Dim dc As DataGridViewColumn = If(c.Check, CType(New DataGridViewCheckBoxColumn, DataGridViewColumn), New DataGridViewTextBoxColumn)
                        dc.Name = c.Name
                        dc.ValueType = If(c.Check, GetType(Boolean), GetType(String))
                        TC.Columns.Add(dc)
                    Next
                End If
                For i = 0 To vis.Count - 1
                    Dim c = vis(i), dc = TC.Columns(i), st = c.Appearance.AnyRecordFieldCell
                    If dc.HeaderText <> c.HeaderText Then dc.HeaderText = c.HeaderText
                    If c.Width > 0 AndAlso dc.Width <> c.Width Then dc.Width = c.Width
                    If dc.ReadOnly <> (c.ReadOnly OrElse st.ReadOnly) Then dc.ReadOnly = c.ReadOnly OrElse st.ReadOnly
                    dc.SortMode = If(topts.AllowSortColumns, DataGridViewColumnSortMode.Programmatic, DataGridViewColumnSortMode.NotSortable)
                    dc.HeaderCell.SortGlyphDirection = If(c.Name <> colOrdem, SortOrder.None, If(desc, SortOrder.Descending, SortOrder.Ascending))
                    If st.MaxLength > 0 AndAlso TypeOf dc Is DataGridViewTextBoxColumn Then DirectCast(dc, DataGridViewTextBoxColumn).MaxInputLength = st.MaxLength
                Next
                TC.RowTemplate.Height = Math.Max(tb.DefaultRecordRowHeight, 8)
                Dim hh = Math.Max(tb.DefaultColumnHeaderRowHeight, 8) * (1 + td.StackedHeaderRows.Count)
                If TC.ColumnHeadersHeight <> hh Then TC.ColumnHeadersHeight = hh
                TC.ReadOnly = BrowseOnly OrElse Not td.AllowEdit
                TC.AllowUserToAddRows = td.AllowNew AndAlso Not BrowseOnly AndAlso td.GroupedColumns.Count = 0 AndAlso
                    (gopts.ShowAddNewRecordAfterDetails OrElse gopts.ShowAddNewRecordBeforeDetails)
                TC.SelectionMode = If((topts.AllowSelection And GridSelectionFlags.Row) <> 0, DataGridViewSelectionMode.FullRowSelect, DataGridViewSelectionMode.RowHeaderSelect)
                TC.MultiSelect = topts.ListBoxSelectionMode = SelectionMode.MultiSimple OrElse topts.ListBoxSelectionMode = SelectionMode.MultiExtended
                TC.DefaultCellStyle.WrapMode = If(mdl.TableStyle.WrapText, DataGridViewTriState.True, DataGridViewTriState.False)
                Dim sel = If(topts.ListBoxSelectionColorOptions = GridListBoxSelectionColorOptions.AlwaysBlue, SystemColors.Highlight,
                             If(mdl.Options.AlphaBlendSelectionColor.IsEmpty, AlphaBlendSelectionColor, mdl.Options.AlphaBlendSelectionColor))
                Dim a = If(sel.A < 255, CInt(sel.A), 96)
                ' The selection colour is mixed with white into one opaque SelectionBackColor, so
                ' a selected cell's own Interior colour does not show through as it does under
                ' Syncfusion's alpha-blended selection. A fully opaque colour is mixed at alpha
                ' 96. Example with the default (64, 0, 120, 215): R = 255*191\255 = 191, G = (7680
                ' + 48705)\255 = 221, B = (13760 + 48705)\255 = 244.
                TC.DefaultCellStyle.SelectionBackColor = Color.FromArgb((sel.R * a + 255 * (255 - a)) \ 255, (sel.G * a + 255 * (255 - a)) \ 255, (sel.B * a + 255 * (255 - a)) \ 255)
                TC.DefaultCellStyle.SelectionForeColor = TC.DefaultCellStyle.ForeColor
                TC.ColumnHeadersDefaultCellStyle.BackColor = HeaderBack()
                TC.RowHeadersDefaultCellStyle.BackColor = HeaderBack()
                TC.BorderStyle = BorderStyle
                Dim forma = cols & "#" & String.Join(",", td.GroupedColumns) & "#" & FilterKey() & "#" & colOrdem & desc & "#" & versaoGrupos & "#" & versao
                If forma <> chaveForma Then
                    chaveForma = forma
                    FillRows()
                End If
                cap.Visible = gopts.ShowCaption
                cap.Text = Filtered().Count & " Items"
                bar.Visible = gopts.ShowFilterBar
                nav.Visible = gopts.ShowFilterBar
                foot.Height = Math.Max(1, td.SummaryRows.Count * TC.RowTemplate.Height)
                foot.Visible = td.SummaryRows.Count > 0
                LayoutBars()
                ShowNav()
            Finally
                Busy = False
            End Try
        End Sub

        Private Function HeaderBack() As Color
            Select Case GridVisualStyles
                Case GridVisualStyles.Metro : Return Color.FromArgb(243, 243, 243)
                Case GridVisualStyles.Office2007Blue : Return Color.FromArgb(221, 235, 247)
                Case GridVisualStyles.Office2016Colorful : Return Color.FromArgb(214, 226, 244)
                Case GridVisualStyles.Office2016White : Return Color.White
                Case Else : Return SystemColors.Control
            End Select
        End Function

        Private Sub FillRows()
            Dim atual = CurrentRow(False), coluna = If(TC.Cell Is Nothing, 0, TC.Cell.ColumnIndex)
            TC.Rows.Clear()
            Dim linhas As New List(Of DataGridViewRow)
            If td.GroupedColumns.Count = 0 Then
                linhas.AddRange(Filtered().Select(Function(r) NewRow(r)))
            Else
                For Each g In Filtered().GroupBy(Function(r) GroupKey(r))
                    Dim titulo = String.Join(", ", td.GroupedColumns.Where(Function(n) td.Columns.Contains(n)).Select(Function(n) td.Columns(n).HeaderText & ": " & CellText(g.First(), td.Columns(n))))
                    Dim aberto = abertos Xor trocados.Contains(g.Key)
                    linhas.Add(NewRow(New GroupCaption With {.Key = g.Key, .Text = If(aberto, "[-] ", "[+] ") & titulo & " - " & g.Count() & " Items"}))
                    If aberto Then linhas.AddRange(g.Select(Function(r) NewRow(r)))
                Next
            End If
            TC.Rows.AddRange(linhas.ToArray())
            If Ajustar Then FitRows()
            TC.Cell = Nothing
            For Each r As DataGridViewRow In TC.Rows
                If atual IsNot Nothing AndAlso r.Tag Is atual AndAlso coluna < TC.Columns.Count Then TC.Cell = r.Cells(coluna)
            Next
            foot.Invalidate()
        End Sub

        Private Function NewRow(tag As Object) As DataGridViewRow
            Dim r As New DataGridViewRow With {.Tag = tag, .Height = TC.RowTemplate.Height}
            r.CreateCells(TC)
            r.ReadOnly = TypeOf tag Is GroupCaption
            For i = 0 To vis.Count - 1
                If vis(i).Check AndAlso TypeOf tag Is DataRow Then r.Cells(i).Value = vis(i).Appearance.AnyRecordFieldCell.Ticked(DirectCast(tag, DataRow)(vis(i).Name))
            Next
            Return r
        End Function

        Friend Sub FitRows()
            If Not mdl.TableStyle.WrapText Then Return
            For Each r As DataGridViewRow In TC.Rows
                If Not TypeOf r.Tag Is DataRow Then Continue For
                Dim h = TC.RowTemplate.Height
                For i = 0 To vis.Count - 1
                    Dim s = TextRenderer.MeasureText(CellText(DirectCast(r.Tag, DataRow), vis(i)), TC.Font, New Size(Math.Max(TC.Columns(i).Width - 6, 1), 0), TextFormatFlags.WordBreak)
                    h = Math.Max(h, s.Height + 6)
                Next
                r.Height = h
            Next
        End Sub

        Private Sub ListChanged(sender As Object, e As ListChangedEventArgs)
            If escrevendo Then Return
            If e.ListChangedType = ListChangedType.ItemChanged Then
                TC.Invalidate()
                foot.Invalidate()
            Else
                versao += 1
                Touch()
            End If
        End Sub
#End Region

#Region "Records"
        ''' <summary>The view's rows in display order: by the grouped columns, then by the column the user sorted.</summary>
        Friend Function Ordered() As List(Of DataRow)
            Dim chave = String.Join(",", td.GroupedColumns) & "#" & colOrdem & desc & "#" & versao
            If chave <> chaveOrdem OrElse ordenados Is Nothing Then
                chaveOrdem = chave
                filtrados = Nothing
                lista = Nothing
                ordenados = New List(Of DataRow)
                If View Is Nothing Then Return ordenados
                ordenados = View.Cast(Of DataRowView).Select(Function(v) v.Row).ToList()
                Dim chaves = td.GroupedColumns.Concat(If(colOrdem Is Nothing, New String() {}, {colOrdem})).Where(Function(n) View.Table.Columns.Contains(n)).ToList()
                If chaves.Count > 0 Then
                    ordenados = ordenados.OrderBy(Function(r) r, Comparer(Of DataRow).Create(
                        Function(x, y)
                            For Each n In chaves
                                Dim c = CompareValues(x(n), y(n))
                                If c <> 0 Then Return If(desc AndAlso n = colOrdem AndAlso Not td.GroupedColumns.Contains(n), -c, c)
                            Next
                            Return 0
                        End Function)).ToList()
                End If
            End If
            Return ordenados
        End Function

        Friend Function Filtered() As List(Of DataRow)
            Dim o = Ordered(), chave = FilterKey()
            If filtrados Is Nothing OrElse chave <> chaveFiltro Then
                chaveFiltro = chave
                filtrados = o.Where(AddressOf Passes).ToList()
            End If
            Return filtrados
        End Function

        Friend Function Records() As ReadOnlyCollection(Of Record)
            Dim o = Ordered()
            If lista Is Nothing Then lista = New ReadOnlyCollection(Of Record)(o.Select(Function(r) RecordOf(r)).ToList())
            Return lista
        End Function

        Friend Function RecordOf(r As DataRow) As Record
            If r Is Nothing Then Return Nothing
            If Not registos.ContainsKey(r) Then registos(r) = New Record(Me, r)
            Return registos(r)
        End Function

        ''' <summary>The current row's record; on the row being added, a new (not yet attached) row.</summary>
        Friend Function CurrentRow(create As Boolean) As DataRow
            Dim c = TC.Cell
            If c Is Nothing OrElse c.RowIndex < 0 OrElse c.RowIndex >= TC.Rows.Count Then Return Nothing
            Dim r = TC.Rows(c.RowIndex)
            If r.Tag Is Nothing AndAlso create AndAlso View IsNot Nothing Then r.Tag = View.Table.NewRow()
            Return TryCast(r.Tag, DataRow)
        End Function

        Friend Sub MakeCurrent(dr As DataRow)
            If td.GroupedColumns.Count > 0 AndAlso Not (abertos Xor trocados.Contains(GroupKey(dr))) Then
                If abertos Then trocados.Remove(GroupKey(dr)) Else trocados.Add(GroupKey(dr))
                versaoGrupos += 1
            End If
            EnsureLayout()
            For Each r As DataGridViewRow In TC.Rows
                If r.Tag Is dr AndAlso TC.Columns.Count > 0 Then
                    TC.Cell = r.Cells(0)
                    Exit For
                End If
            Next
        End Sub

        Friend Sub RefreshRow(dr As DataRow)
            For Each r As DataGridViewRow In TC.Rows
                If r.Tag IsNot dr Then Continue For
                Busy = True
                For i = 0 To vis.Count - 1
                    If vis(i).Check Then r.Cells(i).Value = vis(i).Appearance.AnyRecordFieldCell.Ticked(dr(vis(i).Name))
                Next
                Busy = False
                TC.InvalidateRow(r.Index)
            Next
            foot.Invalidate()
        End Sub

        Friend Sub OpenGroups(open As Boolean)
            abertos = open
            trocados.Clear()
            versaoGrupos += 1
            EnsureLayout()
        End Sub

        Private Function GroupKey(r As DataRow) As String
            Return String.Join(ChrW(1), td.GroupedColumns.Where(Function(n) td.Columns.Contains(n)).Select(Function(n) CellText(r, td.Columns(n))))
        End Function

        Private Shared Function CompareValues(x As Object, y As Object) As Integer
            If IsDBNull(x) OrElse IsDBNull(y) Then Return If(IsDBNull(x), 0, 1) - If(IsDBNull(y), 0, 1)
            If x.GetType() Is y.GetType() AndAlso TypeOf x Is IComparable Then Return DirectCast(x, IComparable).CompareTo(y)
            Return String.Compare(CStr(x), CStr(y), StringComparison.CurrentCulture)
        End Function

        ''' <summary>The deletion the user asked for (Delete on a record): RecordDeleting first, Cancel keeps it.</summary>
        Friend Function DeleteCurrent() As Boolean
            If BrowseOnly OrElse Not td.AllowRemove Then Return False
            Dim dr = CurrentRow(False)
            If dr Is Nothing Then Return False
            ' These arguments are built without a record, so a RecordDeleting handler here gets no
            ' record from them. Syncfusion's RecordEventArgs names the record being deleted.
            Dim a As New RecordEventArgs
            RaiseEvent RecordDeleting(Me, a)
            If a.Cancel Then Return True
            Dim i = TC.Cell.RowIndex
            escrevendo = True
            Try
                If dr.RowState <> DataRowState.Detached Then dr.Delete()
            Finally
                escrevendo = False
            End Try
            versao += 1
            chaveForma = Nothing
            Busy = True
            TC.Rows.RemoveAt(i)
            Busy = False
            Touch()
            Return True
        End Function
#End Region

#Region "Cells"
        Friend Function CellText(dr As DataRow, c As GridColumnDescriptor) As String
            Dim st = c.Appearance.AnyRecordFieldCell.Copy()
            st.CellValue = dr(c.Name)
            Return st.Text()
        End Function

        ''' <summary>A record cell's style after QueryCellStyleInfo: what is drawn, printed and looked up.</summary>
        Friend Function RecordStyle(dr As DataRow, c As GridColumnDescriptor) As GridTableCellStyleInfo
            Dim st = c.Appearance.AnyRecordFieldCell.Copy()
            st.ReadOnly = st.ReadOnly OrElse c.ReadOnly
            st.WrapText = st.WrapText OrElse mdl.TableStyle.WrapText
            st.CellValue = If(dr Is Nothing, Nothing, dr(c.Name))
            st.TableCellIdentity = New GridTableCellStyleInfoIdentity(GridTableCellType.RecordFieldCell, c, Nothing, Nothing)
            RaiseEvent QueryCellStyleInfo(Me, New GridTableCellStyleInfoEventArgs(st))
            Return st
        End Function

        ''' <summary>The style at a grid position (0-based row and visible column of the inner grid).</summary>
        Friend Function StyleAt(row As Integer, col As Integer) As GridTableCellStyleInfo
            If row < 0 OrElse row >= TC.Rows.Count OrElse col < 0 OrElse col >= vis.Count OrElse TypeOf TC.Rows(row).Tag Is GroupCaption Then Return New GridTableCellStyleInfo
            Return RecordStyle(TryCast(TC.Rows(row).Tag, DataRow), vis(col))
        End Function

        ''' <summary>One summary row's cells; the title goes in the first column without a summary.</summary>
        Friend Function SummaryLine(r As GridSummaryRowDescriptor, g As Group) As GridTableCellStyleInfo()
            Dim linha(vis.Count - 1) As GridTableCellStyleInfo, titulo = False
            For i = 0 To vis.Count - 1
                Dim c = vis(i), sc = r.SummaryColumns.Find(Function(x) String.Equals(x.DataMember, c.Name, StringComparison.OrdinalIgnoreCase))
                Dim st = If(sc Is Nothing, r.Appearance.AnySummaryCell, sc.Appearance.AnySummaryCell).Copy()
                If st.Interior Is Nothing Then st.Interior = r.Appearance.AnySummaryCell.Interior
                If sc Is Nothing Then
                    If Not titulo Then st.CellValue = r.Titulo
                    titulo = True
                Else
                    st.CellValue = sc.GetDisplayText(g)
                    st.TableCellIdentity = New GridTableCellStyleInfoIdentity(GridTableCellType.SummaryFieldCell, c, sc, New GridSummaryRow(r, g))
                    RaiseEvent QueryCellStyleInfo(Me, New GridTableCellStyleInfoEventArgs(st))
                End If
                linha(i) = st
            Next
            Return linha
        End Function

        ''' <summary>What a printout shows: group captions (String) and cell lines, the summaries last.</summary>
        Friend Function PrintLines() As List(Of Object)
            EnsureLayout()
            Dim linhas As New List(Of Object)
            For Each r As DataGridViewRow In TC.Rows
                If TypeOf r.Tag Is GroupCaption Then linhas.Add(DirectCast(r.Tag, GroupCaption).Text)
                If TypeOf r.Tag Is DataRow Then linhas.Add(vis.Select(Function(c) RecordStyle(DirectCast(r.Tag, DataRow), c)).ToArray())
            Next
            Dim g As New Group(Filtered())
            For Each s In td.SummaryRows
                linhas.Add(SummaryLine(s, g))
            Next
            Return linhas
        End Function

        Friend Shared Function Align(h As GridHorizontalAlignment) As DataGridViewContentAlignment
            Return If(h = GridHorizontalAlignment.Right, DataGridViewContentAlignment.MiddleRight, If(h = GridHorizontalAlignment.Center, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleLeft))
        End Function

        Private Shared Function Raw(v As Object) As String
            If v Is Nothing OrElse IsDBNull(v) Then Return ""
            If TypeOf v Is Date AndAlso CDate(v).TimeOfDay = TimeSpan.Zero Then Return CDate(v).ToShortDateString()
            If TypeOf v Is Double Then Return CDbl(v).ToString("R", CultureInfo.CurrentCulture)
            Return Convert.ToString(v, CultureInfo.CurrentCulture)
        End Function

        Private Sub FormatCell(sender As Object, e As DataGridViewCellFormattingEventArgs)
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= vis.Count OrElse e.RowIndex >= TC.Rows.Count Then Return
            Dim tag = TC.Rows(e.RowIndex).Tag
            If TypeOf tag Is GroupCaption Then
                e.Value = ""
                e.FormattingApplied = True
                Return
            End If
            Dim st = RecordStyle(TryCast(tag, DataRow), vis(e.ColumnIndex))
            e.CellStyle.Alignment = Align(st.HorizontalAlignment)
            If st.Interior IsNot Nothing Then e.CellStyle.BackColor = st.Interior.Cor
            If vis(e.ColumnIndex).Check Then Return
            Dim c = TC.Cell
            If TC.IsCurrentCellInEditMode AndAlso c IsNot Nothing AndAlso c.RowIndex = e.RowIndex AndAlso c.ColumnIndex = e.ColumnIndex Then
                e.Value = Raw(st.CellValue)
            Else
                e.Value = st.Text()
            End If
            e.FormattingApplied = True
        End Sub

        ''' <summary>Leaving an edited cell: TableControlCurrentCellValidating, then the (possibly rewritten)
        ''' text goes to the record; Inner.Cancel keeps the old value and the cell.</summary>
        Private Sub ValidateCell(sender As Object, e As DataGridViewCellValidatingEventArgs)
            editado = False
            If Busy OrElse Not TC.IsCurrentCellInEditMode OrElse TC.EditingControl Is Nothing OrElse e.ColumnIndex >= vis.Count Then Return
            Dim c = vis(e.ColumnIndex), dr = CurrentRow(True)
            If dr Is Nothing OrElse TC.EditingControl.Text = Raw(dr(c.Name)) Then Return
            Dim a As New GridTableControlCancelEventArgs(TC)
            RaiseEvent TableControlCurrentCellValidating(Me, a)
            If a.Inner.Cancel Then
                e.Cancel = True
                Return
            End If
            Try
                Dim t = TC.EditingControl.Text, tipo = dr.Table.Columns(c.Name).DataType
                novo = If(t.Trim() = "", If(tipo Is GetType(String), "", CObj(DBNull.Value)), Conversions.ChangeType(t, tipo))
                editado = True
            Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                e.Cancel = True
            End Try
        End Sub

        Private Sub CommitCell(sender As Object, e As DataGridViewCellEventArgs)
            If Busy OrElse e.RowIndex < 0 OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= vis.Count OrElse View Is Nothing Then Return
            Dim c = vis(e.ColumnIndex), linha = TC.Rows(e.RowIndex), cell = linha.Cells(e.ColumnIndex)
            If linha.Tag Is Nothing Then linha.Tag = View.Table.NewRow()
            Dim dr = TryCast(linha.Tag, DataRow)
            If dr Is Nothing Then Return
            Dim muda = c.Check OrElse editado, v = novo
            If c.Check Then
                Dim o = c.Appearance.AnyRecordFieldCell.CheckBoxOptions, b = CBool(cell.Value)
                v = Conversions.ChangeType(If(o Is Nothing, CObj(b), If(b, o.Ligado, o.Desligado)), dr.Table.Columns(c.Name).DataType)
            End If
            editado = False
            If muda Then
                escrevendo = True
                Try
                    dr(c.Name) = v
                    If dr.RowState = DataRowState.Detached Then dr.Table.Rows.Add(dr)
                Catch ex As ArgumentException
                Finally
                    escrevendo = False
                End Try
                lista = Nothing
                ordenados = Nothing
            End If
            Busy = True
            If Not c.Check Then cell.Value = Nothing
            Busy = False
            TC.InvalidateRow(e.RowIndex)
            foot.Invalidate()
        End Sub

        Private Sub CellMoved(sender As Object, e As EventArgs)
            If Busy Then Return
            ShowNav()
            RaiseEvent TableControlCurrentCellMoved(Me, New GridTableControlCurrentCellMovedEventArgs(TC))
        End Sub

        Private Sub DoubleClicked()
            RaiseEvent TableControlCurrentCellControlDoubleClick(Me, New GridTableControlControlEventArgs(TC))
        End Sub

        Friend Sub KeyPressed()
            ' The arguments are made without the pressed key, so handlers cannot read the
            ' character here. Syncfusion's GridTableControlKeyPressEventArgs carry the key press
            ' in Inner.
            RaiseEvent TableControlCurrentCellKeyPress(Me, New GridTableControlKeyPressEventArgs)
        End Sub

        Friend Sub KeyDowned(e As KeyEventArgs)
            RaiseEvent TableControlCurrentCellKeyDown(Me, New GridTableControlKeyEventArgs(e))
        End Sub

        Private Sub EditorShown(sender As Object, e As DataGridViewEditingControlShowingEventArgs)
            RemoveHandler e.Control.KeyPress, AddressOf EditorKeyPress
            AddHandler e.Control.KeyPress, AddressOf EditorKeyPress
            RemoveHandler e.Control.DoubleClick, AddressOf EditorDoubleClick
            AddHandler e.Control.DoubleClick, AddressOf EditorDoubleClick
        End Sub

        Private Sub EditorKeyPress(sender As Object, e As KeyPressEventArgs)
            KeyPressed()
        End Sub

        Private Sub EditorDoubleClick(sender As Object, e As EventArgs)
            DoubleClicked()
        End Sub

        Private Sub CellClicked(sender As Object, e As DataGridViewCellEventArgs)
            If e.RowIndex < 0 OrElse e.RowIndex >= TC.Rows.Count OrElse Not TypeOf TC.Rows(e.RowIndex).Tag Is GroupCaption Then Return
            Dim k = DirectCast(TC.Rows(e.RowIndex).Tag, GroupCaption).Key
            If Not trocados.Remove(k) Then trocados.Add(k)
            versaoGrupos += 1
            Touch()
        End Sub

        Private Sub HeaderClicked(sender As Object, e As DataGridViewCellMouseEventArgs)
            If e.Button <> MouseButtons.Left OrElse Not topts.AllowSortColumns OrElse e.ColumnIndex < 0 OrElse e.ColumnIndex >= vis.Count Then Return
            desc = vis(e.ColumnIndex).Name = colOrdem AndAlso Not desc
            colOrdem = vis(e.ColumnIndex).Name
            Touch()
        End Sub
#End Region

#Region "Drawing"
        Private Function SumWidths(de As Integer, ate As Integer) As Integer
            Dim s = 0
            For i = de To ate - 1
                s += TC.Columns(i).Width
            Next
            Return s
        End Function

        Private Sub PaintCell(sender As Object, e As DataGridViewCellPaintingEventArgs)
            If e.ColumnIndex < 0 OrElse e.ColumnIndex >= vis.Count Then Return
            Dim g = e.Graphics, b = e.CellBounds, antes = g.Clip
            Dim centro As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .Trimming = StringTrimming.EllipsisCharacter}
            If e.RowIndex = -1 AndAlso td.StackedHeaderRows.Count > 0 Then
                ' stacked headers: each header spans its columns; every cell draws its part of the span
                Dim n = td.StackedHeaderRows.Count, h = b.Height \ (n + 1), nome = vis(e.ColumnIndex).Name
                g.SetClip(b)
                Using fundo As New SolidBrush(HeaderBack())
                    g.FillRectangle(fundo, b)
                End Using
                For k = 0 To n - 1
                    Dim faixa As New Rectangle(b.X, b.Y + k * h, b.Width, h)
                    Dim sh = td.StackedHeaderRows(k).Cabecalhos.FirstOrDefault(Function(s) s.VisibleColumns.Any(Function(v) String.Equals(v.Nome, nome, StringComparison.OrdinalIgnoreCase)))
                    If sh IsNot Nothing Then
                        Dim idx = Enumerable.Range(0, vis.Count).Where(Function(i) sh.VisibleColumns.Any(Function(v) String.Equals(v.Nome, vis(i).Name, StringComparison.OrdinalIgnoreCase))).ToList()
                        faixa = New Rectangle(b.X - SumWidths(idx.Min(), e.ColumnIndex), faixa.Y, SumWidths(idx.Min(), idx.Max() + 1), h)
                        g.DrawString(sh.Texto, TC.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, faixa, centro)
                    End If
                    g.DrawRectangle(SystemPens.ControlDark, faixa.X, faixa.Y, faixa.Width - 1, faixa.Height - 1)
                Next
                Dim baixo As New Rectangle(b.X, b.Y + n * h, b.Width, b.Height - n * h)
                g.DrawRectangle(SystemPens.ControlDark, baixo.X, baixo.Y, baixo.Width - 1, baixo.Height - 1)
                g.DrawString(TC.Columns(e.ColumnIndex).HeaderText, TC.ColumnHeadersDefaultCellStyle.Font, Brushes.Black, baixo, centro)
                g.Clip = antes
                e.Handled = True
            ElseIf e.RowIndex >= 0 AndAlso e.RowIndex < TC.Rows.Count AndAlso TypeOf TC.Rows(e.RowIndex).Tag Is GroupCaption Then
                ' group caption across the whole row
                g.SetClip(b)
                g.FillRectangle(SystemBrushes.Control, b)
                g.DrawLine(SystemPens.ControlDark, b.Left, b.Bottom - 1, b.Right, b.Bottom - 1)
                Dim x = b.X - SumWidths(Enumerable.Range(0, e.ColumnIndex + 1).First(Function(i) TC.GetCellDisplayRectangle(i, -1, False).Width > 0), e.ColumnIndex)
                g.DrawString(DirectCast(TC.Rows(e.RowIndex).Tag, GroupCaption).Text, TC.Font, Brushes.Black, New RectangleF(x + 4, b.Y, 3000, b.Height), New StringFormat With {.LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap})
                g.Clip = antes
                e.Handled = True
            End If
        End Sub

        ''' <summary>The summary rows under the records, one strip each, aligned with the columns.</summary>
        Private Sub PaintFoot(sender As Object, e As PaintEventArgs)
            ' Only whole-table summaries are computed, over every filtered record, and they are
            ' drawn in a fixed panel under the grid that does not scroll with the records.
            ' Syncfusion's grid shows summary rows as rows of the table, and also under each group
            ' when grouped.
            Dim h = TC.RowTemplate.Height, g As New Group(Filtered())
            For k = 0 To td.SummaryRows.Count - 1
                Dim linha = SummaryLine(td.SummaryRows(k), g), y = k * h
                Dim cor = If(td.SummaryRows(k).Appearance.AnySummaryCell.Interior?.Cor, SystemColors.Info)
                Using fundo As New SolidBrush(cor)
                    e.Graphics.FillRectangle(fundo, 0, y, foot.Width, h)
                End Using
                For i = 0 To vis.Count - 1
                    Dim rc = TC.GetCellDisplayRectangle(i, -1, False)
                    If rc.Width <= 0 Then Continue For
                    Dim cel As New Rectangle(rc.X, y, rc.Width, h)
                    If linha(i).Interior IsNot Nothing Then
                        Using fundo As New SolidBrush(linha(i).Interior.Cor)
                            e.Graphics.FillRectangle(fundo, cel)
                        End Using
                    End If
                    e.Graphics.DrawRectangle(SystemPens.ControlDark, cel.X, cel.Y, cel.Width - 1, cel.Height - 1)
                    Dim al = Align(linha(i).HorizontalAlignment)
                    Dim f = TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix Or
                        If(al = DataGridViewContentAlignment.MiddleRight, TextFormatFlags.Right, If(al = DataGridViewContentAlignment.MiddleCenter, TextFormatFlags.HorizontalCenter, TextFormatFlags.Left))
                    TextRenderer.DrawText(e.Graphics, linha(i).Text(), TC.Font, Rectangle.Inflate(cel, -2, 0), TC.DefaultCellStyle.ForeColor, f)
                Next
            Next
        End Sub
#End Region

#Region "Filter bar and navigator"
        Private Shared ReadOnly Operadores As String() = {"StartsWith", "EndsWith", "Equals", "NotEquals", "GreaterThan", "GreaterThanOrEqualTo", "LessThan", "LessThanOrEqualTo", "Like", "Match", "ExpressionMATCH"}

        ''' <summary>A text of the filter bar or record navigator: the registered ILocalizationProvider's, else English.</summary>
        Friend Shared Function Loc(name As String, def As String) As String
            Dim p = LocalizationProvider.Provider
            Dim s = If(p Is Nothing, "", p.GetLocalizedString(CultureInfo.CurrentUICulture, name, Nothing))
            Return If(String.IsNullOrEmpty(s), def, s)
        End Function

        Private Function FilterKey() As String
            Return String.Join(";", td.RecordFilters.Select(Function(kv) kv.Key & "=" & kv.Value(0) & ":" & kv.Value(1)))
        End Function

        Private Function Passes(dr As DataRow) As Boolean
            For Each kv In td.RecordFilters
                If td.Columns.Contains(kv.Key) AndAlso Not Test(dr(kv.Key), CellText(dr, td.Columns(kv.Key)), kv.Value(0), kv.Value(1)) Then Return False
            Next
            Return True
        End Function

        Private Shared Function Test(v As Object, s As String, op As String, t As String) As Boolean
            Dim c As Integer, d As Double, dt As Date
            If Not TypeOf v Is String AndAlso Not IsDBNull(v) AndAlso IsNumeric(v) AndAlso Double.TryParse(t, d) Then
                c = CDbl(v).CompareTo(d)
            ElseIf TypeOf v Is Date AndAlso Date.TryParse(t, dt) Then
                c = CDate(v).CompareTo(dt)
            Else
                c = String.Compare(s, t, StringComparison.CurrentCultureIgnoreCase)
            End If
            Select Case op
                Case "Empty" : Return s = ""
                Case "Equals" : Return c = 0
                Case "NotEquals" : Return c <> 0
                Case "GreaterThan" : Return c > 0
                Case "GreaterThanOrEqualTo" : Return c >= 0
                Case "LessThan" : Return c < 0
                Case "LessThanOrEqualTo" : Return c <= 0
                Case "EndsWith" : Return s.EndsWith(t, StringComparison.CurrentCultureIgnoreCase)
                Case "Like" : Return s.ToUpper() Like t.ToUpper().Replace("%", "*")
                Case "Match" : Return s.IndexOf(t, StringComparison.CurrentCultureIgnoreCase) >= 0
                Case "ExpressionMATCH"
                    Try
                        Return System.Text.RegularExpressions.Regex.IsMatch(s, t, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    Catch ex As ArgumentException
                        Return True
                    End Try
                Case Else : Return s.StartsWith(t, StringComparison.CurrentCultureIgnoreCase)
            End Select
        End Function

        ''' <summary>One filter cell per filterable column: pick a value, (All), (Empty), or - with the dynamic
        ''' filter - type a text, filtered with the operator chosen on the cell's menu.</summary>
        Private Sub LayoutBars()
            ' The filter bar is a panel of combo boxes above the grid, each laid over its visible
            ' column. In Syncfusion's grid, the filter bar is a row of filter cells inside the
            ' table.
            If Not bar.Visible Then Return
            Dim chave = String.Join("|", vis.Select(Function(c) c.Name & c.AllowFilter)) & Dinamico
            If chave <> chaveBarra Then
                chaveBarra = chave
                bar.Controls.Clear()
                For Each c In vis.Where(Function(x) x.AllowFilter)
                    Dim cb As New ComboBox With {.Tag = c.Name, .DropDownStyle = If(Dinamico, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)}
                    AddHandler cb.DropDown, AddressOf FillChoices
                    AddHandler cb.TextChanged, AddressOf FilterTyped
                    If Dinamico Then cb.ContextMenuStrip = OperatorMenu(c.Name)
                    bar.Controls.Add(cb)
                Next
            End If
            For Each cb As ComboBox In bar.Controls
                Dim n = CStr(cb.Tag), r = TC.GetCellDisplayRectangle(vis.FindIndex(Function(c) c.Name = n), -1, False)
                cb.Visible = r.Width > 0
                If r.Width > 0 Then cb.SetBounds(r.X, 1, r.Width, cb.Height)
                If Not td.RecordFilters.ContainsKey(n) AndAlso Not cb.Focused AndAlso cb.Text <> "" Then
                    enchendo = True
                    If Dinamico Then cb.Text = "" Else cb.SelectedIndex = -1
                    enchendo = False
                End If
            Next
        End Sub

        Private Sub FillChoices(sender As Object, e As EventArgs)
            Dim cb = DirectCast(sender, ComboBox), c = td.Columns(CStr(cb.Tag)), t = cb.Text
            enchendo = True
            cb.Items.Clear()
            cb.Items.Add(Loc("All", "(All)"))
            Dim valores = Ordered().Select(Function(r) r(c.Name)).Where(Function(v) Not IsDBNull(v)).Distinct().OrderBy(Function(v) v, Comparer(Of Object).Create(AddressOf CompareValues))
            cb.Items.AddRange(valores.Select(Function(v) CellTextOf(v, c)).Where(Function(s) s <> "").Distinct().Cast(Of Object).ToArray())
            If Ordered().Any(Function(r) CellText(r, c) = "") Then cb.Items.Add(Loc("Empty", "(Empty)"))
            If c.FilterRowOptions.AllowCustomFilter AndAlso Dinamico Then cb.Items.Add(Loc("Custom", "(Custom...)"))
            If Dinamico Then cb.Text = t
            enchendo = False
        End Sub

        Private Shared Function CellTextOf(v As Object, c As GridColumnDescriptor) As String
            Dim st = c.Appearance.AnyRecordFieldCell.Copy()
            st.CellValue = v
            Return st.Text()
        End Function

        Private Sub FilterTyped(sender As Object, e As EventArgs)
            If enchendo OrElse Busy Then Return
            Dim cb = DirectCast(sender, ComboBox), n = CStr(cb.Tag), t = cb.Text
            If t = "" OrElse t = Loc("All", "(All)") Then
                td.RecordFilters.Remove(n)
            ElseIf t = Loc("Empty", "(Empty)") Then
                td.RecordFilters(n) = {"Empty", ""}
            ElseIf t = Loc("Custom", "(Custom...)") Then
                cb.ContextMenuStrip.Show(cb, 0, cb.Height)
                Return
            Else
                td.RecordFilters(n) = {If(cb.SelectedIndex > 0 OrElse Not Dinamico, "Equals", If(ops.ContainsKey(n), ops(n), "StartsWith")), t}
            End If
            Touch()
        End Sub

        Private Function OperatorMenu(n As String) As ContextMenuStrip
            Dim m As New ContextMenuStrip
            For Each op In Operadores
                Dim it As New ToolStripMenuItem(Loc(op, op)) With {.Tag = op}
                AddHandler it.Click,
                    Sub()
                        ops(n) = CStr(it.Tag)
                        If td.RecordFilters.ContainsKey(n) AndAlso td.RecordFilters(n)(0) <> "Empty" Then td.RecordFilters(n) = {ops(n), td.RecordFilters(n)(1)}
                        Touch()
                    End Sub
                m.Items.Add(it)
            Next
            AddHandler m.Opening,
                Sub()
                    For Each it As ToolStripMenuItem In m.Items
                        it.Checked = CStr(it.Tag) = If(ops.ContainsKey(n), ops(n), "StartsWith")
                    Next
                End Sub
            Return m
        End Function

        Private Sub ShowNav()
            If Not nav.Visible Then Return
            Dim f = Filtered(), dr = CurrentRow(False)
            ' The record navigator is only a label showing the position and the count. It lacks
            ' the buttons that Syncfusion's record navigator offers for moving between records.
            nav.Text = $"  {If(dr Is Nothing, 0, f.IndexOf(dr) + 1)} {Loc("RecordNavigatorOF", "of")} {f.Count}"
        End Sub
#End Region

        Private Class GroupCaption
            Friend Key, Text As String
        End Class
    End Class

    ''' <summary>The grid's table control: the DataGridView the records are shown in.</summary>
    Public Class GridTableControl
        Inherits DataGridView

        Friend ReadOnly G As GridGroupingControl
        Private ReadOnly atual As GridCurrentCell

        Friend Sub New(g As GridGroupingControl)
            Me.G = g
            atual = New GridCurrentCell(Me)
            Dock = DockStyle.Fill
            AutoGenerateColumns = False
            AllowUserToDeleteRows = False
            AllowUserToResizeRows = False
            RowHeadersWidth = 24
            BackgroundColor = SystemColors.Window
            ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
            EnableHeadersVisualStyles = False
        End Sub

        Public ReadOnly Property Table As Table
            Get
                Return G.Table
            End Get
        End Property

        Public Shadows ReadOnly Property CurrentCell As GridCurrentCell
            Get
                Return atual
            End Get
        End Property

        Friend Property Cell As DataGridViewCell
            Get
                Return MyBase.CurrentCell
            End Get
            Set(value As DataGridViewCell)
                MyBase.CurrentCell = value
            End Set
        End Property

        Public Function GetTableViewStyleInfo(rowIndex As Integer, colIndex As Integer) As GridTableCellStyleInfo
            Return G.StyleAt(rowIndex - 1, colIndex - 1)
        End Function

        Public Function GetViewStyleInfo(rowIndex As Integer, colIndex As Integer) As GridTableCellStyleInfo
            Return G.StyleAt(rowIndex - 1, colIndex - 1)
        End Function

        ''' <summary>Every key pressed in the current cell (editing or not) is TableControlCurrentCellKeyDown first;
        ''' a key the handler took (Handled, or it moved the current cell) goes no further. Delete on a record
        ''' deletes it.</summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            If Cell IsNot Nothing AndAlso Not G.Busy Then
                Dim antes = CurrentCellAddress, e As New KeyEventArgs(keyData)
                G.KeyDowned(e)
                If e.Handled OrElse CurrentCellAddress <> antes Then Return True
                If keyData = Keys.Delete AndAlso Not IsCurrentCellInEditMode AndAlso G.DeleteCurrent() Then Return True
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
            If Cell IsNot Nothing AndAlso Not IsCurrentCellInEditMode Then G.KeyPressed()
            MyBase.OnKeyPress(e)
        End Sub
    End Class

End Namespace
